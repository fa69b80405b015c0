<Assembly: Apartment(System.Threading.ApartmentState.STA)>

''' <summary>
''' Answers the program's modal boxes as its user would, and lays out a stand-in AIM installation
''' where the program looks for it. Mono's message box is a form that keeps its text in msgbox_text.
''' </summary>
Friend Module Dialogs
    Friend Texts As New List(Of String)
    Private Answers As New Queue(Of DialogResult)
    Private WithEvents Ticker As Timer

    ''' <summary>Answers the next message boxes in turn, OK once the answers run out; any other dialog gets its OK button.</summary>
    Friend Sub Answer(ByVal ParamArray given() As DialogResult)
        Texts.Clear()
        Answers = New Queue(Of DialogResult)(given)
        If Ticker Is Nothing Then Ticker = New Timer With {.Interval = 50}
        Ticker.Start()
    End Sub

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not box.Modal OrElse Not box.Visible Then Continue For
            Dim text = box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If text Is Nothing Then
                Texts.Add(box.Name & ": " & String.Join(" ", box.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                box.AcceptButton.PerformClick()
            Else
                Texts.Add(CStr(text.GetValue(box)))
                box.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
            End If
        Next
    End Sub

    ''' <summary>Lays a fresh copy of the stand-in installation below a new working folder and returns its imApp folder.</summary>
    Friend Function Install() As String
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Dim stubs = IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "stubs")
        For Each file In IO.Directory.GetFiles(IO.Path.Combine(stubs, "AIM6"), "*", IO.SearchOption.AllDirectories)
            Dim copy = "C:/Program Files" & file.Substring(stubs.Length)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(copy))
            IO.File.Copy(file, copy)
        Next
        Return IO.Path.GetFullPath("C:/Program Files/AIM6/services/imApp")
    End Function

    ''' <summary>Shows the main window, past its BETA notice.</summary>
    Friend Function Shown() As frmMain
        Shown = New frmMain
        Answer()
        Shown.Show()
    End Function

    ''' <summary>Checks or unchecks an installation as a click does: the check, then the mouse release.</summary>
    Friend Sub Check(ByVal form As frmMain, ByVal index As Integer, ByVal value As Boolean)
        form.Installations.SetItemChecked(index, value)
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.Installations, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub
End Module
