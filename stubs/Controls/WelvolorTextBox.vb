' Stand-in for the maker's WelvolorTextBox library (WelvolorTextBox.WelvolorTextBox).
' The program uses only its shared flag: False switches off the exit check of the text boxes
' (set while the pointer is on the F1/F3/F13 keys, see frmMT2540.4.vb CntFP_cntFkey_Mouse).
Namespace WelvolorTextBox

    Public Class WelvolorTextBox
        Public Shared WelvolorExitCheckSh As Boolean = True
    End Class

End Namespace
