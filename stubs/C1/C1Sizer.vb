' Stand-in for ComponentOne C1Sizer (C1.Win.C1Sizer): a panel that, in Grid mode, keeps its children in their
' share of it when it is resized.
Namespace C1.Win.C1Sizer

    Public Enum AutoSizeEnum
        None
        Grid
    End Enum

    ''' <summary>
    ''' GridDefinition is "rows TAB columns", each band "percent:splitter:fixed;". In Grid mode, fixed bands
    ''' keep their size, the others share what is left; the children follow the bands they lie in.
    ''' Without a GridDefinition the children are scaled with the panel.
    ''' </summary>
    Public Class C1Sizer
        Inherits Panel
        Implements ISupportInitialize

        Private _mode As AutoSizeEnum = AutoSizeEnum.Grid
        Private _initializing As Boolean
        Private _laying As Boolean
        Private _refSize As Size
        Private ReadOnly _refBounds As New Dictionary(Of Control, Rectangle)

        Public Property GridDefinition As String = ""
        ''' <summary>
        ''' Stored only: no splitter bars are drawn or dragged here, unlike C1Sizer, where the user
        ''' can drag the splitters between bands.
        ''' </summary>
        Public Property SplitterWidth As Integer = 4

        Public Shadows Property AutoSizeMode As AutoSizeEnum
            Get
                Return _mode
            End Get
            Set(ByVal value As AutoSizeEnum)
                _mode = value
                If value = AutoSizeEnum.Grid AndAlso Not _initializing Then Record()
            End Set
        End Property

        ' The present layout becomes the reference for later resizes.
        Private Sub Record()
            _refSize = ClientSize
            _refBounds.Clear()
            For Each c As Control In Controls
                _refBounds(c) = c.Bounds
            Next
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If _mode = AutoSizeEnum.Grid AndAlso Not _initializing AndAlso _refSize.Width > 0 Then
                _refBounds(e.Control) = e.Control.Bounds
            End If
        End Sub

        Protected Overrides Sub OnControlRemoved(ByVal e As ControlEventArgs)
            MyBase.OnControlRemoved(e)
            _refBounds.Remove(e.Control)
        End Sub

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If _mode <> AutoSizeEnum.Grid OrElse _initializing OrElse _laying Then Return
            If _refSize.Width <= 0 OrElse _refSize.Height <= 0 Then
                Record()
                Return
            End If
            Dim parts() As String = If(GridDefinition, "").Split(ControlChars.Tab)
            Dim rows As Band() = Bands(parts(0), _refSize.Height, ClientSize.Height)
            Dim cols As Band() = Bands(If(parts.Length > 1, parts(1), ""), _refSize.Width, ClientSize.Width)
            _laying = True
            Try
                For Each kv As KeyValuePair(Of Control, Rectangle) In _refBounds
                    If kv.Key.Dock <> DockStyle.None Then Continue For
                    Dim r As Rectangle = kv.Value
                    Dim x As Integer = Map(cols, r.Left), y As Integer = Map(rows, r.Top)
                    kv.Key.SetBounds(x, y, Math.Max(0, Map(cols, r.Right) - x), Math.Max(0, Map(rows, r.Bottom) - y))
                Next
            Finally
                _laying = False
            End Try
        End Sub

        ' A segment of the reference length and what it becomes.
        Private Structure Band
            Dim RefStart, RefLen, NewStart, NewLen As Double
        End Structure

        ' Segments gap, band, gap, band, ..., gap along one direction; one scaled band without a definition.
        Private Shared Function Bands(ByVal def As String, ByVal refLen As Integer, ByVal newLen As Integer) As Band()
            Dim pcts As New List(Of Double), fixeds As New List(Of Boolean)
            For Each item As String In def.Split(";"c)
                Dim f() As String = item.Trim.Split(":"c)
                Dim p As Double
                ' The middle field, which marks a band with a splitter in C1Sizer, is never read;
                ' only the percent and the fixed flag count here.
                If f.Length >= 3 AndAlso Double.TryParse(f(0), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, p) Then
                    pcts.Add(p * refLen / 100)
                    fixeds.Add(f(2).Trim.Equals("True", StringComparison.OrdinalIgnoreCase))
                End If
            Next
            If pcts.Count = 0 Then
                pcts.Add(refLen)
                fixeds.Add(False)
            End If
            Dim gap As Double = Math.Max(0, (refLen - pcts.Sum) / (pcts.Count + 1))
            Dim fixedLen As Double = gap * (pcts.Count + 1)
            Dim stretchLen As Double = 0
            For i As Integer = 0 To pcts.Count - 1
                If fixeds(i) Then fixedLen += pcts(i) Else stretchLen += pcts(i)
            Next
            Dim k As Double = If(stretchLen > 0, Math.Max(0, (newLen - fixedLen) / stretchLen), 1)
            Dim segs As New List(Of Band)
            Dim pos, npos As Double
            For i As Integer = 0 To pcts.Count
                segs.Add(New Band With {.RefStart = pos, .RefLen = gap, .NewStart = npos, .NewLen = gap})
                pos += gap : npos += gap
                If i = pcts.Count Then Exit For
                Dim nl As Double = If(fixeds(i), pcts(i), pcts(i) * k)
                segs.Add(New Band With {.RefStart = pos, .RefLen = pcts(i), .NewStart = npos, .NewLen = nl})
                pos += pcts(i) : npos += nl
            Next
            Return segs.ToArray
        End Function

        Private Shared Function Map(ByVal segs As Band(), ByVal v As Integer) As Integer
            For Each s As Band In segs
                If v <= s.RefStart + s.RefLen OrElse s.Equals(segs.Last) Then
                    If s.RefLen <= 0 Then Return CInt(s.NewStart + v - s.RefStart)
                    Return CInt(Math.Round(s.NewStart + (v - s.RefStart) * s.NewLen / s.RefLen))
                End If
            Next
            Return v
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            If _mode = AutoSizeEnum.Grid Then Record()
        End Sub
    End Class
End Namespace
