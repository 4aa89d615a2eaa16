' Stand-in for ComponentOne's status bar (C1.Win.C1Ribbon.C1StatusBar): a status strip showing a text.
Namespace C1.Win.C1Ribbon

    Public Class C1StatusBar
        Inherits StatusStrip
        Implements ISupportInitialize

        ''' <summary>
        ''' A single label stands in for the real bar's LeftPaneItems and RightPaneItems.
        ''' </summary>
        Private ReadOnly _label As New ToolStripStatusLabel With {.Spring = True, .TextAlign = ContentAlignment.MiddleLeft}

        Public Sub New()
            AutoSize = False
            Height = 23
            Items.Add(_label)
        End Sub

        ''' <summary>The text shown in the bar.</summary>
        <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
        Public Overrides Property Text As String
            Get
                Return _label.Text
            End Get
            Set(ByVal value As String)
                _label.Text = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
