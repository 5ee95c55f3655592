' Builds one PDF from a user-ordered list of documents, images, web pages and PDFs by converting
' each entry to a temporary PDF and merging them all with Ghostscript. AddFile gives each path an
' icon from the ImageList filled in Form1_Load. Button1_Click later dispatches on that icon (index
' 8 means a web page) or on the file extension. Office files are exported through their COM
' applications, and images go through Ghostscript's viewjpeg.ps or viewgif.ps. Web pages are
' rendered in WebBrowser1, captured as a bitmap and cut into pages. Form1_Shown has to locate
' Ghostscript first, because every conversion and the final merge run GsExe from GsPath.
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Resources
Imports System.Threading
Imports Microsoft.Office.Interop
Imports Microsoft.VisualStudio.OLE.Interop

Namespace MultiPDFMerger
Public Class Form1
    ''' <summary>
    ''' Path handed from Button2_Click and ListView1_DragDrop to AddFile. AddFile takes no parameter
    ''' and reads only this property, so it must be set before each AddFile call.
    ''' </summary>
    Public Property Filename As String
    ''' <summary>
    ''' Ghostscript install folder and console executable, filled by Form1_Shown. Button1_Click
    ''' builds every command line from GsExe and reads viewjpeg.ps and viewgif.ps from the Lib
    ''' folder under GsPath.
    ''' </summary>
    Public Property GsPath As String = String.Empty
    Public Property GsExe As String = String.Empty
    ''' <summary>
    ''' WebBrowser1 gets this pixel size before each page capture. When BrWidth exceeds BrHeight,
    ''' Word, Excel and PowerPoint exports are switched to landscape; the defaults give portrait.
    ''' </summary>
    Public Property BrWidth As Integer = 1200
    Public Property BrHeight As Integer = 1697
    Public Property GlobalVersion As String = Assembly.GetExecutingAssembly().GetName().Version.ToString()
    ''' <summary>
    ''' Supplies the prompt and caption strings by key, always looked up with the invariant culture.
    ''' </summary>
    Public Property Rm As ResourceManager = My.Resources.texts.ResourceManager

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The order of the Add calls fixes the icon indices that AddFile assigns and Button1_Click
        ' tests. Inserting an image earlier would shift them, and index 8 would stop meaning a web
        ' entry.
        Dim ImgList As New ImageList()
        ImgList.ImageSize = New System.Drawing.Size(24, 32)
        ListView1.SmallImageList = ImgList
        ListView1.SmallImageList.Images.Add(My.Resources.file_word_regular)     ' 0
        ListView1.SmallImageList.Images.Add(My.Resources.file_excel_regular)    ' 1
        ListView1.SmallImageList.Images.Add(My.Resources.file_powerpoint_regular) ' 2
        ListView1.SmallImageList.Images.Add(My.Resources.file_publisher_regular) ' 3
        ListView1.SmallImageList.Images.Add(My.Resources.file_pdf_regular)      ' 4
        ListView1.SmallImageList.Images.Add(My.Resources.file_alt_solid)        ' 5
        ListView1.SmallImageList.Images.Add(My.Resources.file_csv_solid)        ' 6
        ListView1.SmallImageList.Images.Add(My.Resources.file_image_regular)    ' 7
        ListView1.SmallImageList.Images.Add(My.Resources.edge_brands)           ' 8
        ' This per-executable value makes the embedded WebBrowser render in IE11 mode instead of
        ' the legacy default. The key is created when it is missing. FormClosing removes the value
        ' again.
        My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION").SetValue(Path.GetFileName(Application.ExecutablePath), 11001, Microsoft.Win32.RegistryValueKind.DWord)
    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Ghostscript is looked for in three steps: subfolders of gs under both Program Files
        ' folders, then the paths saved with SaveSetting, then a folder the user picks.
        Dim PF86 As String = Environment.GetEnvironmentVariable("ProgramFiles(x86)")
        Dim PF64 As String = Environment.GetEnvironmentVariable("ProgramFiles")
        Dim gsList As New List(Of String)
        If PF64 IsNot String.Empty Then
            Try
                ' The order GetDirectories returns is reversed, so with alphabetically listed
                ' version folders the later name is tried first. A missing gs folder throws and is
                ' ignored. The 64-bit list is added first, so it is searched first.
                gsList.AddRange(Directory.GetDirectories($"{PF64}\gs\").Reverse)
            Catch ex As Exception
            End Try
        End If
        If PF86 IsNot String.Empty Then
            Try
                gsList.AddRange(Directory.GetDirectories($"{PF86}\gs\").Reverse)
            Catch ex As Exception
            End Try
        End If
        Dim gsFull As String
        ' In each folder the 64-bit console executable is preferred over the 32-bit one, and the
        ' loop stops at the first folder that has either.
        For Each dir As String In gsList
            gsFull = $"{dir}\bin\gswin64c.exe"
            If File.Exists(gsFull) Then
                GsPath = dir
                GsExe = gsFull
                Exit For
            End If
            gsFull = $"{dir}\bin\gswin32c.exe"
            If File.Exists(gsFull) Then
                GsPath = dir
                GsExe = gsFull
                Exit For
            End If
        Next
        ' Saved settings are read only when the search found nothing. Their paths are then checked
        ' for existence in the next condition.
        If GsPath = String.Empty Or GsExe = String.Empty Then
            GsPath = GetSetting("Multi-PDF-Merger", "Settings", "GSPath")
            GsExe = GetSetting("Multi-PDF-Merger", "Settings", "GSExe")
        End If
        If GsPath = String.Empty Or GsExe = String.Empty Or Not Directory.Exists(GsPath) Or Not File.Exists(GsExe) Then
            ' The dialog's result is ignored. Only whether the chosen folder holds
            ' bin\gswin64c.exe or bin\gswin32c.exe decides, and without either the form closes
            ' before the remember prompt.
            FolderBrowserDialog1.SelectedPath = FileIO.SpecialDirectories.ProgramFiles
            FolderBrowserDialog1.ShowDialog()
            If File.Exists($"{FolderBrowserDialog1.SelectedPath}\bin\gswin64c.exe") Then
                GsPath = FolderBrowserDialog1.SelectedPath
                GsExe = $"{FolderBrowserDialog1.SelectedPath}\bin\gswin64c.exe"
            ElseIf File.Exists($"{FolderBrowserDialog1.SelectedPath}\bin\gswin32c.exe") Then
                GsPath = FolderBrowserDialog1.SelectedPath
                GsExe = $"{FolderBrowserDialog1.SelectedPath}\bin\gswin32c.exe"
            Else
                MsgBox("GhostScript not found. Please install GhostScript first, then run this application again.")
                Close()
                Return
            End If
            ' Yes stores both paths, so later starts can find them through GetSetting when the
            ' Program Files search fails.
            If MessageBox.Show(Rm.GetString("rememberghostscript", CultureInfo.InvariantCulture), Rm.GetString("brameno", CultureInfo.InvariantCulture), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                SaveSetting("Multi-PDF-Merger", "Settings", "GSPath", GsPath)
                SaveSetting("Multi-PDF-Merger", "Settings", "GSExe", GsExe)
            End If

        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' An empty list does nothing. Once an output file is chosen, the list and buttons stay
        ' disabled until the merge ends, so the list can't change while it is being walked.
        If ListView1.Items.Count > 0 Then
            SaveFileDialog1.FileName = "*.pdf"
            Dim saveResult As DialogResult = SaveFileDialog1.ShowDialog
            Dim fn As String = SaveFileDialog1.FileName
            If fn IsNot String.Empty AndAlso saveResult = DialogResult.OK Then
                ListView1.Enabled = False
                Button1.Enabled = False
                Button2.Enabled = False
                Button3.Enabled = False
                Button4.Enabled = False
                Button6.Enabled = False
                Button7.Enabled = False
                ' TmpPDF holds the inputs for the final merge, in list order, and TmpDel holds the
                ' temporary files to delete afterwards. A user's own PDF, PS or EPS file goes only
                ' into TmpPDF, so it is never deleted.
                Dim TmpDel As New List(Of String)
                Dim TmpPDF As New List(Of String)
                Dim AppWordOpen As Word.Application
                Dim DocWordOpen As Word.Document
                Dim AppExcelOpen As Excel.Application
                Dim DocExcelOpen As Excel.Workbook
                Dim AppPowerPointOpen As PowerPoint.Application
                Dim DocPowerPointOpen As PowerPoint.Presentation
                Dim AppPubOpen As Publisher.Application
                Dim DocPubOpen As Publisher.Document
                Dim AppVisioOpen As Visio.Application
                Dim DocVisioOpen As Visio.Document
                Dim TmpDoc As String
                Dim TmpJPG As String
                Dim listcount As Integer = 0
                ' Each item advances the bar by 100/count, and the last item stops 50/count short
                ' to leave room for the merge. With 3 items the values are 17 at the start, then
                ' 33, 67, and (300-50)/3 = 83 for the last item, then 100 after the merge.
                ProgressBar1.Value = 50 / ListView1.Items.Count
                For Each lvi As ListViewItem In ListView1.Items
                    listcount += 1
                    ' Web entries are chosen by icon, not by extension, so both URLs from
                    ' Button6_Click and local .html or .htm files added by AddFile take this path.
                    If lvi.ImageIndex = 8 Then
                        WebBrowser1.Height = BrHeight
                        WebBrowser1.Width = BrWidth
                        ' Loading about:blank and writing an empty document clears the previous
                        ' page before the next address loads at the reset size.
                        WebBrowser1.Navigate(New Uri("about:blank"))
                        WebBrowser1.Document?.Write(String.Empty)
                        WebBrowser1.Navigate(New Uri(lvi.Text))
                        WaitForIE(WebBrowser1)
                        If WebBrowser1.Document.Body IsNot Nothing Then
                            ' Resizing the control to the body's scroll size lays out the whole
                            ' page, so one capture holds all of it and not just the first BrHeight
                            ' pixels. The second wait lets the page re-render at that size.
                            WebBrowser1.Height = WebBrowser1.Document.Body.ScrollRectangle.Height
                            WebBrowser1.Width = WebBrowser1.Document.Body.ScrollRectangle.Width
                            WaitForIE(WebBrowser1)
                            Dim ivo As IViewObject = CType(WebBrowser1.Document.DomDocument, IViewObject)
                            Dim pb As New PictureBox() With {.Width = WebBrowser1.Width, .Height = WebBrowser1.Height}
                            Dim g As Graphics = pb.CreateGraphics
                            Dim hdc As IntPtr = g.GetHdc()
                            ' pb only supplies a DC for CreateCompatibleBitmap. The page-sized
                            ' bitmap selected into the memory DC is what receives the IViewObject
                            ' drawing.
                            Dim hdcinmemory As IntPtr = NativeMethods.CreateCompatibleDC(IntPtr.Zero)
                            Dim bmp As IntPtr = NativeMethods.CreateCompatibleBitmap(hdc, WebBrowser1.Width, WebBrowser1.Height)
                            NativeMethods.SelectObject(hdcinmemory, bmp)
                            ' This 1x1 bitmap marks that no capture has succeeded yet. The size
                            ' check after the retries replaces it with the DrawToBitmap image.
                            Dim bmpfromhdc As Bitmap = New Bitmap(1, 1)

                            ' Draw can throw while the document isn't ready, so it is tried up to
                            ' 100 times with no pause between tries. The first success leaves the
                            ' loop.
                            For idx As Integer = 1 To 100
                                Try
                                    ' lindex -1 means the whole content. The drawing goes into the
                                    ' memory DC that holds bmp.
                                    ivo.Draw(DVASPECT.DVASPECT_CONTENT, -1, 0, Nothing, 0, hdcinmemory, Nothing, Nothing, Nothing, Nothing)
                                    bmpfromhdc = Image.FromHbitmap(bmp)
                                    Exit For
                                Catch ex As Exception
                                End Try
                            Next
                            ' DrawToBitmap always runs, but its image is used only when every Draw
                            ' attempt failed.
                            Dim bmpfromdrawer = New Bitmap(WebBrowser1.Width, WebBrowser1.Height)
                            WebBrowser1.DrawToBitmap(bmpfromdrawer, New Rectangle(0, 0, WebBrowser1.Width, WebBrowser1.Height))
                            ' The DC is released and the memory DC and bitmap are deleted only
                            ' after the capture has been copied into managed bitmaps.
                            g.ReleaseHdc(hdc)
                            g.Dispose()
                            pb.Dispose()
                            NativeMethods.DeleteDC(hdcinmemory)
                            NativeMethods.DeleteObject(bmp)

                            If bmpfromhdc.Height = 1 AndAlso bmpfromhdc.Width = 1 Then bmpfromhdc = bmpfromdrawer
                            ' Below this height-to-width ratio the capture becomes a single page,
                            ' and a taller capture is sliced. At a width of 1200 pixels, a page up
                            ' to 3405 pixels tall stays whole.
                            If bmpfromhdc.Height / bmpfromhdc.Width < 2.8380952380952382 Then
                                TmpDoc = $"{FileIO.SpecialDirectories.Temp}\{Guid.NewGuid.ToString()}.pdf"
                                TmpDel.Add(TmpDoc)
                                TmpPDF.Add(TmpDoc)
                                TmpJPG = $"{FileIO.SpecialDirectories.Temp}\{Guid.NewGuid.ToString()}.jpg"
                                TmpDel.Add(TmpJPG)
                                bmpfromhdc.Save(TmpJPG, ImageFormat.Jpeg)
                                ' Ghostscript runs viewjpeg.ps on the saved JPEG and writes it as
                                ' a PDF. The path becomes a PostScript string in parentheses, so
                                ' backslashes are doubled and parentheses are escaped. Shell waits
                                ' for Ghostscript to exit, so the PDF exists before the merge.
                                Dim shellString As String = $"{GsExe} -dNOPAUSE -dNOSAFER -sDEVICE=pdfwrite -sOUTPUTFILE=""{TmpDoc}"" -dBATCH ""{GsPath}\Lib\viewjpeg.ps"" -c (""{TmpJPG.Replace("\", "\\").Replace(")", "\)").Replace("(", "\(")}"") viewJPEG"
                                Shell(shellString, AppWinStyle.Hide, True)
                            Else
                                ' The slice count is the ratio scaled by 210/297. For example,
                                ' 1200 wide by 5000 tall gives floor(5000*210/1200/297) =
                                ' floor(2.95) = 2. This branch only runs at or above the threshold
                                ' ratio, so the value is at least about 2.006 and PageCount is
                                ' never below 2.
                                Dim PageCount As Integer = CInt(Math.Floor(bmpfromhdc.Height * 210 / bmpfromhdc.Width / 297))
                                For i As Integer = 0 To PageCount - 1
                                    ' Slice i starts at floor(i*H/PageCount) and is
                                    ' ceil(H/PageCount) tall, so the last slice ends exactly at
                                    ' the bottom. When H isn't a multiple of PageCount, neighbours
                                    ' overlap by at most one row. For example, H=11 and 3 slices
                                    ' gives starts 0, 3 and 7, each 4 rows tall.
                                    Dim section As Rectangle = New Rectangle(0, CInt(Math.Floor(i * bmpfromhdc.Height / PageCount)), bmpfromhdc.Width, CInt(Math.Ceiling(bmpfromhdc.Height / PageCount)))
                                    Dim cutPiece As Bitmap = New Bitmap(section.Width, section.Height)
                                    Dim cutsection As Graphics = Graphics.FromImage(cutPiece)
                                    cutsection.DrawImage(bmpfromhdc, New Rectangle(0, 0, section.Width, section.Height), section, GraphicsUnit.Pixel)
                                    cutsection.Dispose()
                                    TmpDoc = $"{FileIO.SpecialDirectories.Temp}\{Guid.NewGuid.ToString()}.pdf"
                                    TmpDel.Add(TmpDoc)
                                    TmpPDF.Add(TmpDoc)
                                    TmpJPG = $"{FileIO.SpecialDirectories.Temp}\{Guid.NewGuid.ToString()}.jpg"
                                    TmpDel.Add(TmpJPG)
                                    cutPiece.Save(TmpJPG, ImageFormat.Jpeg)
                                    cutPiece.Dispose()
                                    Dim shellString As String = $"{GsExe} -dNOPAUSE -dNOSAFER -sDEVICE=pdfwrite -sOUTPUTFILE=""{TmpDoc}"" -dBATCH ""{GsPath}\Lib\viewjpeg.ps"" -c (""{TmpJPG.Replace("\", "\\").Replace(")", "\)").Replace("(", "\(")}"") viewJPEG"
                                    Shell(shellString, AppWinStyle.Hide, True)
                                Next
                            End If
                            bmpfromhdc.Dispose()
                            bmpfromdrawer.Dispose()
                        End If
                    Else
                        ' Other entries are dispatched by lower-cased extension, grouped
                        ' differently from AddFile's icons. .txt goes to Word, .csv goes to Excel,
                        ' and .vsdx, .vsd, .ps and .eps go to Visio or straight into the merge. An
                        ' extension matching no case adds nothing.
                        Select Case Path.GetExtension(lvi.Text).ToLower(CultureInfo.InstalledUICulture)
                            Case ".docx", ".doc", ".rtf", ".odt", ".txt"
                                Try
                                    ' A new Word instance is started for each file and quit after
                                    ' export. If opening or exporting throws, the message is
                                    ' shown, the file is left out of the merge, and later items
                                    ' still run.
                                    AppWordOpen = New Word.Application
                                    DocWordOpen = AppWordOpen.Documents.Open(lvi.Text)
                                    If BrWidth > BrHeight Then
                                        DocWordOpen.PageSetup.Orientation = Microsoft.Office.Interop.Word.WdOrientation.wdOrientLandscape
                                    End If
                                    TmpDoc = $"{FileIO.SpecialDirectories.Temp}\{Guid.NewGuid.ToString()}.pdf"
                                    ' The temp path is queued for deletion before export, so it is
                                    ' also deleted if the export throws. It joins the merge only
                                    ' after the export has succeeded.
                                    TmpDel.Add(TmpDoc)
                                    DocWordOpen.SaveAs2(TmpDoc, FileFormat:=Word.WdSaveFormat.wdFormatPDF)
                                    TmpPDF.Add(TmpDoc)
                                    ' Close(False) discards the orientation change instead of
                                    ' saving it into the source document.
                                    DocWordOpen.Close(False)
                                    AppWordOpen.Quit()
                                Catch ex As Exception
                                    MsgBox(ex.Message)
                                End Try
                            Case ".xlsx", ".xls", ".ods", ".csv"
                                Try
                                    AppExcelOpen = New Excel.Application
                                    DocExcelOpen = AppExcelOpen.Workbooks.Open(lvi.Text)
                                    If BrWidth > BrHeight Then
                                        ' Only the active sheet's page setup is changed.
                                        DocExcelOpen.ActiveSheet.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape
                                    End If
                                    TmpDoc = $"{FileIO.SpecialDirectories.Temp}\{Guid.NewGuid.ToString()}.pdf"
                                    TmpDel.Add(TmpDoc)
                                    DocExcelOpen.ExportAsFixedFormat(Type:=Excel.XlFixedFormatType.xlTypePDF, Filename:=TmpDoc)
                                    TmpPDF.Add(TmpDoc)
                                    DocExcelOpen.Close(False)
                                    AppExcelOpen.Quit()
                                Catch ex As Exception
                                    MsgBox(ex.Message)
                                End Try
                            Case ".pptx", ".ppt", ".odp"
                                Try
                                    AppPowerPointOpen = New PowerPoint.Application
                                    ' The flags follow Presentations.Open's ReadOnly, Untitled and
                                    ' WithWindow parameters: read-write, with its own title, and
                                    ' with a window.
                                    DocPowerPointOpen = AppPowerPointOpen.Presentations.Open(lvi.Text, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue)
                                    If BrWidth > BrHeight Then
                                        DocPowerPointOpen.PageSetup.SlideOrientation = Microsoft.Office.Core.MsoOrientation.msoOrientationHorizontal
                                    End If
                                    TmpDoc = $"{FileIO.SpecialDirectories.Temp}\{Guid.NewGuid.ToString()}.pdf"
                                    TmpDel.Add(TmpDoc)
                                    DocPowerPointOpen.SaveAs(TmpDoc, PowerPoint.PpSaveAsFileType.ppSaveAsPDF)
                                    TmpPDF.Add(TmpDoc)
                                    DocPowerPointOpen.Close()
                                    AppPowerPointOpen.Quit()
                                Catch ex As Exception
                                    MsgBox(ex.Message)
                                End Try
                            Case ".pub"
                                Try
                                    AppPubOpen = New Publisher.Application
                                    ' Publisher and Visio exports get no orientation change, so
                                    ' BrWidth and BrHeight don't affect them.
                                    DocPubOpen = AppPubOpen.Open(lvi.Text)
                                    TmpDoc = $"{FileIO.SpecialDirectories.Temp}\{Guid.NewGuid.ToString()}.pdf"
                                    TmpDel.Add(TmpDoc)
                                    DocPubOpen.ExportAsFixedFormat(Publisher.PbFixedFormatType.pbFixedFormatTypePDF, TmpDoc)
                                    TmpPDF.Add(TmpDoc)
                                    DocPubOpen.Close()
                                    AppPubOpen.Quit()
                                Catch ex As Exception
                                    MsgBox(ex.Message)
                                End Try
                            Case ".vsdx", ".vsd"
                                Try
                                    AppVisioOpen = New Visio.Application
                                    DocVisioOpen = AppVisioOpen.Documents.Open(lvi.Text)
                                    TmpDoc = $"{FileIO.SpecialDirectories.Temp}\{Guid.NewGuid.ToString()}.pdf"
                                    TmpDel.Add(TmpDoc)
                                    DocVisioOpen.ExportAsFixedFormat(Visio.VisFixedFormatTypes.visFixedFormatPDF, TmpDoc, Visio.VisDocExIntent.visDocExIntentPrint, Visio.VisPrintOutRange.visPrintAll)
                                    TmpPDF.Add(TmpDoc)
                                    DocVisioOpen.Close()
                                    AppVisioOpen.Quit()
                                Catch ex As Exception
                                    MsgBox(ex.Message)
                                End Try
                            Case ".jpg", ".jpeg"
                                ' JPEG files go to viewjpeg.ps directly from their own path, with
                                ' the same escaping as the web capture.
                                TmpDoc = $"{FileIO.SpecialDirectories.Temp}\{Guid.NewGuid.ToString()}.pdf"
                                TmpDel.Add(TmpDoc)
                                TmpPDF.Add(TmpDoc)
                                Dim shellString As String = $"{GsExe} -dNOPAUSE -dNOSAFER -sDEVICE=pdfwrite -sOUTPUTFILE=""{TmpDoc}"" -dBATCH ""{GsPath}\Lib\viewjpeg.ps"" -c (""{lvi.Text.Replace("\", "\\").Replace(")", "\)").Replace("(", "\(")}"") viewJPEG"
                                Shell(shellString, AppWinStyle.Hide, True)
                            Case ".gif"
                                TmpDoc = $"{FileIO.SpecialDirectories.Temp}\{Guid.NewGuid.ToString()}.pdf"
                                TmpDel.Add(TmpDoc)
                                TmpPDF.Add(TmpDoc)
                                ' GIF files use viewgif.ps and the viewGIF procedure instead of
                                ' the JPEG script.
                                Dim shellString As String = $"{GsExe} -dNOPAUSE -dNOSAFER -sDEVICE=pdfwrite -sOUTPUTFILE=""{TmpDoc}"" -dBATCH ""{GsPath}\Lib\viewgif.ps"" -c (""{lvi.Text.Replace("\", "\\").Replace(")", "\)").Replace("(", "\(")}"") viewGIF"
                                Shell(shellString, AppWinStyle.Hide, True)
                            Case ".png", ".tif"
                                TmpJPG = $"{FileIO.SpecialDirectories.Temp}\{Guid.NewGuid.ToString()}.jpg"
                                TmpDoc = $"{FileIO.SpecialDirectories.Temp}\{Guid.NewGuid.ToString()}.pdf"
                                ' An image that can't be read or re-encoded is reported and left
                                ' out of the merge.
                                Try
                                    ' PNG and TIF files are re-encoded to a temporary JPEG so that
                                    ' viewjpeg.ps can read them.
                                    Dim newImage As Image = Image.FromFile(lvi.Text)
                                    newImage.Save(TmpJPG, ImageFormat.Jpeg)
                                    newImage.Dispose()
                                    TmpPDF.Add(TmpDoc)
                                    Dim shellString As String = $"{GsExe} -dNOPAUSE -dNOSAFER -sDEVICE=pdfwrite -sOUTPUTFILE=""{TmpDoc}"" -dBATCH ""{GsPath}\Lib\viewjpeg.ps"" -c (""{TmpJPG.Replace("\", "\\").Replace(")", "\)").Replace("(", "\(")}"") viewJPEG"
                                    Shell(shellString, AppWinStyle.Hide, True)
                                Catch ex As Exception
                                    MsgBox(ex.Message)
                                End Try
                                ' Both paths are queued after the Try, so they are deleted whether
                                ' or not the conversion got that far.
                                TmpDel.Add(TmpJPG)
                                TmpDel.Add(TmpDoc)
                            Case ".pdf", ".ps", ".eps"
                                ' PDF, PS and EPS files need no conversion and are merged from
                                ' their original paths.
                                TmpPDF.Add(lvi.Text)
                        End Select
                    End If
                    If listcount = ListView1.Items.Count Then
                        ProgressBar1.Value = (100 * listcount - 50) / ListView1.Items.Count
                    Else
                        ProgressBar1.Value = (100 * listcount) / ListView1.Items.Count
                    End If
                Next
                ' The final merge runs with -dSAFER and lists the inputs in TmpPDF order. That is
                ' the ListView order, with the slices of one web capture kept together.
                Dim shellStringToPDF As String = $"{GsExe} -dNOPAUSE -dSAFER -sDEVICE=pdfwrite -sOUTPUTFILE=""{fn}"" -dBATCH"
                For Each s As String In TmpPDF
                    shellStringToPDF = $"{shellStringToPDF} ""{s}"""
                Next
                ' Shell waits for the merge to finish, so the temporary inputs aren't deleted
                ' while Ghostscript still reads them.
                Shell(shellStringToPDF, AppWinStyle.Hide, True)
                Try
                    ' Only files this method created are deleted. A file that was never created
                    ' is skipped. Errors from the deletions are swallowed.
                    For Each s As String In TmpDel
                        File.Delete(s)
                    Next
                Catch ex As Exception
                End Try
                ' The controls disabled before the loop are enabled again. The bar shows 100 until
                ' the message box is closed, then resets to 0.
                ProgressBar1.Value = 100
                ListView1.Enabled = True
                Button1.Enabled = True
                Button2.Enabled = True
                Button3.Enabled = True
                Button4.Enabled = True
                Button6.Enabled = True
                Button7.Enabled = True
                MsgBox("Finished!")
                ProgressBar1.Value = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Waits in five rounds. Each round spins until IsBusy clears, polls ReadyState up to 500 times
    ''' 10 ms apart, then pumps messages for one more second, so every call lasts at least about
    ''' five seconds. DoEvents lets the browser, which shares this UI thread, make progress
    ''' meanwhile.
    ''' </summary>
    Private Sub WaitForIE(ByRef wb As WebBrowser)
        ' The value kept between calls is never read, because it is set again before each spin.
        Static spinStart As Single
        For seconds As Integer = 1 To 5
            While wb.IsBusy
                Application.DoEvents()
            End While
            For idx As Integer = 0 To 499
                If Not wb.ReadyState = WebBrowserReadyState.Complete Then
                    Application.DoEvents()
                    Thread.Sleep(10)
                Else
                    Exit For
                End If
            Next
            Application.DoEvents()
            ' Timer returns seconds since midnight. spinStart keeps the start of the current
            ' one-second spin. The spin lasts while Timer stays within a second of spinStart, so it
            ' also ends when Timer wraps to zero at midnight.
            spinStart = Microsoft.VisualBasic.DateAndTime.Timer
            While Microsoft.VisualBasic.DateAndTime.Timer < spinStart + 1.0F AndAlso Microsoft.VisualBasic.DateAndTime.Timer > spinStart - 1.0F
                Application.DoEvents()
            End While
        Next
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Clearing FileName first stops the previous selection from being offered again.
        OpenFileDialog1.FileName = String.Empty
        OpenFileDialog1.ShowDialog()
        Dim fs As String() = OpenFileDialog1.FileNames
        For Each f As String In fs
            If f IsNot String.Empty Then
                Filename = f
                AddFile()
            End If
        Next
    End Sub

    Private Sub AddFile()
        ' The icon chosen here is what Button1_Click relies on, and index 8 routes an entry to the
        ' web capture. An unsupported extension is silently not added, and the same path can be
        ' added more than once.
        Select Case Path.GetExtension(Filename).ToLower(CultureInfo.InstalledUICulture)
            Case ".docx", ".doc", ".rtf", ".odt"
                ' Word Symbol
                ListView1.Items.Add(Filename, 0)
            Case ".xlsx", ".xls", ".ods"
                ' Excel Symbol
                ListView1.Items.Add(Filename, 1)
            Case ".pptx", ".ppt", ".odp"
                ' PowerPoint Symbol
                ListView1.Items.Add(Filename, 2)
            Case ".pub"
                ' Publisher Symbol
                ListView1.Items.Add(Filename, 3)
            Case ".pdf"
                ' PDF Symbol
                ListView1.Items.Add(Filename, 4)
            Case ".txt"
                ' Text Symbol
                ListView1.Items.Add(Filename, 5)
            Case ".csv"
                ' CSV Symbol
                ListView1.Items.Add(Filename, 6)
            Case ".jpg", ".jpeg", ".gif", ".png", ".tif", ".vsdx", ".vsd", ".ps", ".eps"
                ' Image Symbol
                ListView1.Items.Add(Filename, 7)
            Case ".html", ".htm"
                ' Website Symbol
                ListView1.Items.Add(Filename, 8)
            Case Else
                ' Not supported
        End Select
    End Sub

    Private Sub ListView1_DragDrop(sender As Object, e As DragEventArgs) Handles ListView1.DragDrop
        ' A file drop gives an array of full paths. Each one goes through AddFile by way of the
        ' Filename property, so unsupported types and folders are dropped silently.
        Dim fs As String() = e.Data.GetData(DataFormats.FileDrop)
        For Each f As String In fs
            If f IsNot String.Empty Then
                Filename = f
                AddFile()
            End If
        Next
    End Sub

    Private Sub ListView1_DragEnter(sender As Object, e As DragEventArgs) Handles ListView1.DragEnter
        ' Only file drops get the Copy effect. Other data keeps the default None, so the drop is
        ' refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If ListView1.Items.Count > 0 Then
            ' The list is cleared only after Yes in a confirmation whose texts come from the
            ' resources.
            If MessageBox.Show(Rm.GetString("clearall", CultureInfo.InvariantCulture), Rm.GetString("brameno", CultureInfo.InvariantCulture), MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ListView1.Items.Clear()
            End If
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Selected items are removed from last to first because each removal shrinks
        ' SelectedItems. Counting upward would skip items and run past the end.
        For i As Integer = ListView1.SelectedItems.Count - 1 To 0 Step -1
            ListView1.SelectedItems(i).Remove()
        Next
    End Sub

    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        ' Same removal as Button4_Click, reached from the context menu.
        For i As Integer = ListView1.SelectedItems.Count - 1 To 0 Step -1
            ListView1.SelectedItems(i).Remove()
        Next
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        ' Moves the selection up one place. The guard on the first selected item, which has the
        ' lowest index, stops an insert at -1 when the selection already starts at the top.
        If ListView1.SelectedItems.Count > 0 AndAlso ListView1.SelectedItems(0).Index <> 0 Then
            For i As Integer = 0 To ListView1.SelectedItems.Count - 1 Step 1
                Dim Item As ListViewItem
                Dim mIndex As Integer = ListView1.SelectedItems(i).Index
                Item = ListView1.SelectedItems(i)
                ListView1.Items.Remove(Item)
                ListView1.Items.Insert(mIndex - 1, Item)
            Next
        End If
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        ' Moves the selection down one place, and the guard on the last selected item stops an
        ' insert past the end. Items are handled from the highest index down, mirroring the
        ' move-up handler.
        If ListView1.SelectedItems.Count > 0 AndAlso ListView1.SelectedItems(ListView1.SelectedItems.Count - 1).Index + 1 <> ListView1.Items.Count Then
            For i As Integer = ListView1.SelectedItems.Count - 1 To 0 Step -1
                Dim Item As ListViewItem
                Dim mIndex As Integer = ListView1.SelectedItems(i).Index
                Item = ListView1.SelectedItems(i)
                ListView1.Items.Remove(Item)
                ListView1.Items.Insert(mIndex + 1, Item)
            Next
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim newURL As String = InputBox("Add URL", "BrameNo.net", "")
        If newURL IsNot String.Empty Then
            If newURL.StartsWith("https://", StringComparison.InvariantCulture) Or newURL.StartsWith("http://", StringComparison.InvariantCulture) Then
                ListView1.Items.Add(newURL, 8)
            Else
                MsgBox("A valid URL must start with ""http://"" or ""https://""")
            End If
        End If
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Removes the emulation value that Form1_Load set. A missing key makes OpenSubKey
            ' return Nothing, and the resulting exception, like one for a missing value, is
            ' swallowed so closing goes on.
            My.Computer.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", True).DeleteValue(Path.GetFileName(Application.ExecutablePath))
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Shows the default instance of Form2 modally, and this form waits until it closes.
        Form2.ShowDialog()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Shows the default instance of Form3 modally in the same way.
        Form3.ShowDialog()
    End Sub
End Class
End Namespace
