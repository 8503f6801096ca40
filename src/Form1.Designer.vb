<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
		Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
		Me.cbbCOMPorts = New System.Windows.Forms.ComboBox()
		Me.btnConnect = New System.Windows.Forms.Button()
		Me.btnStartCapture = New System.Windows.Forms.Button()
		Me.GroupBox3 = New System.Windows.Forms.GroupBox()
		Me.lblBattery = New System.Windows.Forms.Label()
		Me.lblLabelBattery = New System.Windows.Forms.Label()
		Me.lblCurrentFlash = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.pgbBytesReceived = New System.Windows.Forms.ProgressBar()
		Me.lblElapsedTime = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.lblPacketNo = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.lblFilename = New System.Windows.Forms.Label()
		Me.lblComplete = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.lblBytes = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.lblBytesReceived = New System.Windows.Forms.Label()
		Me.lblTimeout = New System.Windows.Forms.Label()
		Me.chkXmodemType = New System.Windows.Forms.CheckBox()
		Me.cbbDateFormat = New System.Windows.Forms.ComboBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.lblNakCount = New System.Windows.Forms.Label()
		Me.lblT2 = New System.Windows.Forms.Label()
		Me.lblT1 = New System.Windows.Forms.Label()
		Me.lblP2 = New System.Windows.Forms.Label()
		Me.lblP1 = New System.Windows.Forms.Label()
		Me.lblTime = New System.Windows.Forms.Label()
		Me.lblDate = New System.Windows.Forms.Label()
		Me.lblLabelT2 = New System.Windows.Forms.Label()
		Me.lblLabelT1 = New System.Windows.Forms.Label()
		Me.lblLabelP2 = New System.Windows.Forms.Label()
		Me.lblLabelP1 = New System.Windows.Forms.Label()
		Me.lblLabelTime = New System.Windows.Forms.Label()
		Me.lblLabelDate = New System.Windows.Forms.Label()
		Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
		Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
		Me.tmrMsec = New System.Windows.Forms.Timer(Me.components)
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.tmrSeconds = New System.Windows.Forms.Timer(Me.components)
		Me.Label7 = New System.Windows.Forms.Label()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.lblACK = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.lblPkt = New System.Windows.Forms.Label()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.PictureBox1 = New System.Windows.Forms.PictureBox()
		Me.GroupBox3.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'OpenFileDialog1
		'
		Me.OpenFileDialog1.FileName = "OpenFileDialog1"
		'
		'cbbCOMPorts
		'
		Me.cbbCOMPorts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbbCOMPorts.Location = New System.Drawing.Point(6, 19)
		Me.cbbCOMPorts.Name = "cbbCOMPorts"
		Me.cbbCOMPorts.Size = New System.Drawing.Size(120, 21)
		Me.cbbCOMPorts.TabIndex = 1
		Me.cbbCOMPorts.TabStop = False
		'
		'btnConnect
		'
		Me.btnConnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnConnect.Location = New System.Drawing.Point(6, 46)
		Me.btnConnect.Name = "btnConnect"
		Me.btnConnect.Size = New System.Drawing.Size(120, 21)
		Me.btnConnect.TabIndex = 2
		Me.btnConnect.TabStop = False
		Me.btnConnect.Text = "Connect"
		Me.btnConnect.UseVisualStyleBackColor = True
		'
		'btnStartCapture
		'
		Me.btnStartCapture.Location = New System.Drawing.Point(6, 73)
		Me.btnStartCapture.Name = "btnStartCapture"
		Me.btnStartCapture.Size = New System.Drawing.Size(120, 25)
		Me.btnStartCapture.TabIndex = 19
		Me.btnStartCapture.TabStop = False
		Me.btnStartCapture.Text = "Start Data Capture"
		Me.btnStartCapture.UseVisualStyleBackColor = True
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.lblBattery)
		Me.GroupBox3.Controls.Add(Me.lblLabelBattery)
		Me.GroupBox3.Controls.Add(Me.lblCurrentFlash)
		Me.GroupBox3.Controls.Add(Me.Label6)
		Me.GroupBox3.Controls.Add(Me.pgbBytesReceived)
		Me.GroupBox3.Controls.Add(Me.lblElapsedTime)
		Me.GroupBox3.Controls.Add(Me.Label5)
		Me.GroupBox3.Controls.Add(Me.lblPacketNo)
		Me.GroupBox3.Controls.Add(Me.Label4)
		Me.GroupBox3.Controls.Add(Me.lblFilename)
		Me.GroupBox3.Controls.Add(Me.lblComplete)
		Me.GroupBox3.Controls.Add(Me.Label2)
		Me.GroupBox3.Controls.Add(Me.lblBytes)
		Me.GroupBox3.Controls.Add(Me.Label3)
		Me.GroupBox3.Controls.Add(Me.lblBytesReceived)
		Me.GroupBox3.Controls.Add(Me.lblTimeout)
		Me.GroupBox3.Controls.Add(Me.chkXmodemType)
		Me.GroupBox3.Controls.Add(Me.cbbDateFormat)
		Me.GroupBox3.Controls.Add(Me.Label1)
		Me.GroupBox3.Controls.Add(Me.btnStartCapture)
		Me.GroupBox3.Controls.Add(Me.btnConnect)
		Me.GroupBox3.Controls.Add(Me.cbbCOMPorts)
		Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox3.Location = New System.Drawing.Point(15, 106)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(405, 180)
		Me.GroupBox3.TabIndex = 43
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "Communication"
		'
		'lblBattery
		'
		Me.lblBattery.AutoSize = True
		Me.lblBattery.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBattery.Location = New System.Drawing.Point(61, 159)
		Me.lblBattery.Name = "lblBattery"
		Me.lblBattery.Size = New System.Drawing.Size(29, 13)
		Me.lblBattery.TabIndex = 91
		Me.lblBattery.Text = "0.0V"
		'
		'lblLabelBattery
		'
		Me.lblLabelBattery.AutoSize = True
		Me.lblLabelBattery.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabelBattery.Location = New System.Drawing.Point(8, 159)
		Me.lblLabelBattery.Name = "lblLabelBattery"
		Me.lblLabelBattery.Size = New System.Drawing.Size(47, 13)
		Me.lblLabelBattery.TabIndex = 91
		Me.lblLabelBattery.Text = "Battery"
		'
		'lblCurrentFlash
		'
		Me.lblCurrentFlash.AutoSize = True
		Me.lblCurrentFlash.Location = New System.Drawing.Point(348, 154)
		Me.lblCurrentFlash.Name = "lblCurrentFlash"
		Me.lblCurrentFlash.Size = New System.Drawing.Size(13, 13)
		Me.lblCurrentFlash.TabIndex = 64
		Me.lblCurrentFlash.Text = "0"
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.Location = New System.Drawing.Point(128, 154)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(13, 13)
		Me.Label6.TabIndex = 63
		Me.Label6.Text = "0"
		'
		'pgbBytesReceived
		'
		Me.pgbBytesReceived.Location = New System.Drawing.Point(147, 149)
		Me.pgbBytesReceived.MarqueeAnimationSpeed = 1000
		Me.pgbBytesReceived.Maximum = 1000
		Me.pgbBytesReceived.Name = "pgbBytesReceived"
		Me.pgbBytesReceived.Size = New System.Drawing.Size(192, 23)
		Me.pgbBytesReceived.TabIndex = 62
		'
		'lblElapsedTime
		'
		Me.lblElapsedTime.AutoSize = True
		Me.lblElapsedTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblElapsedTime.Location = New System.Drawing.Point(269, 103)
		Me.lblElapsedTime.Name = "lblElapsedTime"
		Me.lblElapsedTime.Size = New System.Drawing.Size(50, 13)
		Me.lblElapsedTime.TabIndex = 61
		Me.lblElapsedTime.Text = "0:00:00"
		Me.lblElapsedTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.Location = New System.Drawing.Point(144, 103)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(87, 13)
		Me.Label5.TabIndex = 60
		Me.Label5.Text = "Elapsed Time:"
		'
		'lblPacketNo
		'
		Me.lblPacketNo.AutoSize = True
		Me.lblPacketNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPacketNo.Location = New System.Drawing.Point(269, 77)
		Me.lblPacketNo.Name = "lblPacketNo"
		Me.lblPacketNo.Size = New System.Drawing.Size(14, 13)
		Me.lblPacketNo.TabIndex = 58
		Me.lblPacketNo.Text = "0"
		Me.lblPacketNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.Location = New System.Drawing.Point(144, 77)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(59, 13)
		Me.Label4.TabIndex = 57
		Me.Label4.Text = "Packet#:"
		'
		'lblFilename
		'
		Me.lblFilename.AutoSize = True
		Me.lblFilename.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFilename.Location = New System.Drawing.Point(211, 16)
		Me.lblFilename.Name = "lblFilename"
		Me.lblFilename.Size = New System.Drawing.Size(0, 13)
		Me.lblFilename.TabIndex = 54
		'
		'lblComplete
		'
		Me.lblComplete.AutoSize = True
		Me.lblComplete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComplete.ForeColor = System.Drawing.Color.Red
		Me.lblComplete.Location = New System.Drawing.Point(37, 137)
		Me.lblComplete.Name = "lblComplete"
		Me.lblComplete.Size = New System.Drawing.Size(73, 13)
		Me.lblComplete.TabIndex = 56
		Me.lblComplete.Text = "COMPLETE"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.Location = New System.Drawing.Point(144, 16)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(61, 13)
		Me.Label2.TabIndex = 53
		Me.Label2.Text = "Filename:"
		'
		'lblBytes
		'
		Me.lblBytes.AutoSize = True
		Me.lblBytes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBytes.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.lblBytes.Location = New System.Drawing.Point(269, 127)
		Me.lblBytes.Name = "lblBytes"
		Me.lblBytes.Size = New System.Drawing.Size(14, 13)
		Me.lblBytes.TabIndex = 55
		Me.lblBytes.Text = "0"
		Me.lblBytes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.Location = New System.Drawing.Point(144, 127)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(100, 13)
		Me.Label3.TabIndex = 54
		Me.Label3.Text = "Bytes Received:"
		'
		'lblBytesReceived
		'
		Me.lblBytesReceived.AutoSize = True
		Me.lblBytesReceived.Location = New System.Drawing.Point(176, 140)
		Me.lblBytesReceived.Name = "lblBytesReceived"
		Me.lblBytesReceived.Size = New System.Drawing.Size(0, 13)
		Me.lblBytesReceived.TabIndex = 53
		'
		'lblTimeout
		'
		Me.lblTimeout.AutoSize = True
		Me.lblTimeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTimeout.ForeColor = System.Drawing.Color.Red
		Me.lblTimeout.Location = New System.Drawing.Point(36, 124)
		Me.lblTimeout.Name = "lblTimeout"
		Me.lblTimeout.Size = New System.Drawing.Size(63, 13)
		Me.lblTimeout.TabIndex = 46
		Me.lblTimeout.Text = "TIMEOUT"
		Me.lblTimeout.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lblTimeout.Visible = False
		'
		'chkXmodemType
		'
		Me.chkXmodemType.AutoSize = True
		Me.chkXmodemType.Checked = True
		Me.chkXmodemType.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkXmodemType.Location = New System.Drawing.Point(23, 104)
		Me.chkXmodemType.Name = "chkXmodemType"
		Me.chkXmodemType.Size = New System.Drawing.Size(87, 17)
		Me.chkXmodemType.TabIndex = 45
		Me.chkXmodemType.Text = "XMODEM1K"
		Me.chkXmodemType.UseVisualStyleBackColor = True
		'
		'cbbDateFormat
		'
		Me.cbbDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbbDateFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbbDateFormat.Location = New System.Drawing.Point(249, 42)
		Me.cbbDateFormat.Name = "cbbDateFormat"
		Me.cbbDateFormat.Size = New System.Drawing.Size(98, 21)
		Me.cbbDateFormat.TabIndex = 23
		Me.cbbDateFormat.TabStop = False
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(144, 50)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(80, 13)
		Me.Label1.TabIndex = 25
		Me.Label1.Text = "Date Format:"
		'
		'lblNakCount
		'
		Me.lblNakCount.AutoSize = True
		Me.lblNakCount.Location = New System.Drawing.Point(104, 16)
		Me.lblNakCount.Name = "lblNakCount"
		Me.lblNakCount.Size = New System.Drawing.Size(13, 13)
		Me.lblNakCount.TabIndex = 53
		Me.lblNakCount.Text = "0"
		'
		'lblT2
		'
		Me.lblT2.AutoSize = True
		Me.lblT2.Location = New System.Drawing.Point(353, 38)
		Me.lblT2.Name = "lblT2"
		Me.lblT2.Size = New System.Drawing.Size(34, 13)
		Me.lblT2.TabIndex = 52
		Me.lblT2.Text = "000.0"
		'
		'lblT1
		'
		Me.lblT1.AutoSize = True
		Me.lblT1.Location = New System.Drawing.Point(295, 38)
		Me.lblT1.Name = "lblT1"
		Me.lblT1.Size = New System.Drawing.Size(34, 13)
		Me.lblT1.TabIndex = 51
		Me.lblT1.Text = "000.0"
		'
		'lblP2
		'
		Me.lblP2.AutoSize = True
		Me.lblP2.Location = New System.Drawing.Point(226, 38)
		Me.lblP2.Name = "lblP2"
		Me.lblP2.Size = New System.Drawing.Size(52, 13)
		Me.lblP2.TabIndex = 50
		Me.lblP2.Text = "00000.00"
		'
		'lblP1
		'
		Me.lblP1.AutoSize = True
		Me.lblP1.Location = New System.Drawing.Point(153, 38)
		Me.lblP1.Name = "lblP1"
		Me.lblP1.Size = New System.Drawing.Size(52, 13)
		Me.lblP1.TabIndex = 49
		Me.lblP1.Text = "00000.00"
		'
		'lblTime
		'
		Me.lblTime.AutoSize = True
		Me.lblTime.Location = New System.Drawing.Point(89, 38)
		Me.lblTime.Name = "lblTime"
		Me.lblTime.Size = New System.Drawing.Size(49, 13)
		Me.lblTime.TabIndex = 48
		Me.lblTime.Text = "00:00:00"
		'
		'lblDate
		'
		Me.lblDate.AutoSize = True
		Me.lblDate.Location = New System.Drawing.Point(8, 38)
		Me.lblDate.Name = "lblDate"
		Me.lblDate.Size = New System.Drawing.Size(53, 13)
		Me.lblDate.TabIndex = 47
		Me.lblDate.Text = "00/00/00"
		'
		'lblLabelT2
		'
		Me.lblLabelT2.AutoSize = True
		Me.lblLabelT2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabelT2.Location = New System.Drawing.Point(353, 25)
		Me.lblLabelT2.Name = "lblLabelT2"
		Me.lblLabelT2.Size = New System.Drawing.Size(22, 13)
		Me.lblLabelT2.TabIndex = 29
		Me.lblLabelT2.Text = "T2"
		'
		'lblLabelT1
		'
		Me.lblLabelT1.AutoSize = True
		Me.lblLabelT1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabelT1.Location = New System.Drawing.Point(295, 25)
		Me.lblLabelT1.Name = "lblLabelT1"
		Me.lblLabelT1.Size = New System.Drawing.Size(22, 13)
		Me.lblLabelT1.TabIndex = 28
		Me.lblLabelT1.Text = "T1"
		'
		'lblLabelP2
		'
		Me.lblLabelP2.AutoSize = True
		Me.lblLabelP2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabelP2.Location = New System.Drawing.Point(226, 25)
		Me.lblLabelP2.Name = "lblLabelP2"
		Me.lblLabelP2.Size = New System.Drawing.Size(22, 13)
		Me.lblLabelP2.TabIndex = 27
		Me.lblLabelP2.Text = "P2"
		'
		'lblLabelP1
		'
		Me.lblLabelP1.AutoSize = True
		Me.lblLabelP1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabelP1.Location = New System.Drawing.Point(154, 25)
		Me.lblLabelP1.Name = "lblLabelP1"
		Me.lblLabelP1.Size = New System.Drawing.Size(22, 13)
		Me.lblLabelP1.TabIndex = 26
		Me.lblLabelP1.Text = "P1"
		'
		'lblLabelTime
		'
		Me.lblLabelTime.AutoSize = True
		Me.lblLabelTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabelTime.Location = New System.Drawing.Point(89, 25)
		Me.lblLabelTime.Name = "lblLabelTime"
		Me.lblLabelTime.Size = New System.Drawing.Size(37, 13)
		Me.lblLabelTime.TabIndex = 25
		Me.lblLabelTime.Text = "TIME"
		'
		'lblLabelDate
		'
		Me.lblLabelDate.AutoSize = True
		Me.lblLabelDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabelDate.Location = New System.Drawing.Point(21, 25)
		Me.lblLabelDate.Name = "lblLabelDate"
		Me.lblLabelDate.Size = New System.Drawing.Size(40, 13)
		Me.lblLabelDate.TabIndex = 24
		Me.lblLabelDate.Text = "DATE"
		'
		'FolderBrowserDialog1
		'
		Me.FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.lblLabelTime)
		Me.GroupBox1.Controls.Add(Me.lblLabelT2)
		Me.GroupBox1.Controls.Add(Me.lblT2)
		Me.GroupBox1.Controls.Add(Me.lblLabelT1)
		Me.GroupBox1.Controls.Add(Me.lblT1)
		Me.GroupBox1.Controls.Add(Me.lblLabelP2)
		Me.GroupBox1.Controls.Add(Me.lblLabelP1)
		Me.GroupBox1.Controls.Add(Me.lblP2)
		Me.GroupBox1.Controls.Add(Me.lblTime)
		Me.GroupBox1.Controls.Add(Me.lblDate)
		Me.GroupBox1.Controls.Add(Me.lblLabelDate)
		Me.GroupBox1.Controls.Add(Me.lblP1)
		Me.GroupBox1.Location = New System.Drawing.Point(15, 292)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(405, 64)
		Me.GroupBox1.TabIndex = 90
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Data"
		'
		'tmrSeconds
		'
		Me.tmrSeconds.Interval = 1000
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.Location = New System.Drawing.Point(11, 16)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(60, 13)
		Me.Label7.TabIndex = 91
		Me.Label7.Text = "NAK Count"
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.Location = New System.Drawing.Point(150, 16)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(59, 13)
		Me.Label8.TabIndex = 92
		Me.Label8.Text = "ACK Count"
		'
		'lblACK
		'
		Me.lblACK.AutoSize = True
		Me.lblACK.Location = New System.Drawing.Point(242, 16)
		Me.lblACK.Name = "lblACK"
		Me.lblACK.Size = New System.Drawing.Size(13, 13)
		Me.lblACK.TabIndex = 93
		Me.lblACK.Text = "0"
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.Location = New System.Drawing.Point(288, 16)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(41, 13)
		Me.Label10.TabIndex = 94
		Me.Label10.Text = "Packet"
		'
		'lblPkt
		'
		Me.lblPkt.AutoSize = True
		Me.lblPkt.Location = New System.Drawing.Point(362, 16)
		Me.lblPkt.Name = "lblPkt"
		Me.lblPkt.Size = New System.Drawing.Size(13, 13)
		Me.lblPkt.TabIndex = 95
		Me.lblPkt.Text = "0"
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.lblPkt)
		Me.GroupBox2.Controls.Add(Me.Label10)
		Me.GroupBox2.Controls.Add(Me.lblNakCount)
		Me.GroupBox2.Controls.Add(Me.lblACK)
		Me.GroupBox2.Controls.Add(Me.Label7)
		Me.GroupBox2.Controls.Add(Me.Label8)
		Me.GroupBox2.Location = New System.Drawing.Point(15, 362)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(405, 43)
		Me.GroupBox2.TabIndex = 96
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Debug"
		'
		'PictureBox1
		'
		Me.PictureBox1.Image = My.Resources.Resources.trax_transparent
		Me.PictureBox1.Location = New System.Drawing.Point(22, 13)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(397, 87)
		Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.PictureBox1.TabIndex = 97
		Me.PictureBox1.TabStop = False
		'
		'Form1
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(437, 417)
		Me.Controls.Add(Me.PictureBox1)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.GroupBox3)
		Me.Controls.Add(Me.GroupBox2)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "Form1"
		Me.Text = "NORLERO 6000_3102_B05 UNL"
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox3.PerformLayout()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents cbbCOMPorts As ComboBox
    Friend WithEvents btnConnect As Button
    Friend WithEvents btnStartCapture As Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents SerialPort1 As IO.Ports.SerialPort
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents tmrMsec As Timer
    Friend WithEvents cbbDateFormat As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnDownload As Button
    Friend WithEvents lblLabelT2 As Label
    Friend WithEvents lblLabelT1 As Label
    Friend WithEvents lblLabelP2 As Label
    Friend WithEvents lblLabelP1 As Label
    Friend WithEvents lblLabelTime As Label
    Friend WithEvents lblLabelDate As Label
    Friend WithEvents chkXmodemType As CheckBox
    Friend WithEvents lblTimeout As Label
    Friend WithEvents lblT2 As Label
    Friend WithEvents lblT1 As Label
    Friend WithEvents lblP2 As Label
    Friend WithEvents lblP1 As Label
    Friend WithEvents lblTime As Label
    Friend WithEvents lblDate As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblBytesReceived As Label
    Friend WithEvents lblBytes As Label
    Friend WithEvents lblComplete As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lblFilename As Label
    Friend WithEvents lblPacketNo As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents lblElapsedTime As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents tmrSeconds As Timer
    Friend WithEvents pgbBytesReceived As ProgressBar
    Friend WithEvents lblCurrentFlash As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents lblBattery As Label
    Friend WithEvents lblLabelBattery As Label
    Friend WithEvents lblNakCount As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents lblACK As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents lblPkt As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents PictureBox1 As PictureBox
End Class
