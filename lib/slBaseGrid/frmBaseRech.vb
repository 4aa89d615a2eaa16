''' <summary>
''' Formulaire de recherche : une grille de résultats (fgResult) dont ColList définit les colonnes. Une recherche
''' (btSearch, ou à l'ouverture si AutoSearch) vide la grille, appelle FillGrid, affiche le nombre de lignes
''' et ajoute la ligne de total (colonnes de flag 2) ; un double-clic sur une ligne appelle ZoomGrid.
''' </summary>
Public Class frmBaseRech

    ''' <summary>
    ''' The columns last given to ColList; AddTotalRow reads IsSummed and IsHidden from it.
    ''' </summary>
    Private _colList As List(Of cGridColDesc)
    ''' <summary>
    ''' True while the grid's last row is the total row; lastDataRow and printing rely on it, so
    ''' every place that resets the row count also clears it.
    ''' </summary>
    Private _totalRow As Boolean
    ''' <summary>
    ''' The next grid row to print, carried from one PrintPage call to the next.
    ''' </summary>
    Private _printRow As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>Lance la recherche à l'affichage du formulaire.</summary>
    Public Property AutoSearch As Boolean
    ''' <summary>Ajoute une ligne de total après les lignes trouvées.</summary>
    Public Property hasTotalRow As Boolean = True
    Public Property RequiredLevel As AccessLevel
    Public Property RevertToOldLevel As Boolean

    ''' <summary>Les colonnes de la grille (flag 1 : masquée ; flag 2 : totalisée).</summary>
    Public Property ColList As List(Of cGridColDesc)
        Get
            Return _colList
        End Get
        Set(ByVal value As List(Of cGridColDesc))
            _colList = value
            ' Changing the columns drops all data rows and keeps only header row 0, so old values
            ' never sit under new columns.
            fgResult.Rows.Count = 1
            _totalRow = False
            fgResult.Cols.Count = value.Count
            For i As Integer = 0 To value.Count - 1
                Dim col As Column = fgResult.Cols(i)
                col.Caption = value(i).Caption
                col.Visible = Not value(i).IsHidden
                col.AllowEditing = False
                ' ctInt32 and colCount hold integers, ctDate shows a short date ("d"), ctDateTime
                ' shows date and time ("g"), and colCheckEnabled is the only column left editable;
                ' every other type is text.
                Select Case value(i).ColType
                    Case cGridColDesc.gridColType.ctInt32, cGridColDesc.gridColType.colCount
                        col.DataType = GetType(Integer)
                    Case cGridColDesc.gridColType.ctDate
                        col.DataType = GetType(Date)
                        col.Format = "d"
                    Case cGridColDesc.gridColType.ctDateTime
                        col.DataType = GetType(Date)
                        col.Format = "g"
                    Case cGridColDesc.gridColType.colCheckEnabled
                        col.DataType = GetType(Boolean)
                        col.AllowEditing = True
                    Case Else
                        col.DataType = GetType(String)
                End Select
            Next
            ' Grid editing is switched on only when a check column exists; since every other
            ' column has AllowEditing False, only check columns can change.
            fgResult.AllowEditing = value.Any(Function(c) c.ColType = cGridColDesc.gridColType.colCheckEnabled)
        End Set
    End Property

    ''' <summary>Première ligne de données de la grille.</summary>
    Public ReadOnly Property firstDataRow As Integer
        Get
            ' Row 0 is the header row.
            Return 1
        End Get
    End Property

    ''' <summary>Dernière ligne de données (avant la ligne de total) ; firstDataRow - 1 quand il n'y en a pas.</summary>
    Public ReadOnly Property lastDataRow As Integer
        Get
            ' E.g. a header, three data rows and a total give Rows.Count 5, so 5 - 1 - 1 = 3; with
            ' the header only, 1 - 1 - 0 = 0, one below firstDataRow.
            Return fgResult.Rows.Count - 1 - If(_totalRow, 1, 0)
        End Get
    End Property

    ''' <summary>Remplit la grille (fgResult.Rows.Add) et rend le nombre d'éléments trouvés.</summary>
    Protected Overridable Function FillGrid() As Integer
        ' The base version adds no row, so a form that does not override it always shows "Aucun
        ' élément trouvé".
        Return 0
    End Function

    ''' <summary>Détail d'une ligne de données (double-clic).</summary>
    Protected Overridable Sub ZoomGrid(ByVal row As Row)
    End Sub

    ''' <summary>
    ''' For FillGrid overrides: a wait cursor and a status message repainted at once, before a long
    ''' query.
    ''' </summary>
    Protected Sub BeginDatabaseSearch()
        Cursor = Cursors.WaitCursor
        C1StatusBar1.Text = "Recherche en cours..."
        C1StatusBar1.Refresh()
    End Sub

    Protected Sub EndDatabaseSearch()
        Cursor = Cursors.Default
        C1StatusBar1.Text = "Chargement des résultats..."
        C1StatusBar1.Refresh()
    End Sub

    ''' <summary>Vide la grille, la remplit par FillGrid, affiche le nombre trouvé et la ligne de total.</summary>
    Protected Sub Search()
        lblNoResult.Visible = False
        fgResult.Rows.Count = 1
        _totalRow = False
        ' Redraw stays off while rows are added; Finally restores it and the cursor even if
        ' FillGrid throws, in which case the rest of Search is skipped.
        fgResult.Redraw = False
        Dim n As Integer
        Try
            n = FillGrid()
        Finally
            Cursor = Cursors.Default
            fgResult.Redraw = True
        End Try
        ' The total row needs columns, at least one data row and hasTotalRow; the count n comes
        ' from FillGrid and is not checked against the rows actually added.
        If hasTotalRow AndAlso _colList IsNot Nothing AndAlso lastDataRow >= firstDataRow Then AddTotalRow()
        fgResult.AutoSizeCols()
        C1StatusBar1.Text = If(n = 0, "Aucun élément trouvé", If(n = 1, "1 élément trouvé", n & " éléments trouvés"))
        lblNoResult.Visible = n = 0
    End Sub

    Private Sub AddTotalRow()
        ' The last data row is taken before Rows.Add, since the new row would otherwise count as
        ' data until _totalRow is set.
        Dim last As Integer = lastDataRow
        Dim r As Row = fgResult.Rows.Add()
        _totalRow = True
        Dim labelDone As Boolean = False
        For c As Integer = 0 To _colList.Count - 1
            ' Null, DBNull and non-numeric cells are skipped, e.g. 2, "x" and 3.5 give 5.5; the
            ' sum is a Decimal.
            If _colList(c).IsSummed Then
                Dim sum As Decimal = 0
                For i As Integer = firstDataRow To last
                    Dim v As Object = fgResult(i, c)
                    If v IsNot Nothing AndAlso v IsNot DBNull.Value AndAlso IsNumeric(v) Then sum += CDec(v)
                Next
                r(c) = sum
            ElseIf Not labelDone AndAlso Not _colList(c).IsHidden AndAlso fgResult.Cols(c).DataType Is GetType(String) Then
                r(c) = "Total"
                labelDone = True
            End If
        Next
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        ' The search runs before the base raises Shown, so Shown handlers already see the filled
        ' grid.
        If AutoSearch Then Search()
        MyBase.OnShown(e)
    End Sub

    Private Sub btSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSearch.Click
        Search()
    End Sub

    Private Sub btClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btClose.Click
        Close()
    End Sub

    Private Sub fgResult_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles fgResult.DoubleClick
        Dim r As Integer = fgResult.RowSel
        ' A double-click on the header or on the total row does nothing.
        If r >= firstDataRow AndAlso r <= lastDataRow Then ZoomGrid(fgResult.Rows(r))
    End Sub

