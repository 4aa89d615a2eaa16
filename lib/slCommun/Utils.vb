''' <summary>
''' Demande d'impression d'étiquette d'une carte de fidélité.
''' </summary>
Public Enum EtiqPrintOpt
    NoPrint = 0
    Print1 = 1
End Enum

Public Module Utils
    ''' <summary>
    ''' Le texte d'un intitulé (voir listIntitules) ; "" s'il est vide ou inconnu.
    ''' </summary>
    Public Function GetIntitule(ByVal intitule As Object) As String
        If intitule Is Nothing Then Return ""
        Dim item As ListItem = listIntitules.Find(Function(i) i.ID = CInt(intitule))
        Return If(item Is Nothing, "", item.Value)
    End Function

    ''' <summary>
    ''' La ville d'un code postal ; Nothing s'il est vide ou inconnu.
    ''' </summary>
    Public Function GetCity(ByVal postalCode As String) As String
        If String.IsNullOrEmpty(postalCode) Then Return Nothing
        Using cn As DbConnection = gDBConfigMgr.CreateConnection()
            cn.Open()
            Dim v As Object = gDBConfigMgr.CreateCommand(cn, "SELECT ville FROM CodePostal WHERE cp = @p0", postalCode.Trim()).ExecuteScalar()
            If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
            Return CStr(v)
        End Using
    End Function

    ''' <summary>
    ''' Demande l'impression d'une étiquette pour la carte : l'option est notée sur la carte, où
    ''' l'imprimante d'étiquettes la trouve.
    ''' </summary>
    Public Sub AddFidelPrint(ByVal idCard As Integer, ByVal opt As EtiqPrintOpt)
        Using cn As DbConnection = gDBConfigMgr.CreateConnection()
            cn.Open()
            gDBConfigMgr.CreateCommand(cn, "UPDATE CarteFidel SET printOpt = @p0 WHERE id = @p1", CInt(opt), idCard).ExecuteNonQuery()
        End Using
    End Sub
End Module
