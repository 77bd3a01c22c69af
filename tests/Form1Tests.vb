<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Run with a scratch HOME (Mono's registry store) and stubs/ on PATH, as README's test command does.
Public Class Form1Tests
    Implements IDisposable

    Private Const Advanced = "Software\Microsoft\Windows\CurrentVersion\Explorer\Advanced"
    Private Shared ReadOnly ExplorerPid As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".stubs", "explorer.exe.pid")
    Private ReadOnly form As New Form1()
    ' The choice that Form1_Load checked: when shown, the focused first choice gets checked as well.
    Private checkedOnLoad As String

    Public Sub New()
        ' Records the checked state at Load time by joining both labels, so it holds "" when
        ' neither choice is checked and both labels when both are.
        AddHandler form.Load, Sub() checkedOnLoad = If(Choice("RadioButton1").Checked, "Start menu", "") & If(Choice("RadioButton2").Checked, "Metro UI", "")
    End Sub

    ''' <summary>
    ''' Tests run one at a time because they share the registry key and the pid file.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        Shell("cmd /c taskkill /f /im explorer.exe", AppWinStyle.Hide, True)
    End Sub

    ''' <summary>Runs act while a timer closes the message box that it shows; returns the box's caption, or Nothing.</summary>
    Private Shared Function BoxCaption(act As Action) As String
        Dim caption As String = Nothing
        ' A WinForms timer ticks on the message loop that a modal box pumps, so it can fire while
        ' act is still blocked in that box.
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick,
            Sub()
                Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                ' Until a modal form appears, the tick does nothing and the timer tries again 100
                ' ms later.
                If box Is Nothing Then Return
                caption = box.Text
                box.Close()
            End Sub
        closer.Start()
        act()
        ' Disposing stops the timer, so it cannot close a box that a later step shows; caption
        ' stays Nothing if act showed no box.
        closer.Dispose()
        Return caption
    End Function

    Private Function Choice(name As String) As RadioButton
        Return CType(form.Controls(name), RadioButton)
    End Function

    ''' <summary>Whether the process runs: ended and not yet reaped, it is a zombie (Z).</summary>
    Private Shared Function Runs(pid As String) As Boolean
        ' The third space-separated field of /proc/<pid>/stat is the state letter, so a zombie
        ' counts as not running.
        Return File.Exists("/proc/" & pid & "/stat") AndAlso File.ReadAllText("/proc/" & pid & "/stat").Split(" "c)(2) <> "Z"
    End Function

    ''' <summary>Waits for the Explorer stand-in that stubs/cmd started last, if it is not other.</summary>
    Private Shared Function RunningExplorer(Optional other As String = Nothing) As String
        ' Polls up to 50 times at 100 ms, about 5 seconds in all, before giving up with Nothing.
        For i = 1 To 50
            Dim pid = If(File.Exists(ExplorerPid), File.ReadAllText(ExplorerPid).Trim(), Nothing)
            ' Skipping other makes a restart wait for a new pid rather than return the old one.
            If pid IsNot Nothing AndAlso pid <> other AndAlso Runs(pid) Then Return pid
            Threading.Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    <Theory>
    <InlineData(1, "Start menu")>
    <InlineData(0, "Metro UI")>
    Public Sub Start_ChecksTheChoiceThatEnableStartMenuHolds(value As Integer, choice As String)
        ' The value is written before Show, so Load sees it: 1 expects "Start menu" and 0 expects
        ' "Metro UI".
        Registry.CurrentUser.CreateSubKey(Advanced).SetValue("EnableStartMenu", value, RegistryValueKind.DWord)
        Assert.Null(BoxCaption(AddressOf form.Show))
        Assert.Equal(choice, checkedOnLoad)
        Assert.False(File.Exists(ExplorerPid), "loading the form ran cmd")
    End Sub

    <Fact>
    Public Sub Start_WithTheKeyMissing_ShowsTheErrorAndChecksNothing()
        ' Passing False means there is no exception when the key is already absent.
        Registry.CurrentUser.DeleteSubKeyTree(Advanced, False)
        Assert.Equal("Error", BoxCaption(AddressOf form.Show))
        Assert.Equal("", checkedOnLoad)
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Public Sub Click_WritesTheChoiceRestartsExplorerAndSaysSuccessful()
        Registry.CurrentUser.CreateSubKey(Advanced).SetValue("EnableStartMenu", 0, RegistryValueKind.DWord)
        Shell("cmd /c start explorer.exe", AppWinStyle.Hide, True)
        Dim explorer = RunningExplorer()
        form.Show()
        ' OnMouseClick is protected, so reflection is used to raise MouseClick the way a real left
        ' click would.
        Dim onMouseClick = GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each click In {("RadioButton1", 1), ("RadioButton2", 0)}
            Assert.Equal("Information", BoxCaption(Sub() onMouseClick.Invoke(Choice(click.Item1), {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})))
            ' The DWord value reads back as an Integer, matching the 1 or 0 in the tuple.
            Assert.Equal(click.Item2, Registry.CurrentUser.OpenSubKey(Advanced).GetValue("EnableStartMenu"))
            Dim restarted = RunningExplorer(explorer)
            Assert.NotNull(restarted)
            Assert.False(Runs(explorer), "the old Explorer still runs")
            ' The next click must then start a process other than this one.
            explorer = restarted
        Next
    End Sub

    <Fact>
    Public Sub ChecksStart_WithTheKeyMissing_ReturnsAndShowsTheError()
        Registry.CurrentUser.DeleteSubKeyTree(Advanced, False)
        Dim result As String = Nothing
        Assert.Equal("Error", BoxCaption(Sub() result = Form1.ChangeStart("1")))
        ' The returned text is the null-reference message, while the box it showed is captioned
        ' "Error".
        Assert.StartsWith("Object reference not set", result)
    End Sub
End Class
