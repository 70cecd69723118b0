<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.comboWasapiDevices = New System.Windows.Forms.ComboBox()
        Me.txtDev = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pb0 = New System.Windows.Forms.PictureBox()
        Me.pb1 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LblDev = New System.Windows.Forms.Label()
        Me.LblDev1 = New System.Windows.Forms.Label()
        CType(Me.pb0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(2, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(167, 40)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Aufnahme"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(2, 51)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(167, 40)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Stop"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'comboWasapiDevices
        '
        Me.comboWasapiDevices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboWasapiDevices.FormattingEnabled = True
        Me.comboWasapiDevices.Location = New System.Drawing.Point(7, 99)
        Me.comboWasapiDevices.Name = "comboWasapiDevices"
        Me.comboWasapiDevices.Size = New System.Drawing.Size(355, 21)
        Me.comboWasapiDevices.TabIndex = 13
        '
        'txtDev
        '
        Me.txtDev.Location = New System.Drawing.Point(175, 1)
        Me.txtDev.Multiline = True
        Me.txtDev.Name = "txtDev"
        Me.txtDev.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDev.Size = New System.Drawing.Size(330, 95)
        Me.txtDev.TabIndex = 14
        '
        'Button3
        '
        Me.Button3.Enabled = True
        Me.Button3.Location = New System.Drawing.Point(526, 7)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 26)
        Me.Button3.TabIndex = 15
        Me.Button3.Text = "WaveOut"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Enabled = True
        Me.Button4.Location = New System.Drawing.Point(526, 39)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 16
        Me.Button4.Text = "TC"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Enabled = True
        Me.Button5.Location = New System.Drawing.Point(526, 68)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(44, 25)
        Me.Button5.TabIndex = 17
        Me.Button5.Text = "Reset "
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(577, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "____"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(577, 98)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "____"
        '
        'Timer1
        '
        '
        'pb0
        '
        Me.pb0.Location = New System.Drawing.Point(106, 126)
        Me.pb0.Name = "pb0"
        Me.pb0.Size = New System.Drawing.Size(400, 86)
        Me.pb0.TabIndex = 20
        Me.pb0.TabStop = False
        '
        'pb1
        '
        Me.pb1.Location = New System.Drawing.Point(106, 218)
        Me.pb1.Name = "pb1"
        Me.pb1.Size = New System.Drawing.Size(400, 86)
        Me.pb1.TabIndex = 21
        Me.pb1.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 164)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 29)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Ch 0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 259)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 29)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Ch 1"
        '
        'LblDev
        '
        Me.LblDev.AutoSize = True
        Me.LblDev.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDev.Location = New System.Drawing.Point(12, 135)
        Me.LblDev.Name = "LblDev"
        Me.LblDev.Size = New System.Drawing.Size(79, 29)
        Me.LblDev.TabIndex = 24
        Me.LblDev.Text = "Dev _"
        '
        'LblDev1
        '
        Me.LblDev1.AutoSize = True
        Me.LblDev1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDev1.Location = New System.Drawing.Point(12, 230)
        Me.LblDev1.Name = "LblDev1"
        Me.LblDev1.Size = New System.Drawing.Size(79, 29)
        Me.LblDev1.TabIndex = 25
        Me.LblDev1.Text = "Dev _"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(614, 314)
        Me.Controls.Add(Me.LblDev1)
        Me.Controls.Add(Me.LblDev)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.pb1)
        Me.Controls.Add(Me.pb0)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.txtDev)
        Me.Controls.Add(Me.comboWasapiDevices)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "Form1"
        Me.Text = "TC Audio Test"
        CType(Me.pb0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Private WithEvents comboWasapiDevices As System.Windows.Forms.ComboBox
    Friend WithEvents txtDev As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pb0 As System.Windows.Forms.PictureBox
    Friend WithEvents pb1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LblDev As System.Windows.Forms.Label
    Friend WithEvents LblDev1 As System.Windows.Forms.Label

End Class
