''' <summary>
''' Checks how the main form finds Ghostscript when it starts. It searches under ProgramFiles and
''' prefers gswin64c.exe to gswin32c.exe; failing that, it asks the user for a folder, which is kept
''' for the next start only when the question after it is answered Yes. A picked folder without
''' Ghostscript must end in a message and a disposed form. StartAndPick answers the folder dialog
''' inside its own message loop and chains the given reply to the modal window that follows. Dispose
''' removes the saved setting, so no test starts with another's folder.
''' </summary>
Public Class GhostscriptTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Finish()
        Try
            ' DeleteSetting throws ArgumentException when no setting was saved, and that case is
            ' simply ignored.
            DeleteSetting("Multi-PDF-Merger")
        Catch ex As ArgumentException
        End Try
    End Sub

    <Fact>
    Public Sub TheStartFindsGhostscriptUnderProgramFilesPreferringThe64BitConsoleProgram()
        ' With this key gone, the value checked below can only have been written by this start.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\Microsoft\Internet Explorer", False)
        Dim programFiles As String = NewFolder()
        Dim bin As String = Path.Combine(programFiles, "gs", "9.50", "bin")
        Directory.CreateDirectory(bin)
        File.WriteAllText(Path.Combine(bin, "gswin32c.exe"), "")
        File.WriteAllText(Path.Combine(bin, "gswin64c.exe"), "")
        Dim form As MultiPDFMerger.Form1 = MainForm(programFiles)
        Assert.Equal(11001, Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", Path.GetFileName(Application.ExecutablePath), Nothing))
        ' Backslashes become slashes and a doubled slash becomes one, so the path compares with
        ' Path.Combine's result whichever separator the form joined with.
        Assert.Equal(Path.Combine(bin, "gswin64c.exe"), form.GsExe.Replace("\", "/").Replace("//", "/"))
        CloseMainForm()
        File.Delete(Path.Combine(bin, "gswin64c.exe"))
        form = MainForm(programFiles)
        Assert.Equal(Path.Combine(bin, "gswin32c.exe"), form.GsExe.Replace("\", "/").Replace("//", "/"))
    End Sub

    ''' <summary>
    ''' Without ProgramFiles the folder is asked for. The dialog's result isn't read, only the
    ''' folder it holds when it closes.
    ''' </summary>
    Private Function StartAndPick(folder As String, Optional reply As Action(Of Form) = Nothing) As MultiPDFMerger.Form1
        Dim prompts As Integer = 0
        Answer(Sub(d)
                   prompts += 1
                   ' MainForm hasn't returned yet, so the folder is set on the default instance
                   ' that it is showing.
                   Global.My.MyProject.Forms.MultiPDFMerger_Form1.FolderBrowserDialog1.SelectedPath = folder
                   ' The reply is armed before Cancel, so it is already waiting when the next
                   ' modal window opens after the pick.
                   If reply IsNot Nothing Then Answer(reply)
                   Click(d, "Cancel")
               End Sub)
        ' An empty ProgramFiles leaves nothing to search, so the folder dialog must open during
        ' the start.
        Dim form As MultiPDFMerger.Form1 = MainForm(String.Empty)
        Assert.Equal(1, prompts)
        Return form
    End Function

    <Fact>
    Public Sub APickedGhostscriptFolderIsRememberedForTheNextStartWhenTheUserSaysYes()
        Dim gs As String = Path.Combine(Stubs, "ProgramFiles", "gs", "10.00.0")
        Dim form As MultiPDFMerger.Form1 = StartAndPick(gs, Sub(question) Click(question, "Yes"))
        Assert.Equal(gs, form.GsPath)
        CloseMainForm()
        ' Any dialog at the second start would be cancelled rather than hang the test, and
        ' disposing afterwards leaves no timer behind.
        Using unexpected As IDisposable = Answer(Sub(d) Click(d, "Cancel"))
            form = MainForm(String.Empty)
        End Using
        Assert.True(form.Visible)
        ' The form joins the remembered folder with a literal backslash, so the expected path is
        ' built the same way.
        Assert.Equal($"{gs}\bin\gswin64c.exe", form.GsExe)
    End Sub

    <Fact>
    Public Sub AFolderWithoutGhostscriptGivesTheMessageAndClosesTheWindow()
        Dim message As String = Nothing
        Dim form As MultiPDFMerger.Form1 = StartAndPick(NewFolder(), Sub(d)
                                                                        message = d.GetType().Name
                                                                        Click(d, "OK")
                                                                    End Sub)
        Assert.NotNull(message)
        Assert.True(form.IsDisposed)
    End Sub
End Class
