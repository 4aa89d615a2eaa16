''' <summary>
''' Listes communes : les intitulés des clients.
''' </summary>
Public Module defs
    Public ReadOnly listIntitules As New List(Of ListItem) From {
        New ListItem("", 0),
        New ListItem("M.", 1),
        New ListItem("Mme", 2),
        New ListItem("Mlle", 3)
    }
End Module
