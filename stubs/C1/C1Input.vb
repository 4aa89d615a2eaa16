' Stand-in for ComponentOne C1Input (C1.Win.C1Input): C1TextBox, C1Label and the enums and event args the designers name.
Namespace C1.Win.C1Input

    <Flags()> Public Enum FormatInfoInheritFlags
        None = 0
        FormatType = 1
        CustomFormat = 2
        NullText = 4
        EmptyAsNull = 8
        TrimStart = 16
        TrimEnd = 32
        All = 63
    End Enum

    <Flags()> Public Enum NumericInputKeyFlags
        None = 0
        F9 = 1
        Minus = 2
        Plus = 4
        [Decimal] = 8
        X = 16
        Standard = 15
        All = 31
    End Enum

    Public Class FormatInfo
        Public Property Inherit As FormatInfoInheritFlags = FormatInfoInheritFlags.All
    End Class

    ''' <summary>
    ''' Only the message and whether to show it exist here; C1's ErrorInfo also has ErrorAction,
    ''' while this stub always puts back the last good value after a failed entry.
    ''' </summary>
    Public Class ErrorInfo
        Public Property ShowErrorMessage As Boolean = True
        Public Property ErrorMessage As String = ""
    End Class

    Public Class ValidationErrorEventArgs
        Inherits EventArgs
        Public ReadOnly Property ErrorInfo As ErrorInfo
        Public Sub New(ByVal info As ErrorInfo)
            ErrorInfo = info
        End Sub
    End Class

    Public Delegate Sub ValidationErrorEventHandler(ByVal sender As Object, ByVal e As ValidationErrorEventArgs)

    ''' <summary>Conversions between a typed value (DBNull when empty) and its text.</summary>
    Friend Module ValueText
        Function ToValue(ByVal v As Object, ByVal t As Type) As Object
            If v Is Nothing OrElse v Is DBNull.Value Then Return DBNull.Value
            If TypeOf v Is String Then
                Dim s As String = CStr(v)
                If t IsNot GetType(String) Then s = s.Trim()
                ' Empty text always gives DBNull here, whatever EditFormat's EmptyAsNull flag
                ' says; in C1Input that flag decides whether empty text means null.
                If s.Length = 0 Then Return DBNull.Value
                If t Is GetType(String) Then Return s
            End If
            If t Is GetType(Object) OrElse t.IsInstanceOfType(v) Then Return v
            Return Convert.ChangeType(v, t, Globalization.CultureInfo.CurrentCulture)
        End Function

        Function ToText(ByVal v As Object) As String
            If v Is Nothing OrElse v Is DBNull.Value Then Return ""
            If TypeOf v Is Date AndAlso CDate(v).TimeOfDay = TimeSpan.Zero Then Return CDate(v).ToShortDateString
            Return Convert.ToString(v, Globalization.CultureInfo.CurrentCulture)
        End Function
    End Module

    ''' <summary>
    ''' A TextBox holding a typed Value (DataType): the text is read into Value as it changes, checked by
    ''' ValidateText (and when the box is left); setting Value shows it. Bindings on "Value" write back
    ''' whenever Value changes.
    ''' </summary>
    Public Class C1TextBox
        Inherits TextBox
        Implements ISupportInitialize

        Private _value As Object = DBNull.Value
        Private _dataType As Type = GetType(String)
        Private _showing As Boolean
        Private _initializing As Boolean

        Public Event ValueChanged As EventHandler
        Public Event ValidationError As ValidationErrorEventHandler

        Public Sub New()
            AddHandler DataBindings.CollectionChanged, AddressOf BindingsChanged
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property ErrorInfo As New ErrorInfo
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property EditFormat As New FormatInfo
        ''' <summary>
        ''' Stored only: this stub handles no key, so the flagged keys get none of the special
        ''' numeric entry they get in C1TextBox.
        ''' </summary>
        Public Property NumericInputKeys As NumericInputKeyFlags = NumericInputKeyFlags.Standard

        Public Property DataType As Type
            Get
                Return _dataType
            End Get
            Set(ByVal value As Type)
                _dataType = If(value, GetType(String))
            End Set
        End Property

        <Bindable(True)>
        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(ByVal value As Object)
                Dim v As Object = ToValue(value, _dataType)
                If Equals(v, _value) AndAlso Focused Then Return
                If Text <> ToText(v) Then ShowText(v)
                SetValue(v)
            End Set
        End Property

        ''' <summary>Reads the text into Value; raises ValidationError when it does not parse.</summary>
        Public Function ValidateText() As Boolean
            Dim v As Object
            Try
                v = ToValue(Text, _dataType)
            Catch ex As Exception
                ErrorInfo.ErrorMessage = String.Format("Valeur invalide : ""{0}"" ({1}).", Text, ex.Message)
                RaiseEvent ValidationError(Me, New ValidationErrorEventArgs(ErrorInfo))
                If ErrorInfo.ShowErrorMessage Then MessageBox.Show(ErrorInfo.ErrorMessage, "Erreur de saisie", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ShowText(_value)
                Return False
            End Try
            SetValue(v)
            If Text <> ToText(v) Then ShowText(v)
            Return True
        End Function

        Protected Overridable Sub OnValueChanged(ByVal e As EventArgs)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If _showing OrElse _initializing Then Return
            Try
                SetValue(ToValue(Text, _dataType))
            Catch ex As Exception
                ' reported by ValidateText
            End Try
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            ValidateText()
            MyBase.OnValidating(e)
        End Sub

        Private Sub ShowText(ByVal v As Object)
            _showing = True
            Try
                Text = ToText(v)
            Finally
                _showing = False
            End Try
        End Sub

        Private Sub SetValue(ByVal v As Object)
            If Equals(v, _value) Then Return
            _value = v
            OnValueChanged(EventArgs.Empty)
        End Sub

        ' A binding on Value writes to its source as soon as Value changes (typed or set by code), an empty box
        ' giving Nothing, and reads the source again when it reports a change of its property.
        Private Sub BindingsChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
            Dim b As Binding = TryCast(e.Element, Binding)
            If e.Action <> CollectionChangeAction.Add OrElse b Is Nothing OrElse b.PropertyName <> "Value" Then Return
            b.DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
            AddHandler b.Parse, Sub(s As Object, ce As ConvertEventArgs) If ce.Value Is DBNull.Value Then ce.Value = Nothing
            Dim src As INotifyPropertyChanged = TryCast(b.DataSource, INotifyPropertyChanged)
            If src IsNot Nothing Then
                AddHandler src.PropertyChanged, Sub(s As Object, pe As PropertyChangedEventArgs)
                                                    If b.IsBinding AndAlso pe.PropertyName = b.BindingMemberInfo.BindingField Then b.ReadValue()
                                                End Sub
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            Try
                SetValue(ToValue(Text, _dataType))
            Catch ex As Exception
            End Try
        End Sub
    End Class

    ''' <summary>A Label showing a typed Value (DataType), bindable on "Value".</summary>
    Public Class C1Label
        Inherits Label
        Implements ISupportInitialize

        Private _value As Object = DBNull.Value

        Public Event ValueChanged As EventHandler

        Public Property DataType As Type = GetType(String)

        <Bindable(True)>
        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(ByVal value As Object)
                Dim v As Object
                Try
                    v = ToValue(value, If(DataType, GetType(String)))
                Catch ex As Exception
                    v = value
                End Try
                Text = ToText(v)
                If Equals(v, _value) Then Return
                _value = v
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
