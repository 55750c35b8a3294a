' Runs a tray-resident Windows Forms bridge that polls a serial GPIO device and turns input
' changes into network commands. After a startup countdown, tmrRunning opens the configured COM
' port and writes "gpio readall" plus CR. SerialPort1_DataReceived parses the reply that ends in
' '>' into a two-character hex value. A lock-guarded poll state keeps at most one request
' outstanding. ProcessReceivedValue compares each new value with the previous one bit by bit, and
' each changed bit dispatches that input's close or open command list over TCP or UDP on
' BackgroundWorker threads. The remaining handlers edit those per-input command lists and the COM
' port name, and each edit is persisted as XML through SaveGlobProgramSettings.
Imports System.IO
Imports System.IO.Ports
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Threading.Thread
Imports System.ComponentModel

Public Class frmMain
    Dim sLastState As String = ""
    ''' <summary>
    ''' Holds the COM port name and the per-input command lists. ReadGlobProgramSettings may replace
    ''' the whole instance with the deserialized one, so every use in this form reads it through
    ''' this field rather than keeping its own reference.
    ''' </summary>
    Dim glob_ProgramSettings As New clsProgramSettings
    Dim SettingsLoadedProperly As Boolean = False
    ''' <summary>
    ''' Set only by the tray Exit item. frmMain_FormClosing uses it to tell a real exit from a click
    ''' on the close box.
    ''' </summary>
    Dim bExitRequested As Boolean = False
    ''' <summary>
    ''' Tick interval of tmrRunning while the port is working. The slow value is used after a failed
    ''' open or write, so reopen attempts happen less often.
    ''' </summary>
    Dim iPollingInterval_Normal As Integer = 500
    Dim iPollingInterval_Slow As Integer = 2500
    ''' <summary>
    ''' The close box only minimizes to the tray. A real close comes from the tray Exit item or from
    ''' a close reason other than the user, such as Windows shutdown. Only then is the port closed,
    ''' the settings saved and the tray icon hidden.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing And bExitRequested = False Then
            e.Cancel = True
            Me.WindowState = FormWindowState.Minimized
        Else
            Try
                If (SerialPort1.IsOpen) Then
                    SerialPort1.Close()
                End If
            Catch ex As Exception

            End Try
            ' A typed port name replaces the stored one only if it contains COM. Otherwise the
            ' previously stored name is saved unchanged.
            If txtCOM.Text.Trim <> "" Then
                If txtCOM.Text.ToUpper.Contains("COM") Then
                    glob_ProgramSettings.COMPort_Name = txtCOM.Text.ToUpper
                End If
            End If
            SaveGlobProgramSettings()
            GPIO_Icon.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Restores saved settings and arms the startup countdown only when the stored port name
    ''' contains COM. Otherwise polling is not started automatically, and the status list records
    ''' which check failed.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim name As String = "ObraVia GPIO" & Application.ProductVersion
        Me.Text = name
        AddMSG(name)
        ReadGlobProgramSettings()
        If glob_ProgramSettings IsNot Nothing And SettingsLoadedProperly = True Then
            If (glob_ProgramSettings.COMPort_Name IsNot Nothing) Then
                If (glob_ProgramSettings.COMPort_Name.Trim.ToUpper.Contains("COM")) Then
                    txtCOM.Text = glob_ProgramSettings.COMPort_Name.Trim.ToUpper
                    tmrStartUp.Enabled = True
                End If
            Else
                AddMSG("Read setings error 2")
            End If
        Else
            AddMSG("Read setings error 1")
        End If
    End Sub
    ''' <summary>
    ''' Poll handshake shared between the UI-thread timer and the serial DataReceived handler, which
    ''' SerialPort raises on a thread-pool thread. Every read and write of these two fields happens
    ''' under oPollStateLock.
    ''' </summary>
    Dim iPollState As Integer = POLL_STATE_IDLE
    Dim dtPollSentAt As DateTime = DateTime.MinValue
    ''' <summary>
    ''' How long a sent request may stay unanswered before tmrRunning gives up on it and sends
    ''' again.
    ''' </summary>
    Dim iPollResponseTimeoutMs As Integer = 1500
    Dim oPollStateLock As New Object()
    Const POLL_STATE_IDLE As Integer = 0
    Const POLL_STATE_AWAITING As Integer = 1

    ''' <summary>
    ''' Used when the port is opened, after a failed write and after the port name is saved. This
    ''' way a request sent on an old connection does not hold back the next one.
    ''' </summary>
    Private Sub ResetPollState()
        SyncLock oPollStateLock
            iPollState = POLL_STATE_IDLE
            dtPollSentAt = DateTime.MinValue
        End SyncLock
    End Sub
    ''' <summary>
    ''' Called from SerialPort1_DataReceived once a '&gt;' prompt arrives, which lets the next tick
    ''' send a new request. Unlike ResetPollState it leaves dtPollSentAt as is; the timestamp is
    ''' only read while awaiting and is overwritten on the next send.
    ''' </summary>
    Private Sub MarkPollComplete()
        SyncLock oPollStateLock
            iPollState = POLL_STATE_IDLE
        End SyncLock
    End Sub
    ''' <summary>
    ''' Each tick first makes sure the port is open, then advances the poll state. From IDLE it
    ''' sends a request and moves to AWAITING. From AWAITING it only waits for the reply or for the
    ''' timeout.
    ''' </summary>
    Private Sub tmrRunning_Tick(sender As Object, e As EventArgs) Handles tmrRunning.Tick
        If SerialPort1.IsOpen = False Then
            Try
                ' The port name is reread from settings on every open attempt. A name saved by
                ' btnSaveCOM_Click therefore takes effect once the port has been closed.
                SerialPort1.PortName = glob_ProgramSettings.COMPort_Name.Trim
                SerialPort1.Open()
                AddMSG("Opened port [" & glob_ProgramSettings.COMPort_Name.Trim & "]")
                tmrRunning.Interval = iPollingInterval_Normal
                ResetPollState()
            Catch ex As Exception
                AddMSG("Cannot open port [" & glob_ProgramSettings.COMPort_Name.Trim & "]")
                tmrRunning.Interval = iPollingInterval_Slow
                ' Skips polling for this tick. The next tick, at the slow interval, tries to open
                ' the port again.
                Return
            End Try
        End If
        Dim bMustSendByte As Boolean = False
        Dim bResponseLost As Boolean = False
        ' Decisions are made under the lock, but the write and the log message run after it is
        ' released. This keeps the serial write from holding the lock that DataReceived needs.
        SyncLock oPollStateLock
            Select Case iPollState
                Case POLL_STATE_IDLE
                    bMustSendByte = True
                    iPollState = POLL_STATE_AWAITING
                    dtPollSentAt = DateTime.UtcNow
                Case POLL_STATE_AWAITING
                    ' Example at the normal 500 ms interval: a request sent at 0 ms is still
                    ' within the 1500 ms limit at the ticks near 500, 1000 and 1500 ms. The first
                    ' tick past 1500 ms only returns to IDLE and logs, and the tick after that
                    ' sends the next request.
                    If (DateTime.UtcNow - dtPollSentAt).TotalMilliseconds > iPollResponseTimeoutMs Then
                        bResponseLost = True
                        iPollState = POLL_STATE_IDLE
                    End If
            End Select
        End SyncLock
        If bResponseLost Then AddMSG("Read timeout — no '>' within " & iPollResponseTimeoutMs.ToString & "ms")
        If bMustSendByte Then
            Try
                ' CR ends the command line. The reply, including any echo of this text, is handled
                ' in SerialPort1_DataReceived.
                SerialPort1.Write("gpio readall" & Chr(13))
            Catch ex As Exception
                ' A failed write is treated as a lost connection: the poll state is reset, the
                ' port is closed and the slowed timer reopens it on a later tick.
                If ex.Message IsNot Nothing Then AddMSG("Write failed: " & ex.Message)
                ResetPollState()
                Try
                    If SerialPort1.IsOpen Then SerialPort1.Close()
                Catch
                End Try
                tmrRunning.Interval = iPollingInterval_Slow
            End Try
        End If
    End Sub
    
    ''' <summary>
    ''' Can be called from the serial and worker threads. Off the UI thread it queues SetMSG with
    ''' BeginInvoke, so the caller does not wait for the list box to update.
    ''' </summary>
    Private Sub AddMSG(txt As String)
        If (Me.lstStatus.InvokeRequired) Then
            Dim del As New SetMSG_Delegate(AddressOf SetMSG)
            Me.BeginInvoke(del, New Object() {txt})
        Else
            SetMSG(txt)
        End If
    End Sub
    Delegate Sub SetMSG_Delegate(sMSG As String)
    Private Sub SetMSG(sMSG As String)
        ' The list is cleared once it exceeds 1000 entries, which bounds its size but drops the
        ' history. The clear runs before the null and blank checks, so even an ignored message can
        ' trigger it.
        If lstStatus.Items.Count > 1000 Then lstStatus.Items.Clear()
        If sMSG Is Nothing Then Return
        If sMSG.Trim() = "" Then Return
        lstStatus.Items.Add(sMSG)
        ' Selecting the newest item scrolls the list to it.
        lstStatus.SelectedIndex = (lstStatus.Items.Count - 1)
    End Sub

    ''' <summary>
    ''' Same marshalling as AddMSG. InvokeRequired is checked on lstStatus while the update targets
    ''' tLastVal; both controls are on this form's UI thread.
    ''' </summary>
    Private Sub SetLastValue(sMSG As String)
        If (Me.lstStatus.InvokeRequired) Then
            Dim del As New SetLastValue_Delegate(AddressOf SetVal)
            Me.BeginInvoke(del, New Object() {sMSG})
        Else
            SetVal(sMSG)
        End If

    End Sub
    Delegate Sub SetLastValue_Delegate(sMSG As String)
    Private Sub SetVal(sMSG As String)
        If sMSG Is Nothing Then Return
        tLastVal.Text = sMSG
    End Sub

    ''' <summary>
    ''' Serializes the whole settings object to XML and overwrites the settings file under
    ''' LocalApplicationData, creating the folder if needed. Any failure is reported only as a
    ''' status message.
    ''' </summary>
    Public Sub SaveGlobProgramSettings()
        Try
            Dim serializer As XmlSerializer = New XmlSerializer(glob_ProgramSettings.GetType)
            Dim XMLStr As String
            Dim writer As New StringWriter()
            serializer.Serialize(writer, glob_ProgramSettings)
            XMLStr = writer.ToString()
            Dim sETCPath As String = ""
            sETCPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\ObraVia\GPIO"
            If Directory.Exists(sETCPath) = False Then Directory.CreateDirectory(sETCPath)
            sETCPath = sETCPath & "\GPIOSettings.pgm"
            System.IO.File.WriteAllText(sETCPath, XMLStr)
            sETCPath = Nothing
            writer.Close()
            XMLStr = Nothing
            writer.Dispose()
            writer = Nothing
            serializer = Nothing

        Catch ex As Exception
            AddMSG("ERROR Saving Settings.")
        End Try
    End Sub
    ''' <summary>
    ''' On a missing or unreadable file, the defaults in glob_ProgramSettings stay and
    ''' SettingsLoadedProperly is False. frmMain_Load reads that flag, not the return value.
    ''' </summary>
    Public Function ReadGlobProgramSettings() As Boolean
        ' Config starts as a fresh object. A null result from Deserialize leaves
        ' glob_ProgramSettings unchanged, yet the load is still reported as successful.
        Dim Config As New clsProgramSettings
        Dim sr As StreamReader
        Dim ConfigPath As String = ""
        ConfigPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\ObraVia\GPIO"
        If Directory.Exists(ConfigPath) = False Then Directory.CreateDirectory(ConfigPath)
        ConfigPath = ConfigPath & "\GPIOSettings.pgm"
        If File.Exists(ConfigPath) = True Then
            Dim bError As Boolean = False
            Try
                Dim Deserializer As XmlSerializer = New XmlSerializer(Config.GetType)
                sr = New StreamReader(ConfigPath)
                Dim xrSettings As New XmlReaderSettings()
                ' With DTD processing prohibited and no resolver set, the file cannot pull in
                ' external entities while it is read.
                xrSettings.DtdProcessing = DtdProcessing.Prohibit
                xrSettings.XmlResolver = Nothing
                Config = Deserializer.Deserialize(XmlReader.Create(sr, xrSettings))
                If Not Config Is Nothing Then
                    glob_ProgramSettings = Config
                End If
                sr.Close()
            Catch ex As Exception
                If Not ex.Message Is Nothing Then
                    AddMSG("Error Deserializing Settings: " & ex.Message)
                Else
                    AddMSG("Error Deserializing Settings: ")
                End If
                bError = True
                If sr IsNot Nothing Then sr.Close()
            End Try

            If bError = True Then
                AddMSG("ReadGlobProgramSettings Error 102 - Error reading settings file")
                Me.SettingsLoadedProperly = False
                Return False
            End If
        Else
            AddMSG("modGlobals->ReadGlobProgramSettings Error 101 - Settings File does not exist")
            Me.SettingsLoadedProperly = False
            Return False
        End If
        sr = Nothing
        Config = Nothing
        Me.SettingsLoadedProperly = True
        Return True
    End Function

    ''' <summary>
    ''' Sends one command as a single datagram. Connect only fixes the default remote endpoint of
    ''' the UDP socket, so the following Send needs no address. The result reflects only whether
    ''' Connect succeeded.
    ''' </summary>
    Private Function UDP_Send(CMD As clsCommand) As Boolean
        Dim b As Boolean = True
        Dim u As New UdpClient()

        AddMSG("UDP Connecting to " & CMD.IP & ":" & CMD.IPPort)
        Try
            u.Connect(CMD.IP.Trim, CMD.IPPort)
        Catch ex As Exception
            If Not ex.Message Is Nothing Then
                AddMSG(ex.Message)
            End If
            b = False
        End Try
        If b = True Then
            Dim ByteList As List(Of Byte) = Nothing
            ' A command that converts to no bytes sends nothing.
            If ConvertCommandToByteList(CMD.Command, ByteList) Then
                If ByteList IsNot Nothing Then
                    If ByteList.Count > 0 Then
                        AddMSG("UDP Transmitting" & ByteList.Count.ToString & " bytes")
                        Dim toSend() As Byte = ByteList.ToArray
                        u.Send(toSend, toSend.Length)
                    End If
                End If
            End If
        End If
        u.Close()
        Return b
    End Function

    ''' <summary>
    ''' Commands without command text, without an IP or without a positive port are dropped without
    ''' a message. Each accepted command gets its own BackgroundWorker, so the network call runs off
    ''' the thread that dispatched it.
    ''' </summary>
    Private Sub UDP_Send_BG(CMD As clsCommand)
        If Not CMD Is Nothing Then
            If Not String.IsNullOrEmpty(CMD.Command) _
            AndAlso Not String.IsNullOrEmpty(CMD.IP) _
            AndAlso CMD.IPPort > 0 Then
                If CMD.Proto.ToUpper.Trim = "UDP" Then
                    Dim UDP_bgWorker As New System.ComponentModel.BackgroundWorker()
                    UDP_bgWorker.WorkerSupportsCancellation = True
                    AddHandler UDP_bgWorker.DoWork, AddressOf Me.UDP_bgWorker_DoWork
                    AddHandler UDP_bgWorker.RunWorkerCompleted, AddressOf Me.UDP_bgWorker_RunWorkerCompleted
                    UDP_bgWorker.RunWorkerAsync(CMD)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. The send result is discarded, and messages reach the UI only
    ''' through AddMSG.
    ''' </summary>
    Private Sub UDP_bgWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Dim Args As clsCommand = Nothing
        Dim ErrorFound As Boolean = False
        Try
            Args = e.Argument
        Catch ex As Exception
            ErrorFound = True
        End Try
        If ErrorFound = False Then If Not Args Is Nothing Then UDP_Send(Args)
    End Sub
    ''' <summary>
    ''' A worker is created for each send, so it is disposed here once it has finished.
    ''' </summary>
    Private Sub UDP_bgWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim forWorker As BackgroundWorker = Nothing
        Try
            forWorker = DirectCast(sender, BackgroundWorker)
        Catch ex As Exception
        End Try
        If forWorker IsNot Nothing Then
            Try
                forWorker.Dispose()
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' TCP counterpart of UDP_Send_BG. Here the protocol check is part of the same condition as the
    ''' field checks.
    ''' </summary>
    Private Sub TCP_Send_BG(CMD As clsCommand)
        If Not CMD Is Nothing Then
            If Not String.IsNullOrEmpty(CMD.Command) _
            And Not String.IsNullOrEmpty(CMD.IP) _
            And CMD.IPPort > 0 _
            And CMD.Proto.ToUpper.Trim = "TCP" Then
                Dim bgWorker As New System.ComponentModel.BackgroundWorker()
                bgWorker.WorkerSupportsCancellation = True
                AddHandler bgWorker.DoWork, AddressOf Me.TCP_bgWorker_DoWork
                AddHandler bgWorker.RunWorkerCompleted, AddressOf Me.TCP_bgWorker_RunWorkerCompleted
                bgWorker.RunWorkerAsync(CMD)
            End If
        End If
    End Sub
    Private Sub TCP_bgWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Dim Args As clsCommand = Nothing
        Dim ErrorFound As Boolean = False
        Try
            Args = e.Argument
        Catch ex As Exception
            ErrorFound = True
        End Try
        If ErrorFound = False And Not Args Is Nothing Then TCP_Send(Args)
    End Sub
    Private Sub TCP_bgWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim ErrorFound As Boolean = False
        Dim forWorker As BackgroundWorker = Nothing
        Try
            forWorker = DirectCast(sender, BackgroundWorker)
        Catch ex As Exception
            ErrorFound = True
        End Try
        If ErrorFound = False And Not forWorker Is Nothing Then
            Try
                forWorker.Dispose()
                GC.Collect()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Opens a new connection for each command, writes the converted bytes in list order and closes
    ''' the connection. The result is False when conversion fails, when the stream cannot be
    ''' written, or on the caught socket and null-argument exceptions.
    ''' </summary>
    Private Function TCP_Send(CMD As clsCommand) As Boolean
        Dim b As Boolean = True
        Dim client As Net.Sockets.TcpClient
        Dim NetStream As Net.Sockets.NetworkStream
        Try
            AddMSG("TCP Connecting to " & CMD.IP & ":" & CMD.IPPort)
            ' The constructor resolves the host and connects before returning, so the worker
            ' blocks here until the connection succeeds or throws. Only SocketException and
            ' ArgumentNullException are caught below; Finally closes the client on any exception.
            client = New TcpClient(CMD.IP.Trim, CMD.IPPort)
            NetStream = client.GetStream()
            If NetStream.CanWrite Then
                Dim ByteList As List(Of Byte) = Nothing
                If ConvertCommandToByteList(CMD.Command, ByteList) Then
                    If ByteList IsNot Nothing Then
                        If ByteList.Count > 0 Then
                            AddMSG("TCP Transmitting " & ByteList.Count.ToString & " bytes")
                            For Each bx As Byte In ByteList
                                NetStream.WriteByte(bx)
                            Next
                        End If
                    End If
                Else
                    AddMSG("Byte conversion failed")
                    b = False
                End If
            Else
                AddMSG("Stream is NOT writable")
                b = False
            End If
            NetStream.Close()
        Catch ex As SocketException
            AddMSG("Socket Exception ")
            If Not ex.Message Is Nothing Then
                AddMSG(ex.Message)
            End If
            b = False
        Catch ex As ArgumentNullException
            AddMSG("Argument Null Exception ")
            If Not ex.Message Is Nothing Then
                AddMSG(ex.Message)
            End If
            b = False
        Finally
            If client IsNot Nothing Then client.Close()
        End Try

        Return b
    End Function
    ''' <summary>
    ''' Splits the command on single spaces. A token starting with 0x becomes one byte if its hex
    ''' value is 0 to 255 and is dropped otherwise; any other token is ASCII-encoded. A space is put
    ''' back before a text token unless it is the first token or follows a hex token, and never
    ''' before a hex token. Examples: "A B" gives 41 20 42, "A 0x0D" gives 41 0D, "0x41 B" gives 41
    ''' 42. Returns False for empty or blank input, otherwise True, even if the list ends up empty.
    ''' </summary>
    Private Function ConvertCommandToByteList(sCOM As String, ByRef lB As List(Of Byte)) As Boolean
        Dim ByteList As New List(Of Byte)
        If sCOM Is Nothing Then Return False
        If sCOM.Trim = "" Then Return False
        Dim encoding As New System.Text.ASCIIEncoding()
        Dim Parts() As String
        Parts = sCOM.Trim.Split(" ")
        Dim HexMSG As Boolean = False 'is a hex value
        ' Empty tokens from consecutive spaces still add a separator space. For example "A  B"
        ' keeps both spaces and gives 41 20 20 42.
        For Index As Integer = 0 To Parts.Length - 1
            Dim sPart As String = Parts(Index).Trim
            Dim bIsHex As Boolean = sPart.ToUpper.StartsWith("0X")
            If Index > 0 Then
                If bIsHex = False Then
                    If HexMSG = False Then
                        ByteList.Add(Asc(" "))
                    End If
                End If
            End If
            If bIsHex Then
                Dim sHexPart As String = sPart.Substring(2)
                Dim i As Integer = -1
                Try
                    i = Convert.ToInt32(sHexPart, 16)
                Catch ex As Exception
                    i = -1
                End Try
                If i >= 0 AndAlso i <= 255 Then
                    ByteList.Add(CByte(i))
                End If
            ElseIf sPart <> "" Then
                Dim bytes() As Byte = encoding.GetBytes(sPart)
                If bytes IsNot Nothing AndAlso bytes.Length > 0 Then
                    ByteList.AddRange(bytes)
                End If
            End If
            HexMSG = bIsHex
        Next
        lB = ByteList
        Return True
    End Function
    Private Sub btnMinimize_Click(sender As Object, e As EventArgs) Handles btnMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub
    ''' <summary>
    ''' Minimizing hides the form, so only the tray icon remains, and the balloon tip appears only
    ''' the first time. Maximize is turned back into Normal, keeping the fixed heights set in
    ''' tbMain_SelectedIndexChanged.
    ''' </summary>
    Private Sub frmMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Hide()
            If bBalloonShown = False Then
                GPIO_Icon.BalloonTipText = "Running in tray"
                GPIO_Icon.ShowBalloonTip(500)
                bBalloonShown = True
            End If
        ElseIf WindowState = FormWindowState.Maximized Then
            WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Undoes the hide done by frmMain_Resize. Activate brings the restored window to the front.
    ''' </summary>
    Private Sub RestoreFromTray()
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub

    Private Sub GPIO_Icon_DoubleClick(sender As Object, e As EventArgs) Handles GPIO_Icon.DoubleClick
        RestoreFromTray()
    End Sub

    Private Sub mnuTray_Show_Click(sender As Object, e As EventArgs) Handles mnuTray_Show.Click
        RestoreFromTray()
    End Sub

    ''' <summary>
    ''' Sets the flag first so that frmMain_FormClosing performs the real shutdown instead of
    ''' minimizing again.
    ''' </summary>
    Private Sub mnuTray_Exit_Click(sender As Object, e As EventArgs) Handles mnuTray_Exit.Click
        bExitRequested = True
        Me.Close()
    End Sub
    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

    End Sub
    Dim bBalloonShown As Boolean = False
    ''' <summary>
    ''' Number of countdown ticks before polling starts. The title shows 15 down to 1, and the tick
    ''' after 1 starts tmrRunning, so there are 16 ticks in all.
    ''' </summary>
    Dim iStartUpDelay As Integer = 15
    ''' <summary>
    ''' Last accepted two-character reading. The value "-" means nothing has been read yet, so the
    ''' first reading is stored without firing any commands.
    ''' </summary>
    Dim sLastReadValue As String = "-"
    ''' <summary>
    ''' Started from frmMain_Load. When the countdown ends, polling starts and minimizing sends the
    ''' form to the tray through frmMain_Resize.
    ''' </summary>
    Private Sub tmrStartUp_Tick(sender As Object, e As EventArgs) Handles tmrStartUp.Tick
        If iStartUpDelay > 0 Then
            Me.Text = "ObraVia GPIO > Starts in [" & iStartUpDelay.ToString & "] Seconds"
            iStartUpDelay -= 1
        Else
            tmrStartUp.Stop()
            tmrStartUp.Enabled = False
            tmrRunning.Enabled = True
            Me.Text = "ObraVia GPIO"
            Me.WindowState = FormWindowState.Minimized
        End If
    End Sub
    ''' <summary>
    ''' Every reply is shown in tLastVal, but only a two-character value that differs from the last
    ''' one is acted on. Example: with last "3F" and new "3E", a change is logged and the bits are
    ''' compared. A reply of any other length is displayed but neither compared nor stored, so the
    ''' next comparison still uses "3F".
    ''' </summary>
    Private Sub ProcessReceivedValue(sNewValue As String)
        If sNewValue Is Nothing Then Return
        Dim sReadValue As String = sNewValue.Trim.ToUpper
        SetLastValue(sReadValue)
        If sReadValue = sLastReadValue.ToUpper.Trim Then
        Else
            If sReadValue.Length = 2 Then
                If sLastReadValue <> "" Then
                    If sLastReadValue <> "-" Then
                        AddMSG("Change: " & "Process Values: " & sReadValue)
                        ComparePreviousAndCurrent(sLastReadValue, sReadValue)
                    End If
                End If
                sLastReadValue = sReadValue
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only names starting with COM are accepted. Closing the port and resetting the poll state
    ''' makes the next tmrRunning tick reopen the port under the new name, if polling is running.
    ''' </summary>
    Private Sub btnSaveCOM_Click(sender As Object, e As EventArgs) Handles btnSaveCOM.Click
        Dim sCOM As String = If(txtCOM.Text, "").Trim.ToUpper
        If sCOM = "" OrElse Not sCOM.StartsWith("COM") Then
            MsgBox("Enter a COM port name (e.g. COM1, COM3).", vbInformation, "Save COM")
            Return
        End If
        txtCOM.Text = sCOM
        glob_ProgramSettings.COMPort_Name = sCOM
        SaveGlobProgramSettings()
        AddMSG("COM port saved: " & sCOM)
        btnSaveCOM.Enabled = False

        Try
            If SerialPort1.IsOpen Then SerialPort1.Close()
        Catch
        End Try
        ResetPollState()

    End Sub
    ''' <summary>
    ''' Stops the countdown before it enables tmrRunning. Nothing else in this form enables
    ''' tmrRunning, so polling stays off for this run.
    ''' </summary>
    Private Sub btnByPassAutoStart_Click(sender As Object, e As EventArgs) Handles btnByPassAutoStart.Click
        tmrStartUp.Enabled = False
    End Sub

    ''' <summary>
    ''' Goes through the same path as a serial reply, so a test value fires the real commands for
    ''' every changed bit.
    ''' </summary>
    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        ' CONTROL used to simulate a change using whatever is typed in the "Last Value Received" field.
        Dim sHex As String = If(tLastVal.Text, "").Trim.ToUpper
        If Not IsTwoCharHex(sHex) Then
            MsgBox("Enter a 2-character hex value (e.g. FF, 0F, A3) into 'Last Value Received' first.", vbInformation, "Test")
            Return
        End If
        AddMSG("TEST: simulated value " & sHex)
        ProcessReceivedValue(sHex)
    End Sub

    ''' <summary>
    ''' Runs on a SerialPort thread-pool thread. Bytes from '0' to '~' are kept, and every other
    ''' byte, including CR, LF and space, becomes a space. Each event is handled on its own with no
    ''' buffering, so only a read that contains '&gt;' is processed. Example: a read of "gpio
    ''' readall  3F  &gt;" is reduced by the replaces below to "3F".
    ''' </summary>
    Private Sub SerialPort1_DataReceived(sender As Object, e As SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        Dim byteArray As Byte()
        ' ReDim takes the upper bound, so the buffer has one more slot than BytesToRead. Read
        ' returns how many bytes it actually stored, and only those are used.
        ReDim byteArray(SerialPort1.BytesToRead)
        Dim iByteCount As Integer = 0
        Dim bError As Boolean = False
        Try
            iByteCount = SerialPort1.Read(byteArray, 0, byteArray.Length)
        Catch ex As Exception
            bError = True
        End Try
        If bError = False Then
            Dim sMSG As New System.Text.StringBuilder()
            For i As Integer = 0 To iByteCount - 1
                Try
                    If byteArray(i) >= 48 And byteArray(i) <= 126 Then
                        sMSG.Append(Chr(byteArray(i)))
                    Else
                        sMSG.Append(" ")
                    End If
                Catch ex As Exception
                    bError = True
                End Try
                If bError = True Then GoTo ErrHandler
            Next
UpdateText:
            Dim sin As String = sMSG.ToString
            Dim sOut As String = ""
            If sin.Contains(">") Then
                Dim iPosOf As Integer = sin.IndexOf(">")
                sOut = sin.Replace("gpio", "")
                sOut = sOut.Replace("readall", "")
                sOut = sOut.Replace(" ", "")
                sOut = sOut.Replace(">", "")
                sOut = sOut.Replace(Chr(13) & Chr(10), "")
                sOut = Trim(sOut)
                ProcessReceivedValue(sOut)
                ' The poll is marked complete only after the value is processed. The commands for
                ' this reply are therefore dispatched before the next request can be sent.
                MarkPollComplete()
            End If
        End If
ErrHandler:
    End Sub
    ''' <summary>
    ''' Parses the text as hex and spreads the 32-bit result over a 32-bit BitArray, with bit 0 the
    ''' least significant. It then inverts every bit. Example: "3F" gives bits 0-5 False and bits
    ''' 6-31 True. Returns False for blank or unparsable text and leaves BA unset in that case.
    ''' </summary>
    Private Function ConvertCHARSToBitArray(sMSG As String, ByRef BA As BitArray) As Boolean
        Dim iVal As Integer
        Dim bHadError As Boolean = False
        If sMSG.Trim <> "" Then
            Try
                iVal = Convert.ToInt32(sMSG, 16)
            Catch ex As Exception
                bHadError = True
            End Try
            If bHadError = False Then
                Try
                    BA = New BitArray(BitConverter.GetBytes(iVal))
                Catch ex As Exception
                    bHadError = True
                End Try
                If bHadError = False Then
                    For i As Integer = 0 To BA.Length - 1
                        ' After inversion, a True bit means the device reported 0 for that bit.
                        ' ComparePreviousAndCurrent relies on this when it chooses between closed
                        ' and open commands.
                        BA(i) = Not BA(i)
                    Next
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Accepts exactly two characters, each a digit or A-F in either case. It validates the test
    ''' value before that value enters ProcessReceivedValue.
    ''' </summary>
    Private Function IsTwoCharHex(ByVal s As String) As Boolean
        If s Is Nothing Then Return False
        If s.Length <> 2 Then Return False
        For Each c As Char In s
            If Not (Char.IsDigit(c) OrElse (c >= "A"c AndAlso c <= "F"c) OrElse (c >= "a"c AndAlso c <= "f"c)) Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Bit i maps to the command lists of input i. Example: for previous "3F" and current "3E",
    ''' only bit 0 differs, and the current inverted bit 0 is True, so Process_CLOSED_Commands(0)
    ''' runs. A device bit going from 0 to 1 runs the open commands instead. All 32 bits are
    ''' compared, but two-character values can differ only in bits 0-7.
    ''' </summary>
    Private Sub ComparePreviousAndCurrent(sLAST As String, sCURRENT As String)
        Dim PrevBA As BitArray = Nothing
        Dim CurrBA As BitArray = Nothing
        If ConvertCHARSToBitArray(sLAST, PrevBA) Then
            If ConvertCHARSToBitArray(sCURRENT, CurrBA) Then
                For i As Int16 = 0 To PrevBA.Count - 1
                    If CurrBA(i) = PrevBA(i) Then
                    Else
                        'the bit changed
                        If CurrBA(i) Then
                            Process_CLOSED_Commands(i)
                        Else
                            Process_OPEN_Commands(i)
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each command starts its own worker, so the commands of one list run in parallel with no
    ''' guaranteed order. Entries with a protocol other than TCP or UDP are skipped.
    ''' </summary>
    Private Sub Dispatch(cmds As List(Of clsCommand))
        If cmds Is Nothing Then Return
        ' Runs on the serial thread while the UI may add or remove commands; both lock the list.
        Dim cmdsCopy() As clsCommand
        SyncLock cmds
            cmdsCopy = cmds.ToArray
        End SyncLock
        For Each cmd As clsCommand In cmdsCopy
            If cmd Is Nothing OrElse cmd.Proto Is Nothing Then Continue For
            Select Case cmd.Proto.ToUpper.Trim
                Case "TCP" : TCP_Send_BG(cmd)
                Case "UDP" : UDP_Send_BG(cmd)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' The bit index from ComparePreviousAndCurrent is passed as the input number to
    ''' GetCloseCommands and GetOpenCommands.
    ''' </summary>
    Private Sub Process_CLOSED_Commands(GPIO As Integer)
        Dispatch(glob_ProgramSettings.GetCloseCommands(GPIO))
    End Sub
    Private Sub Process_OPEN_Commands(GPIO As Integer)
        Dispatch(glob_ProgramSettings.GetOpenCommands(GPIO))
    End Sub
    ''' <summary>
    ''' The selected tab index is the input number. ComparePreviousAndCurrent passes the same value
    ''' as the bit index, so tab i shows the commands fired for bit i. Both grids are reloaded on
    ''' every tab change.
    ''' </summary>
    Private Sub tbGPIO_Inputs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbGPIO_Inputs.SelectedIndexChanged
        With Me.tbGPIO_Inputs
            Dim iSelIndex As Integer = .SelectedIndex
            LoadCommandListBox_Closure(iSelIndex)
            .SelectedIndex = iSelIndex
            iSelIndex = .SelectedIndex
            LoadCommandListBox_Open(iSelIndex)
            .SelectedIndex = iSelIndex

        End With
    End Sub

    ''' <summary>
    ''' A selection in either grid enables Remove. btnRemove_Command_Click then picks the grid from
    ''' tbOpenCloseCommands.
    ''' </summary>
    Private Sub dgv_Closure_SelectionChanged(sender As Object, e As EventArgs) Handles dgv_Closure.SelectionChanged
        btnRemove_Command.Enabled = True
    End Sub
    Private Sub dgv_Open_SelectionChanged(sender As Object, e As EventArgs) Handles dgv_Open.SelectionChanged
        btnRemove_Command.Enabled = True
    End Sub

    ''' <summary>
    ''' The grid row index is used directly as the list index. This holds because PopulateGrid adds
    ''' rows in list order and each grid is reloaded after every change. Settings are saved whenever
    ''' the removal is confirmed, even if nothing was removed, and Remove is disabled again either
    ''' way.
    ''' </summary>
    Private Sub btnRemove_Command_Click(sender As Object, e As EventArgs) Handles btnRemove_Command.Click
        Dim iMSG As MsgBoxResult = MsgBox("Delete this Command?", MsgBoxStyle.YesNo, "Confirm")
        If iMSG = MsgBoxResult.Yes Then
            Dim iSelected As Integer = Me.tbGPIO_Inputs.SelectedIndex
            If Me.tbOpenCloseCommands.SelectedIndex = 0 Then
                Dim iIndexSelected As Integer = If(Me.dgv_Closure.CurrentCell Is Nothing, -1, Me.dgv_Closure.CurrentCell.RowIndex)
                Dim CmdList As List(Of clsCommand) = glob_ProgramSettings.GetCloseCommands(iSelected)
                If iIndexSelected >= 0 Then
                    If Not CmdList Is Nothing Then
                        If iIndexSelected < CmdList.Count Then
                            SyncLock CmdList
                                CmdList.RemoveAt(iIndexSelected)
                            End SyncLock
                            LoadCommandListBox_Closure(iSelected)
                        End If
                    End If
                End If
            Else
                Dim iIndexSelected As Integer = If(Me.dgv_Open.CurrentCell Is Nothing, -1, Me.dgv_Open.CurrentCell.RowIndex)
                Dim CmdList As List(Of clsCommand) = glob_ProgramSettings.GetOpenCommands(iSelected)
                If iIndexSelected >= 0 Then
                    If Not CmdList Is Nothing Then
                        If iIndexSelected < CmdList.Count Then
                            SyncLock CmdList
                                CmdList.RemoveAt(iIndexSelected)
                            End SyncLock
                            LoadCommandListBox_Open(iSelected)
                        End If
                    End If
                End If
            End If
            SaveGlobProgramSettings()
        End If
        btnRemove_Command.Enabled = False
    End Sub
    ''' <summary>
    ''' Clears before the null check, so a missing list shows as an empty grid.
    ''' </summary>
    Private Sub PopulateGrid(grid As DataGridView, cmds As List(Of clsCommand))
        grid.Rows.Clear()
        If cmds Is Nothing Then Return
        For Each c As clsCommand In cmds
            grid.Rows.Add(c.Desc, c.Command, c.Proto, c.IP, c.IPPort)
        Next
    End Sub
    Private Sub LoadCommandListBox_Closure(ByRef Index As Integer)
        PopulateGrid(dgv_Closure, glob_ProgramSettings.GetCloseCommands(Index))
    End Sub

    Private Sub LoadCommandListBox_Open(ByRef Index As Integer)
        PopulateGrid(dgv_Open, glob_ProgramSettings.GetOpenCommands(Index))
    End Sub

    Private Sub btnAdd_Command_Click(sender As Object, e As EventArgs) Handles btnAdd_Command.Click
        AddNewCommand()
    End Sub
    ''' <summary>
    ''' All five fields must be non-empty, and a non-numeric port counts as empty. The new command
    ''' goes to the close or open list of the selected input, depending on rbCloseCMD. Then that
    ''' grid is reloaded and the settings are saved.
    ''' </summary>
    Private Sub AddNewCommand()
        Dim sDST As String = ""
        sDST = txtIPAddress.Text
        Dim sPort As String = ""
        If IsNumeric(txtPort.Text) Then
            sPort = txtPort.Text.Trim
        End If
        Dim sProto As String = ""
        If rbTCP.Checked = True Then
            sProto = "TCP"
        Else
            sProto = "UDP"
        End If
        Dim sCMD As String = ""
        If Me.txtCommand.Text <> "" Then
            sCMD = Me.txtCommand.Text.Trim
        End If
        Dim sDesc As String = ""
        If Me.txtDesc.Text <> "" Then
            sDesc = Me.txtDesc.Text.Trim
        End If
        If sDST <> "" And sPort <> "" And sProto <> "" And sCMD <> "" And sDesc <> "" Then
            Dim clsCMD As New clsCommand
            clsCMD.Desc = "TEST"
            clsCMD.IP = sDST
            clsCMD.IPPort = sPort
            clsCMD.Desc = sDesc
            clsCMD.Proto = sProto
            clsCMD.Command = sCMD

            Dim SelectedIndex As Integer = Me.tbGPIO_Inputs.SelectedIndex
            If Me.rbCloseCMD.Checked Then

                Dim CmdList As List(Of clsCommand) = glob_ProgramSettings.GetCloseCommands(SelectedIndex)
                If Not CmdList Is Nothing Then
                    SyncLock CmdList
                        CmdList.Add(clsCMD)
                    End SyncLock
                    LoadCommandListBox_Closure(SelectedIndex)
                End If
            Else
                Dim CmdList As List(Of clsCommand) = glob_ProgramSettings.GetOpenCommands(SelectedIndex)
                If Not CmdList Is Nothing Then
                    SyncLock CmdList
                        CmdList.Add(clsCMD)
                    End SyncLock
                    LoadCommandListBox_Open(SelectedIndex)
                End If

            End If
            SaveGlobProgramSettings()
        Else
            MsgBox("Missing a required value")
        End If
    End Sub
    ''' <summary>
    ''' Tab 1 enlarges the form and reloads both grids for the selected input. Any other tab shrinks
    ''' the form back.
    ''' </summary>
    Private Sub tbMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbMain.SelectedIndexChanged
        If tbMain.SelectedIndex = 1 Then
            Me.Height = 664
            Dim SelectedIndex As Integer = Me.tbGPIO_Inputs.SelectedIndex
            LoadCommandListBox_Open(SelectedIndex)
            LoadCommandListBox_Closure(SelectedIndex)
        Else
            Me.Height = 275
        End If
    End Sub

    ''' <summary>
    ''' Clicking the last-value box reveals btnTest.
    ''' </summary>
    Private Sub tLastVal_MouseDown(sender As Object, e As MouseEventArgs) Handles tLastVal.MouseDown
        btnTest.Visible = True
    End Sub

    Private Sub txtCOM_TextChanged(sender As Object, e As EventArgs) Handles txtCOM.TextChanged
    End Sub
    ''' <summary>
    ''' Clicking the port box enables Save COM again. btnSaveCOM_Click disables it after a
    ''' successful save.
    ''' </summary>
    Private Sub txtCOM_MouseDown(sender As Object, e As MouseEventArgs) Handles txtCOM.MouseDown
        btnSaveCOM.Enabled = True
    End Sub
End Class
