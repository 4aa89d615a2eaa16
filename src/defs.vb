''' <summary>
''' Réglages et points d'entrée partagés du module fidélité. Les gestionnaires de validation,
''' FidelDetailCallback, gSMSCode et gModuleExtFidel sont fournis par le programme appelant.
''' </summary>
Public Module defs
    Public Enum TicketLineMode
        Normal
        Centered
        Bold
        BoldBigHeight
        BoldDoubleSize
    End Enum

    Public Enum MailAndMobileValidation
        Disabled
        Manual
        AutoError
        AutoWarning
    End Enum

    ''' <summary>Retourne 0 si valide, 1 si invalide, 2 pour demander à l'utilisateur.</summary>
    Public Delegate Function ValidationHandler(ByVal text As String, ByRef message As String, ByRef status As String) As Integer

    Public gTicketOptMgr As New cTicketOptMgr
    Public mailValidationMode As MailAndMobileValidation
    Public mobileValidationMode As MailAndMobileValidation
    Public MailValidationHandler As ValidationHandler
    Public MobileValidationHandler As ValidationHandler
    Public FidelDetailCallback As EventHandler
    Public gSMSCode As String
    Public gModuleExtFidel As cModuleExtFidel

    ' Mots-clés proposés par l'éditeur de modèles SMS : les champs de SMSFidelData puis de SMSFidelExtendedData.
    Public SMSKeywordList As List(Of Syvoza.slTools.ListItem) = BuildSMSKeywordList()

    Private Function BuildSMSKeywordList() As List(Of Syvoza.slTools.ListItem)
        Dim list As New List(Of Syvoza.slTools.ListItem)
        For Each t As Type In {GetType(SMSFidelData), GetType(SMSFidelExtendedData)}
            For Each f As Reflection.FieldInfo In t.GetFields()
                list.Add(New Syvoza.slTools.ListItem(f.Name, list.Count))
            Next
        Next
        Return list
    End Function

    ''' <summary>La formule de fidélité des options ; vide ou "Aucun" : pas de formule de cumul.</summary>
    Public Function GetFormuleFidelite() As String
        Return If(Syvoza.slConnect.defs.gGlobalOptions.FormuleFidelite, "")
    End Function

    ''' <summary>
    ''' Donne le modèle de fidélité de la formule. Ce module n'a que ucFidelAucun (formule vide ou
    ''' "Aucun"), qui sert aussi pour toute autre formule.
    ''' </summary>
    Public Sub GetFidel(ByRef model As ucBaseFidel)
        model = New ucFidelAucun
    End Sub
End Module

''' <summary>Options du ticket lues dans le .config du programme.</summary>
Public Class cTicketOptMgr
    Public ForceASCIIPrinter As Boolean

    Public Sub New()
        Boolean.TryParse(System.Configuration.ConfigurationManager.AppSettings("ForceASCIIPrinter"), ForceASCIIPrinter)
    End Sub
End Class
