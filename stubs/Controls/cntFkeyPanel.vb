' Stand-in for the maker's function-key panel user control cntFkeyPanel.cntFkeyPanel:
' twelve key buttons (layer 1 = F1..F12, layer 2 = F13..F24 while Shift is held),
' a message line and a progress bar.
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits UserControl

        ' Index n = function key n (1..24); 0 is unused by the panel.
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        ' (0) progress maximum (0 hides the bar), (1) current value.
        Public mcntFPintPbar(1) As Integer

        Public btn1, btn2, btn3, btn4, btn5, btn6, btn7, btn8, btn9, btn10, btn11, btn12 As Button

        Public Event cntFkey_Down(ByVal pintID As Integer)
        Public Event cntFkey_Mouse(ByVal pblnEntry_Flg As Boolean, ByVal pintID As Integer)

        Private ReadOnly mbtns() As Button
        Private mintLayer As Integer = 1
        Private ReadOnly lblMsg As New Label()
        Private ReadOnly pbar As New ProgressBar()

        Public Sub New()
            Me.Size = New Size(1012, 100)
            Me.TabStop = False
            btn1 = New Button() : btn2 = New Button() : btn3 = New Button() : btn4 = New Button()
            btn5 = New Button() : btn6 = New Button() : btn7 = New Button() : btn8 = New Button()
            btn9 = New Button() : btn10 = New Button() : btn11 = New Button() : btn12 = New Button()
            mbtns = New Button() {btn1, btn2, btn3, btn4, btn5, btn6, btn7, btn8, btn9, btn10, btn11, btn12}
            Dim fnt As Font = cntHaedPanel.cntHeadPanel.PanelFont(11.25F)
            For i As Integer = 0 To 11
                Dim b As Button = mbtns(i)
                b.Name = "btn" & (i + 1)
                b.Tag = i + 1
                b.TabStop = False
                b.Font = fnt
                ' groups of four keys, as on the keyboard
                b.Bounds = New Rectangle(4 + i * 82 + (i \ 4) * 10, 32, 80, 62)
                AddHandler b.Click, AddressOf Btn_Click
                AddHandler b.MouseEnter, AddressOf Btn_MouseEnter
                AddHandler b.MouseLeave, AddressOf Btn_MouseLeave
                Me.Controls.Add(b)
            Next
            lblMsg.Bounds = New Rectangle(4, 2, 1004, 26)
            lblMsg.BorderStyle = BorderStyle.Fixed3D
            lblMsg.TextAlign = ContentAlignment.MiddleLeft
            lblMsg.Font = fnt
            pbar.Bounds = New Rectangle(708, 5, 296, 20)
            pbar.Visible = False
            Me.Controls.Add(pbar)
            Me.Controls.Add(lblMsg)
            pbar.BringToFront()
            mcntFP_Init()
            cntsubFP_Disp(1)
        End Sub

        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        ' 1 layer F1..F12, 2 layer F13..F24, 5 message line, 6 progress bar.
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintLayer = intMode
                    For i As Integer = 0 To 11
                        Dim n As Integer = i + 1 + If(intMode = 2, 12, 0)
                        Dim b As Button = mbtns(i)
                        b.Tag = n
                        b.Text = mcntFPstrL_NAME(n) & vbCrLf & mcntFPstrB_NAME(n)
                        b.BackColor = mcntFPcolBColor(n)
                        b.ForeColor = mcntFPcolFColor(n)
                        b.Enabled = mcntFPintF_FUNC(n)
                    Next
                Case 5
                    lblMsg.Text = mcntFPstrMsg
                    If lblMsg.IsHandleCreated Then lblMsg.Update()
                Case 6
                    Dim max As Integer = mcntFPintPbar(0)
                    If max <= 0 Then
                        pbar.Value = 0
                        pbar.Visible = False
                    Else
                        If pbar.Maximum <> max Then pbar.Value = 0 : pbar.Maximum = max
                        pbar.Value = Math.Max(0, Math.Min(max, mcntFPintPbar(1)))
                        pbar.Visible = True
                        If pbar.IsHandleCreated Then pbar.Update()
                    End If
            End Select
        End Sub

        ' Key n (1..24) pressed: keys 1..12 count as 13..24 while layer 2 shows or Shift is held.
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If intKey >= 1 AndAlso intKey <= 12 AndAlso
               (mintLayer = 2 OrElse (Control.ModifierKeys And Keys.Shift) = Keys.Shift) Then
                intKey += 12
            End If
            Fire(intKey)
        End Sub

        ' As WinForms validates the box being left before a button's click, a key (pressed or
        ' clicked) first runs the exit check of the form's active box (Mono's Form.Validate does
        ' nothing): when the box refuses its value, and says so, the key does nothing.
        Private Sub Fire(ByVal intKey As Integer)
            If intKey < 1 OrElse intKey > 24 OrElse Not mcntFPintF_FUNC(intKey) Then Exit Sub
            Dim box = TryCast(FindForm()?.ActiveControl, NnsTextBox.NnsTextBox)
            If box IsNot Nothing AndAlso Not box.ExitCheck() Then Exit Sub
            RaiseEvent cntFkey_Down(intKey)
        End Sub

        Private Sub Btn_Click(ByVal sender As Object, ByVal e As EventArgs)
            Fire(CInt(CType(sender, Button).Tag))
        End Sub

        Private Sub Btn_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cntFkey_Mouse(True, CInt(CType(sender, Button).Tag))
        End Sub

        Private Sub Btn_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cntFkey_Mouse(False, CInt(CType(sender, Button).Tag))
        End Sub

    End Class

End Namespace
