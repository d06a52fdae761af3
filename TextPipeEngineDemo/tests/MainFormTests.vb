''' <summary>
''' Exercises the main form end to end: each test supplies a filter file path, the shared helper
''' fills the form's controls by name and clicks the run button, and the test then reads the output
''' and error controls.
''' </summary>
Public Class MainFormTests

    ' Shows the form as the program does, enters a filter file and runs the conversion.
    Private Shared Function RunConversion(filterFile As String) As MainForm
        Dim form As New MainForm
        ' Shown first because PerformClick raises Click only when the button is visible and
        ' enabled.
        form.Show()
        form.Controls("txtFileName").Text = filterFile
        form.Controls("InputText").Text = "The quick brown fox jumped over the lazy dog."
        CType(form.Controls("RunButton"), Button).PerformClick()
        Return form
    End Function

    <Fact>
    Public Sub RunConversionAppliesTheFilterRulesInOrder()
        Dim filterFile = IO.Path.GetTempFileName()
        ' Rules apply in order: "quick" becomes "slow", then "slow brown" matches that result and
        ' becomes "red".
        IO.File.WriteAllText(filterFile, "quick" & vbTab & "slow" & vbLf & "slow brown" & vbTab & "red")
        Using form = RunConversion(filterFile)
            Assert.Equal("The red fox jumped over the lazy dog.", form.Controls("OutputText").Text)
            Assert.Equal("", form.Controls("lblErr").Text)
        End Using
        IO.File.Delete(filterFile)
    End Sub

    <Fact>
    Public Sub RunConversionShowsTheEngineErrorForAMissingFilter()
        ' This file is never created, so the run fails and the error label carries its path.
        Dim filterFile = IO.Path.Combine(IO.Path.GetTempPath(), "no such filter.fll")
        Using form = RunConversion(filterFile)
            Assert.Contains(filterFile, form.Controls("lblErr").Text)
            Assert.Equal("", form.Controls("OutputText").Text)
        End Using
    End Sub
End Class
