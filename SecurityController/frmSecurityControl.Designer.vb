Partial Class frmSecurityControl
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents btnOpenGateA As System.Windows.Forms.Button
	Friend WithEvents btnOpenGateB As System.Windows.Forms.Button
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents btnStopService As System.Windows.Forms.Button
	Friend WithEvents btnStartService As System.Windows.Forms.Button
	Friend WithEvents btnFireAlarmZoneA As System.Windows.Forms.Button
	Friend WithEvents btnSprinklerZoneA As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.btnOpenGateA = New System.Windows.Forms.Button
		Me.btnOpenGateB = New System.Windows.Forms.Button
		Me.btnFireAlarmZoneA = New System.Windows.Forms.Button
		Me.btnSprinklerZoneA = New System.Windows.Forms.Button
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.btnStartService = New System.Windows.Forms.Button
		Me.btnStopService = New System.Windows.Forms.Button
		Me.GroupBox1.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.SuspendLayout()
		'
		'btnOpenGateA
		'
		Me.btnOpenGateA.Location = New System.Drawing.Point(16, 24)
		Me.btnOpenGateA.Name = "btnOpenGateA"
		Me.btnOpenGateA.Size = New System.Drawing.Size(176, 23)
		Me.btnOpenGateA.TabIndex = 0
		Me.btnOpenGateA.Text = "Open Gate A"
		'
		'btnOpenGateB
		'
		Me.btnOpenGateB.Location = New System.Drawing.Point(16, 64)
		Me.btnOpenGateB.Name = "btnOpenGateB"
		Me.btnOpenGateB.Size = New System.Drawing.Size(176, 23)
		Me.btnOpenGateB.TabIndex = 1
		Me.btnOpenGateB.Text = "Open Gate B"
		'
		'btnFireAlarmZoneA
		'
		Me.btnFireAlarmZoneA.Location = New System.Drawing.Point(16, 104)
		Me.btnFireAlarmZoneA.Name = "btnFireAlarmZoneA"
		Me.btnFireAlarmZoneA.Size = New System.Drawing.Size(176, 23)
		Me.btnFireAlarmZoneA.TabIndex = 2
		Me.btnFireAlarmZoneA.Text = "Zone A Fire Alarm"
		'
		'btnSprinklerZoneA
		'
		Me.btnSprinklerZoneA.Location = New System.Drawing.Point(16, 144)
		Me.btnSprinklerZoneA.Name = "btnSprinklerZoneA"
		Me.btnSprinklerZoneA.Size = New System.Drawing.Size(176, 23)
		Me.btnSprinklerZoneA.TabIndex = 3
		Me.btnSprinklerZoneA.Text = "Zone A Sprinkler"
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.btnSprinklerZoneA)
		Me.GroupBox1.Controls.Add(Me.btnFireAlarmZoneA)
		Me.GroupBox1.Controls.Add(Me.btnOpenGateB)
		Me.GroupBox1.Controls.Add(Me.btnOpenGateA)
		Me.GroupBox1.Location = New System.Drawing.Point(16, 32)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(208, 176)
		Me.GroupBox1.TabIndex = 4
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Commands"
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.btnStartService)
		Me.GroupBox2.Controls.Add(Me.btnStopService)
		Me.GroupBox2.Location = New System.Drawing.Point(248, 32)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(144, 104)
		Me.GroupBox2.TabIndex = 5
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Services"
		'
		'btnStartService
		'
		Me.btnStartService.Location = New System.Drawing.Point(8, 24)
		Me.btnStartService.Name = "btnStartService"
		Me.btnStartService.Size = New System.Drawing.Size(120, 23)
		Me.btnStartService.TabIndex = 7
		Me.btnStartService.Text = "Start Service"
		'
		'btnStopService
		'
		Me.btnStopService.Location = New System.Drawing.Point(8, 64)
		Me.btnStopService.Name = "btnStopService"
		Me.btnStopService.Size = New System.Drawing.Size(120, 23)
		Me.btnStopService.TabIndex = 6
		Me.btnStopService.Text = "Stop Service"
		'
		'frmSecurityControl
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
		Me.ClientSize = New System.Drawing.Size(440, 239)
		Me.Controls.Add(Me.GroupBox2)
		Me.Controls.Add(Me.GroupBox1)
		Me.Name = "frmGateControl"
		Me.Text = "Security Control"
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
