Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's main form as a user does: the default instance that My.Application
''' starts, its buttons, and the dialogs that open over it, answered through their own controls.
''' </summary>
Friend Module FormDriver
    Friend ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs"))

    ''' <summary>
    ''' Opens the main form as the start command does, with Ghostscript from stubs/ProgramFiles
    ''' unless another ProgramFiles is given. Its file dialogs start in the temporary folder: where
    ''' the folder Mono remembers from the last run is gone, Mono's dialog stops on a message.
    ''' </summary>
    Friend Function MainForm(Optional programFiles As String = Nothing) As MultiPDFMerger.Form1
        Environment.SetEnvironmentVariable("ProgramFiles", If(programFiles, Path.Combine(Stubs, "ProgramFiles")))
        Dim form As MultiPDFMerger.Form1 = Global.My.MyProject.Forms.MultiPDFMerger_Form1
        form.OpenFileDialog1.InitialDirectory = Path.GetTempPath()
        form.SaveFileDialog1.InitialDirectory = Path.GetTempPath()
        form.Show()
        For i As Integer = 1 To 20
            Application.DoEvents()
            Thread.Sleep(10)
        Next
        Return form
    End Function

    Friend Sub CloseMainForm()
        Application.OpenForms.OfType(Of MultiPDFMerger.Form1).ToList().ForEach(Sub(f) f.Close())
    End Sub

    Friend Sub Finish()
        Waiting.ToList().ForEach(Sub(poll) poll.Dispose())
        CloseMainForm()
        Folders.ForEach(Sub(folder) Directory.Delete(folder, True))
        Folders.Clear()
    End Sub

    Private ReadOnly Waiting As New List(Of Windows.Forms.Timer)

    ''' <summary>
    ''' Answers the next modal window from inside its own message loop. Disposing the returned
    ''' timer stops waiting for it.
    ''' </summary>
    Friend Function Answer(reply As Action(Of Form)) As IDisposable
        Dim poll As New Windows.Forms.Timer With {.Interval = 100}
        Waiting.Add(poll)
        AddHandler poll.Disposed, Sub() Waiting.Remove(poll)
        AddHandler poll.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                If dialog IsNot Nothing Then
                    poll.Dispose()
                    reply(dialog)
                End If
            End Sub
        poll.Start()
        Return poll
    End Function

    Friend Function Controls(Of T As Control)(parent As Control) As IEnumerable(Of T)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) Controls(Of T)(c).Concat(If(TypeOf c Is T, {CType(c, T)}, {})))
    End Function

    Friend Sub Click(dialog As Form, text As String)
        Controls(Of Button)(dialog).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    ''' <summary>
    ''' Types into the file name box of an open or save dialog and confirms it.
    ''' </summary>
    Friend Sub ChooseFile(dialog As Form, fileName As String)
        Controls(Of ComboBox)(dialog).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
        Click(dialog, If(Controls(Of Button)(dialog).Any(Function(b) b.Text = "Save"), "Save", "Open"))
    End Sub

    Friend Function Texts(form As MultiPDFMerger.Form1) As String()
        Return form.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    Private ReadOnly Folders As New List(Of String)

    Friend Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(folder)
        Folders.Add(folder)
        Return folder
    End Function
End Module

''' <summary>
''' A test that starts with the main form open and ends by closing it.
''' </summary>
Public MustInherit Class MainFormTest
    Implements IDisposable

    Protected ReadOnly form As MultiPDFMerger.Form1 = MainForm()

    Public Sub Dispose() Implements IDisposable.Dispose
        Finish()
    End Sub
End Class
