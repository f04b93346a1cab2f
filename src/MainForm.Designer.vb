Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LabelDeviceName As System.Windows.Forms.Label
    Friend WithEvents LabelSerialNumber As System.Windows.Forms.Label
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents LED0 As System.Windows.Forms.CheckBox
    Friend WithEvents LED1 As System.Windows.Forms.CheckBox
    Friend WithEvents LED2 As System.Windows.Forms.CheckBox
    Friend WithEvents LED3 As System.Windows.Forms.CheckBox
    Friend WithEvents LED4 As System.Windows.Forms.CheckBox
    Friend WithEvents LED5 As System.Windows.Forms.CheckBox
    Friend WithEvents LED6 As System.Windows.Forms.CheckBox
    Friend WithEvents LED7 As System.Windows.Forms.CheckBox
    Friend WithEvents SW7 As System.Windows.Forms.CheckBox
    Friend WithEvents SW6 As System.Windows.Forms.CheckBox
    Friend WithEvents SW5 As System.Windows.Forms.CheckBox
    Friend WithEvents SW4 As System.Windows.Forms.CheckBox
    Friend WithEvents SW3 As System.Windows.Forms.CheckBox
    Friend WithEvents SW2 As System.Windows.Forms.CheckBox
    Friend WithEvents SW1 As System.Windows.Forms.CheckBox
    Friend WithEvents SW0 As System.Windows.Forms.CheckBox
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Button1 = New System.Windows.Forms.Button
        Me.LabelDeviceName = New System.Windows.Forms.Label
        Me.LabelSerialNumber = New System.Windows.Forms.Label
        Me.LabelVersion = New System.Windows.Forms.Label
        Me.LED0 = New System.Windows.Forms.CheckBox
        Me.LED1 = New System.Windows.Forms.CheckBox
        Me.LED2 = New System.Windows.Forms.CheckBox
        Me.LED3 = New System.Windows.Forms.CheckBox
        Me.LED4 = New System.Windows.Forms.CheckBox
        Me.LED5 = New System.Windows.Forms.CheckBox
        Me.LED6 = New System.Windows.Forms.CheckBox
        Me.LED7 = New System.Windows.Forms.CheckBox
        Me.SW7 = New System.Windows.Forms.CheckBox
        Me.SW6 = New System.Windows.Forms.CheckBox
        Me.SW5 = New System.Windows.Forms.CheckBox
        Me.SW4 = New System.Windows.Forms.CheckBox
        Me.SW3 = New System.Windows.Forms.CheckBox
        Me.SW2 = New System.Windows.Forms.CheckBox
        Me.SW1 = New System.Windows.Forms.CheckBox
        Me.SW0 = New System.Windows.Forms.CheckBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(16, 152)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "&Cancel"
        '
        'LabelDeviceName
        '
        Me.LabelDeviceName.Location = New System.Drawing.Point(16, 16)
        Me.LabelDeviceName.Name = "LabelDeviceName"
        Me.LabelDeviceName.Size = New System.Drawing.Size(384, 32)
        Me.LabelDeviceName.TabIndex = 1
        Me.LabelDeviceName.Text = "DeviceName"
        '
        'LabelSerialNumber
        '
        Me.LabelSerialNumber.Location = New System.Drawing.Point(16, 56)
        Me.LabelSerialNumber.Name = "LabelSerialNumber"
        Me.LabelSerialNumber.Size = New System.Drawing.Size(144, 16)
        Me.LabelSerialNumber.TabIndex = 2
        Me.LabelSerialNumber.Text = "SerialNumber"
        '
        'LabelVersion
        '
        Me.LabelVersion.Location = New System.Drawing.Point(16, 88)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(144, 16)
        Me.LabelVersion.TabIndex = 3
        Me.LabelVersion.Text = "Version"
        '
        'LED0
        '
        Me.LED0.Location = New System.Drawing.Point(288, 48)
        Me.LED0.Name = "LED0"
        Me.LED0.TabIndex = 4
        Me.LED0.Text = "LED P0.0"
        '
        'LED1
        '
        Me.LED1.Location = New System.Drawing.Point(288, 73)
        Me.LED1.Name = "LED1"
        Me.LED1.TabIndex = 5
        Me.LED1.Text = "LED P0.1"
        '
        'LED2
        '
        Me.LED2.Location = New System.Drawing.Point(288, 98)
        Me.LED2.Name = "LED2"
        Me.LED2.TabIndex = 6
        Me.LED2.Text = "LED P0.2"
        '
        'LED3
        '
        Me.LED3.Location = New System.Drawing.Point(288, 123)
        Me.LED3.Name = "LED3"
        Me.LED3.TabIndex = 7
        Me.LED3.Text = "LED P0.3"
        '
        'LED4
        '
        Me.LED4.Location = New System.Drawing.Point(288, 148)
        Me.LED4.Name = "LED4"
        Me.LED4.TabIndex = 8
        Me.LED4.Text = "LED P0.4"
        '
        'LED5
        '
        Me.LED5.Location = New System.Drawing.Point(288, 173)
        Me.LED5.Name = "LED5"
        Me.LED5.Size = New System.Drawing.Size(80, 24)
        Me.LED5.TabIndex = 9
        Me.LED5.Text = "LED P0.5"
        '
        'LED6
        '
        Me.LED6.Location = New System.Drawing.Point(288, 198)
        Me.LED6.Name = "LED6"
        Me.LED6.Size = New System.Drawing.Size(72, 24)
        Me.LED6.TabIndex = 10
        Me.LED6.Text = "LED P0.6"
        '
        'LED7
        '
        Me.LED7.Location = New System.Drawing.Point(288, 223)
        Me.LED7.Name = "LED7"
        Me.LED7.Size = New System.Drawing.Size(72, 24)
        Me.LED7.TabIndex = 11
        Me.LED7.Text = "LED P0.7"
        '
        'SW7
        '
        Me.SW7.Enabled = False
        Me.SW7.Location = New System.Drawing.Point(200, 223)
        Me.SW7.Name = "SW7"
        Me.SW7.Size = New System.Drawing.Size(72, 24)
        Me.SW7.TabIndex = 19
        Me.SW7.Text = "SW P0.7"
        '
        'SW6
        '
        Me.SW6.Enabled = False
        Me.SW6.Location = New System.Drawing.Point(200, 198)
        Me.SW6.Name = "SW6"
        Me.SW6.Size = New System.Drawing.Size(72, 24)
        Me.SW6.TabIndex = 18
        Me.SW6.Text = "SW P0.6"
        '
        'SW5
        '
        Me.SW5.Enabled = False
        Me.SW5.Location = New System.Drawing.Point(200, 173)
        Me.SW5.Name = "SW5"
        Me.SW5.Size = New System.Drawing.Size(72, 24)
        Me.SW5.TabIndex = 17
        Me.SW5.Text = "SW P0.5"
        '
        'SW4
        '
        Me.SW4.Enabled = False
        Me.SW4.Location = New System.Drawing.Point(200, 148)
        Me.SW4.Name = "SW4"
        Me.SW4.Size = New System.Drawing.Size(72, 24)
        Me.SW4.TabIndex = 16
        Me.SW4.Text = "SW P0.4"
        '
        'SW3
        '
        Me.SW3.Enabled = False
        Me.SW3.Location = New System.Drawing.Point(200, 123)
        Me.SW3.Name = "SW3"
        Me.SW3.Size = New System.Drawing.Size(72, 24)
        Me.SW3.TabIndex = 15
        Me.SW3.Text = "SW P0.3"
        '
        'SW2
        '
        Me.SW2.Enabled = False
        Me.SW2.Location = New System.Drawing.Point(200, 98)
        Me.SW2.Name = "SW2"
        Me.SW2.Size = New System.Drawing.Size(72, 24)
        Me.SW2.TabIndex = 14
        Me.SW2.Text = "SW P0.2"
        '
        'SW1
        '
        Me.SW1.Enabled = False
        Me.SW1.Location = New System.Drawing.Point(200, 73)
        Me.SW1.Name = "SW1"
        Me.SW1.Size = New System.Drawing.Size(72, 24)
        Me.SW1.TabIndex = 13
        Me.SW1.Text = "SW P0.1"
        '
        'SW0
        '
        Me.SW0.Enabled = False
        Me.SW0.Location = New System.Drawing.Point(200, 48)
        Me.SW0.Name = "SW0"
        Me.SW0.Size = New System.Drawing.Size(72, 24)
        Me.SW0.TabIndex = 12
        Me.SW0.Text = "SW P0.0"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 270)
        Me.Controls.Add(Me.SW7)
        Me.Controls.Add(Me.SW6)
        Me.Controls.Add(Me.SW5)
        Me.Controls.Add(Me.SW4)
        Me.Controls.Add(Me.SW3)
        Me.Controls.Add(Me.SW2)
        Me.Controls.Add(Me.SW1)
        Me.Controls.Add(Me.SW0)
        Me.Controls.Add(Me.LED7)
        Me.Controls.Add(Me.LED6)
        Me.Controls.Add(Me.LED5)
        Me.Controls.Add(Me.LED4)
        Me.Controls.Add(Me.LED3)
        Me.Controls.Add(Me.LED2)
        Me.Controls.Add(Me.LED1)
        Me.Controls.Add(Me.LED0)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.LabelSerialNumber)
        Me.Controls.Add(Me.LabelDeviceName)
        Me.Controls.Add(Me.Button1)
        Me.Name = "MainForm"
        Me.Text = "USB IO VB.Net Example"
        Me.ResumeLayout(False)

    End Sub

End Class
