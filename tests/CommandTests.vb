Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Each test drives a fresh FormRun, with no settings file in its temporary folder, and checks
''' grids, message boxes, the saved file or network traffic.
''' </summary>
Public Class CommandTests
    ''' <summary>
    ''' Port 0 on loopback lets the system pick a free port, which PortOf reads back so a command
    ''' can target it.
    ''' </summary>
    Friend Shared Function NewUdp() As UdpClient
        Return New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
    End Function
    Friend Shared Function PortOf(u As UdpClient) As Integer
        Return CType(u.Client.LocalEndPoint, IPEndPoint).Port
    End Function
    ''' <summary>The datagrams that come until iExpected have arrived or 3 s pass, and 300 ms more, sorted.</summary>
    Friend Shared Function Received(u As UdpClient, iExpected As Integer) As List(Of String)
        Dim l As New List(Of String)
        ' Drain empties the queue and reports done once iExpected datagrams have arrived; with
        ' iExpected 0 it never does, so the first wait runs its full 3 s.
        Dim Drain As Func(Of Boolean) = Function()
                                            While u.Available > 0
                                                l.Add(Encoding.ASCII.GetString(u.Receive(Nothing)))
                                            End While
                                            Return l.Count >= iExpected And iExpected > 0
                                        End Function
        FormRun.WaitFor(Drain, 3000)
        ' Anding with False keeps this wait going the full 300 ms, so late extra datagrams are
        ' still caught and fail an exact-match assertion.
        FormRun.WaitFor(Function() Drain() And False, 300)
        ' Sorting makes the result independent of send order, as with O0 and O1.
        l.Sort()
        Return l
    End Function
    Private Shared Function Row(grid As DataGridView, i As Integer) As String()
        Return grid.Rows(i).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray
    End Function

    <Fact>
    Public Sub AddCommand_ShowsInItsInputsGridAndRejectsMissingValues()
        Using run As New FormRun
            run.AddCommand(2, True, "TCP", 5000, "0x5B A")
            run.AddCommand(2, False, "UDP", 5001, "B")
            Assert.Equal({"desc 0x5B A", "0x5B A", "TCP", "127.0.0.1", "5000"}, Row(run.Form.dgv_Closure, 0))
            Assert.Equal({"desc B", "B", "UDP", "127.0.0.1", "5001"}, Row(run.Form.dgv_Open, 0))
            ' Input tab 1 must show empty grids, since the commands above belong to input 2.
            run.Form.tbGPIO_Inputs.SelectedIndex = 1
            Assert.Equal(0, run.Form.dgv_Closure.Rows.Count + run.Form.dgv_Open.Rows.Count)
            run.AddCommand(0, True, "TCP", 5000, "ZERO")
            run.Form.tbGPIO_Inputs.SelectedIndex = 2
            ' Leaving and reopening the GPIO Settings tab must still show input 2's closure
            ' command, not the one added for input 0.
            run.Form.tbMain.SelectedIndex = 0
            run.Form.tbMain.SelectedIndex = 1
            Assert.Equal("0x5B A", Row(run.Form.dgv_Closure, 0)(1))

            ' A port that is not a number makes Add show the missing-value message and add no row.
            run.Form.txtPort.Text = "x"
            run.Click(run.Form.btnAdd_Command)
            Assert.Equal({"Missing a required value"}, run.Messages)
            Assert.Equal(1, run.Form.dgv_Open.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Settings_CommandsPersistAcrossRestart()
        Using run As New FormRun
            run.AddCommand(0, True, "TCP", 5000, "0x5B TEST 0x5D")
            run.AddCommand(0, False, "UDP", 5001, "OPEN")
            run.AddCommand(7, True, "UDP", 5002, "SEVEN")
            ' The tray exit writes the settings file, and Start builds a new form that reads it
            ' back from the same temporary folder.
            run.ExitProgram()
            run.Start()
            run.Form.tbMain.SelectedIndex = 1
            Assert.Equal("0x5B TEST 0x5D", Row(run.Form.dgv_Closure, 0)(1))
            Assert.Equal({"desc OPEN", "OPEN", "UDP", "127.0.0.1", "5001"}, Row(run.Form.dgv_Open, 0))
            ' Input 7 got only a closure command, so its open grid must stay empty after the
            ' reload.
            run.Form.tbGPIO_Inputs.SelectedIndex = 7
            Assert.Equal(1, run.Form.dgv_Closure.Rows.Count)
            Assert.Equal(0, run.Form.dgv_Open.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub RemoveCommand_DeletesSelectedRowAfterYes()
        Using run As New FormRun
            run.AddCommand(1, True, "UDP", 5000, "FIRST")
            run.AddCommand(1, True, "UDP", 5000, "SECOND")
            run.Form.tbOpenCloseCommands.SelectedIndex = 0
            run.Form.dgv_Closure.CurrentCell = run.Form.dgv_Closure.Rows(1).Cells(0)
            ' No must keep both rows; the Yes below removes the current row, and the file is
            ' rewritten at once without it.
            run.Click(run.Form.btnRemove_Command, "No")
            Assert.Equal(2, run.Form.dgv_Closure.Rows.Count)
            run.Form.dgv_Closure.CurrentCell = run.Form.dgv_Closure.Rows(0).Cells(0)
            run.Click(run.Form.btnRemove_Command, "Yes")
            Assert.Equal({"Delete this Command?", "Delete this Command?"}, run.Messages)
            Assert.Equal("SECOND", Row(run.Form.dgv_Closure, 0)(1))
            Assert.Equal(1, run.Form.dgv_Closure.Rows.Count)
            Dim sFile As String = File.ReadAllText(run.SettingsFile)
            Assert.DoesNotContain("FIRST", sFile)
            Assert.Contains("SECOND", sFile)
        End Using
    End Sub

    <Fact>
    Public Sub SaveCom_WritesNameAndNextStartCountsDown()
        Using run As New FormRun
            FormRun.MouseDown(run.Form.txtCOM)
            run.Form.txtCOM.Text = "lpt1"
            run.Click(run.Form.btnSaveCOM)
            Assert.Single(run.Messages)
            Assert.True(run.Form.btnSaveCOM.Enabled)
            run.Form.txtCOM.Text = "com7"
            run.Click(run.Form.btnSaveCOM)
            Assert.Single(run.Messages)
            Assert.Contains("<COMPort_Name>COM7</COMPort_Name>", File.ReadAllText(run.SettingsFile))
            ' Disposing without the tray exit leaves only what Save COM wrote, and a saved port
            ' name starts the countdown.
            run.Form.Dispose()
            run.Start()
            Assert.Equal("COM7", run.Form.txtCOM.Text)
            Assert.True(run.Form.tmrStartUp.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TestButton_ClosureSendsTcpBytes()
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        Using run As New FormRun
            run.AddCommand(0, True, "TCP", CType(Listener.LocalEndpoint, IPEndPoint).Port, "0x5B TEST 0x5D")
            ' FF then FE clears bit 0, firing input 0's closure command; CopyTo reads until the
            ' program closes the connection.
            run.TestValue("FF")
            run.TestValue("FE")
            Assert.True(FormRun.WaitFor(Function() Listener.Pending))
            Using Client As TcpClient = Listener.AcceptTcpClient, ms As New MemoryStream
                Client.GetStream.CopyTo(ms)
                Assert.Equal(New Byte() {&H5B, &H54, &H45, &H53, &H54, &H5D}, ms.ToArray)
            End Using
        End Using
        Listener.Stop()
    End Sub

    <Fact>
    Public Sub TestButton_OpenSendsUdpDatagram()
        Using run As New FormRun, u As UdpClient = NewUdp()
            run.AddCommand(3, False, "UDP", PortOf(u), "OPEN 0x0D")
            run.TestValue("FF")
            ' F7 clears bit 3 and FF sets it again; input 3 has only an open command, so exactly
            ' one datagram must arrive, with 0x0D as a carriage return.
            run.TestValue("F7")
            run.TestValue("FF")
            Assert.Equal({"OPEN" & vbCr}, Received(u, 1))
        End Using
    End Sub
End Class
