Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Syvoza.slFidele.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property button_ok() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("button_ok", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ErrorAdresseEmailInvalide() As String
            Get
                Return ResourceManager.GetString("ErrorAdresseEmailInvalide", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorAucunClientNAEteTrouveAvecUnNomCommencantPar() As String
            Get
                Return ResourceManager.GetString("ErrorAucunClientNAEteTrouveAvecUnNomCommencantPar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorCeClientExisteDejaDansLaBaseLaCarteNePeutPasEtreCreee() As String
            Get
                Return ResourceManager.GetString("ErrorCeClientExisteDejaDansLaBaseLaCarteNePeutPasEtreCreee", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorErreurDeCreationDuClient0() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDeCreationDuClient0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorImpossibleDEditerCeClient() As String
            Get
                Return ResourceManager.GetString("ErrorImpossibleDEditerCeClient", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorLaDateDeNaissanceEstInvalide() As String
            Get
                Return ResourceManager.GetString("ErrorLaDateDeNaissanceEstInvalide", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorLAnneeDeNaissanceDoitEtreSur4Chiffres() As String
            Get
                Return ResourceManager.GetString("ErrorLAnneeDeNaissanceDoitEtreSur4Chiffres", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorLeNombreEntreEstInvalide() As String
            Get
                Return ResourceManager.GetString("ErrorLeNombreEntreEstInvalide", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorLesChampsMarquesEnGrasSontObligatoires() As String
            Get
                Return ResourceManager.GetString("ErrorLesChampsMarquesEnGrasSontObligatoires", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fidel_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Fidel_16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FidelRechEtend_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FidelRechEtend_16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FidelSMS_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FidelSMS_16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property info_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("info_16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TitleCreationCarteFidelite() As String
            Get
                Return ResourceManager.GetString("TitleCreationCarteFidelite", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TitleErreurDeSaisie() As String
            Get
                Return ResourceManager.GetString("TitleErreurDeSaisie", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TitleModificationCarteFidelite() As String
            Get
                Return ResourceManager.GetString("TitleModificationCarteFidelite", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TxtCarteDeFidelite() As String
            Get
                Return ResourceManager.GetString("TxtCarteDeFidelite", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TxtEchecDeLaRecherche() As String
            Get
                Return ResourceManager.GetString("TxtEchecDeLaRecherche", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TxtEnregistrePourLeProchainAchat() As String
            Get
                Return ResourceManager.GetString("TxtEnregistrePourLeProchainAchat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TxtEnregistrePourLeProchainAchatASCII() As String
            Get
                Return ResourceManager.GetString("TxtEnregistrePourLeProchainAchatASCII", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TxtNomMonnaieCourt() As String
            Get
                Return ResourceManager.GetString("TxtNomMonnaieCourt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TxtSelectionClient() As String
            Get
                Return ResourceManager.GetString("TxtSelectionClient", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TxtTicketCarteDeFidelite() As String
            Get
                Return ResourceManager.GetString("TxtTicketCarteDeFidelite", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TxtTicketCARTEDEFIDELITEASCII() As String
            Get
                Return ResourceManager.GetString("TxtTicketCARTEDEFIDELITEASCII", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
