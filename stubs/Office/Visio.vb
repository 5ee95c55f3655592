' Stand-in for Visio's interop types (Microsoft.Office.Interop.Visio): only what Form1 calls.
' Drawings are exported to PDF by LibreOffice (see OfficeFile.vb).
Namespace Microsoft.Office.Interop.Visio

    Public Enum VisFixedFormatTypes
        visFixedFormatPDF
    End Enum

    Public Enum VisDocExIntent
        visDocExIntentPrint
    End Enum

    Public Enum VisPrintOutRange
        visPrintAll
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
        ''' Every page is exported; the options after the print range are left to LibreOffice's
        ''' defaults.
        ''' </summary>
        Public Sub ExportAsFixedFormat(FixedFormat As VisFixedFormatTypes, OutputFileName As String, Intent As VisDocExIntent, PrintRange As VisPrintOutRange, ParamArray options As Object())
            file.ExportPdf(OutputFileName)
        End Sub

        Public Sub Close()
            file.Close()
        End Sub
    End Class
End Namespace
