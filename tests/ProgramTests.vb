''' <summary>
''' Drives the main window through its start-up, About box, installation search and check list.
''' SetUp lays a fresh copy of the stub installation for every test, and tests that open the window
''' keep it in form so TearDown disposes it. Modal boxes are answered by a polling timer, so Answer
''' has to run before the click that opens a box. Texts then holds the text of each box seen since
''' that call.
''' </summary>
Public Class ProgramTests
    Private form As frmMain

    <SetUp> Public Sub LayInstallation()
        Install()
    End Sub

    <TearDown> Public Sub CloseWindow()
        If form IsNot Nothing Then form.Dispose()
    End Sub

    <Test> Public Sub StartShowsBetaNoticeThenMainWindowAndExitEndsProgram()
        Dim title As String = Nothing
        ' Run blocks until the message loop ends, so the window can only be closed from a timer;
        ' it waits for a visible main window and an answered notice, then stops itself and clicks
        ' Exit.
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    Dim main = Application.OpenForms.OfType(Of frmMain).FirstOrDefault()
                                    If main Is Nothing OrElse Not main.Visible OrElse Texts.Count = 0 Then Return
                                    closer.Stop()
                                    title = main.Text
                                    main.ExitToolStripMenuItem.PerformClick()
                                End Sub
        Answer()
        closer.Start()
        ' Returns only after Exit has ended the loop, so the asserts below see the finished run.
        Call New Global.AIMAdRemover.My.MyApplication().Run({})
        Assert.That(Texts, [Is].EqualTo({"This is BETA software. Please report any bugs to software@vendor.example."}))
        Assert.That(title, [Is].EqualTo("AIMAdRemover BETA"))
        Assert.That(Application.OpenForms.OfType(Of frmMain), [Is].Empty)
    End Sub

    <Test> Public Sub AboutOpensAboutBoxAndOkClosesIt()
        form = Shown()
        Answer()
        form.AboutToolStripMenuItem.PerformClick()
        ' A box without msgbox_text is recorded as its Name followed by each control's Text,
        ' joined by spaces, which gives this string.
        Assert.That(Texts, [Is].EqualTo({"AboutBox: &OK Version 1.0.0.0 AIMAdRemover"}))
        Assert.That(Application.OpenForms.OfType(Of AboutBox), [Is].Empty)
    End Sub

    <Test> Public Sub FindInstallationsListsEachVersionAndReportsAMissingFolder()
        form = Shown()
        form.FindInstallationsButton.PerformClick()
        Assert.That(form.Installations.Items.Cast(Of Object).Select(Function(i) i.ToString), [Is].EquivalentTo({"Version: 6.1.4", "Version: 6.5.3"}))
        ' Install lays a second copy in a new working folder and returns its imApp path, so
        ' deleting that folder makes the next search fail.
        IO.Directory.Delete(Install(), True)
        Answer()
        ' The same button on an already filled list must clear it and report the error.
        form.FindInstallationsButton.PerformClick()
        Assert.That(Texts, [Is].EqualTo({"Error: C:\Program Files\AIM6\services\imApp\ could not be found. Please make sure AIM 6 is installed."}))
        Assert.That(form.Installations.Items, [Is].Empty)
    End Sub

    <Test> Public Sub CheckingAnInstallationEnablesRemoveAdsAndUncheckingDisablesIt()
        form = Shown()
        form.FindInstallationsButton.PerformClick()
        ' Check also raises the mouse release, as a click does, so the button state follows both
        ' steps.
        Check(form, 1, True)
        Assert.That(form.RemoveAdsButton.Enabled, [Is].True)
        Check(form, 1, False)
        Assert.That(form.RemoveAdsButton.Enabled, [Is].False)
    End Sub
End Class
