''' <summary>
''' Base de toutes les boîtes de dialogue : fenêtre fixe centrée sur son propriétaire, les touches
''' passent d'abord par la fenêtre (KeyDown, KeyPress), une bulle d'aide et une couleur de fond.
''' </summary>
Public Class frmBaseDlg
    Inherits Form

    Public WithEvents tTip As ToolTip
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        components = New System.ComponentModel.Container
        tTip = New ToolTip(components)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        KeyPreview = True
    End Sub

    Public Property BackgroundColor() As Color
        Get
            Return BackColor
        End Get
        Set(ByVal value As Color)
            BackColor = value
        End Set
    End Property

    ''' <summary>
    ''' L'image donnée devient l'icône de la fenêtre.
    ''' </summary>
    Public Sub SetIcon(ByVal image As Image)
        If image Is Nothing Then Return
        Using bmp As New Bitmap(image)
            Icon = Icon.FromHandle(bmp.GetHicon)
        End Using
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

Public Enum AccessLevel
    alNone
    alUse
    alUseAndUpdate
    alAdmin
End Enum
