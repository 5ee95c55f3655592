' Collects documents, images and web addresses in a list, turns each into PDF in list order, and
' merges the results into one file the user picks. When the form is shown, it finds a Ghostscript
' install folder and console executable and stores them in shared fields that every later
' conversion and the final merge use. Office files are exported through Word, Excel, PowerPoint,
' Publisher or Visio automation, and images go through Ghostscript's viewjpeg.ps or viewgif.ps.
' Web pages are rendered in the WebBrowser control, captured as bitmaps and sent down the image
' path. Files are added through a dialog or drag and drop, each setting the shared filename before
' AddFile reads it. A per-user browser emulation value written on load is deleted again on
' closing.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms
Namespace Multi_PDF_Merger
''' <summary>
''' Holds the merge list in ListView1, where each item's text is a path or URL and its ImageIndex is
''' the icon AddFile chose; index 8 also marks an item for rendering in the browser instead of
''' conversion by extension.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Shared input for AddFile: the Button2 and drag-drop loops use this field as their loop
    ''' variable, so it must be set before each AddFile call.
    ''' </summary>
    Public Shared filename As String
    ''' <summary>
    ''' Ghostscript install folder, the one holding bin and Lib; the Lib\viewjpeg.ps and
    ''' Lib\viewgif.ps scripts are found from it. It stays empty until Form1_Shown finds it.
    ''' </summary>
    Public Shared gsPath As String = String.Empty
    ''' <summary>
    ''' Full path of the Ghostscript console executable under gsPath\bin; every conversion and the
    ''' final merge run it through Shell.
    ''' </summary>
    Public Shared gsExe As String = String.Empty
    ''' <summary>
    ''' Size the browser is set to before each page loads; after loading it is replaced by the
    ''' page's own scroll size.
    ''' </summary>
    Public Shared brWidth As Integer = 1200
    Public Shared brHeight As Integer = 1697
    Public Shared globalVersion = "1.00"
    ''' <summary>
    ''' Sets up the list icons and writes a per-user browser emulation value named after this
    ''' executable, creating the key if needed; Form1_FormClosing deletes that value again.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Setup images
        Dim mImages As New ImageList()
        mImages.ImageSize = New Size(24, 32)
        ListView1.SmallImageList = mImages
        ' Images are added in this order because items refer to them by position: 0 Word, 1 Excel,
        ' 2 PowerPoint, 3 Publisher, 4 PDF, 5 text, 6 CSV, 7 images and other files, 8 web pages.
        ListView1.SmallImageList.Images.Add(My.Resources.file_word_regular)
        ListView1.SmallImageList.Images.Add(My.Resources.file_excel_regular)
        ListView1.SmallImageList.Images.Add(My.Resources.file_powerpoint_regular)
        ListView1.SmallImageList.Images.Add(My.Resources.file_publisher_regular)
        ListView1.SmallImageList.Images.Add(My.Resources.file_pdf_regular)
        ListView1.SmallImageList.Images.Add(My.Resources.file_alt_solid)
        ListView1.SmallImageList.Images.Add(My.Resources.file_csv_solid)
        ListView1.SmallImageList.Images.Add(My.Resources.file_image_regular)
        ListView1.SmallImageList.Images.Add(My.Resources.edge_brands)
        'Set WebBrowser version, creating the key when it is missing
        My.Computer.Registry.CurrentUser _
            .CreateSubKey("SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION") _
            .SetValue(Path.GetFileName(System.Windows.Forms.Application.ExecutablePath),
            11001,
            RegistryValueKind.DWord)
    End Sub
    ''' <summary>
    ''' Looks for Ghostscript when the form first appears, so the user is asked for a folder only
    ''' when the search fails. Folders under ProgramFiles\gs come before those under
    ''' ProgramFiles(x86)\gs, each group in reversed GetDirectories order, and the first folder with
    ''' bin\gswin64c.exe or, failing that, bin\gswin32c.exe wins.
    ''' </summary>
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Dim programFilesX86 As String = Environment.GetEnvironmentVariable("ProgramFiles(x86)")
        Dim programFiles As String = Environment.GetEnvironmentVariable("ProgramFiles")
        Dim gsFolders As List(Of String) = New List(Of String)()
        Dim myGhostScript As String
        If programFiles IsNot String.Empty Then
            Try
                ' Any error listing the folder, such as a missing gs directory, is ignored, so
                ' that location just adds no candidates.
                gsFolders.AddRange(Directory.GetDirectories(String.Format("{0}\gs\", programFiles)).Reverse())
            Catch ex As Exception

            End Try
        End If
        If programFilesX86 IsNot String.Empty Then
            Try
                gsFolders.AddRange(Directory.GetDirectories(String.Format("{0}\gs\", programFilesX86)).Reverse())
            Catch ex As Exception

            End Try
        End If
        ' Within one folder the 64-bit console build is tried first; the loop stops at the first
        ' folder holding either one.
        For Each sDir As String In gsFolders
            myGhostScript = String.Format("{0}\bin\gswin64c.exe", sDir)
            If File.Exists(myGhostScript) Then
                gsPath = sDir
                gsExe = myGhostScript
                Exit For
            Else
                myGhostScript = String.Format("{0}\bin\gswin32c.exe", sDir)
                If File.Exists(myGhostScript) Then
                    gsPath = sDir
                    gsExe = myGhostScript
                    Exit For
                End If
            End If
        Next
        ' Fallback when the search found nothing: the chosen folder must itself contain
        ' bin\gswin64c.exe or bin\gswin32c.exe, otherwise the form closes, since every conversion
        ' needs gsExe.
        If gsPath = String.Empty Or gsExe = String.Empty Then
            FolderBrowserDialog1.SelectedPath = FileIO.SpecialDirectories.ProgramFiles
            FolderBrowserDialog1.ShowDialog()
            If File.Exists(String.Format("{0}\bin\gswin64c.exe", FolderBrowserDialog1.SelectedPath)) Then
                gsPath = FolderBrowserDialog1.SelectedPath
                gsExe = String.Format("{0}\bin\gswin64c.exe", FolderBrowserDialog1.SelectedPath)
            ElseIf File.Exists(String.Format("{0}\bin\gswin32c.exe", FolderBrowserDialog1.SelectedPath)) Then
                gsPath = FolderBrowserDialog1.SelectedPath
                gsExe = String.Format("{0}\bin\gswin32c.exe", FolderBrowserDialog1.SelectedPath)
            Else
                MsgBox("GhostScript not found. Please install GhostScript first, then run this application again.")
                Me.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Converts each list item to PDF in list order and merges them with one Ghostscript run into
    ''' the file chosen in the save dialog. PDFFiles collects every temporary file to delete
    ''' afterwards, while PDFFilesN holds, in order, the inputs to merge; source PDF, PS and EPS
    ''' files join only PDFFilesN, so they are never deleted. Each Office application is created at
    ''' most once per click, on its first matching item, then reused, as tracked by the isOK flags.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim myWinWord As Word.Application, myWinExcel As Excel.Application, myPowerPoint As PowerPoint.Application, myPublisher As Publisher.Application, myVisio As Visio.Application
        Dim PDFFiles As List(Of String) = New List(Of String)
        Dim PDFFilesN As List(Of String) = New List(Of String)
        Dim TempFile As String
        Dim TempJPEGFile As String
        Dim workDone As Integer
        Dim WDisOK As Boolean = False
        Dim EXCELisOK As Boolean = False
        Dim POWERPOINTisOK As Boolean = False
        Dim PUBLISHERisOK As Boolean = False
        Dim VISIOisOK As Boolean = False
        ' An empty list does nothing, and the merge runs only when the dialog returns OK with a
        ' file name.
        If ListView1.Items.Count > 0 Then
            SaveFileDialog1.FileName = "*.pdf"
            Dim mResult As DialogResult = SaveFileDialog1.ShowDialog()
            Dim pdfFile As String = SaveFileDialog1.FileName
            If pdfFile IsNot String.Empty Then
                If mResult = DialogResult.OK Then
                    Dim mergeCommand As String
                    ' These stay disabled until the merge and cleanup finish, so clicks handled
                    ' while WaitForIE pumps messages cannot change the list or start a second run.
                    ListView1.Enabled = False
                    Button1.Enabled = False
                    Button2.Enabled = False
                    Button3.Enabled = False
                    Button4.Enabled = False
                    Button6.Enabled = False
                    Button7.Enabled = False
                    workDone = 0
                    ' The bar starts at half an item's share and, after each item, moves to that
                    ' item's full share, except the last, which stops half a share short so the
                    ' merge has room. For 2 items: 25, then 50, then 75, and 100 after the merge.
                    ProgressBar1.Value = CInt(50 / ListView1.Items.Count)
                    For Each oneItem As ListViewItem In ListView1.Items
                        workDone += 1
                        ' Web addresses and .html or .htm files both carry icon 8 and are rendered
                        ' through WebBrowser1 instead of by extension.
                        If oneItem.ImageIndex = 8 Then
                            WebBrowser1.Height = brHeight
                            WebBrowser1.Width = brWidth
                            ' Navigating to about:blank and writing an empty document clears the
                            ' previous page first; the ?. covers the case where no document exists
                            ' yet.
                            WebBrowser1.Navigate("about:blank")
                            WebBrowser1.Document?.Write(String.Empty)
                            WebBrowser1.Navigate(oneItem.Text)
                            WaitForIE(WebBrowser1)
                            ' A page with no body adds nothing to either list, so it drops out of
                            ' the merge.
                            If WebBrowser1.Document.Body IsNot Nothing Then
                                ' Resizing the control to the body's scroll size lets the whole
                                ' page be drawn, not just the first screen; the second wait lets
                                ' it lay out again at that size.
                                WebBrowser1.Height = WebBrowser1.Document.Body.ScrollRectangle.Height
                                WebBrowser1.Width = WebBrowser1.Document.Body.ScrollRectangle.Width
                                WaitForIE(WebBrowser1)
                                ' The DOM document is asked for its IViewObject so the page can
                                ' draw itself into a memory device context.
                                Dim objView = CType(WebBrowser1.Document.DomDocument, Microsoft.VisualStudio.OLE.Interop.IViewObject)
                                Dim tpPicture As PictureBox = New PictureBox()
                                tpPicture.Width = WebBrowser1.Width
                                tpPicture.Height = WebBrowser1.Height
                                Dim g As Graphics = tpPicture.CreateGraphics()
                                Dim pictureDc As IntPtr = g.GetHdc()
                                ' hBmp is made compatible with the picture box's DC and selected
                                ' into memDc, so Draw below paints the page into hBmp at the
                                ' browser's size.
                                Dim memDc As IntPtr = NativeMethods.CreateCompatibleDC(IntPtr.Zero)
                                Dim hBmp As IntPtr = NativeMethods.CreateCompatibleBitmap(pictureDc, WebBrowser1.Width, WebBrowser1.Height)
                                NativeMethods.SelectObject(memDc, hBmp)
                                Dim pageImage As Bitmap = Nothing
                                ' Draw is tried up to 100 times and any exception is ignored. If
                                ' every try fails, pageImage stays Nothing and DrawToBitmap below
                                ' is used instead.
                                For j As Integer = 1 To 100
                                    Try
                                        objView.Draw(Microsoft.VisualStudio.OLE.Interop.DVASPECT.DVASPECT_CONTENT, -1, Nothing, Nothing, Nothing, memDc, Nothing, Nothing, Nothing, Nothing)
                                        pageImage = Image.FromHbitmap(hBmp)
                                        Exit For
                                    Catch ex As Exception

                                    End Try
                                Next
                                ' Fallback capture through the control itself, at the same size.
                                If pageImage Is Nothing Then
                                    pageImage = New Bitmap(WebBrowser1.Width, WebBrowser1.Height)
                                    WebBrowser1.DrawToBitmap(pageImage, New Rectangle(0, 0, WebBrowser1.Width, WebBrowser1.Height))
                                End If
                                ' The DCs and hBmp are freed only after pageImage exists, since
                                ' pageImage is made from hBmp.
                                g.ReleaseHdc(pictureDc)
                                g.Dispose()
                                tpPicture.Dispose()
                                NativeMethods.DeleteDC(memDc)
                                NativeMethods.DeleteObject(hBmp)
                                ' Pages whose height is below about 2.838 times their width become
                                ' one image; taller ones are cut into slices. For a 1200 x 2000
                                ' page the ratio is 1.67, so one JPEG and one PDF are made.
                                If pageImage.Height / pageImage.Width < 2.8380952380952382 Then
                                    TempFile = String.Format("{0}\{1}.pdf", FileIO.SpecialDirectories.Temp, Guid.NewGuid().ToString())
                                    PDFFiles.Add(TempFile)
                                    PDFFilesN.Add(TempFile)
                                    TempJPEGFile = String.Format("{0}\{1}.jpg", FileIO.SpecialDirectories.Temp, Guid.NewGuid().ToString())
                                    PDFFiles.Add(TempJPEGFile)
                                    ' The capture is saved as JPEG because viewjpeg.ps, run next
                                    ' by Ghostscript, reads JPEG files. The JPEG path was already
                                    ' added to PDFFiles, so it is deleted after the merge.
                                    pageImage.Save(TempJPEGFile, ImageFormat.Jpeg)
                                    pageImage.Dispose()
                                    ' Backslashes must be escaped before the parentheses, or the
                                    ' backslashes added for ( and ) would be doubled. The escapes
                                    ' keep the path a valid PostScript string literal. The final
                                    ' True makes Shell wait, so this PDF exists before the next
                                    ' item and the final merge run.
                                    Shell(String.Format("""{0}"" -dNOPAUSE -sDEVICE=pdfwrite -sOUTPUTFILE=""{1}"" -dBATCH ""{2}\Lib\viewjpeg.ps"" -c (""{3}"") viewJPEG",
                                        gsExe,
                                        TempFile,
                                        gsPath,
                                        TempJPEGFile.Replace("\", "\\").Replace(")", "\)").Replace("(", "\(")),
                                        AppWinStyle.Hide, True)
                                Else
                                    ' The slice count is the page's height-to-width ratio divided
                                    ' by 297/210, rounded down. For 1200 x 4000 it is floor(4000 x
                                    ' 210 / 1200 / 297) = floor(2.36) = 2. Any page reaching this
                                    ' branch gives at least 2, since 2.838 x 210 / 297 is just
                                    ' above 2.
                                    Dim PartCount As Integer = CInt(Math.Floor(pageImage.Height * 210 / pageImage.Width / 297))
                                    For i = 0 To PartCount - 1
                                        ' Slice i starts at row floor(i x height / count) and is
                                        ' ceil(height / count) rows tall. In the 1200 x 4000 case
                                        ' the slices cover rows 0 to 1999 and 2000 to 3999.
                                        Dim mRect = New Rectangle(0, CInt(Math.Floor(i * pageImage.Height / PartCount)), pageImage.Width, CInt(Math.Ceiling(pageImage.Height / PartCount)))
                                        Dim tmpImage = New Bitmap(mRect.Width, mRect.Height)
                                        ' Each slice is copied pixel for pixel into its own
                                        ' bitmap. It then goes through the same JPEG and
                                        ' Ghostscript steps as a single page, so the slices follow
                                        ' one another in the merge.
                                        Using slice As Graphics = Graphics.FromImage(tmpImage)
                                            slice.DrawImage(pageImage,
                                                New Rectangle(0, 0, mRect.Width, mRect.Height), mRect,
                                                GraphicsUnit.Pixel)
                                        End Using
                                        TempFile = String.Format("{0}\{1}.pdf", FileIO.SpecialDirectories.Temp, Guid.NewGuid().ToString())
                                        PDFFiles.Add(TempFile)
                                        PDFFilesN.Add(TempFile)
                                        TempJPEGFile = String.Format("{0}\{1}.jpg", FileIO.SpecialDirectories.Temp, Guid.NewGuid().ToString())
                                        PDFFiles.Add(TempJPEGFile)
                                        tmpImage.Save(TempJPEGFile, ImageFormat.Jpeg)
                                        tmpImage.Dispose()
                                        Shell(String.Format("""{0}"" -dNOPAUSE -sDEVICE=pdfwrite -sOUTPUTFILE=""{1}"" -dBATCH ""{2}\Lib\viewjpeg.ps"" -c (""{3}"") viewJPEG",
                                            gsExe,
                                            TempFile,
                                            gsPath,
                                            TempJPEGFile.Replace("\", "\\").Replace(")", "\)").Replace("(", "\(")),
                                            AppWinStyle.Hide, True)
                                    Next
                                End If
                            End If
                        Else
                            ' Other items are handled by their extension, lower-cased so .PDF and
                            ' .pdf match. Extensions outside these cases add nothing and drop out
                            ' of the merge. Here .txt goes to Word and .csv to Excel, though
                            ' AddFile gives them their own icons.
                            Select Case Path.GetExtension(oneItem.Text).ToLower()
                                Case ".docx", ".doc", ".rtf", ".odt", ".txt"
                                    Try
                                        If WDisOK = False Then
                                            myWinWord = New Word.Application()
                                            WDisOK = True
                                        End If
                                        ' If Open throws, nothing is added to the lists. A part joins
                                        ' PDFFilesN only after its export, so after the message a
                                        ' failed item is left out of the merge.
                                        Dim wDoc As Word.Document = myWinWord.Documents.Open(oneItem.Text)
                                        TempFile = String.Format("{0}\{1}.pdf", FileIO.SpecialDirectories.Temp, Guid.NewGuid().ToString())
                                        PDFFiles.Add(TempFile)
                                        ' The temporary path was added to PDFFiles before the
                                        ' export, so it is on the cleanup list even if the export
                                        ' throws.
                                        wDoc.SaveAs2(TempFile, Word.WdSaveFormat.wdFormatPDF)
                                        PDFFilesN.Add(TempFile)
                                        wDoc.Close()
                                    Catch ex As Exception
                                        MsgBox(ex.Message)
                                    End Try
                                Case ".xlsx", ".xls", ".ods", ".csv"
                                    Try
                                        If EXCELisOK = False Then
                                            myWinExcel = New Excel.Application()
                                            EXCELisOK = True
                                        End If
                                        Dim myBook As Excel.Workbook = myWinExcel.Workbooks.Open(oneItem.Text)
                                        TempFile = String.Format("{0}\{1}.pdf", FileIO.SpecialDirectories.Temp, Guid.NewGuid().ToString())
                                        PDFFiles.Add(TempFile)
                                        myBook.ExportAsFixedFormat(Excel.XlFixedFormatType.xlTypePDF, TempFile)
                                        PDFFilesN.Add(TempFile)
                                        myBook.Close()
                                    Catch ex As Exception
                                        MsgBox(ex.Message)
                                    End Try
                                Case ".pptx", ".ppt", ".odp"
                                    Try
                                        If POWERPOINTisOK = False Then
                                            myPowerPoint = New PowerPoint.Application()
                                            POWERPOINTisOK = True
                                        End If
                                        ' Opens the presentation not read-only, as a named file
                                        ' and with a window, then saves a PDF copy under the
                                        ' temporary name.
                                        Dim myPresentation As PowerPoint.Presentation = myPowerPoint.Presentations.Open(oneItem.Text, MsoTriState.msoFalse, MsoTriState.msoFalse, MsoTriState.msoTrue)
                                        TempFile = String.Format("{0}\{1}.pdf", FileIO.SpecialDirectories.Temp, Guid.NewGuid().ToString())
                                        PDFFiles.Add(TempFile)
                                        myPresentation.SaveAs(TempFile, PowerPoint.PpSaveAsFileType.ppSaveAsPDF, MsoTriState.msoTriStateMixed)
                                        PDFFilesN.Add(TempFile)
                                        myPresentation.Close()
                                    Catch ex As Exception
                                        MsgBox(ex.Message)
                                    End Try
                                Case ".pub"
                                    Try
                                        If PUBLISHERisOK = False Then
                                            myPublisher = New Publisher.Application()
                                            PUBLISHERisOK = True
                                        End If
                                        Dim myPublication As Publisher.Document = myPublisher.Open(oneItem.Text, False, True, Publisher.PbSaveOptions.pbPromptToSaveChanges)
                                        TempFile = String.Format("{0}\{1}.pdf", FileIO.SpecialDirectories.Temp, Guid.NewGuid().ToString())
                                        PDFFiles.Add(TempFile)
                                        myPublication.ExportAsFixedFormat(Publisher.PbFixedFormatType.pbFixedFormatTypePDF, TempFile, Publisher.PbFixedFormatIntent.pbIntentPrinting, True, -1, -1, -1, -1, -1, -1, -1, True, Publisher.PbPrintStyle.pbPrintStyleDefault, True, True)
                                        PDFFilesN.Add(TempFile)
                                        myPublication.Close()
                                    Catch ex As Exception
                                        MsgBox(ex.Message)
                                    End Try
                                Case ".vsdx", ".vsd"
                                    Try
                                        If VISIOisOK = False Then
                                            myVisio = New Visio.Application()
                                            VISIOisOK = True
                                        End If
                                        Dim myDiagram As Visio.Document = myVisio.Documents.Open(oneItem.Text)
                                        TempFile = String.Format("{0}\{1}.pdf", FileIO.SpecialDirectories.Temp, Guid.NewGuid().ToString())
                                        PDFFiles.Add(TempFile)
                                        ' The whole drawing is exported (visPrintAll) as a
                                        ' print-intent PDF to the temporary path.
                                        myDiagram.ExportAsFixedFormat(Visio.VisFixedFormatTypes.visFixedFormatPDF, TempFile, Visio.VisDocExIntent.visDocExIntentPrint, Visio.VisPrintOutRange.visPrintAll, 1, -1, False, True, True, True, False)
                                        PDFFilesN.Add(TempFile)
                                        myDiagram.Close()
                                    Catch ex As Exception
                                        MsgBox(ex.Message)
                                    End Try
                                ' JPEG files go to Ghostscript straight from their own path,
                                ' escaped as a PostScript string, so only the output PDF needs
                                ' cleaning up.
                                Case ".jpg"
                                    TempFile = String.Format("{0}\{1}.pdf", FileIO.SpecialDirectories.Temp, Guid.NewGuid().ToString())
                                    PDFFiles.Add(TempFile)
                                    PDFFilesN.Add(TempFile)
                                    Shell(String.Format("""{0}"" -dNOPAUSE -sDEVICE=pdfwrite -sOUTPUTFILE=""{1}"" -dBATCH ""{2}\Lib\viewjpeg.ps"" -c (""{3}"") viewJPEG",
                                        gsExe,
                                        TempFile,
                                        gsPath,
                                        oneItem.Text.Replace("\", "\\").Replace(")", "\)").Replace("(", "\(")),
                                        AppWinStyle.Hide, True)
                                ' GIF files use viewgif.ps and its viewGIF procedure instead of
                                ' the JPEG script.
                                Case ".gif"
                                    TempFile = String.Format("{0}\{1}.pdf", FileIO.SpecialDirectories.Temp, Guid.NewGuid().ToString())
                                    PDFFiles.Add(TempFile)
                                    PDFFilesN.Add(TempFile)
                                    Shell(String.Format("""{0}"" -dNOPAUSE -sDEVICE=pdfwrite -sOUTPUTFILE=""{1}"" -dBATCH ""{2}\Lib\viewgif.ps"" -c (""{3}"") viewGIF",
                                        gsExe,
                                        TempFile,
                                        gsPath,
                                        oneItem.Text.Replace("\", "\\").Replace(")", "\)").Replace("(", "\(")),
                                        AppWinStyle.Hide, True)
                                ' PNG and TIFF are re-encoded to a temporary JPEG first, because
                                ' only the JPEG and GIF scripts are used here.
                                Case ".png", ".tif"
                                    Dim ConvertedJPEGFile = String.Format("{0}\{1}.jpg", FileIO.SpecialDirectories.Temp, Guid.NewGuid().ToString())
                                    Dim ConvertedPDFFile = String.Format("{0}\{1}.pdf", FileIO.SpecialDirectories.Temp, Guid.NewGuid().ToString())
                                    ' An image that can't be read or re-encoded is reported and
                                    ' left out of the merge.
                                    Try
                                        Dim sourceImage As Image = Image.FromFile(oneItem.Text)
                                        sourceImage.Save(ConvertedJPEGFile, ImageFormat.Jpeg)
                                        sourceImage.Dispose()
                                        PDFFilesN.Add(ConvertedPDFFile)
                                        Shell(String.Format("""{0}"" -dNOPAUSE -sDEVICE=pdfwrite -sOUTPUTFILE=""{1}"" -dBATCH ""{2}\Lib\viewjpeg.ps"" -c (""{3}"") viewJPEG",
                                            gsExe,
                                            ConvertedPDFFile,
                                            gsPath,
                                            ConvertedJPEGFile.Replace("\", "\\").Replace(")", "\)").Replace("(", "\(")),
                                            AppWinStyle.Hide, True)
                                    Catch ex As Exception
                                        MsgBox(ex.Message)
                                    End Try
                                    ' Both temporary paths are queued for deletion whether or not
                                    ' the conversion worked.
                                    PDFFiles.Add(ConvertedJPEGFile)
                                    PDFFiles.Add(ConvertedPDFFile)
                                ' PDF, PostScript and EPS sources are merged as they are, without
                                ' a temporary copy.
                                Case ".pdf", ".ps", ".eps"
                                    PDFFilesN.Add(oneItem.Text)
                            End Select
                        End If
                        ' Only the last item stops half a share short of 100; the merge's end sets
                        ' the bar to 100.
                        If workDone = ListView1.Items.Count Then
                            ProgressBar1.Value = CInt((100 * workDone - 50) / ListView1.Items.Count)
                        Else
                            ProgressBar1.Value = CInt(100 * workDone / ListView1.Items.Count)
                        End If
                    Next
                    ' Ghostscript's pdfwrite device writes one output from all input files in the
                    ' order given, so the order of PDFFilesN, which follows the list, sets the
                    ' page order.
                    mergeCommand = String.Format("""{0}"" -dNOPAUSE -sDEVICE=pdfwrite -sOUTPUTFILE=""{1}"" -dBATCH",
                        gsExe,
                        pdfFile)
                    ' Each input is quoted, so a path with spaces stays one argument.
                    For Each tFile As String In PDFFilesN
                        mergeCommand = String.Format("{0} ""{1}""", mergeCommand, tFile)
                    Next
                    ' Waits for the merge to end before cleanup, since the temporary PDFs are its
                    ' inputs.
                    Shell(mergeCommand, AppWinStyle.Hide, True)
                    Try
                        ' A file that was never created is skipped. The whole loop shares one Try,
                        ' so the first file that cannot be deleted ends the cleanup for the rest.
                        For Each tFile As String In PDFFiles
                            File.Delete(tFile)
                        Next
                    Catch ex As Exception

                    End Try
                    ' Controls come back only after cleanup; the bar returns to 0 once the message
                    ' is closed.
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
        End If
    End Sub
    ''' <summary>
    ''' Blocks until the browser has loaded, pumping messages so the control can make progress.
    ''' Button1_Click calls it after navigating and again after resizing.
    ''' </summary>
    Private Sub WaitForIE(ByRef wb As WebBrowser)
        ' Each call runs 5 rounds. A round waits while the browser is busy, then up to 500 x 10 ms
        ' for Complete, then pumps messages for one second, or until Timer wraps at midnight. So
        ' every call takes about 5 seconds.
        Static spinStart As Single
        For k = 1 To 5
            Do While wb.IsBusy
                System.Windows.Forms.Application.DoEvents()
            Loop
            For i = 0 To 499
                If wb.ReadyState = WebBrowserReadyState.Complete Then Exit For
                System.Windows.Forms.Application.DoEvents()
                Thread.Sleep(10)
            Next
            System.Windows.Forms.Application.DoEvents()
            spinStart = DateAndTime.Timer
            While DateAndTime.Timer < spinStart + 1 AndAlso DateAndTime.Timer > spinStart - 1
                System.Windows.Forms.Application.DoEvents()
            End While
        Next
    End Sub
    ''' <summary>
    ''' The loop writes each chosen path into the shared filename field before AddFile reads it.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        OpenFileDialog1.FileName = String.Empty
        OpenFileDialog1.ShowDialog()
        For Each filename In OpenFileDialog1.FileNames
            If filename IsNot String.Empty Then
                AddFile()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds the shared filename to the list with the icon for its extension; icon 8 marks html
    ''' files for rendering by Button1_Click. Unknown extensions are ignored and never reach the
    ''' list. Nothing stops the same file being added twice, and it is then merged twice.
    ''' </summary>
    Private Sub AddFile()
        Select Case Path.GetExtension(filename).ToLower()
            Case ".docx", ".doc", ".rtf", ".odt"
                ListView1.Items.Add(filename, 0)
            Case ".xlsx", ".xls", ".ods"
                ListView1.Items.Add(filename, 1)
            Case ".pptx", ".ppt", ".odp"
                ListView1.Items.Add(filename, 2)
            Case ".pub"
                ListView1.Items.Add(filename, 3)
            Case ".pdf"
                ListView1.Items.Add(filename, 4)
            Case ".txt"
                ListView1.Items.Add(filename, 5)
            Case ".csv"
                ListView1.Items.Add(filename, 6)
            ' .vsdx and .vsd share the image icon but are converted through Visio by
            ' Button1_Click.
            Case ".jpg", ".gif", ".png", ".tif", ".vsdx", ".vsd", ".ps", ".eps"
                ListView1.Items.Add(filename, 7)
            Case ".html", ".htm"
                ListView1.Items.Add(filename, 8)
        End Select
    End Sub
    ''' <summary>
    ''' Dropped paths go through the shared filename field and AddFile just as dialog picks do.
    ''' </summary>
    Private Sub ListView1_DragDrop(sender As Object, e As DragEventArgs) Handles ListView1.DragDrop
        Dim data As String() = CType(e.Data.GetData(System.Windows.Forms.DataFormats.FileDrop), String())
        For Each filename In data
            If filename IsNot String.Empty Then
                AddFile()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only file drops get the Copy effect; other data keeps the default effect, so DragDrop is not
    ''' raised for it.
    ''' </summary>
    Private Sub ListView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
    ''' <summary>
    ''' Clearing asks for confirmation first and is skipped on an empty list.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If ListView1.Items.Count > 0 Then
            If MessageBox.Show("Clear all?", "BrameNo.net", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ListView1.Items.Clear()
            End If
        End If
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Removal runs from the last selected item to the first, because removing an item also
        ' drops it from SelectedItems and would shift the later indexes.
        For i As Integer = ListView1.SelectedItems.Count - 1 To 0 Step -1
            ListView1.SelectedItems(i).Remove()
        Next
    End Sub
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        ' Same removal as Button4_Click, for the context menu.
        For i As Integer = ListView1.SelectedItems.Count - 1 To 0 Step -1
            ListView1.SelectedItems(i).Remove()
        Next
    End Sub
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        ' This is skipped when nothing is selected or the first selected item is already at the
        ' top. Items move front to back, so each takes the place just above it.
        If ListView1.SelectedItems.Count > 0 AndAlso ListView1.SelectedItems(0).Index <> 0 Then
            For i As Integer = 0 To ListView1.SelectedItems.Count - 1
                Dim index As Integer = ListView1.SelectedItems(i).Index
                Dim lvi As ListViewItem = ListView1.SelectedItems(i)
                ListView1.Items.Remove(lvi)
                ListView1.Items.Insert(index - 1, lvi)
            Next
        End If
    End Sub
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        ' This is skipped when nothing is selected or the last selected item is already at the
        ' bottom. Items move back to front, so a moved item never lands on one still waiting to
        ' move.
        If ListView1.SelectedItems.Count > 0 AndAlso ListView1.SelectedItems(ListView1.SelectedItems.Count - 1).Index + 1 <> ListView1.Items.Count Then
            For i As Integer = ListView1.SelectedItems.Count - 1 To 0 Step -1
                Dim index As Integer = ListView1.SelectedItems(i).Index
                Dim lvi As ListViewItem = ListView1.SelectedItems(i)
                ListView1.Items.Remove(lvi)
                ListView1.Items.Insert(index + 1, lvi)
            Next
        End If
    End Sub
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim tURL As String = InputBox("Add URL", "BrameNo.net", "")
        If tURL IsNot String.Empty Then
            If (tURL.StartsWith("https://") Or tURL.StartsWith("http://")) Then
                ListView1.Items.Add(tURL, 8)
            Else
                MsgBox("A valid URL must start with ""http://"" or ""https://""")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes the value Form1_Load wrote, named after this executable; any error, such as the key
    ''' being absent, is ignored, so it never stops the form from closing.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            My.Computer.Registry.CurrentUser _
            .OpenSubKey("SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", True) _
            .DeleteValue(Path.GetFileName(System.Windows.Forms.Application.ExecutablePath))
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Shown modally, so this form waits until Form2 closes.
        Form2.ShowDialog()
    End Sub
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Shown modally, so this form waits until Form3 closes.
        Form3.ShowDialog()
    End Sub
End Class
End Namespace
