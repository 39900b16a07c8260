Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program's forms on one UI thread with a message loop, as the program itself does, and
''' lets a test act on them from its own thread: keys, clicks, and the modal dialogs they open.
''' </summary>
Friend Module UI

    Private mctlInvoker As Control
    Private mthread As Thread

    Private Sub subStart()
        If mthread IsNot Nothing Then Return
        Dim ready As New ManualResetEvent(False)
        mthread = New Thread(Sub()
                                 mctlInvoker = New Control
                                 mctlInvoker.CreateControl()
                                 ready.Set()
                                 Application.Run()
                             End Sub)
        mthread.SetApartmentState(ApartmentState.STA)
        mthread.IsBackground = True
        mthread.Start()
        ready.WaitOne()
    End Sub

    ''' <summary>Runs f on the UI thread and returns its result.</summary>
    Public Function Run(Of T)(ByVal f As Func(Of T)) As T
        subStart()
        Return CType(mctlInvoker.Invoke(f), T)
    End Function

    Public Sub Run(ByVal a As Action)
        subStart()
        mctlInvoker.Invoke(a)
    End Sub

    Private mintPosted As Integer
    Private mexPosted As Exception

    ''' <summary>Starts a on the UI thread without waiting: for an action that opens a modal dialog.</summary>
    Public Sub Post(ByVal a As Action)
        subStart()
        Threading.Interlocked.Increment(mintPosted)
        mctlInvoker.BeginInvoke(Sub()
                                    Try
                                        a()
                                    Catch ex As Exception
                                        mexPosted = ex
                                    Finally
                                        Threading.Interlocked.Decrement(mintPosted)
                                    End Try
                                End Sub)
    End Sub

    ''' <summary>Waits until every action posted has run to its end (after its dialogs closed).</summary>
    Public Sub WaitPosted()
        WaitUntil(Function() mintPosted = 0, "the posted actions")
        If mexPosted IsNot Nothing Then
            Dim ex As Exception = mexPosted
            mexPosted = Nothing
            Throw New Exception("a posted action failed", ex)
        End If
    End Sub

    Public Sub WaitUntil(ByVal condition As Func(Of Boolean), Optional ByVal strWhat As String = "condition", Optional ByVal intSeconds As Integer = 30)
        Dim limit As Date = Now.AddSeconds(intSeconds)
        Do Until Run(condition)
            If Now > limit Then Throw New TimeoutException("waited for " & strWhat)
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Waits until the UI thread has handled everything posted so far.</summary>
    Public Sub Idle()
        Run(Sub() Application.DoEvents())
    End Sub

    ''' <summary>Waits for an open, visible form of type T (a modal dialog, say) and returns it.</summary>
    Public Function WaitForm(Of T As Form)() As T
        Dim frm As T = Nothing
        WaitUntil(Function()
                      frm = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                      Return frm IsNot Nothing
                  End Function, GetType(T).Name)
        Return frm
    End Function

    ''' <summary>Waits for a visible form whose type is named strTypeName (Mono's own dialogs).</summary>
    Public Function WaitForm(ByVal strTypeName As String) As Form
        Dim frm As Form = Nothing
        WaitUntil(Function()
                      frm = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = strTypeName)
                      Return frm IsNot Nothing
                  End Function, strTypeName)
        Return frm
    End Function

    ''' <summary>Waits for a message box, answers it with its first button and returns its text.</summary>
    Public Function MessageText() As String
        Dim frm As Form = WaitForm("MessageBoxForm")
        Return Run(Function()
                       Dim strText As String = CStr(frm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm))
                       frm.Close()
                       Return strText
                   End Function)
    End Function

    ''' <summary>Hands a window message to a control's window procedure, as the window system does.</summary>
    Private Sub subSend(ByVal ctl As Control, ByVal intMsg As Integer, ByVal intWParam As Integer, ByVal intLParam As Integer)
        Dim msg As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(ctl.Handle, intMsg, New IntPtr(intWParam), New IntPtr(intLParam))
        GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, New Object() {msg})
    End Sub

    ''' <summary>Presses a key on a control as the keyboard does.</summary>
    Public Sub Key(ByVal ctl As Control, ByVal keyCode As Keys)
        subSend(ctl, &H100, CInt(keyCode), 0)
    End Sub

    ''' <summary>Clicks the left mouse button on a control at a point of its client area.</summary>
    Public Sub Click(ByVal ctl As Control, ByVal x As Integer, ByVal y As Integer)
        subSend(ctl, &H201, 1, (y << 16) Or x)
        subSend(ctl, &H202, 0, (y << 16) Or x)
    End Sub

    ''' <summary>Clicks the cell of column strColumn in the row whose strKeyColumn is key.</summary>
    Public Sub ClickCell(ByVal dgv As DataGridView, ByVal strKeyColumn As String, ByVal key As Object, ByVal strColumn As String)
        Dim row As DataGridViewRow = dgv.Rows.Cast(Of DataGridViewRow)().First(Function(r) CLng(r.Cells(strKeyColumn).Value) = CLng(key))
        Dim rect As Rectangle = dgv.GetCellDisplayRectangle(dgv.Columns(strColumn).Index, row.Index, False)
        Click(dgv, rect.X + rect.Width \ 2, rect.Y + rect.Height \ 2)
    End Sub

    ''' <summary>Finds a control of a form by its name, in any container.</summary>
    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal strName As String) As T
        Return CType(parent.Controls.Find(strName, True).First(), T)
    End Function

End Module
