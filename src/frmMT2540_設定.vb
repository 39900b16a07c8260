Imports System.IO
Imports System.Drawing.Printing
Imports System.Xml.Serialization

''' <summary>
''' Settings screen (F17): the user picks one of the installed printers. It is saved into the screen
''' definition (Xmlプリンター), used by the next print (gstrPrinterNm) and shown after the next start.
''' </summary>
Public Class frmMT2540_設定

    ''' <summary>
    ''' The same file is read in Load and overwritten in cmd設定, and its path is fixed when the form
    ''' instance is created.
    ''' </summary>
    Private mstrXml画面定義_File As String = gstrAPL_PATH & "\INI\MT2540_ファーストセラー.xml"
    ''' <summary>
    ''' The definition is read and written as Shift_JIS, so a save keeps the file's encoding
    ''' unchanged.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Private serializer As New XmlSerializer(GetType(frmMT2540.XmlData))
    ''' <summary>
    ''' This holds the whole definition read at Load. cmd設定 changes only Xmlプリンター and writes every
    ''' other field back as it was read.
    ''' </summary>
    Private mXml画面定義 As frmMT2540.XmlData

    ''************************************************************************************************
    ''* 処理概要    ロード時（画面定義を読み、登録済みプリンターを表示）
    ''* 関数名      Sub frmMT2540_設定_Load
    ''************************************************************************************************
    Private Sub frmMT2540_設定_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = gstrPGMID & " 設定"

        Dim objStreamReader As New StreamReader(mstrXml画面定義_File, Shift_JIS)
        mXml画面定義 = serializer.Deserialize(objStreamReader)
        objStreamReader.Close()

        ' The list holds the printer names in the order PrinterSettings.InstalledPrinters returns
        ' them.
        For Each strPrinter As String In PrinterSettings.InstalledPrinters
            cboPrinter.Items.Add(strPrinter)
        Next
        ' The stored name is trimmed before it is looked up, so stray spaces in the file do not
        ' affect the match.
        cboPrinter.SelectedItem = fncCheckPrinter(Trim(mXml画面定義.Xmlプリンター))
    End Sub

    ''************************************************************************************************
    ''* 処理概要    キーダウン時（F1＝戻る、F12＝設定）
    ''* 関数名      Sub frmMT2540_設定_KeyDown
    ''************************************************************************************************
    Private Sub frmMT2540_設定_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                cmdExit.PerformClick()
            Case Keys.F12
                cmd設定.PerformClick()
        End Select
    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''************************************************************************************************
    ''* 処理概要    設定（選んだプリンターを画面定義へ書込み、以後の印刷に使う）
    ''* 関数名      Sub cmd設定_Click
    ''************************************************************************************************
    Private Sub cmd設定_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd設定.Click
        Dim objStreamWriter As StreamWriter

        ' With no printer selected, nothing is written and the form stays open.
        If cboPrinter.SelectedItem Is Nothing Then Exit Sub
        mXml画面定義.Xmlプリンター = CStr(cboPrinter.SelectedItem)

        ' The False argument overwrites the file instead of appending to it.
        objStreamWriter = New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(objStreamWriter, mXml画面定義)
        objStreamWriter.Close()

        ' The global is updated only after the write, so later prints in this session match the
        ' saved file.
        gstrPrinterNm = mXml画面定義.Xmlプリンター
        Me.Close()
    End Sub

End Class
