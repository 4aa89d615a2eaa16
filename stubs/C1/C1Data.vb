' Stand-in for ComponentOne C1.Data: a data set whose table views are filled from a data library's query,
' and views over them.
Namespace C1.Data

    ''' <summary>
    ''' Keeps one DataTable per table view. Fill loads the assembly DataLibrary, creates SchemaClassName and asks it
    ''' for a connection (CreateConnection) and the SELECT of each table view (GetTableViewQuery(DataSetDef, name)),
    ''' then runs it with the conditions joined by AND.
    ''' </summary>
    Public Class C1DataSet
        Inherits Component

        Private ReadOnly _tables As New Dictionary(Of String, DataTable)(StringComparer.OrdinalIgnoreCase)
        Friend ReadOnly Views As New List(Of C1DataView)

        Public Property CaseSensitive As Boolean
        Public Property DataLibrary As String
        Public Property DataSetDef As String
        Public Property FillOnRequest As Boolean
        Public Property Locale As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
        Public Property SchemaClassName As String

        ''' <summary>The rows of a table view (empty until filled).</summary>
        Public Function GetTable(ByVal tableViewName As String) As DataTable
            Dim t As DataTable = Nothing
            If Not _tables.TryGetValue(tableViewName, t) Then
                t = New DataTable(tableViewName)
                _tables.Add(tableViewName, t)
            End If
            Return t
        End Function

        Public Sub Fill(ByVal conditions As FilterConditions)
            Dim names As New List(Of String)
            For Each v As C1DataView In Views
                If v.TableViewName IsNot Nothing AndAlso Not names.Contains(v.TableViewName) Then names.Add(v.TableViewName)
            Next
            If conditions IsNot Nothing Then
                For Each fc As FilterCondition In conditions
                    If fc.DataSet Is Me AndAlso Not names.Contains(fc.TableViewName) Then names.Add(fc.TableViewName)
                Next
            End If
            Dim dataLib As Object = Activator.CreateInstance(Reflection.Assembly.Load(DataLibrary).GetType(SchemaClassName, True))
            Using cn As DbConnection = CType(dataLib.CreateConnection(), DbConnection)
                cn.Open()
                For Each name As String In names
                    Dim sql As String = CStr(dataLib.GetTableViewQuery(DataSetDef, name))
                    If conditions IsNot Nothing Then
                        Dim conds = From fc As FilterCondition In conditions Where fc.DataSet Is Me AndAlso String.Equals(fc.TableViewName, name, StringComparison.OrdinalIgnoreCase) Select "(" & fc.Condition & ")"
                        If conds.Any Then sql &= " WHERE " & String.Join(" AND ", conds)
                    End If
                    Dim t As DataTable = GetTable(name)
                    t.Clear()
                    t.CaseSensitive = CaseSensitive
                    If Locale IsNot Nothing Then t.Locale = Locale
                    Using cmd As DbCommand = cn.CreateCommand
                        cmd.CommandText = sql
                        Using rd As DbDataReader = cmd.ExecuteReader
                            t.Load(rd)
                        End Using
                    End Using
                    t.AcceptChanges()
                Next
            End Using
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                For Each t As DataTable In _tables.Values
                    t.Dispose()
                Next
                _tables.Clear()
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A sorted view of one table view of a C1DataSet; a list source for ListBox and the like.</summary>
    Public Class C1DataView
        Inherits Component
        Implements IListSource

        Private _dataSet As C1DataSet
        Private _sort As String = ""
        Private _view As DataView

        Public Property TableViewName As String

        Public Property DataSet As C1DataSet
            Get
                Return _dataSet
            End Get
            Set(ByVal value As C1DataSet)
                If _dataSet IsNot Nothing Then _dataSet.Views.Remove(Me)
                _dataSet = value
                _view = Nothing
                If value IsNot Nothing Then value.Views.Add(Me)
            End Set
        End Property

        ''' <summary>Columns to sort on, as DataView.Sort ("description", "id DESC").</summary>
        Public Property Sort As String
            Get
                Return _sort
            End Get
            Set(ByVal value As String)
                _sort = If(value, "")
                ' A view already in use, such as a list's data source, takes the new order at once.
                If _view IsNot Nothing AndAlso _view.Table.Columns.Count > 0 Then _view.Sort = _sort
            End Set
        End Property

        ' The DataView over the current table, sorted once the table has its columns.
        Private ReadOnly Property View As DataView
            Get
                Dim t As DataTable = _dataSet.GetTable(TableViewName)
                If _view Is Nothing OrElse _view.Table IsNot t Then _view = New DataView(t)
                If t.Columns.Count > 0 AndAlso _view.Sort <> _sort Then _view.Sort = _sort
                Return _view
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return View.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As DataRowView
            Get
                Return View(index)
            End Get
        End Property

        ''' <summary>Index of the row whose Sort column equals key, or -1.</summary>
        Public Function Find(ByVal key As Object) As Integer
            Return View.Find(key)
        End Function

        Public Sub Delete(ByVal index As Integer)
            View.Delete(index)
        End Sub

        Private ReadOnly Property ContainsListCollection As Boolean Implements IListSource.ContainsListCollection
            Get
                Return False
            End Get
        End Property

        Private Function GetList() As IList Implements IListSource.GetList
            Return View
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then DataSet = Nothing
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class FilterCondition
        Public ReadOnly Property DataSet As C1DataSet
        Public ReadOnly Property TableViewName As String
        Public ReadOnly Property Condition As String

        Public Sub New(ByVal dataSet As C1DataSet, ByVal tableViewName As String, ByVal condition As String)
            Me.DataSet = dataSet
            Me.TableViewName = tableViewName
            Me.Condition = condition
        End Sub
    End Class

    Public Class FilterConditions
        Inherits List(Of FilterCondition)
    End Class
End Namespace
