''' <summary>
''' Shows the modules' message boxes. Each shorter Show overload forwards to the six-argument one
''' with Nothing for the missing parts, using the Information icon for text alone and Error when
''' details are given. The full overload joins the parts into one text, maps YesNo to the WinForms
''' YesNo buttons and anything else to OK.
''' </summary>
Public Enum SyvozaMessageBoxButtons
    OK
    YesNo
End Enum

''' <summary>
''' Boîte de message des modules : un texte, des détails facultatifs, une question.
''' </summary>
Public Class SyvozaMessage

    Public Shared Function Show(ByVal text As String, ByVal title As String) As DialogResult
        Return Show(text, Nothing, Nothing, title, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Information)
    End Function

    Public Shared Function Show(ByVal text As String, ByVal title As String, ByVal buttons As SyvozaMessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Return Show(text, Nothing, Nothing, title, buttons, icon)
    End Function

    Public Shared Function Show(ByVal text As String, ByVal details As String, ByVal title As String) As DialogResult
        Return Show(text, details, Nothing, title, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
    End Function

    Public Shared Function Show(ByVal text As String, ByVal details As String, ByVal question As String, ByVal title As String, ByVal buttons As SyvozaMessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Dim message As String = text
        ' Details and question each follow a blank line, and each is skipped when null or empty.
        If Not String.IsNullOrEmpty(details) Then message &= vbCrLf & vbCrLf & details
        If Not String.IsNullOrEmpty(question) Then message &= vbCrLf & vbCrLf & question
        Return MessageBox.Show(message, title, If(buttons = SyvozaMessageBoxButtons.YesNo, MessageBoxButtons.YesNo, MessageBoxButtons.OK), icon)
    End Function
End Class
