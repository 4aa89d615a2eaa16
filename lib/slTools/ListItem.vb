''' <summary>
''' Élément de liste : un texte affiché (Value) et son identifiant (ID).
''' </summary>
Public Class ListItem
    Private _value As String
    Private _id As Integer

    Public Sub New(ByVal value As String, ByVal id As Integer)
        _value = value
        _id = id
    End Sub

    Public ReadOnly Property ID() As Integer
        Get
            Return _id
        End Get
    End Property

    Public ReadOnly Property Value() As String
        Get
            Return _value
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return _value
    End Function
End Class
