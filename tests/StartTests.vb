Public Class StartTests
    <Fact>
    Public Sub Start_OpensWindowAndLogsMissingSettingsFile()
        Using run As New FormRun
            Assert.True(run.Form.Visible)
            Assert.StartsWith("ObraVia GPIO", run.Form.Text)
            Assert.Equal({"Status", "GPIO Settings", "COM Settings"}, run.Form.tbMain.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray)
            Assert.Equal(run.Form.Text, run.Status(0))
            Assert.Contains(run.Status, Function(s) s.Contains("Error 101 - Settings File does not exist"))
            Assert.False(run.Form.tmrStartUp.Enabled)
        End Using
    End Sub
End Class
