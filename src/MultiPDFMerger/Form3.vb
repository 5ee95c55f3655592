Namespace MultiPDFMerger
Public Class Form3

    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Landscape is the choice wherever the width is the larger side, as the merge reads it.
        RadioButton2.Checked = Form1.BrWidth > Form1.BrHeight
        RadioButton1.Checked = Not RadioButton2.Checked
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If RadioButton2.Checked Then
            Form1.BrWidth = 1697
            Form1.BrHeight = 1200
        Else
            Form1.BrWidth = 1200
            Form1.BrHeight = 1697
        End If
    End Sub
End Class
End Namespace
