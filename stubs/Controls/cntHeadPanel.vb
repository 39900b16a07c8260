' Stand-in for the maker's header panel user control cntHaedPanel.cntHeadPanel
' (the namespace is misspelt "Haed" in the program, the class is "Head").
Namespace cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl

        ' 0 title, 1 application name, 2 version, 3/5/7 labels, 4 store no, 6 terminal no,
        ' 8 staff no, 9 staff name, 11 printer name (shown only when not empty).
        Public mcntHP_NAME(11) As String

        Private ReadOnly lblTitle As New Label()
        Private ReadOnly lblApp As New Label()
        Private ReadOnly lblShop As New Label()
        Private ReadOnly lblStaff As New Label()
        Private ReadOnly lblPrinter As New Label()

        Public Sub New()
            Me.Size = New Size(1012, 96)
            Me.BackColor = Color.FromArgb(220, 230, 245)
            Dim fnt As Font = PanelFont(11.25F)
            Dim lbls() As Label = {lblTitle, lblApp, lblShop, lblStaff, lblPrinter}
            Dim rects() As Rectangle = {New Rectangle(12, 10, 560, 40), New Rectangle(12, 60, 560, 26),
                                        New Rectangle(580, 14, 420, 26), New Rectangle(580, 40, 420, 26),
                                        New Rectangle(580, 66, 420, 26)}
            For i As Integer = 0 To lbls.Length - 1
                lbls(i).Bounds = rects(i)
                lbls(i).Font = fnt
                lbls(i).TextAlign = ContentAlignment.MiddleLeft
                Me.Controls.Add(lbls(i))
            Next
            lblTitle.Font = PanelFont(20.0F, FontStyle.Bold)
            mcntHP_Init()
        End Sub

        ' A Japanese-capable font: the maker's ＭＳ ゴシック where present, else IPA Gothic.
        Friend Shared Function PanelFont(ByVal size As Single, Optional ByVal style As FontStyle = FontStyle.Regular) As Font
            For Each name As String In New String() {"ＭＳ ゴシック", "IPAGothic"}
                Dim f As New Font(name, size, style)
                If f.Name = name Then Return f
            Next
            Return New Font(FontFamily.GenericSansSerif, size, style)
        End Function

        Public Sub mcntHP_Init()
            For i As Integer = 0 To mcntHP_NAME.Length - 1
                mcntHP_NAME(i) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            lblTitle.Text = mcntHP_NAME(0)
            lblApp.Text = mcntHP_NAME(1) & "  " & mcntHP_NAME(2)
            lblShop.Text = mcntHP_NAME(3) & " " & mcntHP_NAME(4) & "    " & mcntHP_NAME(5) & " " & mcntHP_NAME(6)
            lblStaff.Text = mcntHP_NAME(7) & " " & mcntHP_NAME(8) & " " & mcntHP_NAME(9)
            lblPrinter.Text = If(String.IsNullOrEmpty(mcntHP_NAME(11)), "", "プリンター: " & mcntHP_NAME(11))
            lblPrinter.Visible = lblPrinter.Text <> ""
        End Sub

    End Class

End Namespace
