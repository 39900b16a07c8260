''' <summary>
''' The main screen as a user starts it: a fresh program state, the test database in the settings,
''' then frmMT2540 shown and waited for until its Shown handler has run.
''' </summary>
Friend Class Screen
    Implements IDisposable

    Public Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Public Shared ReadOnly SettingsFile As String = Path.Combine(Folder, "INI", "clsCommDB.xml")
    Public Shared ReadOnly DefinitionFile As String = Path.Combine(Folder, "INI", "MT2540_ファーストセラー.xml")
    Public Shared ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    Public ReadOnly Form As frmMT2540

    ''' <summary>Writes the shipped settings with the test database and, unless kept, removes the screen definition.</summary>
    Public Shared Sub Prepare(Optional ByVal blnKeepDefinition As Boolean = False)
        Dim strIni As String = File.ReadAllText(Path.Combine(Folder, "INI", "clsCommDB.shipped.xml"), Shift_JIS)
        File.WriteAllText(SettingsFile, strIni.Replace("Database=mt2540;", "Database=mt2540_test;"), Shift_JIS)
        If Not blnKeepDefinition AndAlso File.Exists(DefinitionFile) Then File.Delete(DefinitionFile)
    End Sub

    Public Sub New(Optional ByVal blnKeepDefinition As Boolean = False)
        Prepare(blnKeepDefinition)
        Form = UI.Run(Function()
                          subResetProgram()
                          Dim frm As New frmMT2540
                          frm.Show()
                          Return frm
                      End Function)
        UI.WaitUntil(Function() Form.pnlKey.Enabled, "the main screen")
        UI.Idle()
    End Sub

    ''' <summary>What a new start of the program begins with: every shared object of ModMT2540_Main anew.</summary>
    Private Shared Sub subResetProgram()
        mcnnMate = New System.Data.OracleClient.OracleConnection
        gobjCommDB = New clsCommDB.mclsCommDB
        gobjTenpo = New clsTENPO.mclsTENPO
        gobjDbnri = New clsDBNRI.mclsDBNRI
        gobjBunri = New clsBUNRI.mclsBUNRI
        gobjBumon = New clsBUMON.mclsBUMON
        gobjSiire = New clsSIIRE.mclsSIIRE
        gobjMaker = New clsMAKER.mclsMAKER
        gobjHinban = New clsHINBAN.mclsHINBAN
        gobjSyohn = New clsSYOHN.mclsSYOHN
        gobjSNAME = New clsSNAME.mclsSNAME
        gobjSystm = New clsSYSTM.mclsSYSTM
        gobjTanto = New clsTANTO.mclsTANTO
        gobjTaxmf = New clsTAXMF.mclsTAXMF
        gobjPassWord = New cls共通.mFrmPassWord
        gobj日付管理 = New cls共通.mCls日付管理
        gobj共通TAX = New cls共通.mclsTAX
        gobj共通JAN = New cls共通.mClsＪＡＮ管理
        gobj共通4Out5in = New cls共通.mcls4Out5in
        gFrmMs_Get = New frmMASTER_GET.mfrmMASTER_GET
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
        gFrm店舗選択 = New Frm店舗選択.mFrm店舗選択
        gFrm部門選択 = New Frm部門選択.mFrm部門選択
        gFrm季節選択 = New Frm季節選択.mFrm季節選択
        gFrm仕入選択 = New Frm仕入先選択.mFrm仕入先選択
        gFrmメーカー選択 = New Frmメーカー選択.mFrmメーカー選択
        gFrmMT2_Syohn_Get = New frmMT2_SYOHN_GET.mFrmMT2_SYOHN_GET
        gdtbMain = New DataTable
        gudt検索条件 = Nothing
    End Sub

    ''' <summary>Presses function key n (1-24) where the cursor is, as the keyboard does.</summary>
    Public Sub Fkey(ByVal n As Integer)
        UI.Run(Sub() UI.Key(If(Form.ActiveControl, CType(Form, Control)), CType(Keys.F1 + n - 1, Keys)))
    End Sub

    ''' <summary>Presses a function key whose handling opens a modal dialog; the test then answers the dialog.</summary>
    Public Sub FkeyOpening(ByVal n As Integer)
        UI.Post(Sub() UI.Key(If(Form.ActiveControl, CType(Form, Control)), CType(Keys.F1 + n - 1, Keys)))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        UI.Run(Sub()
                   If Not Form.IsDisposed Then Form.Close()
                   Form.Dispose()
               End Sub)
    End Sub

End Class
