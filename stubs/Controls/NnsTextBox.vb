' Stand-in for the maker's input text box NnsTextBox.NnsTextBox: numeric boxes (digits only,
' NnsMinValue..NnsMaxValue), date boxes (yyyy/MM/dd), select-all on entry, Enter moves on,
' NnsDefault fills an emptied box, NnsMsg on a bad value (the box keeps focus).
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            全角
        End Enum

        Public Enum USE_MODE
            文字
            日付
            数値
        End Enum

        ' Set by the designer; no behaviour of their own here.
        Public Property NnsCharMode As CHAR_MODE
        Public Property NnsDecimal As Integer
        Public Property NnsErrValue As Boolean
        Public Property NnsMaxByte As Integer = 32767
        Public Property NnsOnlyChar As String = ""
        Public Property Nnsﾏｲﾅｽ As Boolean

        Public Property NnsMode As USE_MODE = USE_MODE.文字
        Public Property NnsDefault As String = ""
        Public Property NnsExitCheck As Boolean = True
        Public Property NnsFormat As String = ""
        Public Property NnsMaxValue As Decimal = Decimal.MaxValue
        Public Property NnsMinValue As Decimal = Decimal.MinValue
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean
        Public Property NnsSelAll As Boolean

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            If NnsSelAll Then SelectAll()
            MyBase.OnGotFocus(e)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If Not Char.IsControl(e.KeyChar) Then
                If NnsMode = USE_MODE.数値 AndAlso Not (e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c) Then e.Handled = True
                If NnsMode = USE_MODE.日付 AndAlso Not (e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c OrElse e.KeyChar = "/"c) Then e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Enter AndAlso NnsNextFocus AndAlso Not e.Handled Then
                e.SuppressKeyPress = True
                Dim top As Control = If(CType(FindForm(), Control), Parent)
                If top IsNot Nothing Then top.SelectNextControl(Me, Not e.Shift, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            If Not ExitCheck() Then e.Cancel = True
            MyBase.OnValidating(e)
        End Sub

        ' The exit check, also run by the function-key panel before a key acts: False (after the
        ' message, with the cursor kept in the box) when the box refuses its value.
        Friend Function ExitCheck() As Boolean
            If NnsExitCheck AndAlso WelvolorTextBox.WelvolorTextBox.WelvolorExitCheckSh Then
                If Text.Trim() = "" AndAlso NnsDefault <> "" Then Text = NnsDefault
                If Not CheckValue() Then
                    MessageBox.Show(NnsMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    SelectAll()
                    BeginInvoke(New MethodInvoker(AddressOf FocusBack))
                    Return False
                End If
            End If
            Return True
        End Function

        Private Sub FocusBack()
            Dim f As Form = FindForm()
            If f IsNot Nothing Then f.Activate()
            Focus()
        End Sub

        ' Checks Text for the mode and writes it back in its display form; an empty box passes.
        Private Function CheckValue() As Boolean
            Dim s As String = Text.Trim()
            If s = "" Then Return True
            Select Case NnsMode
                Case USE_MODE.日付
                    Dim d As Date
                    If Not Date.TryParseExact(s, New String() {"yyyyMMdd", "yyyy/M/d"},
                            Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return False
                    Text = d.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
                Case USE_MODE.数値
                    Dim v As Decimal
                    If Not Decimal.TryParse(s, v) OrElse v < NnsMinValue OrElse v > NnsMaxValue Then Return False
                    Text = If(NnsFormat <> "", Format(v, NnsFormat), v.ToString())
            End Select
            Return True
        End Function

    End Class

End Namespace
