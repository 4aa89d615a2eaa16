' Stand-in for the Esendex SDK (com.esendex.sdk) and its SMS gateway: the messages of a send are read from
' a local store of sent messages, one file "<guid>.txt" per send in the folder named by the appSetting
' "EsendexSentFolder", one line "phone;status;failureCode" per message (status as number or name).

Namespace com.esendex.sdk.core
    ' Numbered as the gateway sends them; frmSMSBatchList also counts 11, which has no name here, as a failure.
    Public Enum MessageStatus
        Submitted = 0
        Sending = 1
        Delivered = 2
        Read = 3
        Failed = 4
        Rejected = 5
        SendAttempt = 6
        Retrying = 7
        Cancelled = 8
        Unknown = 9
        Expired = 10
    End Enum

    Public Class Contact
        Public Property PhoneNumber As String
    End Class

    Public Class FailureReason
        Public Property Code As Integer
    End Class
End Namespace

Namespace com.esendex.sdk.sent
    Public Class SentMessage
        Public Property Status As core.MessageStatus
        Public Property Recipient As New core.Contact
        Public Property FailureReason As core.FailureReason
    End Class

    Public Class SentMessageCollection
        Public Property Messages As New List(Of SentMessage)
    End Class

    Public Class SentService
        Public Sub New(ByVal user As String, ByVal password As String)
        End Sub

        Public Function GetBatchMessages(ByVal batchId As Guid) As SentMessageCollection
            Dim result As New SentMessageCollection
            Dim file As String = Path.Combine(If(System.Configuration.ConfigurationManager.AppSettings("EsendexSentFolder"), ""), batchId.ToString() & ".txt")
            If Not System.IO.File.Exists(file) Then Return result
            For Each line As String In System.IO.File.ReadAllLines(file)
                If line.Trim() = "" Then Continue For
                Dim f() As String = (line & ";;").Split(";"c)
                Dim msg As New SentMessage
                msg.Recipient.PhoneNumber = f(0).Trim()
                msg.Status = CType([Enum].Parse(GetType(core.MessageStatus), f(1).Trim(), True), core.MessageStatus)
                If f(2).Trim() <> "" Then msg.FailureReason = New core.FailureReason With {.Code = CInt(f(2))}
                result.Messages.Add(msg)
            Next
            Return result
        End Function
    End Class
End Namespace
