''' <summary>
''' Tests the settings and about dialogs opened from the main form. Each test passes a handler to
''' Answer before clicking the form's button, so the handler can read and answer the dialog that the
''' click opens. Results are captured in local variables and checked once the click returns.
''' </summary>
Public Class SettingsTests
    Inherits MainFormTest

    ''' <summary>
    ''' Returns the text of the radio button that was checked when the dialog opened, then
    ''' optionally clicks the first one whose text starts with pick and closes the dialog with
    ''' button; Single throws unless exactly one matches.
    ''' </summary>
    Private Function Choice(Optional pick As String = Nothing, Optional button As String = "OK") As String
        Dim shown As String = Nothing
        Answer(Sub(settings)
                   shown = Controls(Of RadioButton)(settings).Single(Function(r) r.Checked).Text
                   If pick IsNot Nothing Then Controls(Of RadioButton)(settings).Single(Function(r) r.Text.StartsWith(pick)).PerformClick()
                   Click(settings, button)
               End Sub)
        form.Button7.PerformClick()
        Return shown
    End Function

    <Fact>
    Public Sub SettingsShowsAndSetsTheOrientationOfTheMainFormAndCancelKeepsIt()
        ' The form starts in Portrait. OK with Landscape gives 1697×1200, Cancel keeps that size,
        ' and OK with Portrait swaps it back to 1200×1697.
        Assert.StartsWith("Portrait", Choice("Landscape"))
        Assert.Equal({1697, 1200}, {form.BrWidth, form.BrHeight})
        Assert.StartsWith("Landscape", Choice("Portrait", "Cancel"))
        Assert.Equal({1697, 1200}, {form.BrWidth, form.BrHeight})
        Assert.StartsWith("Landscape", Choice("Portrait"))
        Assert.Equal({1200, 1697}, {form.BrWidth, form.BrHeight})
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersionAndOkClosesIt()
        ' Filled inside the handler, so it is read after the dialog has closed.
        Dim labels As String() = Nothing
        Answer(Sub(about)
                   labels = Controls(Of Label)(about).Select(Function(l) l.Text).ToArray()
                   Click(about, "OK")
               End Sub)
        form.Button5.PerformClick()
        Assert.Contains("Multi PDF Merger", labels)
        Assert.Contains($"Version {form.GlobalVersion}", labels)
    End Sub
End Class
