' Stand-in for Office itself, shared by the Word, Excel, PowerPoint, Publisher and Visio
' stand-ins beside it: Office can't run here, so a document that they open is exported to PDF
' by LibreOffice (soffice --headless --convert-to pdf).
Namespace Microsoft.Office

    ''' <summary>
    ''' A document that one of the stand-in applications holds open.
    ''' </summary>
    Friend Class OfficeFile
        Private ReadOnly source As String
        Private closed As Boolean

        ''' <summary>
        ''' A file that isn't there throws, as Office does.
        ''' </summary>
        Friend Sub New(source As String)
            If Not File.Exists(source) Then Throw New FileNotFoundException($"Sorry, we couldn't find {source}.", source)
            Me.source = source
        End Sub

        Friend Sub Close()
            closed = True
        End Sub

        ''' <summary>
        ''' LibreOffice writes the PDF into a folder of its own, from where it is put at target.
        ''' A conversion that fails throws.
        ''' </summary>
        Friend Sub ExportPdf(target As String)
            If closed Then Throw New InvalidOperationException("The document is closed.")
            Dim outDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
            Dim profile As String = New Uri(Path.Combine(Path.GetTempPath(), "office-stand-in-profile")).AbsoluteUri
            Directory.CreateDirectory(outDir)
            Try
                Using soffice As Process = Process.Start(New ProcessStartInfo("soffice", $"-env:UserInstallation={profile} --headless --convert-to pdf --outdir ""{outDir}"" ""{source}""") With {.UseShellExecute = False})
                    soffice.WaitForExit()
                End Using
                Dim pdf As String = Path.Combine(outDir, Path.GetFileNameWithoutExtension(source) & ".pdf")
                If Not File.Exists(pdf) Then Throw New IOException($"{source} could not be exported as PDF.")
                File.Copy(pdf, target, True)
            Finally
                Directory.Delete(outDir, True)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' The documents that one stand-in application has opened. Quit closes them all.
    ''' </summary>
    Friend Class OfficeSession
        Private ReadOnly files As New List(Of OfficeFile)

        Friend Function Open(source As String) As OfficeFile
            Dim opened As New OfficeFile(source)
            files.Add(opened)
            Return opened
        End Function

        Friend Sub Quit()
            For Each opened As OfficeFile In files
                opened.Close()
            Next
            files.Clear()
        End Sub
    End Class
End Namespace
