''' <summary>
''' Outils communs : codes EAN, textes d'exception, contrôles de saisie et recherches SQL.
''' </summary>
Public Class cTools

    Public Enum SearchMode
        StartBy
        Contains
        EndBy
        Exact
    End Enum

    ''' <summary>
    ''' Exception levée par les modules pour un message destiné à l'utilisateur.
    ''' </summary>
    Public Class SyvozaException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>
    ''' Construit un EAN-13 : le préfixe, puis l'id complété de zéros jusqu'à 12 chiffres, puis la clé.
    ''' </summary>
    Public Shared Function BuildEAN(ByVal id As Long, ByVal prefix As String) As String
        Dim code As String = prefix & id.ToString.PadLeft(12 - prefix.Length, "0"c)
        Dim sum As Integer = 0
        For i As Integer = 0 To 11
            sum += CInt(code(i).ToString) * If(i Mod 2 = 0, 1, 3)
        Next
        Return code & ((10 - sum Mod 10) Mod 10).ToString
    End Function

    Public Shared Function GetFullExceptionText(ByVal ex As Exception) As String
        Dim sb As New System.Text.StringBuilder
        Dim e As Exception = ex
        While e IsNot Nothing
            sb.AppendLine(e.Message)
            e = e.InnerException
        End While
        sb.AppendLine(ex.StackTrace)
        Return sb.ToString
    End Function

    Public Shared Function ExceptionContains(ByVal ex As Exception, ByVal text As String) As Boolean
        Dim e As Exception = ex
        While e IsNot Nothing
            If e.Message.Contains(text) Then Return True
            e = e.InnerException
        End While
        Return False
    End Function

    Public Shared Function IsEmail(ByVal text As String) As Boolean
        Return Regex.IsMatch(text, "^[^@\s]+@[^@\s]+\.[^@\s]+$")
    End Function

    Public Shared Function IsInteger(ByVal text As String) As Boolean
        Dim value As Long
        Return Long.TryParse(text, value)
    End Function

    ''' <summary>
    ''' Condition LIKE sur une colonne, passée en texte par l'appelant : les apostrophes sont doublées.
    ''' </summary>
    Public Shared Function PrepareSQLLikeSearch(ByVal column As String, ByVal mode As SearchMode, ByVal text As String) As String
        Dim value As String = text.Replace("'", "''")
        Select Case mode
            Case SearchMode.StartBy
                value &= "%"
            Case SearchMode.Contains
                value = "%" & value & "%"
            Case SearchMode.EndBy
                value = "%" & value
        End Select
        Return String.Format("{0} LIKE '{1}'", column, value)
    End Function
End Class
