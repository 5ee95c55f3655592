' Stand-in for Publisher's interop types (Microsoft.Office.Interop.Publisher): only what Form1
' calls. Publications are exported to PDF by LibreOffice (see OfficeFile.vb).
Namespace Microsoft.Office.Interop.Publisher

    Public Enum PbSaveOptions
        pbPromptToSaveChanges
    End Enum

    Public Enum PbFixedFormatType
        pbFixedFormatTypePDF
    End Enum

    Public Enum PbFixedFormatIntent
        pbIntentPrinting
    End Enum

    Public Enum PbPrintStyle
        pbPrintStyleDefault
    End Enum

    Public Class Application
        Private ReadOnly session As New OfficeSession

        ''' <summary>
        ''' The options after the file name change nothing for a conversion without a window.
        ''' </summary>
        Public Function Open(Filename As String, ParamArray options As Object()) As Document
            Return New Document(session.Open(Filename))
        End Function

        Public Sub Quit()
            session.Quit()
        End Sub
    End Class

    Public Class Document
        Private ReadOnly file As OfficeFile

        Friend Sub New(file As OfficeFile)
            Me.file = file
        End Sub

        ''' <summary>
        ''' The intent and print options after the file name are left to LibreOffice's defaults.
        ''' </summary>
        Public Sub ExportAsFixedFormat(Format As PbFixedFormatType, Filename As String, ParamArray options As Object())
            file.ExportPdf(Filename)
        End Sub

        Public Sub Close()
            file.Close()
        End Sub
    End Class
End Namespace
