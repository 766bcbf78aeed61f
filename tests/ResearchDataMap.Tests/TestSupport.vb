Imports System.IO
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' 住所APIと地図タイルの代替サーバー（テスト実行中に１つ。全テストの終了時に止める）
''' </summary>
Public Class StubServer
    Implements IDisposable

    ''' <summary>
    ''' The stub process is started once for the collection through the fixture and is killed in
    ''' Dispose.
    ''' </summary>
    Private mprcServer As Process

    Public Sub New()
        ' The port comes from RDM_STUB_PORT and defaults to 18089; the same value is passed to the
        ' stub and put into http_proxy.
        Dim sPort As String = If(Environment.GetEnvironmentVariable("RDM_STUB_PORT"), "18089")
        ' The path climbs five folders from the test assembly to reach the stub's Debug build, so
        ' changing the depth of the test output folder breaks it.
        Dim sExe As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(StubServer).Assembly.Location), _
                                  "..", "..", "..", "..", "..", "stubs", "Server", "bin", "Debug", "ResearchDataMapStub.exe"))
        mprcServer = Process.Start(New ProcessStartInfo("mono", """" & sExe & """ " & sPort) With {.UseShellExecute = False})
        ' Setting http_proxy for this process sends HTTP requests made under mono through the stub
        ' on the same port.
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & sPort)
        ' The constructor polls for a tile up to 100 times at 100 ms, about ten seconds; if the
        ' stub never answers it still returns, and the tests fail on their own.
        For i As Integer = 1 To 100
            Try
                Using wc As New System.Net.WebClient
                    wc.DownloadData("http://localhost:" & sPort & "/tiles/std/1/0/0.png")
                End Using
                Exit Sub
            Catch ex As Exception
                Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' WaitForExit after Kill makes sure the process has ended before the fixture is gone.
        mprcServer.Kill()
        mprcServer.WaitForExit()
    End Sub

End Class

''' <summary>
''' Every class marked with this collection shares one StubServer; with parallel runs disabled, the
''' tests use the single frmMain one at a time.
''' </summary>
<CollectionDefinition("メイン画面")>
Public Class MainFormCollection
    Implements ICollectionFixture(Of StubServer)
End Class

''' <summary>
''' テスト共通処理：サンプルデータベースの初期化、メイン画面の起動、
''' ダイアログへの応答、非公開メンバーの呼び出し
''' </summary>
<Collection("メイン画面")>
Public MustInherit Class MainFormTest
    Implements IDisposable

    ''' <summary>
    ''' frm is the default frmMain instance from My.Forms and is shown again by each test's
    ''' constructor.
    ''' </summary>
    Protected frm As ResearchDataMap.frmMain
    Protected ReadOnly sDir As String = Path.GetDirectoryName(GetType(ResearchDataMap.frmMain).Assembly.Location)

    '応答されずに残ったモーダル画面（想定外のメッセージ、BeginInvoke の中の例外）を閉じて記録する監視
    Private ReadOnly mtmrWatch As New Windows.Forms.Timer With {.Interval = 1000}
    ''' <summary>
    ''' mdicShown stores when the watch timer first saw each modal form, so a form's age is counted
    ''' from detection, up to one tick late.
    ''' </summary>
    Private ReadOnly mdicShown As New Dictionary(Of Form, Date)
    Private ReadOnly mlstStray As New List(Of String)

    Protected Sub New()
        ' A WindowsFormsSynchronizationContext on the test thread lets callbacks posted by the
        ' form run there while DoEvents and modal loops pump messages.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        AddHandler mtmrWatch.Tick, AddressOf CloseStrayDialog
        mtmrWatch.Start()

        'サンプルデータベースを初期状態に戻す
        For Each sFile As String In Directory.GetFiles(Path.Combine(sDir, "Sample"), "*.mdb")
            ' The copies from Sample overwrite the working databases, so each test starts from the
            ' same data whatever the last test changed.
            File.Copy(sFile, Path.Combine(sDir, Path.GetFileName(sFile)), True)
        Next

        frm = ResearchDataMap.My.MyProject.Forms.frmMain
        frm.Show()
        ' The first map load is finished before any test acts on the form.
        WaitMap()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mtmrWatch.Dispose()
        ' A copy of OpenForms is looped over because closing forms changes the collection during
        ' the loop.
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            f.Close()
            f.Dispose()
        Next
        ' The globals are cleared so the next test's toolbar click does not return a form that was
        ' disposed here.
        ResearchDataMap.mdlConst.gFormSearchProperty = Nothing
        ResearchDataMap.mdlConst.gFormFilterUserData = Nothing
        ' The check comes after cleanup, so a dialog closed by the watch timer makes the test fail
        ' even when its own asserts passed.
        Assert.Empty(mlstStray)
    End Sub

    '１分を超えて開いているモーダル画面は閉じる（テストが終わらずに止まるのを防ぎ、失敗として報告する）
    Private Sub CloseStrayDialog(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            If Not (f.Visible AndAlso f.Modal) Then Continue For
            If Not mdicShown.ContainsKey(f) Then mdicShown(f) = Now
            ' For example, a modal form first seen at one tick is closed on the first tick that
            ' comes more than 60 seconds later, and its title and body are recorded.
            If Now - mdicShown(f) > TimeSpan.FromMinutes(1) Then
                mlstStray.Add("閉じられなかった画面：" & f.Text & " " & MessageText(f))
                f.Close()
            End If
        Next
    End Sub

    '地図の読込終了まで待つ（地図を描き直したテストは終了前に呼ぶ：読込中に終わると xunit が完了を待ち続ける）
    Protected Sub WaitMap()
        ' DoEvents keeps the UI thread pumping so the worker's completion can run; the last
        ' DoEvents handles messages posted as it ends.
        Dim bgw As System.ComponentModel.BackgroundWorker = frm.bgWorker
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While bgw.IsBusy
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' 操作中に開くモーダル画面（メッセージボックスを含む）に応答する
    ''' </summary>
    ''' <param name="act">モーダル画面を開く操作</param>
    ''' <param name="answer">開いた画面を受け取り、閉じる処理</param>
    Protected Shared Sub OnDialog(ByVal act As Action, ByVal answer As Action(Of Form))
        ' The forms already open are noted first, so only modal forms opened by act are answered.
        Dim lstBefore As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim tmr As New Windows.Forms.Timer With {.Interval = 50}
        ' The Windows Forms timer ticks inside the modal loop that act enters; each tick answers
        ' at most one new form and adds it to lstBefore so that it is never answered twice.
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If Not lstBefore.Contains(f) AndAlso f.Visible AndAlso f.Modal Then
                                         lstBefore.Add(f)
                                         answer(f)
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            act()
        Finally
            ' act blocks until the modal forms close; the timer is disposed in Finally even when
            ' act throws.
            tmr.Dispose()
        End Try
    End Sub

    'メッセージボックスの本文
    Protected Shared Function MessageText(ByVal f As Form) As String
        ' Forms without a non-public instance field msgbox_text give an empty string, so a
        ' Contains check on their text fails.
        Dim fld As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If IsNothing(fld) Then Return ""
        Return fld.GetValue(f)
    End Function

    '非公開メンバーの呼び出し
    Protected Shared Function CallPrivate(ByVal obj As Object, ByVal sName As String, ByVal ParamArray args() As Object) As Object
        ' The method is looked up by name only; overloads with that name make GetMethod throw, and
        ' a missing name fails on Invoke with a null reference.
        Return obj.GetType.GetMethod(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(obj, args)
    End Function

    Protected Shared Function GetPrivate(ByVal obj As Object, ByVal sName As String) As Object
        Return obj.GetType.GetField(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(obj)
    End Function

    'コントロールのマウスイベントを発生させる
    Protected Shared Sub Mouse(ByVal ctl As Control, ByVal sEvent As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal nClicks As Integer = 1)
        Dim e As New MouseEventArgs(MouseButtons.Left, nClicks, x, y, 0)
        ' The protected Control.On handler is invoked, for example "MouseDown" becomes
        ' OnMouseDown, with the left button at x and y.
        GetType(Control).GetMethod("On" & sEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {e})
    End Sub

End Class
