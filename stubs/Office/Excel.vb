' Stand-in for Excel's interop types (Microsoft.Office.Interop.Excel): only what Form1 calls.
' Workbooks are exported to PDF by LibreOffice (see OfficeFile.vb).
Namespace Microsoft.Office.Interop.Excel

    Public Enum XlFixedFormatType
        xlTypePDF
    End Enum

    ''' <summary>
    ''' 0, with no name here, is the portrait default.
    ''' </summary>
    Public Enum XlPageOrientation
        xlLandscape = 1
    End Enum

    Public Class Application
        Private ReadOnly session As New OfficeSession

        Public ReadOnly Property Workbooks As New Workbooks(session)

        Public Sub Quit()
            session.Quit()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly session As OfficeSession

        Friend Sub New(session As OfficeSession)
            Me.session = session
        End Sub

        Public Function Open(Filename As String) As Workbook
            Return New Workbook(session.Open(Filename))
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly file As OfficeFile

        Friend Sub New(file As OfficeFile)
            Me.file = file
        End Sub

        ''' <summary>
        ''' Typed Object, so that Form1 reaches the sheet late-bound.
        ''' </summary>
        Public ReadOnly Property ActiveSheet As Object = New Worksheet

        Public Sub ExportAsFixedFormat(Type As XlFixedFormatType, Filename As String)
            file.ExportPdf(Filename)
        End Sub

        Public Sub Close(Optional SaveChanges As Boolean = False)
            file.Close()
        End Sub
    End Class

    Public Class Worksheet
        ''' <summary>
        ''' Kept as set: LibreOffice's command line can't apply it.
        ''' </summary>
        Public ReadOnly Property PageSetup As New PageSetup
    End Class

    Public Class PageSetup
        Public Property Orientation As XlPageOrientation
    End Class
End Namespace
