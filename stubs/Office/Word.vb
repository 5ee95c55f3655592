' Stand-in for Word's interop types (Microsoft.Office.Interop.Word): only what Form1 calls.
' Documents are exported to PDF by LibreOffice (see OfficeFile.vb).
Namespace Microsoft.Office.Interop.Word

    Public Enum WdSaveFormat
        wdFormatPDF
    End Enum

    ''' <summary>
    ''' 0, with no name here, is the portrait default.
    ''' </summary>
    Public Enum WdOrientation
        wdOrientLandscape = 1
    End Enum

    Public Class Application
        Private ReadOnly session As New OfficeSession

        Public ReadOnly Property Documents As New Documents(session)

        Public Sub Quit()
            session.Quit()
        End Sub
    End Class

    Public Class Documents
        Private ReadOnly session As OfficeSession

        Friend Sub New(session As OfficeSession)
            Me.session = session
        End Sub

        Public Function Open(FileName As String) As Document
            Return New Document(session.Open(FileName))
        End Function
    End Class

    Public Class Document
        Private ReadOnly file As OfficeFile

        Friend Sub New(file As OfficeFile)
            Me.file = file
        End Sub

        ''' <summary>
        ''' Kept as set: LibreOffice's command line can't apply it.
        ''' </summary>
        Public ReadOnly Property PageSetup As New PageSetup

        Public Sub SaveAs2(FileName As String, Optional FileFormat As WdSaveFormat = WdSaveFormat.wdFormatPDF)
            file.ExportPdf(FileName)
        End Sub

        Public Sub Close(Optional SaveChanges As Boolean = False)
            file.Close()
        End Sub
    End Class

    Public Class PageSetup
        Public Property Orientation As WdOrientation
    End Class
End Namespace
