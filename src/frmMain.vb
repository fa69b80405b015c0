''' <summary>
''' Lists the subfolders of a fixed install directory as checkable entries, then rewrites two files
''' in each checked folder so that ad-related settings are zeroed or collapsed. Find Installations
''' fills the list with Version wrappers, and releasing a mouse button or key on the list enables or
''' disables the remove button. The remove button first calls Check_AIM, which offers to kill the
''' running client, and then processes each checked entry. Each file is copied line by line into a
''' temp file with matching lines swapped for fixed text, then moved into place with File.Replace,
''' which keeps a .bak copy. Per-folder failures are tallied and reported in one summary box.
''' </summary>
Public Class frmMain
    Private Class Version
        ''' <summary>
        ''' The folder found by the search; RemoveAdsButton_Click builds both target file paths and
        ''' the marker file path from its FullName.
        ''' </summary>
        Public directory As System.IO.DirectoryInfo
        Public Sub New(ByVal given_dir As System.IO.DirectoryInfo)
            directory = given_dir
        End Sub

        ''' <summary>
        ''' This is the text the CheckedListBox shows. It drops the first three characters of the
        ''' folder's name and turns underscores into dots, so "abc6_1_4" shows as "Version: 6.1.4".
        ''' </summary>
        Public Overrides Function ToString() As String
            ToString = "Version: " & directory.Name.Substring(3, directory.Name.Length - 3)
            ToString = ToString.Replace("_", ".")
        End Function
    End Class

    ''' <summary>
    ''' Compile-time switch; when True, Main_Load shows a notice and appends " BETA" to the window
    ''' title.
    ''' </summary>
    Const isBeta As Boolean = True

    'dirName is currently a hardcoded variable.
    'This is where we look for subdirectories
    Private dirName As String = "C:\Program Files\AIM6\services\imApp\"

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If isBeta = True Then
            MsgBox("This is BETA software. Please report any bugs to software@vendor.example.", MsgBoxStyle.Information)
            Me.Text = Me.Text & " BETA"
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox.ShowDialog()
    End Sub

    Private Sub FindInstallationsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindInstallationsButton.Click
        'When the user clicks the Find Installations button,
        'we find all version subdirectories of the hardcoded
        'AIM directory name
        Installations.Items.Clear()

        ' GetDirectories lists only immediate children, so every direct subfolder becomes one
        ' entry whether or not it holds an install; the file existence checks during removal are
        ' what reject folders that don't.
        Dim dirInfo As New System.IO.DirectoryInfo(dirName)
        Dim dirList As System.IO.DirectoryInfo()
        Try
            dirList = dirInfo.GetDirectories()
        Catch ex As System.IO.DirectoryNotFoundException
            MsgBox("Error: " & dirName & " could not be found. Please make sure AIM 6 is installed.")
            Exit Sub
        End Try
        Dim dir As System.IO.DirectoryInfo

        For Each dir In dirList
            Installations.Items.Add(New Version(dir))
        Next
        ' Prompts about a running client right after listing; the result is not acted on here,
        ' since RemoveAdsButton_Click repeats the check before touching files.
        Check_AIM()
    End Sub

    Private Sub RemoveAdsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAdsButton.Click

        'This is where the actual de-adding occurs
        'We go through each item in Installations
        'and fix the files described in the code

        Dim DeadInstalls As Integer = 0
        Dim NotDeadInstalls As Integer = 0
        ' True means the user declined to close the client, so nothing is changed and no summary
        ' is shown.
        If Check_AIM() = True Then Exit Sub
        For Each installation As Version In Installations.CheckedItems
            'This needs to remove all ads, which means
            'we need to look in two files:
            'strings.xml:
            'bl.AimAdRotateInterval = 0
            'and aolBuddyListAd.js
            'this.scene.getBoxById(“adContainer”).collapsed=true
            'these filenames need to resolve to something real, and then
            'something needs to be appended.
            Dim IsNotDead As Integer = 0
            ' IsNotDead tallies failures for this folder only; any nonzero value skips the strings
            ' step and counts the folder as failed.
            Dim DeadAdString As String = installation.directory.FullName
            Dim DeadAdFile As String = DeadAdString & "\content\bl\aolBuddyListAd.js"
            If System.IO.File.Exists(DeadAdFile) Then

                Dim AdReader As New System.IO.StreamReader(DeadAdFile)
                Dim AdWriter As System.IO.StreamWriter
                ' GetTempFileName creates an empty temp file, so the original stays untouched
                ' until the Replace call succeeds.
                Dim WriteLocation As String = System.IO.Path.GetTempFileName
                AdWriter = New System.IO.StreamWriter(WriteLocation)

                While AdReader.Peek <> -1
                    Dim line As String = AdReader.ReadLine()
                    ' Any line containing this prefix is replaced whole, whatever its old value,
                    ' indentation or trailing text; for example "
                    ' this.scene.getBoxById(""adContainer"").collapsed=false; // x" becomes just
                    ' the fixed assignment with true.
                    If line.IndexOf("this.scene.getBoxById(""adContainer"").collapsed=") <> -1 Then
                        AdWriter.WriteLine("this.scene.getBoxById(""adContainer"").collapsed=true;")
                    Else
                        AdWriter.WriteLine(line)
                    End If
                End While
                AdReader.Close()
                AdWriter.Close()
                'Tada.
                Try
                    ' Replace moves the temp file over the target and saves the previous contents
                    ' as .bak, overwriting any earlier .bak; on failure the temp file is deleted
                    ' so nothing is left behind.
                    System.IO.File.Replace(WriteLocation, DeadAdFile, DeadAdFile & ".bak")
                Catch
                    System.IO.File.Delete(WriteLocation)
                    MsgBox("Could not update " & DeadAdFile & ". Please make sure aim is fully exited and try again.")
                    IsNotDead = IsNotDead + 1
                End Try
            Else
                MsgBox("Error: " & DeadAdFile & " could not be found. This is probably not a valid AIM installation.")
                IsNotDead = IsNotDead + 1
            End If
            Dim DeadStringsString As String = DeadAdString & "\resources\en-US\strings.xml"
            ' Runs only if the script step succeeded; if it failed, control falls to the Else
            ' branch, which shows a second message and adds a second failure.
            If System.IO.File.Exists(DeadStringsString) And IsNotDead = 0 Then
                Dim AdReader As New System.IO.StreamReader(DeadStringsString)
                Dim AdWriter As System.IO.StreamWriter
                Dim WriteLocation As String = System.IO.Path.GetTempFileName
                AdWriter = New System.IO.StreamWriter(WriteLocation)

                While AdReader.Peek <> -1
                    Dim line As String = AdReader.ReadLine()
                    ' Four keys are matched by their opening tag; each matching line is rewritten
                    ' with a four-space indent and a value of 0, and any other text on that line
                    ' is dropped.
                    If line.IndexOf("<string name=""bl.AimAdRotateInterval"">") <> -1 Then
                        AdWriter.WriteLine("    <string name=""bl.AimAdRotateInterval"">0</string>")
                    ElseIf line.IndexOf("<string name=""bl.adMagic"">") <> -1 Then
                        AdWriter.WriteLine("    <string name=""bl.adMagic"">0</string>")
                    ElseIf line.IndexOf("<string name=""bl.adHeight"">") <> -1 Then
                        AdWriter.WriteLine("    <string name=""bl.adHeight"">0</string>")
                    ElseIf line.IndexOf("<string name=""bl.adWidth"">") <> -1 Then
                        AdWriter.WriteLine("    <string name=""bl.adWidth"">0</string>")
                    Else
                        AdWriter.WriteLine(line)
                    End If
                End While
                AdReader.Close()
                AdWriter.Close()
                'Tada.
                Try
                    System.IO.File.Replace(WriteLocation, DeadStringsString, DeadStringsString & ".bak")
                Catch
                    System.IO.File.Delete(WriteLocation)
                    MsgBox("Could not update " & DeadStringsString & ". Please make sure aim is fully exited and try again.")
                    IsNotDead = IsNotDead + 1
                End Try
            Else
                MsgBox("Error: " & DeadStringsString & " could not be found. This is probably not a valid AIM installation.")
                IsNotDead = IsNotDead + 1
            End If

            Dim writer As System.IO.StreamWriter
            ' The marker file is written into every checked folder whatever the outcome, replacing
            ' an earlier one, and records this application's assembly version.
            writer = New System.IO.StreamWriter(DeadAdString & "\result.aar")
            writer.WriteLine("DO NOT DELETE THIS FILE.")
            writer.WriteLine("This file allows the ads removed by AIMAdRemover to be restored")
            writer.WriteLine("(although I'm not sure why you'd want to)")
            writer.WriteLine("")
            writer.WriteLine(String.Format("Version {0}", My.Application.Info.Version.ToString))
            writer.Close()

            ' A folder counts as succeeded only when both files were rewritten; for example, three
            ' checked folders where one lacks the script file give "2 version(s) succeeded and 1
            ' failed".
            If IsNotDead = 0 Then
                DeadInstalls = DeadInstalls + 1
            Else
                NotDeadInstalls = NotDeadInstalls + 1
            End If
        Next
        MsgBox(String.Format("Ad removal complete. {0} version(s) succeeded and {1} failed.", DeadInstalls, NotDeadInstalls))
        ' Entries are dropped after each run, so another search is needed before the next removal.
        Installations.Items.Clear()

    End Sub

    ''' <summary>
    ''' On mouse or key release, CheckedItems already includes the click or key press that just happened.
    ''' </summary>
    Private Sub Installations_MouseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles Installations.MouseUp, Installations.KeyUp
        'Remove the de-ad button iff there are no checked items
        If Installations.CheckedItems.Count > 0 Then
            RemoveAdsButton.Enabled = True
        Else
            RemoveAdsButton.Enabled = False
        End If
    End Sub

    Private Function Check_AIM() As Boolean
        'Make sure that aim is not running.
        Check_AIM = False
        ' Matches by process name without the .exe extension; each running match gets its own
        ' prompt, and with no matches the loop is skipped and False is returned.
        Dim AIMProcesses As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName("aim6")
        For Each aimProcess As System.Diagnostics.Process In AIMProcesses
            Dim NotEnded As MsgBoxResult
            NotEnded = MsgBox("AIM is currently running, and must be closed before the ad removal process can continue. Would you like me to close AIM?", MsgBoxStyle.YesNo, "AIM Running")
            ' Yes kills this process and waits for it to exit so its files are released before
            ' rewriting; No stops the loop and returns True, which blocks removal.
            If NotEnded = MsgBoxResult.Yes Then
                aimProcess.Kill()
                aimProcess.WaitForExit()
                Check_AIM = False
            ElseIf NotEnded = MsgBoxResult.No Then
                MsgBox("AIM will need to be closed before ads will be removed.")
                Check_AIM = True
                Exit For
            End If
        Next
        Return Check_AIM
    End Function
End Class
