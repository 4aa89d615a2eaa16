''' <summary>
''' Modèle de fidélité : état d'une carte, remise qu'elle donne sur une vente et textes du ticket.
''' </summary>
Public MustInherit Class ucBaseFidel
    Inherits UserControl

    Protected carte As CarteFidel
    ' Lignes de la vente en cours (valeurs ligneVente), ou Nothing hors vente.
    Protected lignes As SortedList

    Public MustOverride Sub Initialize(ByVal formule As String)
    Public MustOverride ReadOnly Property ApplyFormuleImmediatly() As Boolean
    Public MustOverride ReadOnly Property GenerateBon() As Boolean
    Public MustOverride ReadOnly Property RemiseFidelite() As Double
    Public MustOverride ReadOnly Property DureeLimiteValidite() As Integer
    Public MustOverride Function AnnulReprise(ByVal montantVente As Double, ByVal montantRemise As Double) As Double
    Public MustOverride Function GetRemiseVente(ByVal forTicket As Boolean) As String
    Public MustOverride Function DateDepassee(ByVal d As Date) As Boolean
    Public MustOverride Function GetStatusFidelite() As String
    Public MustOverride Function GetReadableFormule(ByVal forTicket As Boolean) As String
    ''' <summary>Remise de fidélité d'une ligne de vente de ce montant.</summary>
    Public MustOverride Function ComputeRemise(ByVal montant As Double) As Double

    Public Overridable Sub LoadCarte(ByVal carte As CarteFidel, ByVal artList As SortedList)
        Me.carte = carte
        lignes = artList
    End Sub
End Class
