Imports System.IO

Public Class StartTests
    ''' <summary>
    ''' A settings file holding only the port name, so every input keeps its empty command lists.
    ''' </summary>
    Private Const SavedCom As String = "<clsProgramSettings><COMPort_Name>com5</COMPort_Name></clsProgramSettings>"

    <Fact>
    Public Sub Start_OpensWindowAndLogsMissingSettingsFile()
        Using run As New FormRun
            Assert.True(run.Form.Visible)
            Assert.StartsWith("ObraVia GPIO", run.Form.Text)
            Assert.Equal({"Status", "GPIO Settings", "COM Settings"}, run.Form.tbMain.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray)
            Assert.Equal(run.Form.Text, run.Status(0))
            ' Without a settings file the first status line is the window title, error 101 is
            ' logged and no countdown starts.
            Assert.Contains(run.Status, Function(s) s.Contains("Error 101 - Settings File does not exist"))
            Assert.False(run.Form.tmrStartUp.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Start_UnreadableSettingsFileLogsError102AndStartsNoCountdown()
        ' Dropping the closing tag makes the XML unreadable, so nothing is loaded and the COM box
        ' stays empty.
        Using run As New FormRun(SavedCom.Replace("</clsProgramSettings>", ""))
            Assert.Contains(run.Status, Function(s) s.Contains("Error 102"))
            Assert.False(run.Form.tmrStartUp.Enabled)
            Assert.Equal("", run.Form.txtCOM.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AutoStart_CountsDownWithSavedComUntilBypassed()
        Using run As New FormRun(SavedCom)
            Assert.Equal("COM5", run.Form.txtCOM.Text)
            ' The saved com5 is shown upper-cased and the title counts down; bypassing must freeze
            ' the title and leave both timers off.
            Assert.True(FormRun.WaitFor(Function() run.Form.Text.EndsWith("Starts in [14] Seconds"), 5000))
            run.Click(run.Form.btnByPassAutoStart)
            Dim sTitle As String = run.Form.Text
            FormRun.WaitFor(Function() False, 1500)
            Assert.Equal(sTitle, run.Form.Text)
            Assert.False(run.Form.tmrStartUp.Enabled Or run.Form.tmrRunning.Enabled)
            Assert.True(run.Form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Tray_MinimizeAndUserCloseHideTheWindowAndExitSaves()
        Using run As New FormRun
            run.Click(run.Form.btnMinimize)
            Assert.True(FormRun.WaitFor(Function() Not run.Form.Visible))
            ' The typed name is never saved by its button, yet the tray exit still writes it,
            ' upper-cased, before disposing the form and hiding the tray icon.
            run.Form.txtCOM.Text = "com9"
            run.ExitProgram()
            Assert.True(run.Form.IsDisposed)
            Assert.False(run.Form.GPIO_Icon.Visible)
            Assert.Contains("<COMPort_Name>COM9</COMPort_Name>", File.ReadAllText(run.SettingsFile))

            run.Start()
            ' Closing the window otherwise only hides and minimizes it, leaving the form alive.
            run.Form.Close()
            Assert.True(FormRun.WaitFor(Function() Not run.Form.Visible))
            Assert.False(run.Form.IsDisposed)
            Assert.Equal(FormWindowState.Minimized, run.Form.WindowState)
        End Using
    End Sub
End Class
