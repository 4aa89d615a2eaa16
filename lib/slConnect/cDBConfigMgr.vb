''' <summary>
''' La chaîne de connexion et son fournisseur, lus dans les connectionStrings du .config du programme.
''' </summary>
Public Class cDBConfigMgr
    Public Const ConnectionName As String = "Syvoza"

    Private ReadOnly Property Settings() As ConnectionStringSettings
        Get
            Dim cs As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(ConnectionName)
            If cs Is Nothing Then Throw New cTools.SyvozaException(String.Format("La chaîne de connexion '{0}' est absente de la configuration", ConnectionName))
            Return cs
        End Get
    End Property

    Public ReadOnly Property cxString() As String
        Get
            Return Settings.ConnectionString
        End Get
    End Property

    Public ReadOnly Property ProviderName() As String
        Get
            Return If(String.IsNullOrEmpty(Settings.ProviderName), "System.Data.SqlClient", Settings.ProviderName)
        End Get
    End Property

    ''' <summary>
    ''' Une connexion, non ouverte, du fournisseur configuré.
    ''' </summary>
    Public Function CreateConnection(Optional ByVal connection As String = Nothing) As DbConnection
        Dim cn As DbConnection = DbProviderFactories.GetFactory(ProviderName).CreateConnection()
        cn.ConnectionString = If(connection, cxString)
        Return cn
    End Function

    ''' <summary>
    ''' Une commande sur la connexion, ses valeurs passées en paramètres @p0, @p1...
    ''' </summary>
    Public Function CreateCommand(ByVal cn As DbConnection, ByVal sql As String, ByVal ParamArray values() As Object) As DbCommand
        Dim cmd As DbCommand = cn.CreateCommand()
        cmd.CommandText = sql
        For i As Integer = 0 To values.Length - 1
            Dim p As DbParameter = cmd.CreateParameter()
            p.ParameterName = "@p" & i
            p.Value = If(values(i), DBNull.Value)
            cmd.Parameters.Add(p)
        Next
        Return cmd
    End Function
End Class

''' <summary>
''' L'état de la liaison avec la base centrale.
''' </summary>
Public Class cTxMgr
    Public Property isConnected() As Boolean

    Public Sub CheckConnection()
        Try
            Using cn As DbConnection = gDBConfigMgr.CreateConnection()
                cn.Open()
                gDBConfigMgr.CreateCommand(cn, "SELECT 1").ExecuteScalar()
            End Using
            isConnected = True
        Catch ex As Exception
            isConnected = False
        End Try
    End Sub
End Class

''' <summary>
''' Le poste de travail, décrit dans les appSettings du programme.
''' </summary>
Public Class cPoste
    Public ReadOnly Property IsCaisse() As Boolean
        Get
            Return CBool(If(ConfigurationManager.AppSettings("IsCaisse"), "False"))
        End Get
    End Property

    Public ReadOnly Property IdMag() As Integer
        Get
            Return CInt(If(ConfigurationManager.AppSettings("IdMag"), "0"))
        End Get
    End Property
End Class
