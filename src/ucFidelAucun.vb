''' <summary>
''' Modèle sans formule de cumul : la remise est le taux fixe de la carte (txFixe, une fraction :
''' 0,05 pour 5 %), appliqué tout de suite ; pas de bon, pas de date limite, rien à rétablir.
''' </summary>
Public Class ucFidelAucun
    Inherits ucBaseFidel

    Public Overrides Sub Initialize(ByVal formule As String)
    End Sub

    Public Overrides ReadOnly Property ApplyFormuleImmediatly() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property GenerateBon() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>Le taux fixe de la carte, en fraction (0,05 pour 5 %).</summary>
    Public Overrides ReadOnly Property RemiseFidelite() As Double
        Get
            If carte Is Nothing OrElse Not carte.txFixe.HasValue Then Return 0
            Return CDbl(carte.txFixe.Value)
        End Get
    End Property

    Public Overrides ReadOnly Property DureeLimiteValidite() As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overrides Function AnnulReprise(ByVal montantVente As Double, ByVal montantRemise As Double) As Double
        Return 0
    End Function

    Public Overrides Function ComputeRemise(ByVal montant As Double) As Double
        Return Math.Round(montant * RemiseFidelite, 2, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>Total des remises de fidélité appliquées aux lignes de la vente.</summary>
    Public Overrides Function GetRemiseVente(ByVal forTicket As Boolean) As String
        Dim total As Double = 0
        If lignes IsNot Nothing Then
            For Each l As ligneVente In lignes.Values
                If l.utilise Then total += l.remise
            Next
        End If
        If total = 0 Then Return ""
        ' Les imprimantes ticket ASCII n'impriment pas les lettres accentuées.
        If forTicket AndAlso gTicketOptMgr.ForceASCIIPrinter Then Return String.Format("Remise fidelite : {0:c}", total)
        Return String.Format("Remise fidélité : {0:c}", total)
    End Function

    Public Overrides Function DateDepassee(ByVal d As Date) As Boolean
        Return False
    End Function

    Public Overrides Function GetStatusFidelite() As String
        Return ""
    End Function

    Public Overrides Function GetReadableFormule(ByVal forTicket As Boolean) As String
        If RemiseFidelite = 0 Then Return ""
        Return String.Format("Remise fixe de {0:0.##} %", RemiseFidelite * 100)
    End Function
End Class
