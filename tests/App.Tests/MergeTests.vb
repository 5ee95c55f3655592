Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Text.RegularExpressions

Public Class MergeTests
    Inherits MainFormTest

    ''' <summary>
    ''' Each test gets its own folder, deleted by Finish; Colors writes its page images here too.
    ''' </summary>
    Private ReadOnly folder As String = NewFolder()

    Private Shared Function Gs(arguments As String) As String
        ' Runs the gs on the PATH in batch mode; output is read to the end before waiting, so a
        ' full pipe can't stall the run.
        Using run As Process = Process.Start(New ProcessStartInfo("gs", $"-q -dNOPAUSE -dBATCH {arguments}") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim output As String = run.StandardOutput.ReadToEnd()
            run.WaitForExit()
            Return output
        End Using
    End Function

    Private Function Pdf(name As String, ParamArray pages As String()) As String
        Dim ps As String = Path.Combine(folder, name & ".ps")
        ' Each string becomes one page showing that text in 30-point Helvetica, so the PDF has as
        ' many pages as strings.
        File.WriteAllText(ps, String.Concat(pages.Select(Function(p) $"/Helvetica findfont 30 scalefont setfont 72 600 moveto ({p}) show showpage{vbLf}")))
        Dim target As String = Path.Combine(folder, name)
        Gs($"-sDEVICE=pdfwrite -sOutputFile=""{target}"" ""{ps}""")
        Return target
    End Function

    Private Function Picture(name As String, color As Color, format As ImageFormat) As String
        Dim target As String = Path.Combine(folder, name)
        ' The picture is 300 by 300 in one flat colour, so Colors finds exactly that colour for
        ' its page.
        Using image As New Bitmap(300, 300)
            Using g As Graphics = Graphics.FromImage(image)
                g.Clear(color)
            End Using
            image.Save(target, format)
        End Using
        Return target
    End Function

    ''' <summary>
    ''' Merges the items into folder/merged.pdf through the list, answering the save dialog and
    ''' every message up to and with 'Finished!'. Returns how many came before that one.
    ''' </summary>
    Private Function Merge(ParamArray items As String()) As Integer
        For Each item As String In items
            ' Items ending in .pdf get icon 4 and the rest get 0; the match on .pdf is
            ' case-sensitive.
            form.ListView1.Items.Add(item, If(item.EndsWith(".pdf"), 4, 0))
        Next
        ' The count starts at -1 because the last message acknowledged is 'Finished!', which isn't
        ' counted.
        Dim messages As Integer = -1
        Dim pending As IDisposable = Nothing
        Dim acknowledge As Action(Of Form) = Sub(message)
                                                 messages += 1
                                                 ' The next answer is armed before OK, so each
                                                 ' following message is caught in turn; after
                                                 ' 'Finished!' one is left armed and disposed below.
                                                 pending = Answer(acknowledge)
                                                 Click(message, "OK")
                                             End Sub
        Answer(Sub(save)
                   ' Messages can only come after the save dialog, so acknowledge is first armed
                   ' here.
                   pending = Answer(acknowledge)
                   ChooseFile(save, Path.Combine(folder, "merged.pdf"))
               End Sub)
        form.Button1.PerformClick()
        pending.Dispose()
        Return messages
    End Function

    ''' <summary>
    ''' The colour that covers most of each page of a PDF, white left out: black for text.
    ''' </summary>
    Private Function Colors(pdf As String) As String()
        ' A colour's index is its bits: red 4, green 2 and blue 1, each set when that channel is
        ' over 127. For example, yellow 255,255,0 gives 4+2 = 6, 'yellow'.
        Dim names As String() = {"black", "blue", "lime", "cyan", "red", "magenta", "yellow", "white"}
        ' At 20 dpi Ghostscript writes one ppm per page, page1.ppm, page2.ppm and so on; reading
        ' stops at the first number with no file.
        Gs($"-sDEVICE=ppmraw -r20 -o ""{Path.Combine(folder, "page%d.ppm")}"" ""{pdf}""")
        Return Enumerable.Range(1, 99).Select(Function(n) Path.Combine(folder, $"page{n}.ppm")).TakeWhile(AddressOf File.Exists).Select(
            Function(page)
                Dim ppm As Byte() = File.ReadAllBytes(page)
                ' Width and height come from the header in the first 200 bytes; the pixels are
                ' taken as the last 3 × width × height bytes, whatever the header's length.
                Dim size As Match = Regex.Match(System.Text.Encoding.ASCII.GetString(ppm, 0, 200), "\n(\d+) (\d+)\n255\n")
                Dim pixels As Integer = CInt(size.Groups(1).Value) * CInt(size.Groups(2).Value)
                Dim start As Integer = ppm.Length - 3 * pixels
                ' 4 >> c gives 4, 2 and 1 for channels 0, 1 and 2, matching the bit order of
                ' names.
                Return Enumerable.Range(0, pixels).Select(Function(i) names(Enumerable.Range(0, 3).Sum(Function(c) If(ppm(start + 3 * i + c) > 127, 4 >> c, 0)))).
                    Where(Function(name) name <> "white").GroupBy(Function(name) name).OrderByDescending(Function(g) g.Count()).First().Key
            End Function).ToArray()
    End Function

    ''' <summary>
    ''' App.runsettings gives the tests a temporary folder with spaces in its name.
    ''' </summary>
    <Fact>
    Public Sub MergeJoinsPdfImagesAndEpsIntoOnePdfInListOrder()
        ' Fails at once if the runsettings didn't give the tests a temporary folder with a space
        ' in its name.
        Assert.Contains(" ", FileIO.SpecialDirectories.Temp)
        File.WriteAllText(Path.Combine(folder, "text.eps"), $"%!PS-Adobe-3.0 EPSF-3.0{vbLf}%%BoundingBox: 0 0 300 100{vbLf}/Helvetica findfont 30 scalefont setfont 10 50 moveto (EPS) show showpage{vbLf}")
        Dim messages As Integer = Merge(Pdf("two.pdf", "one", "two"),
                                        Picture("red.jpg", Color.Red, ImageFormat.Jpeg),
                                        Picture("green.gif", Color.Lime, ImageFormat.Gif),
                                        Picture("blue.png", Color.Blue, ImageFormat.Png),
                                        Picture("yellow.tif", Color.Yellow, ImageFormat.Tiff),
                                        Path.Combine(folder, "text.eps"))
        Assert.Equal(0, messages)
        ' There are seven pages: the two text pages, one page per picture in list order, and the
        ' EPS text last.
        Assert.Equal({"black", "black", "red", "lime", "blue", "yellow", "black"}, Colors(Path.Combine(folder, "merged.pdf")))
        Assert.Equal(0, form.ProgressBar1.Value)
        Assert.True(form.Button1.Enabled AndAlso form.ListView1.Enabled)
    End Sub

    <Fact>
    Public Sub AnImageThatCannotBeReadIsReportedAndLeftOut()
        Dim broken As String = Path.Combine(folder, "broken.png")
        File.WriteAllText(broken, "not a picture")
        ' Text saved as .png brings one message, and the merged PDF holds only the red page.
        Assert.Equal(1, Merge(broken, Picture("red.jpg", Color.Red, ImageFormat.Jpeg)))
        Assert.Equal({"red"}, Colors(Path.Combine(folder, "merged.pdf")))
    End Sub

    <Fact>
    Public Sub MergeDoesNothingForAnEmptyListOrACancelledSaveDialog()
        Dim dialogs As Integer = 0
        ' With an empty list no dialog may open; any that did would be counted and cancelled.
        Using unexpected As IDisposable = Answer(Sub(d)
                                                     dialogs += 1
                                                     Click(d, "Cancel")
                                                 End Sub)
            form.Button1.PerformClick()
        End Using
        Assert.Equal(0, dialogs)
        form.ListView1.Items.Add(Pdf("one.pdf", "one"), 4)
        Answer(Sub(save) Click(save, "Cancel"))
        form.Button1.PerformClick()
        Assert.False(File.Exists(Path.Combine(folder, "merged.pdf")))
    End Sub

    <Fact>
    Public Sub AnOfficeDocumentIsConvertedAndAMissingOrBrokenOneIsReportedWhileTheRestMerge()
        Dim rtf As String = Path.Combine(folder, "letter.rtf")
        File.WriteAllText(rtf, "{\rtf1\ansi Dear reader\par}")
        Dim broken As String = Path.Combine(folder, "broken.docx")
        ' The file opens like a zip archive, with PK then characters 3 and 4, but holds no
        ' document.
        File.WriteAllText(broken, "PK" & ChrW(3) & ChrW(4) & "not a document")
        Assert.Equal(2, Merge(Path.Combine(folder, "gone.docx"), rtf, broken, Pdf("last.pdf", "last")))
        Dim text As String = Gs($"-sDEVICE=txtwrite -o - ""{Path.Combine(folder, "merged.pdf")}""")
        ' Singleline mode lets .* cross lines, so the letter's text only has to come before the
        ' PDF's.
        Assert.Matches("(?s)Dear reader.*last", text)
    End Sub
End Class
