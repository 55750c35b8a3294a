Imports System.IO
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens frmMain as the program does, with LocalApplicationData pointed at a new temporary folder,
''' and answers the message boxes that the form raises.
''' </summary>
Public Class FormRun
    Implements IDisposable
    Public Form As frmMain
    Public SettingsDir As String
    Public SettingsFile As String
    Public Messages As New List(Of String)
    Private WithEvents tmrAnswer As New Windows.Forms.Timer With {.Interval = 50}
    Private sAnswer As String = "OK"

    ''' <summary>Writes sSettings, when given, as the settings file before the form loads.</summary>
    Public Sub New(Optional sSettings As String = Nothing)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
        SettingsDir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\ObraVia\GPIO"
        SettingsFile = SettingsDir & "\GPIOSettings.pgm"
        If sSettings IsNot Nothing Then
            Directory.CreateDirectory(SettingsDir)
            File.WriteAllText(SettingsFile, sSettings)
        End If
        Start()
    End Sub

    Public Sub Start()
        Form = New frmMain
        Form.Show()
        Pump()
    End Sub

    ''' <summary>Ends the run as the tray's Exit item does.</summary>
    Public Sub ExitProgram()
        Form.mnuTray_Exit.PerformClick()
        Pump()
    End Sub

    Public Function Status() As List(Of String)
        Return Form.lstStatus.Items.Cast(Of Object).Select(Function(o) o.ToString).ToList
    End Function

    ''' <summary>Clicks a button; any message box it opens is recorded and answered with sButton.</summary>
    Public Sub Click(btn As Button, Optional sButton As String = "OK")
        sAnswer = sButton
        ' A user first opens the tab that holds the button.
        Dim c As Control = btn
        While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = c
            c = c.Parent
        End While
        tmrAnswer.Start()
        btn.PerformClick()
        tmrAnswer.Stop()
        Pump()
    End Sub

    ''' <summary>Fills the GPIO Settings tab for input iGPIO and clicks Add.</summary>
    Public Sub AddCommand(iGPIO As Integer, bClosure As Boolean, sProto As String, iPort As Integer, sCommand As String)
        With Form
            .tbMain.SelectedIndex = 1
            .tbGPIO_Inputs.SelectedIndex = iGPIO
            If bClosure Then .rbCloseCMD.Checked = True Else .rbOpenCMD.Checked = True
            If sProto = "TCP" Then .rbTCP.Checked = True Else .rbUDP.Checked = True
            .txtIPAddress.Text = "127.0.0.1"
            .txtPort.Text = iPort.ToString
            .txtCommand.Text = sCommand
            .txtDesc.Text = "desc " & sCommand
            Click(.btnAdd_Command)
        End With
    End Sub

    ''' <summary>Calls one of the form's private members, as its handlers or the serial thread do.</summary>
    Public Function CallPrivate(sName As String, ParamArray Args() As Object) As Object
        Return GetType(frmMain).GetMethod(sName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, Args)
    End Function

    ''' <summary>Types a value into "Last Value Received" and clicks Test.</summary>
    Public Sub TestValue(sValue As String)
        MouseDown(Form.tLastVal)
        Form.tLastVal.Text = sValue
        Click(Form.btnTest)
    End Sub

    ''' <summary>Raises a left mouse press on the control, as a user's click into it does.</summary>
    Public Shared Sub MouseDown(c As Control)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
    End Sub

    Private Sub tmrAnswer_Tick(sender As Object, e As EventArgs) Handles tmrAnswer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name <> "MessageBoxForm" Then Continue For
            Messages.Add(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
            For Each b As Control In f.Controls
                If TypeOf b Is Button AndAlso b.Text.Replace("&", "") = sAnswer Then CType(b, Button).PerformClick()
            Next
        Next
    End Sub

    ''' <summary>Runs the form's messages until bDone holds or iMs pass.</summary>
    Public Shared Function WaitFor(bDone As Func(Of Boolean), Optional iMs As Integer = 5000) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do
            Application.DoEvents()
            If bDone() Then Return True
            Thread.Sleep(10)
        Loop While sw.ElapsedMilliseconds < iMs
        Return False
    End Function

    Public Shared Sub Pump()
        WaitFor(Function() False, 100)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmrAnswer.Dispose()
        Form.Dispose()
        Directory.Delete(Environment.GetEnvironmentVariable("XDG_DATA_HOME"), True)
    End Sub
End Class
