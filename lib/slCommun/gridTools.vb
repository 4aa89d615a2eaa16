''' <summary>
''' Description des colonnes des grilles de recherche.
''' </summary>
Public Module gridTools

    Public Class cGridColDesc
        Public Enum gridColType
            ctString
            ctInt32
            ctDate
            ctDateTime
            colCount
            colString
            colCheckEnabled
        End Enum

        Public ReadOnly Caption As String
        Public ReadOnly ColType As gridColType
        ''' <summary>1 : colonne masquée ; 2 : colonne totalisée dans la ligne de total.</summary>
        Public ReadOnly Flag As Integer

        ''' <summary>
        ''' The default flag 0 gives a visible, unsummed column; only 1 and 2 have meaning, so a
        ''' column cannot be both hidden and summed.
        ''' </summary>
        Public Sub New(ByVal caption As String, ByVal colType As gridColType, Optional ByVal flag As Integer = 0)
            Me.Caption = caption
            Me.ColType = colType
            Me.Flag = flag
        End Sub

        ''' <summary>
        ''' True only for flag 1; frmBaseRech hides such columns and leaves them out of the printed
        ''' grid.
        ''' </summary>
        Public ReadOnly Property IsHidden() As Boolean
            Get
                Return Flag = 1
            End Get
        End Property

        ''' <summary>
        ''' True only for flag 2; frmBaseRech adds up these columns in its total row.
        ''' </summary>
        Public ReadOnly Property IsSummed() As Boolean
            Get
                Return Flag = 2
            End Get
        End Property
    End Class
End Module
