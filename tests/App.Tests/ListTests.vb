Imports System.Reflection

Public Class ListTests
    Inherits MainFormTest

    Private Sub Fill(ParamArray names As String())
        For Each name As String In names
            ' Image index 4 is the one Add gives a .pdf file; the tests that fill the list read
            ' only the text.
            form.ListView1.Items.Add(name, 4)
        Next
    End Sub

    Private Sub [Select](ParamArray indexes As Integer())
        For Each item As ListViewItem In form.ListView1.Items
            ' Every item is set, not only the named ones, so a call with no indexes clears the
            ' whole selection.
            item.Selected = indexes.Contains(item.Index)
        Next
    End Sub

    <Fact>
    Public Sub AddListsEachSupportedFileWithTheIconOfItsKindAndLeavesOthersOut()
        Dim folder As String = NewFolder()
        ' The upper-case XLSX shows extensions are matched regardless of case; j.zip is the only
        ' name not taken.
        Dim names As String() = {"a.docx", "b.XLSX", "c.pptx", "d.pub", "e.pdf", "f.txt", "g.csv", "h.jpeg", "i.html", "j.zip"}
        For Each name As String In names
            File.WriteAllText(Path.Combine(folder, name), "")
        Next
        ' The open dialog takes several files at once as quoted full paths separated by spaces in
        ' its name box.
        Answer(Sub(d) ChooseFile(d, String.Join(" ", names.Select(Function(n) $"""{Path.Combine(folder, n)}"""))))
        form.Button2.PerformClick()
        Assert.Equal(names.Take(9).Select(Function(n) Path.Combine(folder, n)), Texts(form))
        ' Each kind gets its own icon in the order of the names: docx 0, XLSX 1, and so on to html
        ' 8.
        Assert.Equal(Enumerable.Range(0, 9), form.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.ImageIndex))
    End Sub

    <Fact>
    Public Sub DroppedFilesAreAddedAndOnlyFileDropsAreAccepted()
        Dim drop = Function(data As DataObject) New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        ' OnDragEnter and OnDragDrop are protected, so reflection raises them on the list as a
        ' real drag would, which reaches the form's handlers.
        Dim raise = Sub(name As String, e As DragEventArgs) GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.ListView1, {e})
        Dim text As DragEventArgs = drop(New DataObject(DataFormats.Text, "x.pdf"))
        raise("OnDragEnter", text)
        ' Text that merely looks like a file name is refused, so the effect stays None.
        Assert.Equal(DragDropEffects.None, text.Effect)
        Dim files As DragEventArgs = drop(New DataObject(DataFormats.FileDrop, {"/x/one.pdf", "/x/two.gif", "/x/three.exe"}))
        raise("OnDragEnter", files)
        Assert.Equal(DragDropEffects.Copy, files.Effect)
        raise("OnDragDrop", files)
        ' The dropped paths needn't exist; three.exe is left out, and the gif gets image index 7,
        ' the same as the jpeg in the Add test.
        Assert.Equal({"/x/one.pdf", "/x/two.gif"}, Texts(form))
        Assert.Equal({4, 7}, form.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.ImageIndex))
    End Sub

    <Fact>
    Public Sub AddUrlTakesHttpAndHttpsAddressesAsWebPagesAndWarnsOfOthers()
        Dim warnings As Integer = 0
        For Each address As String In {"https://example.org/a", "http://example.org/b", "example.org/c"}
            Dim warning As IDisposable = Nothing
            Answer(Sub(d)
                       ' The input dialog has a single text box; the warning answer is armed
                       ' before OK, so it is waiting if a message opens.
                       Controls(Of TextBox)(d).Single().Text = address
                       warning = Answer(Sub(message)
                                            warnings += 1
                                            Click(message, "OK")
                                        End Sub)
                       Click(d, "OK")
                   End Sub)
            form.Button6.PerformClick()
            ' An accepted address brings no warning, so the armed timer is disposed to keep it
            ' from answering the next loop's input dialog.
            warning.Dispose()
        Next
        Assert.Equal({"https://example.org/a", "http://example.org/b"}, Texts(form))
        Assert.All(form.ListView1.Items.Cast(Of ListViewItem), Sub(i) Assert.Equal(8, i.ImageIndex))
        Assert.Equal(1, warnings)
    End Sub
    <Fact>
    Public Sub RemoveTakesTheSelectionOutByButtonAndByMenu()
        Fill("a", "b", "c", "d")
        ' Indexes 0 and 2 are a and c; after that removal, index 1 is d.
        [Select](0, 2)
        form.Button4.PerformClick()
        Assert.Equal({"b", "d"}, Texts(form))
        [Select](1)
        form.ToolStripMenuItem3.PerformClick()
        Assert.Equal({"b"}, Texts(form))
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheListOnlyWhenTheQuestionIsAnsweredYes()
        Fill("a", "b")
        Answer(Sub(d) Click(d, "No"))
        form.Button3.PerformClick()
        Assert.Equal({"a", "b"}, Texts(form))
        Answer(Sub(d) Click(d, "Yes"))
        form.Button3.PerformClick()
        Assert.Empty(Texts(form))
    End Sub

    <Fact>
    Public Sub MoveUpAndDownShiftTheSelectionByOneAndStopAtTheEnds()
        Fill("a", "b", "c", "d")
        [Select](1, 2)
        ' Moving b and c up one drops a below them; the second click changes nothing because b is
        ' already at the top.
        form.ToolStripMenuItem1.PerformClick()
        Assert.Equal({"b", "c", "a", "d"}, Texts(form))
        form.ToolStripMenuItem1.PerformClick()
        Assert.Equal({"b", "c", "a", "d"}, Texts(form))
        form.ToolStripMenuItem2.PerformClick()
        ' Two moves down give a,b,c,d and then a,d,b,c; the third click stops because c is at the
        ' bottom.
        form.ToolStripMenuItem2.PerformClick()
        Assert.Equal({"a", "d", "b", "c"}, Texts(form))
        form.ToolStripMenuItem2.PerformClick()
        Assert.Equal({"a", "d", "b", "c"}, Texts(form))
        ' With nothing selected, both moves leave the list as it is.
        [Select]()
        form.ToolStripMenuItem1.PerformClick()
        form.ToolStripMenuItem2.PerformClick()
        Assert.Equal({"a", "d", "b", "c"}, Texts(form))
    End Sub
End Class
