' Stand-in for GrapeCity.Win.ElTabelle.MultiRowSheet: a read-only multi-row grid control. Its
' TemplateData (Data) gives the column header rows; every record of DataSource is shown as a
' block of the same rows and columns, each cell showing the template cell's field. Painted by
' itself: headers, then the blocks in the MRowColorPattern colours, a vertical scroll bar by
' block, horizontal scrolling with the first FreezeColumns columns kept in place.
Imports System.ComponentModel
Imports System.Globalization

Namespace GrapeCity.Win.ElTabelle

    Public Class MultiRowSheet
        Inherits Control
        Implements ISupportInitialize

        Public Event ColumnHeaderClick(sender As Object, e As ClickEventArgs)

        Private mTemplate As New TemplateData
        Private mWidths As Integer() = New Integer() {}
        Private mWidthScale As Single = 1
        Private mDataSource As Object
        Private mView As DataView
        Private mFreezeColumns As Integer
        Private mTopBlock As Integer
        Private mHOffset As Integer
        Private mAvailW, mAvailH, mVisibleBlocks As Integer
        Private mUpdating As Boolean
        Private ReadOnly mVBar As New VScrollBar With {.Visible = False}
        Private ReadOnly mHBar As New HScrollBar With {.Visible = False}

        Public ReadOnly Property ColumnHeaders As New ColumnHeaderCells
        Public ReadOnly Property RowHeaders As New RowHeaderInfo
        Public ReadOnly Property RowFooters As New RowFooterInfo
        Public ReadOnly Property Shortcuts As New ShortcutMap
        Public Property AlternateMRowColor As Boolean
        Public Property MRowColorPattern As Color() = New Color() {}
        ''' <summary>
        ''' This and the editing settings below are only stored and nothing reads them. This sheet
        ''' has no current cell, selection, editing or adding of records, unlike the ElTabelle
        ''' sheet, which is an editable grid that honours them.
        ''' </summary>
        Public Property KeepHighlighted As Boolean
        Public Property EditType As EditType
        Public Property HighlightEditText As Boolean
        Public Property ExitOnArrows As Boolean
        Public Property AllowUserToAddMRows As Boolean

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            Controls.Add(mVBar)
            Controls.Add(mHBar)
            AddHandler mVBar.ValueChanged, Sub() If Not mUpdating Then mTopBlock = mVBar.Value : Invalidate()
            AddHandler mHBar.ValueChanged, Sub() If Not mUpdating Then mHOffset = mHBar.Value : Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            UpdateLayout()
        End Sub

#Region "Properties"

        Public Property Data As TemplateData
            Get
                Return mTemplate
            End Get
            Set(value As TemplateData)
                mTemplate = If(value, New TemplateData)
                mWidths = mTemplate.ColumnWidths.Select(Function(w) CInt(w * mWidthScale)).ToArray()
                Dim cells = mTemplate.Cells
                ColumnHeaders.Cells = New HeaderCell(cells.GetLength(0) - 1, cells.GetLength(1) - 1) {}
                For r = 0 To cells.GetLength(0) - 1
                    For c = 0 To cells.GetLength(1) - 1
                        ColumnHeaders.Cells(r, c) = New HeaderCell(Me, cells(r, c), SystemColors.Control)
                    Next
                Next
                UpdateLayout()
            End Set
        End Property

        Public Property DataSource As Object
            Get
                Return mDataSource
            End Get
            Set(value As Object)
                If mView IsNot Nothing Then RemoveHandler mView.ListChanged, AddressOf OnListChanged
                mDataSource = value
                mView = If(TypeOf value Is DataTable, CType(value, DataTable).DefaultView, TryCast(value, DataView))
                If mView IsNot Nothing Then AddHandler mView.ListChanged, AddressOf OnListChanged
                mTopBlock = 0
                UpdateLayout()
            End Set
        End Property

        ' The number of record blocks shown. Setting 0 (the program sets no other value) unbinds and
        ' empties the sheet.
        Public Property MaxMRows As Integer
            Get
                Return If(mView IsNot Nothing, mView.Count, 0)
            End Get
            Set(value As Integer)
                ' Any value other than 0 is ignored, and the count always follows the bound view.
                ' In ElTabelle, MaxMRows itself sets the number of record blocks.
                If value = 0 Then DataSource = Nothing
            End Set
        End Property

        Public Property FreezeColumns As Integer
            Get
                Return mFreezeColumns
            End Get
            Set(value As Integer)
                mFreezeColumns = Math.Max(0, Math.Min(value, ColumnCount))
                UpdateLayout()
            End Set
        End Property

        ' The first block shown and the first scrolled column shown.
        Public WriteOnly Property TopLeft As MPosition
            Set(value As MPosition)
                mTopBlock = Math.Max(0, value.MRow)
                mHOffset = 0
                For c = mFreezeColumns To Math.Min(value.Column, ColumnCount) - 1
                    mHOffset += mWidths(c)
                Next
                UpdateLayout()
            End Set
        End Property

#End Region

        Public Sub Clear()
            DataSource = Nothing
        End Sub

        ' The text shown in row `row`, column `column` of record block `mrow`.
        Public Function GetCellText(mrow As Integer, row As Integer, column As Integer) As String
            Dim value = GetCellValue(mrow, row, column)
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Dim inv = CultureInfo.InvariantCulture
            Dim format = mTemplate.Cells(row, column).Format
            If format <> "" AndAlso TypeOf value Is IFormattable Then Return CType(value, IFormattable).ToString(format, inv)
            If TypeOf value Is Date Then Return CDate(value).ToString("yyyy/MM/dd", inv)
            If IsNumber(value) Then
                Dim d = CDec(value)
                Return d.ToString(If(d = Decimal.Truncate(d), "#,##0", "#,##0.0"), inv)
            End If
            Return value.ToString()
        End Function

        Private Function GetCellValue(mrow As Integer, row As Integer, column As Integer) As Object
            If mView Is Nothing OrElse mrow < 0 OrElse mrow >= mView.Count Then Return Nothing
            If row < 0 OrElse row >= RowCount OrElse column < 0 OrElse column >= ColumnCount Then Return Nothing
            Dim field = mTemplate.Cells(row, column).Field
            If field = "" OrElse Not mView.Table.Columns.Contains(field) Then Return Nothing
            Return mView(mrow)(field)
        End Function

        Private Shared Function IsNumber(value As Object) As Boolean
            Select Case Type.GetTypeCode(value.GetType())
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return True
            End Select
            Return False
        End Function

        Private Sub OnListChanged(sender As Object, e As ListChangedEventArgs)
            UpdateLayout()
        End Sub

#Region "Layout"

        Private ReadOnly Property RowCount As Integer
            Get
                Return mTemplate.Cells.GetLength(0)
            End Get
        End Property

        Private ReadOnly Property ColumnCount As Integer
            Get
                Return mTemplate.Cells.GetLength(1)
            End Get
        End Property

        Private ReadOnly Property RowHeight As Integer
            Get
                Return Font.Height + 6
            End Get
        End Property

        Private ReadOnly Property HeaderHeight As Integer
            Get
                Return RowCount * RowHeight
            End Get
        End Property

        Private ReadOnly Property BlockHeight As Integer
            Get
                Return Math.Max(1, RowCount * RowHeight)
            End Get
        End Property

        Private ReadOnly Property FrozenWidth As Integer
            Get
                Return mWidths.Take(mFreezeColumns).Sum()
            End Get
        End Property

        ' Left edge of a column on the control, after horizontal scrolling.
        Private Function ColumnLeft(c As Integer) As Integer
            Dim x = mWidths.Take(c).Sum()
            Return If(c < mFreezeColumns, x, x - mHOffset)
        End Function

        Private Function ColumnAt(x As Integer) As Integer
            For c = 0 To ColumnCount - 1
                If c >= mFreezeColumns AndAlso x < FrozenWidth Then Continue For
                Dim left = ColumnLeft(c)
                If x >= left AndAlso x < left + mWidths(c) Then Return c
            Next
            Return -1
        End Function

        ' Shows the scroll bars that are needed and keeps the scroll position in range.
        Private Sub UpdateLayout()
            Dim totalW = mWidths.Sum()
            Dim sbW = SystemInformation.VerticalScrollBarWidth, sbH = SystemInformation.HorizontalScrollBarHeight
            Dim needV = False, needH = False
            For pass = 1 To 2
                mAvailW = ClientSize.Width - If(needV, sbW, 0)
                needH = totalW > mAvailW
                mAvailH = ClientSize.Height - If(needH, sbH, 0)
                mVisibleBlocks = Math.Max(1, (mAvailH - HeaderHeight) \ BlockHeight)
                needV = MaxMRows > mVisibleBlocks
            Next
            mAvailW = ClientSize.Width - If(needV, sbW, 0)
            mTopBlock = Math.Max(0, Math.Min(mTopBlock, MaxMRows - mVisibleBlocks))
            mHOffset = Math.Max(0, Math.Min(mHOffset, totalW - mAvailW))
            mUpdating = True
            mVBar.SetBounds(ClientSize.Width - sbW, 0, sbW, mAvailH)
            mVBar.Maximum = Math.Max(0, MaxMRows - 1)
            mVBar.LargeChange = mVisibleBlocks
            mVBar.Value = Math.Min(mTopBlock, mVBar.Maximum)
            mVBar.Visible = needV
            Dim scrollW = Math.Max(1, mAvailW - FrozenWidth)
            mHBar.SetBounds(0, ClientSize.Height - sbH, mAvailW, sbH)
            mHBar.Maximum = Math.Max(0, totalW - FrozenWidth - 1)
            mHBar.LargeChange = scrollW
            mHBar.SmallChange = 20
            mHBar.Value = Math.Min(mHOffset, mHBar.Maximum)
            mHBar.Visible = needH
            mUpdating = False
            Invalidate()
        End Sub

        ' Form auto-scaling widens the columns in step with the control.
        Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
            MyBase.ScaleControl(factor, specified)
            If (specified And BoundsSpecified.Width) = 0 OrElse factor.Width = 1 Then Return
            mWidthScale *= factor.Width
            mWidths = mTemplate.ColumnWidths.Select(Function(w) CInt(w * mWidthScale)).ToArray()
            UpdateLayout()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            UpdateLayout()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            UpdateLayout()
        End Sub

#End Region

#Region "Painting"

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.Clear(BackColor)
            Dim frozenW = Math.Min(FrozenWidth, mAvailW)
            ' Scrolled columns first, clipped to the right of the frozen ones, then the frozen ones.
            g.SetClip(New Rectangle(frozenW, 0, mAvailW - frozenW, mAvailH))
            For c = mFreezeColumns To ColumnCount - 1
                PaintColumn(g, c)
            Next
            g.SetClip(New Rectangle(0, 0, frozenW, mAvailH))
            For c = 0 To mFreezeColumns - 1
                PaintColumn(g, c)
            Next
            g.ResetClip()
            If mFreezeColumns > 0 Then
                Using p As New Pen(Color.DimGray, 2)
                    g.DrawLine(p, frozenW - 1, 0, frozenW - 1, HeaderHeight + Math.Min(MaxMRows - mTopBlock, mVisibleBlocks + 1) * BlockHeight)
                End Using
            End If
            If mVBar.Visible AndAlso mHBar.Visible Then
                g.FillRectangle(SystemBrushes.Control, mAvailW, mAvailH, ClientSize.Width - mAvailW, ClientSize.Height - mAvailH)
            End If
        End Sub

        Private Sub PaintColumn(g As Graphics, c As Integer)
            Dim x = ColumnLeft(c), w = mWidths(c), h = RowHeight
            If x >= mAvailW OrElse x + w <= 0 Then Return
            For r = 0 To RowCount - 1
                Dim cell = ColumnHeaders.Cells(r, c)
                Dim rc As New Rectangle(x, r * h, w, h)
                Using b As New SolidBrush(cell.BackColor)
                    g.FillRectangle(b, rc)
                End Using
                DrawText(g, cell.Template.Caption, rc, StringAlignment.Center)
                g.DrawRectangle(Pens.Gray, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
            Next
            Dim last = Math.Min(MaxMRows - 1, mTopBlock + mVisibleBlocks)
            For b = mTopBlock To last
                Dim y0 = HeaderHeight + (b - mTopBlock) * BlockHeight
                Using br As New SolidBrush(BlockColor(b))
                    g.FillRectangle(br, x, y0, w, BlockHeight)
                End Using
                For r = 0 To RowCount - 1
                    Dim rc As New Rectangle(x, y0 + r * h, w, h)
                    Dim value = GetCellValue(b, r, c)
                    Dim align = If(value IsNot Nothing AndAlso IsNumber(value), StringAlignment.Far, StringAlignment.Near)
                    DrawText(g, GetCellText(b, r, c), rc, align)
                    g.DrawRectangle(Pens.LightGray, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
                Next
                g.DrawRectangle(Pens.Gray, x, y0, w - 1, BlockHeight - 1)
            Next
        End Sub

        Private Function BlockColor(block As Integer) As Color
            If AlternateMRowColor AndAlso MRowColorPattern IsNot Nothing AndAlso MRowColorPattern.Length > 0 Then
                Return MRowColorPattern(block Mod MRowColorPattern.Length)
            End If
            Return SystemColors.Window
        End Function

        Private Sub DrawText(g As Graphics, text As String, rc As Rectangle, align As StringAlignment)
            If text = "" Then Return
            Using sf As New StringFormat(StringFormatFlags.NoWrap)
                sf.Alignment = align
                sf.LineAlignment = StringAlignment.Center
                sf.Trimming = StringTrimming.EllipsisCharacter
                Dim inner As New RectangleF(rc.X + 3, rc.Y, rc.Width - 6, rc.Height)
                Using b As New SolidBrush(ForeColor)
                    g.DrawString(text, Font, b, inner, sf)
                End Using
            End Using
        End Sub

#End Region

#Region "Mouse and keys"

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            If e.Button <> MouseButtons.Left OrElse e.Y >= HeaderHeight OrElse e.X >= mAvailW Then Return
            Dim c = ColumnAt(e.X)
            If c >= 0 Then RaiseEvent ColumnHeaderClick(Me, New ClickEventArgs(e.Y \ RowHeight, c))
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Return keyData = Keys.Up OrElse keyData = Keys.Down OrElse MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Select Case e.KeyCode
                ' The arrow and page keys only scroll by whole record blocks, because there is no
                ' active cell for them to move as in ElTabelle.
                Case Keys.Up : ScrollBlocks(-1)
                Case Keys.Down : ScrollBlocks(1)
                Case Keys.PageUp : ScrollBlocks(-mVisibleBlocks)
                Case Keys.PageDown : ScrollBlocks(mVisibleBlocks)
            End Select
        End Sub

        Private Sub ScrollBlocks(n As Integer)
            mTopBlock += n
            UpdateLayout()
        End Sub

#End Region

    End Class

End Namespace
