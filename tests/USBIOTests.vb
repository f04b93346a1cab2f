Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit

' Drives MainForm and VBNET_USB against the board stand-in (stubs/kernel32.c) and a Mono
' registry folder of the tests' own.
Public Class USBIOTests

    ' Writes a board file with the given switches and registers its path as DeviceName.
    Private Shared Function RegisterBoard(ByVal switches As String) As String
        ' Each test gets a fresh temporary file, so a board written by one test never carries
        ' switch or LED state into the next.
        Dim board As String = Path.GetTempFileName()
        File.WriteAllText(board, "serial 57 48 1 0" & vbLf & "version 2" & vbLf & "date 3 12 9" & vbLf &
                          "switches " & switches & vbLf & "leds 0x00" & vbLf)
        ' Storing the path under DeviceName is what lets MainForm and OpenDevice find this board.
        Register(board)
        Return board
    End Function

    Private Shared Sub Register(ByVal deviceName As String)
        ' Setting the variable before the key is opened keeps the tests' registry writes in a
        ' folder beside the test binaries.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "registry"))
        ' CreateSubKey opens the key if it already exists, so repeated registrations simply
        ' overwrite DeviceName.
        Dim key As RegistryKey = Registry.LocalMachine.CreateSubKey("System\CurrentControlSet\Services\Norraren\USBIODS\Parameters\")
        key.SetValue("DeviceName", deviceName)
        key.Close()
    End Sub

    ' Lets the thread's messages and timers run for the given time.
    Private Shared Sub Pump(ByVal milliseconds As Integer)
        Dim until As DateTime = DateTime.Now.AddMilliseconds(milliseconds)
        Do While DateTime.Now < until
            ' DoEvents is what lets Windows Forms timer ticks run on this thread, and the 10 ms
            ' sleep keeps the loop from spinning.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' Runs a call that shows message boxes, closing each one as it opens.
    Private Shared Function Dismissing(Of T)(ByVal action As Func(Of T)) As T
        Application.DoEvents() ' gives this thread the message queue that the timer needs
        ' A Windows Forms timer ticks on this thread, so it can only fire while the action is
        ' inside a message box's own message loop.
        Using closer As New Timer()
            closer.Interval = 200
            AddHandler closer.Tick, Sub()
                                        ' The open forms are copied into a list first, because
                                        ' closing a form changes Application.OpenForms while it is
                                        ' being enumerated.
                                        For Each open As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                            open.Close()
                                        Next
                                    End Sub
            closer.Start()
            ' The Return sits inside the Using, so the timer is disposed only after the action has
            ' finished.
            Return action()
        End Using
    End Function

    <Fact>
    Public Sub StartShowsTheBoardsNameSerialNumberAndVersion()
        Dim board As String = RegisterBoard("0x00")
        Using form As New MainForm()
            Assert.Equal(board, form.LabelDeviceName.Text)
            Assert.Equal("SerialNumber: 77881", form.LabelSerialNumber.Text)
            Assert.Equal(" Version: 2   12/3/2009", form.LabelVersion.Text)
            ' The device is closed before the form is disposed, which releases the board for later
            ' tests.
            CloseDevice()
        End Using
    End Sub

    <Fact>
    Public Sub LedBoxesTurnTheBoardsLedsOnAndOff()
        Dim board As String = RegisterBoard("0x00")
        Using form As New MainForm()
            ' LED3 and LED0 set bits 3 and 0, so the board gets 0x08 + 0x01 = 0x09; clearing LED3
            ' leaves 0x01.
            form.LED3.Checked = True
            form.LED0.Checked = True
            Assert.Contains("leds 0x09", File.ReadAllText(board))
            form.LED3.Checked = False
            Assert.Contains("leds 0x01", File.ReadAllText(board))
            CloseDevice()
        End Using
    End Sub

    <Fact>
    Public Sub SwitchBoxesFollowTheBoardsSwitches()
        Dim board As String = RegisterBoard("0x05")
        Application.DoEvents() ' so that Timer1, started by the constructor, has this thread's queue
        Using form As New MainForm()
            ' Each box's position in the array matches its bit, so 0x05 (bits 0 and 2) should
            ' check SW0 and SW2, and 0x80 should check only SW7.
            Dim switches As CheckBox() = {form.SW0, form.SW1, form.SW2, form.SW3, form.SW4, form.SW5, form.SW6, form.SW7}
            Pump(400)
            Assert.Equal({True, False, True, False, False, False, False, False}, switches.Select(Function(box) box.Checked))
            ' The switches are changed in the file while the form runs, and the second Pump gives
            ' Timer1 time to read the new value.
            File.WriteAllText(board, File.ReadAllText(board).Replace("switches 0x05", "switches 0x80"))
            Pump(400)
            Assert.Equal({False, False, False, False, False, False, False, True}, switches.Select(Function(box) box.Checked))
            CloseDevice()
        End Using
    End Sub

    <Fact>
    Public Sub CancelClosesTheBoardAndTheWindow()
        RegisterBoard("0x00")
        ' There is no Using here because the test expects Button1 to dispose the form itself.
        Dim form As New MainForm()
        form.Show()
        form.Button1.PerformClick()
        Assert.Equal(0, hDevice)
        Assert.True(form.IsDisposed)
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("/no/such/board.txt")>
    Public Sub OpenDeviceFailsWithoutABoardFile(ByVal deviceName As String)
        Register(deviceName)
        ' Both an empty name and a missing path should make OpenDevice fail, and its message box
        ' is closed by Dismissing.
        Assert.False(Dismissing(Function() OpenDevice()))
        Assert.Equal("Device Not Found!", VBNET_USB.DeviceName)
    End Sub

    <Fact>
    Public Sub SendPacketAfterCloseDeviceReturnsZeroes()
        RegisterBoard("0x05")
        Assert.True(OpenDevice())
        Assert.True(CloseDevice())
        Dim packet As PacketStructure
        packet.MajorCmd = &HB
        ' Only the major command is set, and the reply is expected to equal a default structure
        ' with every field zero.
        Dim reply As RetPacketStructure = Dismissing(Function() SendPacket(packet))
        Assert.Equal(New RetPacketStructure(), reply)
    End Sub

End Class