#Region "Impression"
    Private Sub btPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btPrint.Click
        Using doc As New Printing.PrintDocument, dlg As New PrintPreviewDialog
            doc.DocumentName = Text
            ' Resetting at each BeginPrint lets the preview and a later print from it both start
            ' at the first data row.
            AddHandler doc.BeginPrint, Sub(s, a) _printRow = firstDataRow
            AddHandler doc.PrintPage, AddressOf PrintPage
            dlg.Document = doc
            dlg.ShowDialog(Me)
        End Using
    End Sub

    ' Le titre, les en-têtes puis les lignes visibles, colonnes réparties sur la largeur de la page.
    Private Sub PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        Dim cols As New List(Of Integer)
        Dim total As Integer = 0
        ' Only visible columns print, each sharing the page width in proportion to its on-screen
        ' width, which counts as at least 1; e.g. widths 100 and 300 on an 800-wide margin get 200
        ' and 600.
        For c As Integer = 0 To fgResult.Cols.Count - 1
            If fgResult.Cols(c).Visible Then
                cols.Add(c)
                total += Math.Max(1, fgResult.Cols(c).Width)
            End If
        Next
        Dim m As Rectangle = e.MarginBounds
        Dim lineH As Single = Font.GetHeight(e.Graphics) + 4
        Dim y As Single = m.Top
        Using bold As New Font(Font, FontStyle.Bold), title As New Font(Font.FontFamily, Font.Size + 4, FontStyle.Bold)
            e.Graphics.DrawString(Text, title, Brushes.Black, m.Left, y)
            y += title.GetHeight(e.Graphics) + 8
            Dim printRow = Sub(r As Integer, f As Font)
                               Dim x As Single = m.Left
                               For Each c As Integer In cols
                                   Dim w As Single = m.Width * Math.Max(1, fgResult.Cols(c).Width) / total
                                   e.Graphics.DrawString(CellText(r, c), f, Brushes.Black, New RectangleF(x, y, w - 4, lineH))
                                   x += w
                               Next
                               y += lineH
                           End Sub
            ' The header row prints in bold, followed by a rule.
            printRow(0, bold)
            e.Graphics.DrawLine(Pens.Black, m.Left, y, m.Right, y)
            ' Rows that no longer fit above the bottom margin wait for the next page; hidden rows
            ' are skipped but still advance the position.
            While _printRow < fgResult.Rows.Count AndAlso y + lineH <= m.Bottom
                ' The last row prints in bold only when it is the total row.
                If fgResult.Rows(_printRow).Visible Then printRow(_printRow, If(_totalRow AndAlso _printRow = fgResult.Rows.Count - 1, bold, Font))
                _printRow += 1
            End While
        End Using
        ' Another page is asked for while rows remain after this one.
        e.HasMorePages = _printRow < fgResult.Rows.Count
    End Sub

    Private Function CellText(ByVal r As Integer, ByVal c As Integer) As String
        Dim v As Object = fgResult(r, c)
        If v Is Nothing OrElse v Is DBNull.Value Then Return ""
        If TypeOf v Is Boolean Then Return If(CBool(v), "X", "")
        ' Row 0 is left out so header captions are never formatted; only Date values in a column
        ' that has a Format get it.
        If TypeOf v Is Date AndAlso r > 0 AndAlso Not String.IsNullOrEmpty(fgResult.Cols(c).Format) Then Return CDate(v).ToString(fgResult.Cols(c).Format)
        Return CStr(v)
    End Function
#End Region
End Class
