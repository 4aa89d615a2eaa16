''' <summary>
''' Les gestionnaires de connexion partagés par les modules : la base, la base centrale, les
''' options générales, le poste et le choix d'un magasin.
''' </summary>
Public Module defs
    Public gDBConfigMgr As New cDBConfigMgr
    Public gTxMgr As New cTxMgr
    Public gGlobalOptions As New cGlobalOptions
    Public MyPoste As New cPoste
    Public gMagSelector As New cMagSelector

    ''' <summary>
    ''' Chargement au démarrage du programme : état de la base centrale et options générales.
    ''' </summary>
    Public Sub InitConnect()
        gTxMgr.CheckConnection()
        gGlobalOptions.Load()
    End Sub
End Module
