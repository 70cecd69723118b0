<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMiniT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMiniT))
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.pbColor = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.mnuTray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mniShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniEinstellungen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniBeenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerUpstreamConn = New System.Windows.Forms.Timer(Me.components)
        CType(Me.pbColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuTray.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl1
        '
        Me.lbl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl1.AutoEllipsis = True
        Me.lbl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1.Location = New System.Drawing.Point(14, 0)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(553, 45)
        Me.lbl1.TabIndex = 0
        Me.lbl1.Text = "TETRAcontrol - (c) 2014 Example Corp"
        Me.lbl1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbColor
        '
        Me.pbColor.Dock = System.Windows.Forms.DockStyle.Left
        Me.pbColor.Location = New System.Drawing.Point(0, 0)
        Me.pbColor.Name = "pbColor"
        Me.pbColor.Size = New System.Drawing.Size(16, 45)
        Me.pbColor.TabIndex = 1
        Me.pbColor.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'mnuTray
        '
        Me.mnuTray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniShow, Me.mniEinstellungen, Me.mniBeenden})
        Me.mnuTray.Name = "mnuTray"
        Me.mnuTray.ShowImageMargin = False
        Me.mnuTray.Size = New System.Drawing.Size(121, 70)
        '
        'mniShow
        '
        Me.mniShow.Name = "mniShow"
        Me.mniShow.Size = New System.Drawing.Size(120, 22)
        Me.mniShow.Text = "Anzeigen"
        '
        'mniEinstellungen
        '
        Me.mniEinstellungen.Name = "mniEinstellungen"
        Me.mniEinstellungen.Size = New System.Drawing.Size(120, 22)
        Me.mniEinstellungen.Text = "Einstellungen"
        '
        'mniBeenden
        '
        Me.mniBeenden.Name = "mniBeenden"
        Me.mniBeenden.Size = New System.Drawing.Size(120, 22)
        Me.mniBeenden.Text = "Beenden"
        '
        'TimerUpstreamConn
        '
        Me.TimerUpstreamConn.Enabled = True
        Me.TimerUpstreamConn.Interval = 9002
        '
        'frmMiniT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(567, 45)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.pbColor)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(50, 40)
        Me.Name = "frmMiniT"
        Me.ShowInTaskbar = False
        CType(Me.pbColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuTray.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents pbColor As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents mnuTray As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mniShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniEinstellungen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniBeenden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerUpstreamConn As System.Windows.Forms.Timer

End Class
