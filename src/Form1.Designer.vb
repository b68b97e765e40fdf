<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtMafiaDir = New System.Windows.Forms.TextBox()
        Me.btnMafiaDir = New System.Windows.Forms.Button()
        Me.lstSDS = New System.Windows.Forms.ListBox()
        Me.lstexSDS = New System.Windows.Forms.ListBox()
        Me.exSDS = New System.Windows.Forms.Button()
        Me.pSDS = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.libCombo = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.timerStatus = New System.Windows.Forms.Timer(Me.components)
        Me.btnOP2 = New System.Windows.Forms.Button()
        Me.btnOP1 = New System.Windows.Forms.Button()
        Me.delexSDS = New System.Windows.Forms.Button()
        Me.cmbSDSFolder = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnView = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(530, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Mafia II Directory:"
        '
        'txtMafiaDir
        '
        Me.txtMafiaDir.Location = New System.Drawing.Point(108, 36)
        Me.txtMafiaDir.Name = "txtMafiaDir"
        Me.txtMafiaDir.ReadOnly = True
        Me.txtMafiaDir.Size = New System.Drawing.Size(337, 20)
        Me.txtMafiaDir.TabIndex = 2
        '
        'btnMafiaDir
        '
        Me.btnMafiaDir.Location = New System.Drawing.Point(451, 34)
        Me.btnMafiaDir.Name = "btnMafiaDir"
        Me.btnMafiaDir.Size = New System.Drawing.Size(67, 23)
        Me.btnMafiaDir.TabIndex = 3
        Me.btnMafiaDir.Text = "Browse..."
        Me.btnMafiaDir.UseVisualStyleBackColor = True
        '
        'lstSDS
        '
        Me.lstSDS.Enabled = False
        Me.lstSDS.FormattingEnabled = True
        Me.lstSDS.Location = New System.Drawing.Point(15, 114)
        Me.lstSDS.Name = "lstSDS"
        Me.lstSDS.Size = New System.Drawing.Size(223, 420)
        Me.lstSDS.TabIndex = 4
        '
        'lstexSDS
        '
        Me.lstexSDS.Enabled = False
        Me.lstexSDS.FormattingEnabled = True
        Me.lstexSDS.Location = New System.Drawing.Point(295, 114)
        Me.lstexSDS.Name = "lstexSDS"
        Me.lstexSDS.Size = New System.Drawing.Size(223, 420)
        Me.lstexSDS.TabIndex = 5
        '
        'exSDS
        '
        Me.exSDS.Enabled = False
        Me.exSDS.Location = New System.Drawing.Point(244, 228)
        Me.exSDS.Name = "exSDS"
        Me.exSDS.Size = New System.Drawing.Size(45, 26)
        Me.exSDS.TabIndex = 6
        Me.exSDS.Text = ">"
        Me.exSDS.UseVisualStyleBackColor = True
        '
        'pSDS
        '
        Me.pSDS.Enabled = False
        Me.pSDS.Location = New System.Drawing.Point(244, 301)
        Me.pSDS.Name = "pSDS"
        Me.pSDS.Size = New System.Drawing.Size(45, 26)
        Me.pSDS.TabIndex = 7
        Me.pSDS.Text = "<"
        Me.pSDS.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(86, 98)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Packed SDS"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(368, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Extracted SDS"
        '
        'libCombo
        '
        Me.libCombo.FormattingEnabled = True
        Me.libCombo.Location = New System.Drawing.Point(108, 62)
        Me.libCombo.Name = "libCombo"
        Me.libCombo.Size = New System.Drawing.Size(210, 21)
        Me.libCombo.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Selected Library:"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 565)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(530, 22)
        Me.StatusStrip1.TabIndex = 12
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(77, 17)
        Me.lblStatus.Text = "Status: Ready"
        '
        'timerStatus
        '
        Me.timerStatus.Enabled = True
        '
        'btnOP2
        '
        Me.btnOP2.Location = New System.Drawing.Point(350, 539)
        Me.btnOP2.Name = "btnOP2"
        Me.btnOP2.Size = New System.Drawing.Size(75, 23)
        Me.btnOP2.TabIndex = 13
        Me.btnOP2.Text = "Open Folder"
        Me.btnOP2.UseVisualStyleBackColor = True
        '
        'btnOP1
        '
        Me.btnOP1.Location = New System.Drawing.Point(89, 539)
        Me.btnOP1.Name = "btnOP1"
        Me.btnOP1.Size = New System.Drawing.Size(75, 23)
        Me.btnOP1.TabIndex = 14
        Me.btnOP1.Text = "Open Folder"
        Me.btnOP1.UseVisualStyleBackColor = True
        '
        'delexSDS
        '
        Me.delexSDS.Location = New System.Drawing.Point(431, 539)
        Me.delexSDS.Name = "delexSDS"
        Me.delexSDS.Size = New System.Drawing.Size(87, 23)
        Me.delexSDS.TabIndex = 15
        Me.delexSDS.Text = "Delete Folder"
        Me.delexSDS.UseVisualStyleBackColor = True
        '
        'cmbSDSFolder
        '
        Me.cmbSDSFolder.FormattingEnabled = True
        Me.cmbSDSFolder.Location = New System.Drawing.Point(397, 62)
        Me.cmbSDSFolder.Name = "cmbSDSFolder"
        Me.cmbSDSFolder.Size = New System.Drawing.Size(121, 21)
        Me.cmbSDSFolder.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(330, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "SDS Folder"
        '
        'btnView
        '
        Me.btnView.Enabled = False
        Me.btnView.Location = New System.Drawing.Point(295, 539)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(49, 23)
        Me.btnView.TabIndex = 18
        Me.btnView.Text = "View"
        Me.btnView.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(530, 587)
        Me.Controls.Add(Me.btnView)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmbSDSFolder)
        Me.Controls.Add(Me.delexSDS)
        Me.Controls.Add(Me.btnOP1)
        Me.Controls.Add(Me.btnOP2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.libCombo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pSDS)
        Me.Controls.Add(Me.exSDS)
        Me.Controls.Add(Me.lstexSDS)
        Me.Controls.Add(Me.lstSDS)
        Me.Controls.Add(Me.btnMafiaDir)
        Me.Controls.Add(Me.txtMafiaDir)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "SDS Tool GUI"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtMafiaDir As System.Windows.Forms.TextBox
    Friend WithEvents btnMafiaDir As System.Windows.Forms.Button
    Friend WithEvents lstSDS As System.Windows.Forms.ListBox
    Friend WithEvents lstexSDS As System.Windows.Forms.ListBox
    Friend WithEvents exSDS As System.Windows.Forms.Button
    Friend WithEvents pSDS As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents libCombo As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents timerStatus As System.Windows.Forms.Timer
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOP2 As System.Windows.Forms.Button
    Friend WithEvents btnOP1 As System.Windows.Forms.Button
    Friend WithEvents delexSDS As System.Windows.Forms.Button
    Friend WithEvents cmbSDSFolder As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnView As System.Windows.Forms.Button

End Class
