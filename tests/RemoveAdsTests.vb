''' <summary>
''' Exercises Remove Ads against the first installation found. SetUp lays a fresh copy, opens the
''' window, searches, derives that entry's version folder and checks it. Each test reads the files
''' it compares before clicking, and calls Answer first so the boxes raised by the click are
''' answered. TearDown disposes the window and kills every process named aim6, including one a test
''' leaves running.
''' </summary>
Public Class RemoveAdsTests
    Private form As frmMain
    Private version As String
    Private aim As Process

    <SetUp> Public Sub CheckFirstInstallation()
        Dim imApp = Install()
        form = Shown()
        form.FindInstallationsButton.PerformClick()
        ' The list entry maps to a folder name, e.g. "Version: 6.1.4" becomes "ver6_1_4" under
        ' imApp.
        version = IO.Path.Combine(imApp, form.Installations.Items(0).ToString.Replace("Version: ", "ver").Replace(".", "_"))
        Check(form, 0, True)
    End Sub

    <TearDown> Public Sub CloseWindowAndAim()
        form.Dispose()
        For Each running In Process.GetProcessesByName("aim6")
            running.Kill()
        Next
    End Sub

    Private Function Read(ByVal file As String) As String
        Return IO.File.ReadAllText(IO.Path.Combine(version, file))
    End Function

    ''' <summary>Starts the stand-in AIM; the script that runs it ends when it does.</summary>
    Private Sub StartAim()
        ' aim holds the sh process, not the aim6 process itself.
        aim = Process.Start("sh", IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "stubs", "aim6.sh"))
        Dim waited As Integer = 0
        ' Polls every 50 ms for up to 5000 ms; if no aim6 process appears, the loop ends and the
        ' test goes on.
        While Process.GetProcessesByName("aim6").Length = 0 AndAlso waited < 5000
            Threading.Thread.Sleep(50)
            waited += 50
        End While
    End Sub

    <Test> Public Sub RemoveAdsRewritesBothFilesKeepsBackupsAndWritesMarker()
        Dim script = Read("content/bl/aolBuddyListAd.js")
        Dim strings = Read("resources/en-US/strings.xml")
        Answer()
        form.RemoveAdsButton.PerformClick()
        Assert.That(Texts, [Is].EqualTo({"Ad removal complete. 1 version(s) succeeded and 0 failed."}))
        ' Only the indented collapsed=false line changes; it becomes an unindented collapsed=true
        ' line.
        Assert.That(Read("content/bl/aolBuddyListAd.js"), [Is].EqualTo(script.Replace("    this.scene.getBoxById(""adContainer"").collapsed=false;", "this.scene.getBoxById(""adContainer"").collapsed=true;")))
        ' Digits right after any of the four keys and their closing quote and bracket become 0,
        ' e.g. bl.adHeight">90 becomes bl.adHeight">0.
        Assert.That(Read("resources/en-US/strings.xml"), [Is].EqualTo(System.Text.RegularExpressions.Regex.Replace(strings, "(bl\.(AimAdRotateInterval|adMagic|adHeight|adWidth)"">)\d+", "${1}0")))
        ' The .bak copies keep the untouched originals.
        Assert.That(Read("content/bl/aolBuddyListAd.js.bak"), [Is].EqualTo(script))
        Assert.That(Read("resources/en-US/strings.xml.bak"), [Is].EqualTo(strings))
        ' The marker file sits in the version folder and carries the program version.
        Assert.That(Read("result.aar"), Does.StartWith("DO NOT DELETE THIS FILE.").And.Contains("Version 1.0.0.0"))
        Assert.That(form.Installations.Items, [Is].Empty)
    End Sub

    <Test> Public Sub MissingScriptIsReportedAndCountsAsFailed()
        IO.File.Delete(IO.Path.Combine(version, "content/bl/aolBuddyListAd.js"))
        Dim strings = Read("resources/en-US/strings.xml")
        Answer()
        form.RemoveAdsButton.PerformClick()
        ' The first box names the missing script and the last counts the version as failed;
        ' strings.xml staying the same shows no file was rewritten.
        Assert.That(Texts.First, Does.StartWith("Error: ").And.EndsWith("aolBuddyListAd.js could not be found. This is probably not a valid AIM installation."))
        Assert.That(Texts.Last, [Is].EqualTo("Ad removal complete. 0 version(s) succeeded and 1 failed."))
        Assert.That(Read("resources/en-US/strings.xml"), [Is].EqualTo(strings))
    End Sub

    <Test> Public Sub RunningAimIsClosedWhenAnsweredYes()
        StartAim()
        ' Yes answers the running-client prompt, and later boxes get OK.
        Answer(DialogResult.Yes)
        form.RemoveAdsButton.PerformClick()
        Assert.That(Texts.First, Does.StartWith("AIM is currently running"))
        ' The shell ends when the client does, so its exit shows the client was closed.
        Assert.That(aim.WaitForExit(5000), [Is].True)
        Assert.That(Texts.Last, [Is].EqualTo("Ad removal complete. 1 version(s) succeeded and 0 failed."))
        Assert.That(Read("content/bl/aolBuddyListAd.js"), Does.Contain("collapsed=true;"))
    End Sub

    <Test> Public Sub RunningAimStopsRemovalWhenAnsweredNo()
        StartAim()
        Dim script = Read("content/bl/aolBuddyListAd.js")
        Answer(DialogResult.No)
        form.RemoveAdsButton.PerformClick()
        ' Exactly two boxes appear, the prompt, whatever its text, then the notice; the client
        ' keeps running and no marker is written.
        Assert.That(Texts, [Is].EqualTo({Texts.First, "AIM will need to be closed before ads will be removed."}))
        Assert.That(aim.HasExited, [Is].False)
        Assert.That(Read("content/bl/aolBuddyListAd.js"), [Is].EqualTo(script))
        Assert.That(IO.File.Exists(IO.Path.Combine(version, "result.aar")), [Is].False)
    End Sub
End Class
