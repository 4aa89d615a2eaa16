''' <summary>
''' Les options générales, gardées dans la table Options (nom, valeur) : lues au démarrage par Load,
''' réécrites par Save.
''' </summary>
Public Class cGlobalOptions
    ''' <summary>
    ''' The public fields are the options themselves: Load and Save find them by reflection, so a
    ''' field's name must match the nom column and any new public field becomes an option.
    ''' </summary>
    Public TauxFidelFixes As String = ""
    Public FidelForceAdr As Boolean
    Public FidelForceMobile As Boolean
    Public FidelForceMail As Boolean
    Public FidelForceMailOrMobile As Boolean
    Public ShareFidelInMags As Boolean
    Public TalonFidel As String = ""
    Public TalonBonAchat As String = ""
    Public FidelSkipRemise As Boolean
    Public IdModelSMSBonAchat As Integer
    Public FormuleFidelite As String = ""

    Public Sub Load()
        Using cn As DbConnection = gDBConfigMgr.CreateConnection()
            cn.Open()
            Using rd As DbDataReader = gDBConfigMgr.CreateCommand(cn, "SELECT nom, valeur FROM Options").ExecuteReader()
                While rd.Read()
                    ' Rows whose name matches no public field are ignored; the lookup is
                    ' case-sensitive.
                    Dim f As Reflection.FieldInfo = Me.GetType.GetField(rd.GetString(0))
                    If f IsNot Nothing Then
                        ' A NULL value becomes an empty string, and the text is converted to the
                        ' field's type with the invariant culture, e.g. "True" to Boolean or "12"
                        ' to Integer.
                        f.SetValue(Me, Convert.ChangeType(If(rd.IsDBNull(1), "", rd.GetValue(1).ToString), f.FieldType, Globalization.CultureInfo.InvariantCulture))
                    End If
                End While
            End Using
        End Using
    End Sub

    Public Sub Save()
        Using cn As DbConnection = gDBConfigMgr.CreateConnection()
            cn.Open()
            ' Every public field is written as invariant-culture text.
            For Each f As Reflection.FieldInfo In Me.GetType.GetFields()
                Dim value As String = Convert.ToString(f.GetValue(Me), Globalization.CultureInfo.InvariantCulture)
                ' The update runs first; a row is inserted only when the update changed none, so
                ' existing names are not duplicated.
                If gDBConfigMgr.CreateCommand(cn, "UPDATE Options SET valeur = @p1 WHERE nom = @p0", f.Name, value).ExecuteNonQuery() = 0 Then
                    gDBConfigMgr.CreateCommand(cn, "INSERT INTO Options (nom, valeur) VALUES (@p0, @p1)", f.Name, value).ExecuteNonQuery()
                End If
            Next
        End Using
    End Sub
End Class
