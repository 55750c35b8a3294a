Imports System.Net.Sockets

Public Class RuleTests
    <Fact>
    Public Sub CommandText_HexTokensBecomeBytesAndOthersAscii()
        Using run As New FormRun
            ' Invoke copies the ByRef output back into Args, so the byte list is read from Args(1)
            ' after the call.
            Dim Bytes = Function(sCommand As String)
                            Dim Args() As Object = {sCommand, Nothing}
                            run.CallPrivate("ConvertCommandToByteList", Args)
                            Return CType(Args(1), List(Of Byte)).ToArray
                        End Function
            Assert.Equal(New Byte() {&H5B, &H54, &H45, &H53, &H54, &H5D}, Bytes("0x5B TEST 0x5D"))
            ' Spaces between plain words are kept as 0x20, while hex tokens join their neighbours
            ' without one.
            Assert.Equal(New Byte() {&H41, &H42, &H20, &H43, &H44, &HD}, Bytes("AB CD 0x0D"))
            ' Tokens that do not parse as one byte, such as 0x1FF and 0xZZ, are dropped.
            Assert.Equal(New Byte() {&H41}, Bytes("0x1FF A 0xZZ"))
        End Using
    End Sub

    <Fact>
    Public Sub ValueChanges_FireOnlyTheChangedInputsCommands()
        Using run As New FormRun, u As UdpClient = CommandTests.NewUdp()
            For i As Integer = 0 To 1
                run.AddCommand(i, True, "UDP", CommandTests.PortOf(u), "C" & i)
                run.AddCommand(i, False, "UDP", CommandTests.PortOf(u), "O" & i)
            Next
            run.TestValue("FF")
            Assert.Empty(CommandTests.Received(u, 0))
            ' A cleared bit is a closure: FE clears bit 0, so only C0 is sent; the first value FF
            ' sent nothing.
            run.TestValue("FE")
            Assert.Equal({"C0"}, CommandTests.Received(u, 1))
            ' The same value in lower case and a three-digit value must send nothing.
            run.TestValue("fe")
            run.CallPrivate("ProcessReceivedValue", "FFF")
            Assert.Empty(CommandTests.Received(u, 0))
            run.TestValue("FC")
            Assert.Equal({"C1"}, CommandTests.Received(u, 1))
            run.TestValue("FF")
            Assert.Equal({"O0", "O1"}, CommandTests.Received(u, 2))
            Assert.Empty(run.Messages)
        End Using
    End Sub
End Class
