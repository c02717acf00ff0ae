<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NamesToUSBColourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NamesToUSBBandWToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClockingsFromUSBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClockingsFromCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErrorSummaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErrorDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.btnGetClockings = New System.Windows.Forms.Button()
        Me.btnSendNames = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.PBar1 = New System.Windows.Forms.ProgressBar()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilesToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(584, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FilesToolStripMenuItem
        '
        Me.FilesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NamesToUSBColourToolStripMenuItem, Me.NamesToUSBBandWToolStripMenuItem, Me.ClockingsFromUSBToolStripMenuItem, Me.ClockingsFromCSVToolStripMenuItem})
        Me.FilesToolStripMenuItem.Name = "FilesToolStripMenuItem"
        Me.FilesToolStripMenuItem.Size = New System.Drawing.Size(72, 20)
        Me.FilesToolStripMenuItem.Text = "USB / CSV"
        '
        'NamesToUSBColourToolStripMenuItem
        '
        Me.NamesToUSBColourToolStripMenuItem.Name = "NamesToUSBColourToolStripMenuItem"
        Me.NamesToUSBColourToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.NamesToUSBColourToolStripMenuItem.Text = "Send Names to USB (Colour Clocks)"
        '
        'NamesToUSBBandWToolStripMenuItem
        '
        Me.NamesToUSBBandWToolStripMenuItem.Name = "NamesToUSBBandWToolStripMenuItem"
        Me.NamesToUSBBandWToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.NamesToUSBBandWToolStripMenuItem.Text = "Send Names to USB (B&&W Clocks)"
        '
        'ClockingsFromUSBToolStripMenuItem
        '
        Me.ClockingsFromUSBToolStripMenuItem.Name = "ClockingsFromUSBToolStripMenuItem"
        Me.ClockingsFromUSBToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.ClockingsFromUSBToolStripMenuItem.Text = "Get Clockings from USB"
        '
        'ClockingsFromCSVToolStripMenuItem
        '
        Me.ClockingsFromCSVToolStripMenuItem.Name = "ClockingsFromCSVToolStripMenuItem"
        Me.ClockingsFromCSVToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.ClockingsFromCSVToolStripMenuItem.Text = "Get Clockings from CSV"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ErrorSummaryToolStripMenuItem, Me.ErrorDetailsToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ErrorSummaryToolStripMenuItem
        '
        Me.ErrorSummaryToolStripMenuItem.Name = "ErrorSummaryToolStripMenuItem"
        Me.ErrorSummaryToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ErrorSummaryToolStripMenuItem.Text = "Communication Errors"
        '
        'ErrorDetailsToolStripMenuItem
        '
        Me.ErrorDetailsToolStripMenuItem.Name = "ErrorDetailsToolStripMenuItem"
        Me.ErrorDetailsToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ErrorDetailsToolStripMenuItem.Text = "Error Details"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Clock"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(60, 37)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox1.TabIndex = 2
        '
        'btnGetClockings
        '
        Me.btnGetClockings.Location = New System.Drawing.Point(280, 36)
        Me.btnGetClockings.Name = "btnGetClockings"
        Me.btnGetClockings.Size = New System.Drawing.Size(140, 23)
        Me.btnGetClockings.TabIndex = 3
        Me.btnGetClockings.Text = "Get Clockings"
        Me.btnGetClockings.UseVisualStyleBackColor = True
        '
        'btnSendNames
        '
        Me.btnSendNames.Location = New System.Drawing.Point(430, 36)
        Me.btnSendNames.Name = "btnSendNames"
        Me.btnSendNames.Size = New System.Drawing.Size(140, 23)
        Me.btnSendNames.TabIndex = 4
        Me.btnSendNames.Text = "Send Names"
        Me.btnSendNames.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 70)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(558, 300)
        Me.TextBox1.TabIndex = 5
        '
        'PBar1
        '
        Me.PBar1.Location = New System.Drawing.Point(12, 380)
        Me.PBar1.Name = "PBar1"
        Me.PBar1.Size = New System.Drawing.Size(558, 20)
        Me.PBar1.TabIndex = 6
        Me.PBar1.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 411)
        Me.Controls.Add(Me.PBar1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.btnSendNames)
        Me.Controls.Add(Me.btnGetClockings)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "S200 Clock Communications"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NamesToUSBColourToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NamesToUSBBandWToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClockingsFromUSBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClockingsFromCSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErrorSummaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErrorDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents btnGetClockings As System.Windows.Forms.Button
    Friend WithEvents btnSendNames As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents PBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
