' Stand-in for GrapeCity.Win.ElTabelle (MultiRowSheet grid): the small types around the sheet
' (event arguments, positions, key actions, edit type, header cells, row headers/footers,
' shortcut map).
Namespace GrapeCity.Win.ElTabelle

    Public Class ClickEventArgs
        Inherits EventArgs
        Public Sub New(row As Integer, column As Integer)
            Me.Row = row
            Me.Column = column
        End Sub
        ' Header row and column of the clicked cell.
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
    End Class

    ' A record block (multi-row), a row inside the block and a column.
    Public Class MPosition
        Public Sub New(mRow As Integer, row As Integer, column As Integer)
            Me.MRow = mRow
            Me.Row = row
            Me.Column = column
        End Sub
        Public ReadOnly Property MRow As Integer
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
    End Class

    ' The program passes numeric action codes (CType(22, MKeyAction)); they are only stored.
    Public Enum MKeyAction
        None = 0
    End Enum

    ' The program sets CType(2, EditType); the sheet is read-only, the value is only stored.
    Public Enum EditType
        None = 0
    End Enum

    Public Class HeaderCell
        Private ReadOnly mOwner As Control
        Private mBackColor As Color

        Friend Sub New(owner As Control, template As TemplateCell, backColor As Color)
            mOwner = owner
            Me.Template = template
            mBackColor = backColor
        End Sub

        Friend ReadOnly Property Template As TemplateCell

        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
                mOwner.Invalidate()
            End Set
        End Property
    End Class

    Public Class ColumnHeaderCells
        Friend Cells As HeaderCell(,) = New HeaderCell(-1, -1) {}   ' (row, column)

        Public ReadOnly Property MaxRows As Integer
            Get
                Return Cells.GetLength(0)
            End Get
        End Property

        Public ReadOnly Property MaxColumns As Integer
            Get
                Return Cells.GetLength(1)
            End Get
        End Property

        Default Public ReadOnly Property Item(column As Integer, row As Integer) As HeaderCell
            Get
                Return Cells(row, column)
            End Get
        End Property
    End Class

    Public Class RowHeaderInfo
        Public Property MaxMHeaders As Integer
    End Class

    Public Class RowFooterInfo
        Public Property MaxMFooters As Integer
    End Class

    Public Class ShortcutMap
        Public ReadOnly Property Items As New Dictionary(Of Keys, MKeyAction())

        Public Sub Add(key As Keys, actions As MKeyAction())
            Items(key) = actions
        End Sub
    End Class

End Namespace
