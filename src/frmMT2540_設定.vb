Imports System.IO
Imports System.Drawing.Printing
Imports System.Xml.Serialization

''' <summary>
''' Settings screen (F17): the user picks one of the installed printers. It is saved into the screen
''' definition (Xmlプリンター), used by the next print (gstrPrinterNm) and shown after the next start.
''' </summary>
Public Class frmMT2540_設定
    Inherits System.Windows.Forms.Form

    Friend WithEvents cboPrinter As New ComboBox
    Friend WithEvents cmd設定 As New Button
    Friend WithEvents cmdExit As New Button

    Private ReadOnly mstrFile As String = gstrAPL_PATH & "\INI\MT2540_ファーストセラー.xml"
    Private ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Private ReadOnly serializer As New XmlSerializer(GetType(frmMT2540.XmlData))
    Private mXml画面定義 As frmMT2540.XmlData

    Public Sub New()
        Dim lblPrinter As New Label

        Text = gstrPGMID & " 設定"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        KeyPreview = True
        ClientSize = New Size(420, 110)
        lblPrinter.Text = "ﾌﾟﾘﾝﾀｰ:"
        lblPrinter.Location = New Point(12, 18)
        lblPrinter.AutoSize = True
        cboPrinter.DropDownStyle = ComboBoxStyle.DropDownList
        cboPrinter.Location = New Point(90, 14)
        cboPrinter.Width = 318
        cmdExit.Text = "F1 戻る"
        cmdExit.Location = New Point(12, 64)
        cmdExit.Size = New Size(100, 32)
        cmd設定.Text = "F12 設定"
        cmd設定.Location = New Point(308, 64)
        cmd設定.Size = New Size(100, 32)
        Controls.AddRange(New Control() {lblPrinter, cboPrinter, cmdExit, cmd設定})
    End Sub

    Private Sub frmMT2540_設定_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Using reader As New StreamReader(mstrFile, Shift_JIS)
            mXml画面定義 = CType(serializer.Deserialize(reader), frmMT2540.XmlData)
        End Using
        For Each strPrinter As String In PrinterSettings.InstalledPrinters
            cboPrinter.Items.Add(strPrinter)
        Next
        cboPrinter.SelectedItem = modMyTool.fncCheckPrinter(If(mXml画面定義.Xmlプリンター, "").Trim)
    End Sub

    Private Sub frmMT2540_設定_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                cmdExit.PerformClick()
            Case Keys.F12
                cmd設定.PerformClick()
        End Select
    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExit.Click
        Close()
    End Sub

    Private Sub cmd設定_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd設定.Click
        If cboPrinter.SelectedItem Is Nothing Then Exit Sub
        mXml画面定義.Xmlプリンター = CStr(cboPrinter.SelectedItem)
        Using writer As New StreamWriter(mstrFile, False, Shift_JIS)
            serializer.Serialize(writer, mXml画面定義)
        End Using
        gstrPrinterNm = mXml画面定義.Xmlプリンター
        Close()
    End Sub

End Class
