' Stand-in for PowerPoint's interop types (Microsoft.Office.Interop.PowerPoint): only what
' Form1 calls. Presentations are exported to PDF by LibreOffice (see OfficeFile.vb).
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.PowerPoint

    Public Enum PpSaveAsFileType
        ppSaveAsPDF
    End Enum

    Public Class Application
        Private ReadOnly session As New OfficeSession

        Public ReadOnly Property Presentations As New Presentations(session)

        Public Sub Quit()
            session.Quit()
        End Sub
    End Class

    Public Class Presentations
        Private ReadOnly session As OfficeSession

        Friend Sub New(session As OfficeSession)
            Me.session = session
        End Sub

        ''' <summary>
        ''' LibreOffice converts without a window, read-only, so the three flags change nothing.
        ''' </summary>
        Public Function Open(FileName As String, Optional [ReadOnly] As MsoTriState = MsoTriState.msoFalse, Optional Untitled As MsoTriState = MsoTriState.msoFalse, Optional WithWindow As MsoTriState = MsoTriState.msoTrue) As Presentation
            Return New Presentation(session.Open(FileName))
        End Function
    End Class

    Public Class Presentation
        Private ReadOnly file As OfficeFile

        Friend Sub New(file As OfficeFile)
            Me.file = file
        End Sub

        ''' <summary>
        ''' Kept as set: LibreOffice's command line can't apply it.
        ''' </summary>
        Public ReadOnly Property PageSetup As New PageSetup

        Public Sub SaveAs(FileName As String, Optional FileFormat As PpSaveAsFileType = PpSaveAsFileType.ppSaveAsPDF, Optional EmbedTrueTypeFonts As MsoTriState = MsoTriState.msoTriStateMixed)
            file.ExportPdf(FileName)
        End Sub

        Public Sub Close()
            file.Close()
        End Sub
    End Class

    Public Class PageSetup
        Public Property SlideOrientation As MsoOrientation
    End Class
End Namespace
