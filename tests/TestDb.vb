''' <summary>
''' A fresh database made from the module's schema through the SQL Server stand-in, with the options
''' loaded as a program loads them at start.
''' </summary>
Public Module TestDb
    Public Sub Fresh()
        Dim cx As String = gDBConfigMgr.cxString
        Dim file As String = CStr(New DbConnectionStringBuilder With {.ConnectionString = cx}("Data Source"))
        If IO.File.Exists(file) Then IO.File.Delete(file)
        SqlServerStandIn.StandInDatabase.CreateFromScript(cx, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema.sql"))
        InitConnect()
        For Each f As String In {ConfigurationManager.AppSettings("TicketPrinterPort")}
            If IO.File.Exists(f) Then IO.File.Delete(f)
        Next
    End Sub

    ''' <summary>What the ticket printer has printed.</summary>
    Public Function TicketText() As String
        Return IO.File.ReadAllText(ConfigurationManager.AppSettings("TicketPrinterPort"))
    End Function

    Public Function Exec(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using cn As DbConnection = gDBConfigMgr.CreateConnection()
            cn.Open()
            Return gDBConfigMgr.CreateCommand(cn, sql, values).ExecuteScalar()
        End Using
    End Function
End Module
