Namespace MultiPDFMerger
''' <summary>
''' The gdi32 calls that the web page capture in both Form1 files makes.
''' </summary>
Friend NotInheritable Class NativeMethods
    Private Sub New()
    End Sub

    Friend Declare Function CreateCompatibleDC Lib "gdi32" (hdc As IntPtr) As IntPtr
    Friend Declare Function CreateCompatibleBitmap Lib "gdi32" (hdc As IntPtr, nWidth As Integer, nHeight As Integer) As IntPtr
    Friend Declare Function SelectObject Lib "gdi32" (hdc As IntPtr, hgdiobj As IntPtr) As IntPtr
    Friend Declare Function DeleteDC Lib "gdi32" (hdc As IntPtr) As Boolean
    Friend Declare Function DeleteObject Lib "gdi32" (hObject As IntPtr) As Boolean
End Class
End Namespace
