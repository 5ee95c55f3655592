Namespace MultiPDFMerger
Public Class Form2

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The label is filled from Form1's GlobalVersion each time this window loads.
        Label2.Text = $"Version {Form1.GlobalVersion}"
    End Sub
End Class
End Namespace
