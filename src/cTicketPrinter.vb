''' <summary>
''' Imprimante ticket. L'imprimante est un appareil, qui n'est pas refait ici : les lignes sont
''' écrites en texte simple sur le port nommé par le réglage "TicketPrinterPort" du .config du
''' programme (ici un fichier, ouvert en ajout).
''' </summary>
Public Class cTicketPrinter
    Implements IDisposable

    ''' <summary>
    ''' Ticket width in characters: the rules, the date and time line and the centring all use it.
    ''' </summary>
    Private Const Largeur As Integer = 40
    Private writer As System.IO.StreamWriter

    Public Sub New()
        Try
            ' The file opens in append mode, so earlier tickets stay in it. Any failure, including
            ' a missing setting that gives a null path, leaves writer as Nothing, and IsOpen
            ' reports that.
            writer = New System.IO.StreamWriter(System.Configuration.ConfigurationManager.AppSettings("TicketPrinterPort"), True)
        Catch ex As Exception
            writer = Nothing
        End Try
    End Sub

    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return writer IsNot Nothing
        End Get
    End Property

    Public Shared Sub DisplayPrinterError()
        Syvoza.slTools.SyvozaMessage.Show("L'imprimante ticket ne répond pas : le ticket n'a pas pu être imprimé.", "Impression du ticket", Syvoza.slTools.SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Sub PrintHeader(ByVal dateText As String, ByVal timeText As String, ByVal duplicata As Boolean)
        PrintLn(New String("="c, Largeur))
        ' The time is right-aligned so the line fills the width: a 10-character date and a
        ' 5-character time pad the time to 30, so the line is 40 wide.
        PrintLn(dateText & timeText.PadLeft(Math.Max(1, Largeur - dateText.Length)))
        If duplicata Then PrintLn("DUPLICATA", defs.TicketLineMode.Centered)
        LineFeed()
    End Sub

    Public Sub PrintLn(ByVal text As String, Optional ByVal mode As defs.TicketLineMode = defs.TicketLineMode.Normal)
        If text Is Nothing Then text = ""
        If mode = defs.TicketLineMode.Centered AndAlso text.Length < Largeur Then
            ' Only left padding is added. A 9-character text gets (40-9)\2 = 15 spaces, and text
            ' of 40 characters or more is written unchanged.
            text = New String(" "c, (Largeur - text.Length) \ 2) & text
        End If
        ' Every print method writes through writer with no check, so IsOpen must be true before
        ' any print call.
        writer.WriteLine(text)
    End Sub

    Public Sub LineFeed()
        writer.WriteLine()
    End Sub

    Public Sub PrintBarCode(ByVal code As String)
        PrintLn("||| " & code & " |||", defs.TicketLineMode.Centered)
    End Sub

    Public Sub PrintFooter(ByVal duplicata As Boolean)
        LineFeed()
        If duplicata Then PrintLn("DUPLICATA", defs.TicketLineMode.Centered)
        PrintLn("Merci de votre visite", defs.TicketLineMode.Centered)
    End Sub

    Public Sub EndTicket()
        PrintLn(New String("="c, Largeur))
        LineFeed()
        ' The flush sends the whole ticket to the port at once, at its end.
        writer.Flush()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clearing writer lets Dispose run twice without error.
        If writer IsNot Nothing Then writer.Dispose()
        writer = Nothing
    End Sub
End Class
