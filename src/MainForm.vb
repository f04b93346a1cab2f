''' <summary>
''' Opens a USB board through shared module routines, shows its name, serial number and firmware
''' version, and then keeps the form in step with the board's eight LEDs and eight switches. Every
''' exchange goes through SendPacket, which is used only after OpenDevice succeeds in the
''' constructor. Each LED checkbox sends a one-bit mask through SendLED when it changes. Timer1
''' polls the switch byte every 100 ms, stopping itself during each read and restarting only after a
''' read succeeds. The button closes the device before the form closes.
''' </summary>
Public Class MainForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Dim packet As PacketStructure
        'Open device with Module code after initialization                            
        ' A failed open closes the device and End stops the whole program at once, so the form
        ' never appears without a board.
        If Not OpenDevice() Then
            CloseDevice()
            End
        End If

        LabelDeviceName.Text = DeviceName '  get and display device name
        ' Query packet with command &HB/&HA and no data; its reply carries the identity bytes used
        ' below.
        packet.MajorCmd = &HB
        packet.MinorCmd = &HA
        packet.DataLSB = 0
        packet.DataMSB = 0
        packet.Length = 0

        Dim RetPacket As RetPacketStructure
        RetPacket = SendPacket(packet)
        ' get and display serial number and firmware version 
        LabelSerialNumber.Text = "SerialNumber: " & RetPacket.B3 * 16777216L + RetPacket.B2 * 256 * 256 + RetPacket.B1 * 256 + RetPacket.B0
        ' B4 is shown as the version, B6 and B5 as the date's first two parts, and B7 as a year
        ' offset from 2000, so B7=15 shows 2015.
        LabelVersion.Text = " Version: " & RetPacket.B4 & "   " & RetPacket.B6 & "/" & RetPacket.B5 & "/" & (2000 + RetPacket.B7)


        ' The first switch poll runs 100 ms after construction.
        Timer1.Interval = 100
        Timer1.Enabled = True
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Closed here before the form closes, so no later call reaches the board.
        CloseDevice()        '  close USB device

        Me.Close()

    End Sub

    ''' <summary>
    ''' Sends command &amp;HA/&amp;HC carrying the bit mask Num in one data byte: DataLSB when Mode
    ''' is nonzero, DataMSB when it is zero. The other byte stays 0, so LED3 checked sends
    ''' DataLSB=&amp;H8, DataMSB=0.
    ''' </summary>
    Private Sub SendLED(ByVal Mode As Integer, ByVal Num As Integer)
        Dim packet As PacketStructure
        packet.MajorCmd = &HA
        packet.MinorCmd = &HC
        packet.DataLSB = 0
        packet.DataMSB = 0
        packet.Length = 0
        If (Mode <> 0) Then
            packet.DataLSB = Num
        Else
            packet.DataMSB = Num
        End If

        SendPacket(packet)

    End Sub

    ''' <summary>
    ''' Each LEDn handler sends mask 1 &lt;&lt; n, with Mode set from the box's new Checked state.
    ''' It also fires when Checked is set from code.
    ''' </summary>
    Private Sub LED0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LED0.CheckedChanged
        Dim Mode As Integer
        Mode = 0
        If (LED0.Checked) Then
            Mode = 1
        End If
        SendLED(Mode, &H1)
    End Sub

    Private Sub LED1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LED1.CheckedChanged
        Dim Mode As Integer
        Mode = 0
        If (LED1.Checked) Then
            Mode = 1
        End If
        SendLED(Mode, &H2)
    End Sub

    Private Sub LED2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LED2.CheckedChanged
        Dim Mode As Integer
        Mode = 0
        If (LED2.Checked) Then
            Mode = 1
        End If
        SendLED(Mode, &H4)
    End Sub

    Private Sub LED3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LED3.CheckedChanged
        Dim Mode As Integer
        Mode = 0
        If (LED3.Checked) Then
            Mode = 1
        End If
        SendLED(Mode, &H8)
    End Sub

    Private Sub LED4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LED4.CheckedChanged
        Dim Mode As Integer
        Mode = 0
        If (LED4.Checked) Then
            Mode = 1
        End If
        SendLED(Mode, &H10)
    End Sub

    Private Sub LED5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LED5.CheckedChanged
        Dim Mode As Integer
        Mode = 0
        If (LED5.Checked) Then
            Mode = 1
        End If
        SendLED(Mode, &H20)
    End Sub

    Private Sub LED6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LED6.CheckedChanged
        Dim Mode As Integer
        Mode = 0
        If (LED6.Checked) Then
            Mode = 1
        End If
        SendLED(Mode, &H40)
    End Sub

    Private Sub LED7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LED7.CheckedChanged
        Dim Mode As Integer
        Mode = 0
        If (LED7.Checked) Then
            Mode = 1
        End If
        SendLED(Mode, &H80)
    End Sub

    ''' <summary>
    ''' On Error jumps to ErrHandler without re-enabling Timer1, so one failed read ends polling.
    ''' </summary>
    Private Sub Timer1_Timer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim packet As PacketStructure
        On Error GoTo ErrHandler
        ' The timer stays off while this poll runs, so no tick comes while a message box is open.
        KillTimer1()
        ' Command &HB/0 asks for the switch state; the reply's B0 holds one bit per switch.
        packet.MajorCmd = &HB
        packet.MinorCmd = 0
        packet.Length = 0

        Dim RetPacket As RetPacketStructure
        RetPacket = SendPacket(packet)

        ' Bit n of B0 sets SWn, so B0=&H05 checks SW0 and SW2 and clears the others.
        If (RetPacket.B0 And (1 << 0)) Then
            SW0.Checked = True
        Else
            SW0.Checked = False
        End If

        If (RetPacket.B0 And (1 << 1)) Then
            SW1.Checked = True
        Else
            SW1.Checked = False
        End If

        If (RetPacket.B0 And (1 << 2)) Then
            SW2.Checked = True
        Else
            SW2.Checked = False
        End If

        If (RetPacket.B0 And (1 << 3)) Then
            SW3.Checked = True
        Else
            SW3.Checked = False
        End If

        If (RetPacket.B0 And (1 << 4)) Then
            SW4.Checked = True
        Else
            SW4.Checked = False
        End If

        If (RetPacket.B0 And (1 << 5)) Then
            SW5.Checked = True
        Else
            SW5.Checked = False
        End If

        If (RetPacket.B0 And (1 << 6)) Then
            SW6.Checked = True
        Else
            SW6.Checked = False
        End If

        If (RetPacket.B0 And (1 << 7)) Then
            SW7.Checked = True
        Else
            SW7.Checked = False
        End If

        ' Restarted only after every switch box is updated, so ticks never overlap a read in
        ' progress.
        Timer1.Enabled = True
        Exit Sub
ErrHandler:
        ' Timer1 stays disabled after this, so the message box is shown once rather than on each
        ' tick.
        MsgBox("Timer1 ERROR #" & Str(Err.Number) & Chr(13))
    End Sub

    Sub KillTimer1()
        Timer1.Enabled = False
    End Sub

End Class
