Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Mono.Data.Sqlite
Imports SK3002.ModSK3002_Main

''' <summary>
''' Runs the program's forms on a UI thread of their own and drives them step by step from a
''' timer, the way a user would, with a fresh settings file and database each time.
''' </summary>
Public Module TestHelper

    ''' <summary>
    ''' Four folders above the test host's base directory; Prepare copies src/INI/Common.xml and
    ''' reads src/DB/schema.sql from there.
    ''' </summary>
    Public ReadOnly RepoDir As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))
    ''' <summary>
    ''' Filled by CloseMessage in the order message boxes are closed; Prepare empties it.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>The folder of the running program, where it looks for INI\ and DB\ (under the
    ''' test host, the host's folder).</summary>
    Public ReadOnly Property AppDir As String
        Get
            Return Application.StartupPath
        End Get
    End Property

    Public ReadOnly Property ScreenFile As String
        Get
            ' Prepare deletes this file so the program starts without it; PrepareWithScreen reads
            ' and rewrites it as Shift_JIS.
            Return Path.Combine(AppDir, "INI/SK3002_ﾌﾞﾗﾝﾄﾞ別売上比較ﾗﾝｷﾝｸﾞ.xml")
        End Get
    End Property

    Public ReadOnly Property SettingFile As String
        Get
            Return Path.Combine(AppDir, "INI/Common.xml")
        End Get
    End Property

    ''' <summary>The shipped settings and schema, no screen definition, the given rows, fresh globals.</summary>
    Public Sub Prepare(Optional ByVal strRows As String = "")
        Directory.CreateDirectory(Path.Combine(AppDir, "INI"))
        Directory.CreateDirectory(Path.Combine(AppDir, "DB"))
        ' Overwrite is on, so a settings file changed by an earlier test is replaced each time.
        File.Copy(Path.Combine(RepoDir, "src/INI/Common.xml"), SettingFile, True)
        If File.Exists(ScreenFile) Then File.Delete(ScreenFile)
        Dim strDb As String = Path.Combine(AppDir, "DB/SK3002.db")
        ' The old database is deleted so that only the schema and the given rows are in it.
        If File.Exists(strDb) Then File.Delete(strDb)
        Using cnn As New SqliteConnection("Data Source=" & strDb)
            cnn.Open()
            ' The schema text and strRows run as one command, so strRows must be SQL statements
            ' (for example INSERTs) that follow the schema, and the database file holds only these
            ' after each call.
            Using cmd As New SqliteCommand(File.ReadAllText(Path.Combine(RepoDir, "src/DB/schema.sql")) & strRows, cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' Every global the module holds is replaced, so state left by an earlier run on the script
        ' thread does not carry into the next run.
        Messages.Clear()
        gobjCommDB = New clsCommDB.mclsCommDB
        gobjTenpo = New clsMaster.mclsTenpo : gobjDbnri = New clsMaster.mclsDbnri : gobjBunri = New clsMaster.mclsBunri
        gobjBumon = New clsMaster.mclsBumon : gobjTanto = New clsMaster.mclsTanto : gobjSiire = New clsMaster.mclsSiire
        gobjMaker = New clsMaster.mclsMaker : gobjSyohn = New clsMaster.mclsSyohn : gobjKmf = New clsMaster.mclsKmf
        gobjClass = New clsMaster.mclsClass : gobjSname = New clsMaster.mclsSname : gobjRegmf = New clsMaster.mclsRegmf
        gobjSystm = New clsMaster.mclsSystm
        gFrmMs_Get = New FrmMs_Get.mFrmMs_Get
        gFrm集計明細 = New Frm集計明細.mFrm集計明細
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
        gobjPassWord = New FrmPassWord.mFrmPassWord
        mcnnMate = New SqliteConnection
        gdtbSname = New DataTable
        ' VB array bounds are upper bounds: (5) gives six elements, 0 to 5, and RunProgram writes
        ' element 1.
        gudtCommandData = New Frmプリント範囲.udtCommandData(5) {}
        gudt項目Data = New Frmプリント範囲.udt項目Data(20) {}
        gudtチェックボックス項目Data = New Frmプリント範囲.udtボックス項目Data(2) {}
        gudtラジオボックス項目Data = New Frmプリント範囲.udtボックス項目Data(2) {}
    End Sub

    ''' <summary>Lets the program write its screen definition, then prepares as Prepare does and puts
    ''' that definition back as fncEdit changes it.</summary>
    Public Sub PrepareWithScreen(ByVal fncEdit As Func(Of String, String), Optional ByVal strRows As String = "")
        Prepare()
        ' Runs the program with command "3", waits until gFrmプリント範囲 shows and presses F1 there;
        ' the next lines read ScreenFile after this run ends, so the run must have written it.
        RunProgram("3", WaitFor(Function() gFrmプリント範囲.Visible), Act(Sub() PressKey(gFrmプリント範囲, 1)))
        Dim sjis As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
        Dim strScreen As String = fncEdit(File.ReadAllText(ScreenFile, sjis))
        ' The second Prepare adds the rows and deletes the screen file again, which is why the
        ' edited text is written back only after it.
        Prepare(strRows)
        File.WriteAllText(ScreenFile, strScreen, sjis)
    End Sub

    ''' <summary>One step of a script: done when Body returns True; a step marked WhileBusy may run
    ''' while an earlier step waits in a dialog.</summary>
    Public Class ScriptStep
        ''' <summary>
        ''' When it returns False the step is not consumed and is called again on a later tick.
        ''' </summary>
        Public Body As Func(Of Boolean)
        Public WhileBusy As Boolean
    End Class

    Public Function Act(ByVal body As Action) As ScriptStep
        ' Wrapped so the step always counts as done after a single call.
        Return New ScriptStep With {.Body = Function()
                                                body()
                                                Return True
                                            End Function}
    End Function

    Public Function WaitFor(ByVal body As Func(Of Boolean)) As ScriptStep
        Return New ScriptStep With {.Body = body}
    End Function

    ''' <summary>Closes the next message box, keeping its text in Messages.</summary>
    Public Function CloseMessage() As ScriptStep
        ' WhileBusy lets this step run while an earlier step's Body is still on the stack, waiting
        ' in the modal message box it opened.
        Return New ScriptStep With {.WhileBusy = True, .Body = Function()
                                                                   Dim frm As Form = OpenForm("MessageBoxForm")
                                                                   If frm Is Nothing Then Return False
                                                                   ' Reads the private field msgbox_text of the Mono
                                                                   ' message box form by reflection; if it cannot be
                                                                   ' read, the exception fails the script.
                                                                   Messages.Add(CStr(frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)))
                                                                   frm.Close()
                                                                   Return True
                                                               End Function}
    End Function

    Public Function OpenForm(ByVal strTypeName As String) As Form
        For Each frm As Form In Application.OpenForms
            ' Returns the first visible form of that type name in Application.OpenForms order, or
            ' Nothing.
            If frm.GetType().Name = strTypeName AndAlso frm.Visible Then Return frm
        Next
        Return Nothing
    End Function

    ''' <summary>Presses an F-key (1 to 12, 13 to 24 with Shift) on a form.</summary>
    Public Sub PressKey(ByVal frm As Form, ByVal intKey As Integer)
        ' Mod binds tighter than +, so intKey 14 gives F1 + (13 Mod 12) = F2 with Shift, and
        ' intKey 12 gives F1 + 11 = F12.
        Dim keyData As Keys = CType(Keys.F1 + (intKey - 1) Mod 12, Keys) Or If(intKey > 12, Keys.Shift, Keys.None)
        ' Calls the protected OnKeyDown directly, so the form's key handlers run without the form
        ' needing focus.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {New KeyEventArgs(keyData)})
    End Sub

    ''' <summary>Starts the program as Main does, with the given command line, and runs the steps.</summary>
    Public Sub RunProgram(ByVal strCommand As String, ByVal ParamArray steps() As ScriptStep)
        RunScript(Sub()
                      ' The form is created and run on the script thread, whose message loop
                      ' drives the step timers.
                      Dim frm As New mFrmSK3002
                      ' Load has read the (empty) command line of the test host; the argument is
                      ' put where Load leaves it.
                      AddHandler frm.Load, Sub() gudtCommandData(1).mstrConnand = strCommand
                      ' Returns when the main form closes, which ends the script.
                      Application.Run(frm)
                  End Sub, steps)
    End Sub

    Public Sub RunScript(ByVal start As Action, ByVal steps() As ScriptStep)
        Dim objError As Exception = Nothing
        Dim th As New Thread(Sub()
                                 ' intNext is the index of the next step; intRunning counts Bodies
                                 ' that are still running, nested through modal dialogs.
                                 Dim intNext As Integer = 0
                                 Dim intRunning As Integer = 0
                                 Dim lstTimer As New List(Of Windows.Forms.Timer)
                                 Dim subTick As EventHandler = Nothing
                                 ' Mono does not tick a timer again while its Tick waits in a dialog,
                                 ' so each tick hands on to a new timer.
                                 Dim subStart As Action = Sub()
                                                              Dim tmrNew As New Windows.Forms.Timer With {.Interval = 100}
                                                              AddHandler tmrNew.Tick, subTick
                                                              lstTimer.Add(tmrNew)
                                                              tmrNew.Start()
                                                          End Sub
                                 subTick = Sub(sender, e)
                                               ' The timer that ticked is stopped but kept in
                                               ' lstTimer until the end.
                                               CType(sender, Windows.Forms.Timer).Stop()
                                               ' Past the last step no new timer is started, so the
                                               ' chain of ticks ends.
                                               If intNext >= steps.Length Then Return
                                               ' The next timer starts before Body runs, so if Body
                                               ' opens a modal dialog, ticks keep coming inside
                                               ' that dialog's loop.
                                               subStart()
                                               Dim s As ScriptStep = steps(intNext)
                                               ' A step without WhileBusy waits until running
                                               ' Bodies return; the timer already started retries
                                               ' it.
                                               If intRunning > 0 AndAlso Not s.WhileBusy Then Return
                                               ' Advanced before Body runs so a nested tick sees
                                               ' the following step.
                                               intNext += 1
                                               intRunning += 1
                                               Dim blnDone As Boolean = True
                                               Try
                                                   blnDone = s.Body()
                                               Catch ex As Exception
                                                   ' Only the first error is kept; the remaining steps
                                                   ' are skipped and forms are closed newest first,
                                                   ' which ends Application.Run.
                                                   If objError Is Nothing Then objError = ex
                                                   intNext = steps.Length
                                                   For Each frm As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
                                                       frm.Close()
                                                   Next
                                               Finally
                                                   intRunning -= 1
                                               End Try
                                               ' An unfinished step is taken back: WaitFor at step
                                               ' 0 returning False moves intNext 0 to 1 and back to
                                               ' 0.
                                               If Not blnDone Then intNext -= 1
                                           End Sub
                                 ' Exceptions from the program's own handlers on this thread
                                 ' arrive here; they are recorded like step errors and all forms
                                 ' are closed.
                                 Dim onError As Threading.ThreadExceptionEventHandler =
                                     Sub(sender, e)
                                         If objError Is Nothing Then objError = e.Exception
                                         For Each frm As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
                                             frm.Close()
                                         Next
                                     End Sub
                                 AddHandler Application.ThreadException, onError
                                 ' Started before the form runs, so the first tick comes once its
                                 ' message loop begins.
                                 subStart()
                                 Try
                                     start()
                                 Catch ex As Exception
                                     If objError Is Nothing Then objError = ex
                                 End Try
                                 ' Any tick still pending after Application.Run returns finds no
                                 ' step left.
                                 intNext = steps.Length
                                 lstTimer.ForEach(Sub(t) t.Dispose())
                                 RemoveHandler Application.ThreadException, onError
                             End Sub)
        ' Windows Forms needs a single-threaded apartment thread.
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        ' Waits at most 120 seconds for the script thread.
        If Not th.Join(120000) Then Throw New TimeoutException("the script did not end")
        ' The first error is passed on as the InnerException.
        If objError IsNot Nothing Then Throw New Exception("script failed", objError)
    End Sub

End Module
