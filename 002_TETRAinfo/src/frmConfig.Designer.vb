<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblTransp = New System.Windows.Forms.Label
        Me.lblBlue = New System.Windows.Forms.Label
        Me.lblGreen = New System.Windows.Forms.Label
        Me.lblRed = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.trkTransp = New System.Windows.Forms.TrackBar
        Me.trkBlue = New System.Windows.Forms.TrackBar
        Me.trkGreen = New System.Windows.Forms.TrackBar
        Me.trkRed = New System.Windows.Forms.TrackBar
        Me.btnSave = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnFontType = New System.Windows.Forms.Button
        Me.lblSchrift = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txtTCuserkey = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtTCServer = New System.Windows.Forms.TextBox
        Me.txtTCPort = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtPort2 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtPort1 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.chkGSSIname = New System.Windows.Forms.CheckBox
        Me.txtTimerSek = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblKey4 = New System.Windows.Forms.Label
        Me.txtKey4 = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblKey3 = New System.Windows.Forms.Label
        Me.txtKey3 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblKey2 = New System.Windows.Forms.Label
        Me.txtKey2 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblKey1 = New System.Windows.Forms.Label
        Me.txtKey1 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkIgnoreConfig = New System.Windows.Forms.CheckBox
        Me.lblTCReceive = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        CType(Me.trkTransp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkRed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblTransp)
        Me.GroupBox1.Controls.Add(Me.lblBlue)
        Me.GroupBox1.Controls.Add(Me.lblGreen)
        Me.GroupBox1.Controls.Add(Me.lblRed)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.trkTransp)
        Me.GroupBox1.Controls.Add(Me.trkBlue)
        Me.GroupBox1.Controls.Add(Me.trkGreen)
        Me.GroupBox1.Controls.Add(Me.trkRed)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(344, 11)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(273, 237)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Hintergrundfarbe"
        '
        'lblTransp
        '
        Me.lblTransp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTransp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransp.Location = New System.Drawing.Point(239, 184)
        Me.lblTransp.Name = "lblTransp"
        Me.lblTransp.Size = New System.Drawing.Size(27, 15)
        Me.lblTransp.TabIndex = 10
        Me.lblTransp.Text = "255"
        '
        'lblBlue
        '
        Me.lblBlue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBlue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBlue.Location = New System.Drawing.Point(239, 132)
        Me.lblBlue.Name = "lblBlue"
        Me.lblBlue.Size = New System.Drawing.Size(27, 15)
        Me.lblBlue.TabIndex = 9
        Me.lblBlue.Text = "255"
        '
        'lblGreen
        '
        Me.lblGreen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGreen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGreen.Location = New System.Drawing.Point(239, 80)
        Me.lblGreen.Name = "lblGreen"
        Me.lblGreen.Size = New System.Drawing.Size(27, 15)
        Me.lblGreen.TabIndex = 9
        Me.lblGreen.Text = "255"
        '
        'lblRed
        '
        Me.lblRed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRed.Location = New System.Drawing.Point(239, 30)
        Me.lblRed.Name = "lblRed"
        Me.lblRed.Size = New System.Drawing.Size(27, 15)
        Me.lblRed.TabIndex = 8
        Me.lblRed.Text = "255"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 184)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Transp.:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 134)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Blau:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Grün:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Rot:"
        '
        'trkTransp
        '
        Me.trkTransp.LargeChange = 10
        Me.trkTransp.Location = New System.Drawing.Point(58, 172)
        Me.trkTransp.Maximum = 100
        Me.trkTransp.Name = "trkTransp"
        Me.trkTransp.Size = New System.Drawing.Size(175, 45)
        Me.trkTransp.TabIndex = 3
        Me.trkTransp.TickFrequency = 10
        Me.trkTransp.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'trkBlue
        '
        Me.trkBlue.LargeChange = 16
        Me.trkBlue.Location = New System.Drawing.Point(58, 121)
        Me.trkBlue.Maximum = 255
        Me.trkBlue.Name = "trkBlue"
        Me.trkBlue.Size = New System.Drawing.Size(175, 45)
        Me.trkBlue.TabIndex = 2
        Me.trkBlue.TickFrequency = 16
        Me.trkBlue.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'trkGreen
        '
        Me.trkGreen.LargeChange = 16
        Me.trkGreen.Location = New System.Drawing.Point(58, 70)
        Me.trkGreen.Maximum = 255
        Me.trkGreen.Name = "trkGreen"
        Me.trkGreen.Size = New System.Drawing.Size(175, 45)
        Me.trkGreen.TabIndex = 1
        Me.trkGreen.TickFrequency = 16
        Me.trkGreen.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'trkRed
        '
        Me.trkRed.LargeChange = 16
        Me.trkRed.Location = New System.Drawing.Point(58, 19)
        Me.trkRed.Maximum = 255
        Me.trkRed.Name = "trkRed"
        Me.trkRed.Size = New System.Drawing.Size(175, 45)
        Me.trkRed.TabIndex = 0
        Me.trkRed.TickFrequency = 16
        Me.trkRed.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(494, 363)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(102, 31)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Speichern"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnFontType)
        Me.GroupBox2.Controls.Add(Me.lblSchrift)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(344, 254)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(273, 84)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Schrift"
        '
        'btnFontType
        '
        Me.btnFontType.Location = New System.Drawing.Point(6, 19)
        Me.btnFontType.Name = "btnFontType"
        Me.btnFontType.Size = New System.Drawing.Size(65, 51)
        Me.btnFontType.TabIndex = 5
        Me.btnFontType.Text = "Wählen"
        Me.btnFontType.UseVisualStyleBackColor = True
        '
        'lblSchrift
        '
        Me.lblSchrift.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSchrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSchrift.Location = New System.Drawing.Point(77, 13)
        Me.lblSchrift.Name = "lblSchrift"
        Me.lblSchrift.Size = New System.Drawing.Size(189, 64)
        Me.lblSchrift.TabIndex = 4
        Me.lblSchrift.Text = "Beispiel"
        Me.lblSchrift.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(363, 363)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(102, 31)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Abbrechen"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblTCReceive)
        Me.GroupBox3.Controls.Add(Me.txtTCuserkey)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.txtTCServer)
        Me.GroupBox3.Controls.Add(Me.txtTCPort)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.txtPort2)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.txtPort1)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(12, 271)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(326, 102)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Netzwerk"
        '
        'txtTCuserkey
        '
        Me.txtTCuserkey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTCuserkey.Location = New System.Drawing.Point(76, 73)
        Me.txtTCuserkey.MaxLength = 100
        Me.txtTCuserkey.Name = "txtTCuserkey"
        Me.txtTCuserkey.Size = New System.Drawing.Size(244, 20)
        Me.txtTCuserkey.TabIndex = 13
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(6, 76)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(49, 13)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "Userkey:"
        '
        'txtTCServer
        '
        Me.txtTCServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTCServer.Location = New System.Drawing.Point(76, 44)
        Me.txtTCServer.MaxLength = 90
        Me.txtTCServer.Name = "txtTCServer"
        Me.txtTCServer.Size = New System.Drawing.Size(134, 20)
        Me.txtTCServer.TabIndex = 11
        '
        'txtTCPort
        '
        Me.txtTCPort.Location = New System.Drawing.Point(268, 44)
        Me.txtTCPort.MaxLength = 5
        Me.txtTCPort.Name = "txtTCPort"
        Me.txtTCPort.Size = New System.Drawing.Size(52, 20)
        Me.txtTCPort.TabIndex = 12
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(216, 47)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(46, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "TC Port:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(6, 47)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(58, 13)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "TC Server:"
        '
        'txtPort2
        '
        Me.txtPort2.Location = New System.Drawing.Point(219, 16)
        Me.txtPort2.MaxLength = 5
        Me.txtPort2.Name = "txtPort2"
        Me.txtPort2.Size = New System.Drawing.Size(52, 20)
        Me.txtPort2.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(149, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "UDP Port 2:"
        '
        'txtPort1
        '
        Me.txtPort1.Location = New System.Drawing.Point(76, 16)
        Me.txtPort1.MaxLength = 5
        Me.txtPort1.Name = "txtPort1"
        Me.txtPort1.Size = New System.Drawing.Size(52, 20)
        Me.txtPort1.TabIndex = 6
        Me.txtPort1.Text = "12121"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "UDP Port 1:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkGSSIname)
        Me.GroupBox4.Controls.Add(Me.txtTimerSek)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(220, 65)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Anzeige"
        '
        'chkGSSIname
        '
        Me.chkGSSIname.AutoSize = True
        Me.chkGSSIname.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGSSIname.Location = New System.Drawing.Point(9, 42)
        Me.chkGSSIname.Name = "chkGSSIname"
        Me.chkGSSIname.Size = New System.Drawing.Size(134, 17)
        Me.chkGSSIname.TabIndex = 6
        Me.chkGSSIname.Text = "GSSI-Namen anzeigen"
        Me.chkGSSIname.UseVisualStyleBackColor = True
        '
        'txtTimerSek
        '
        Me.txtTimerSek.Location = New System.Drawing.Point(122, 15)
        Me.txtTimerSek.MaxLength = 3
        Me.txtTimerSek.Name = "txtTimerSek"
        Me.txtTimerSek.Size = New System.Drawing.Size(31, 20)
        Me.txtTimerSek.TabIndex = 5
        Me.txtTimerSek.Text = "999"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Im Vordergund (Sek.):"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.lblKey4)
        Me.GroupBox5.Controls.Add(Me.txtKey4)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.lblKey3)
        Me.GroupBox5.Controls.Add(Me.txtKey3)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.lblKey2)
        Me.GroupBox5.Controls.Add(Me.txtKey2)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.lblKey1)
        Me.GroupBox5.Controls.Add(Me.txtKey1)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(12, 83)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(220, 180)
        Me.GroupBox5.TabIndex = 7
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Marker"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(127, 151)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(19, 13)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "=>"
        '
        'lblKey4
        '
        Me.lblKey4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKey4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKey4.Location = New System.Drawing.Point(149, 145)
        Me.lblKey4.Name = "lblKey4"
        Me.lblKey4.Size = New System.Drawing.Size(64, 26)
        Me.lblKey4.TabIndex = 19
        '
        'txtKey4
        '
        Me.txtKey4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKey4.Location = New System.Drawing.Point(8, 148)
        Me.txtKey4.MaxLength = 20
        Me.txtKey4.Name = "txtKey4"
        Me.txtKey4.Size = New System.Drawing.Size(113, 20)
        Me.txtKey4.TabIndex = 18
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(127, 120)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(19, 13)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "=>"
        '
        'lblKey3
        '
        Me.lblKey3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKey3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKey3.Location = New System.Drawing.Point(149, 114)
        Me.lblKey3.Name = "lblKey3"
        Me.lblKey3.Size = New System.Drawing.Size(64, 26)
        Me.lblKey3.TabIndex = 16
        '
        'txtKey3
        '
        Me.txtKey3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKey3.Location = New System.Drawing.Point(8, 117)
        Me.txtKey3.MaxLength = 20
        Me.txtKey3.Name = "txtKey3"
        Me.txtKey3.Size = New System.Drawing.Size(113, 20)
        Me.txtKey3.TabIndex = 15
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(127, 89)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(19, 13)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "=>"
        '
        'lblKey2
        '
        Me.lblKey2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKey2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKey2.Location = New System.Drawing.Point(149, 83)
        Me.lblKey2.Name = "lblKey2"
        Me.lblKey2.Size = New System.Drawing.Size(64, 26)
        Me.lblKey2.TabIndex = 13
        '
        'txtKey2
        '
        Me.txtKey2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKey2.Location = New System.Drawing.Point(8, 86)
        Me.txtKey2.MaxLength = 20
        Me.txtKey2.Name = "txtKey2"
        Me.txtKey2.Size = New System.Drawing.Size(113, 20)
        Me.txtKey2.TabIndex = 12
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(127, 58)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(19, 13)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "=>"
        '
        'lblKey1
        '
        Me.lblKey1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKey1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKey1.Location = New System.Drawing.Point(149, 52)
        Me.lblKey1.Name = "lblKey1"
        Me.lblKey1.Size = New System.Drawing.Size(64, 26)
        Me.lblKey1.TabIndex = 10
        '
        'txtKey1
        '
        Me.txtKey1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKey1.Location = New System.Drawing.Point(8, 55)
        Me.txtKey1.MaxLength = 20
        Me.txtKey1.Name = "txtKey1"
        Me.txtKey1.Size = New System.Drawing.Size(113, 20)
        Me.txtKey1.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(6, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(208, 45)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Marker vor dem Text einfärben, abhängig von Text der im GSSI Namen enthalten ist:"
        '
        'chkIgnoreConfig
        '
        Me.chkIgnoreConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkIgnoreConfig.AutoSize = True
        Me.chkIgnoreConfig.Location = New System.Drawing.Point(12, 379)
        Me.chkIgnoreConfig.Name = "chkIgnoreConfig"
        Me.chkIgnoreConfig.Size = New System.Drawing.Size(165, 17)
        Me.chkIgnoreConfig.TabIndex = 8
        Me.chkIgnoreConfig.Text = "Konfigurationsdatei ignorieren"
        Me.chkIgnoreConfig.UseVisualStyleBackColor = True
        '
        'lblTCReceive
        '
        Me.lblTCReceive.AutoSize = True
        Me.lblTCReceive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTCReceive.Location = New System.Drawing.Point(286, 19)
        Me.lblTCReceive.Name = "lblTCReceive"
        Me.lblTCReceive.Size = New System.Drawing.Size(34, 13)
        Me.lblTCReceive.TabIndex = 14
        Me.lblTCReceive.Text = "12:00"
        '
        'frmConfig
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(632, 403)
        Me.Controls.Add(Me.chkIgnoreConfig)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmConfig"
        Me.Text = "Konfiguration"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.trkTransp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkBlue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkRed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblRed As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents trkTransp As System.Windows.Forms.TrackBar
    Friend WithEvents trkBlue As System.Windows.Forms.TrackBar
    Friend WithEvents trkGreen As System.Windows.Forms.TrackBar
    Friend WithEvents trkRed As System.Windows.Forms.TrackBar
    Friend WithEvents lblTransp As System.Windows.Forms.Label
    Friend WithEvents lblBlue As System.Windows.Forms.Label
    Friend WithEvents lblGreen As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSchrift As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTimerSek As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnFontType As System.Windows.Forms.Button
    Friend WithEvents txtPort2 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtPort1 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblKey4 As System.Windows.Forms.Label
    Friend WithEvents txtKey4 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblKey3 As System.Windows.Forms.Label
    Friend WithEvents txtKey3 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblKey2 As System.Windows.Forms.Label
    Friend WithEvents txtKey2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblKey1 As System.Windows.Forms.Label
    Friend WithEvents txtKey1 As System.Windows.Forms.TextBox
    Friend WithEvents chkIgnoreConfig As System.Windows.Forms.CheckBox
    Friend WithEvents chkGSSIname As System.Windows.Forms.CheckBox
    Friend WithEvents txtTCuserkey As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtTCServer As System.Windows.Forms.TextBox
    Friend WithEvents txtTCPort As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblTCReceive As System.Windows.Forms.Label
End Class
