''' <summary>
''' Fiche d'une carte de fidélité : le client, son état de fidélité et ses bons d'achat.
''' OK prend la carte, Cancel (Annuler) retire la remise et revient à la recherche de la carte,
''' Retry écarte ce client.
''' </summary>
Public Class frmFidelInfo
    Private carte As CarteFidel

    Public Sub New()
        InitializeComponent()
        SetIcon(My.Resources.Fidel_16)
    End Sub

    ''' <summary>
    ''' Charge la carte (False après un message si elle n'existe pas), remplit les listes de bons et,
    ''' si artList est donnée, applique la remise du modèle aux lignes de vente.
    ''' </summary>
    Public Function PrepareData(ByVal idCard As Long, ByVal model As ucBaseFidel, ByVal artList As SortedList, ByVal lstDepasses As ArrayList, ByVal lstUtilisables As ArrayList) As Boolean
        Dim today As Date = Now.Date
        Using dc As New dcFidelDataContext(Syvoza.slConnect.defs.gDBConfigMgr.cxString)
            carte = dc.CarteFidels.FirstOrDefault(Function(f) f.id = idCard)
            If carte Is Nothing Then
                Syvoza.slTools.SyvozaMessage.Show(String.Format("Aucune carte de fidélité n'a le numéro {0}.", idCard), "Carte de fidélité")
                Return False
            End If
            lstDepasses.AddRange(dc.BonAchats.Where(Function(b) b.idFidelite = carte.id AndAlso b.isUtilise = False _
                                                        AndAlso b.dateExpiration.HasValue AndAlso b.dateExpiration < today).ToList)
        End Using
        lstUtilisables.AddRange(cBonAchatMgr.FidelBonsUtilisables(carte.id))

        model.LoadCarte(carte, artList)
        If artList IsNot Nothing Then
            For Each l As ligneVente In artList.Values
                ' Une ligne déjà remisée (utilise) ne l'est pas deux fois.
                If Not l.utilise AndAlso Not l.SkipRemiseFidelCompute() Then
                    l.remise = model.ComputeRemise(l.pVendu)
                    l.pVendu -= l.remise
                    l.utilise = True
                End If
            Next
        End If

        Text = String.Format("Carte de fidélité N° {0}", carte.id)
        lblNom.Text = GetClientName().Trim
        Dim adr As New List(Of String)
        For Each s As String In {carte.adr, carte.adr2, (carte.cp & " " & carte.ville).Trim, carte.pays}
            If Not String.IsNullOrEmpty(s) Then adr.Add(s)
        Next
        lblAdresse.Text = String.Join(vbCrLf, adr)
        lblTel.Text = carte.tel
        lblMobile.Text = carte.mobile
        lblEmail.Text = carte.email
        lblCreation.Text = String.Format("{0:d}", carte.dateCreation)
        lblPassages.Text = String.Format("{0}", carte.nbrPassages)
        lblArticles.Text = String.Format("{0}", carte.nbrArticles)
        lblMontant.Text = String.Format("{0:c}", carte.totMontant)
        lblStatut.Text = model.GetStatusFidelite
        lblFormule.Text = model.GetReadableFormule(False)
        lblRemise.Text = model.GetRemiseVente(False)
        For Each b As BonAchat In lstUtilisables
            lbBonsUtilisables.Items.Add(BonText(b))
        Next
        For Each b As BonAchat In lstDepasses
            lbBonsDepasses.Items.Add(BonText(b))
        Next
        Return True
    End Function

    Private Shared Function BonText(ByVal b As BonAchat) As String
        Dim valeur As String = If(b.montant <> 0, String.Format("{0:c}", b.montant), String.Format("{0:p}", b.pourcent))
        Return String.Format("{0}  {1}  {2:d}", b.codeBon, valeur, b.dateExpiration)
    End Function

    Public Function GetClientId() As Integer
        Return carte.id
    End Function

    Public Function GetClientName() As String
        Return String.Format("{0} {1} {2}", Syvoza.slCommun.Utils.GetIntitule(carte.intitule), carte.prenom, carte.nom)
    End Function

    ''' <summary>Le mobile s'il est renseigné, sinon le téléphone fixe.</summary>
    Public Function GetClientPhone() As String
        If Not String.IsNullOrEmpty(carte.mobile) Then Return carte.mobile
        Return If(carte.tel, "")
    End Function
End Class
