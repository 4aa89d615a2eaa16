''' <summary>
''' La bibliothèque de données des recherches : la connexion et la requête de chaque vue.
''' </summary>
Public Class DataClass

    ''' <summary>
    ''' Une connexion, non ouverte, à la base configurée.
    ''' </summary>
    Public Function CreateConnection() As DbConnection
        Return defs.gDBConfigMgr.CreateConnection()
    End Function

    ''' <summary>
    ''' La requête qui donne les lignes d'une vue d'un jeu de données.
    ''' </summary>
    Public Function GetTableViewQuery(ByVal dataSetDef As String, ByVal tableViewName As String) As String
        If dataSetDef = "DSRechFidel" AndAlso tableViewName = "RechFidel" Then Return "SELECT id, nom, description, idMag FROM RechFidel"
        Throw New ArgumentException(String.Format("Vue inconnue : {0}.{1}", dataSetDef, tableViewName))
    End Function
End Class
