''' <summary>
''' Une période : un titre et deux dates (début, fin).
''' </summary>
Public Class ucDateRange
    Inherits UserControl

    Private lblTitle As New Label With {.AutoSize = True, .Location = New Point(0, 0)}
    Private dtStart As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Location = New Point(0, 16), .Width = 120}
    Private dtEnd As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Location = New Point(0, 38), .Width = 120}

    Public Sub New()
        Controls.AddRange(New Control() {lblTitle, dtStart, dtEnd})
    End Sub

    Public Property StartDate() As Date
        Get
            ' The time part is dropped, so both dates come back at midnight whatever was set.
            Return dtStart.Value.Date
        End Get
        Set(ByVal value As Date)
            ' The value keeps its time of day in the picker; the getter removes it.
            dtStart.Value = value
        End Set
    End Property

    Public Property EndDate() As Date
        Get
            Return dtEnd.Value.Date
        End Get
        Set(ByVal value As Date)
            dtEnd.Value = value
        End Set
    End Property

    Public Property TitleText() As String
        Get
            Return lblTitle.Text
        End Get
        Set(ByVal value As String)
            lblTitle.Text = value
        End Set
    End Property

    Public Property TitleBold() As Boolean
        Get
            Return lblTitle.Font.Bold
        End Get
        Set(ByVal value As Boolean)
            ' The label font is rebuilt from the control's font, so bold is the only style kept or
            ' removed.
            lblTitle.Font = New Font(Font, If(value, FontStyle.Bold, FontStyle.Regular))
        End Set
    End Property

    Public Property IsReadOnly() As Boolean
        Get
            ' Only the start picker is read; the setter keeps both pickers in step.
            Return Not dtStart.Enabled
        End Get
        Set(ByVal value As Boolean)
            dtStart.Enabled = Not value
            dtEnd.Enabled = Not value
        End Set
    End Property
End Class
