<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnmMenu = New System.Windows.Forms.MainMenu()
        Me.mniSave = New System.Windows.Forms.MenuItem()
        Me.mniCancel = New System.Windows.Forms.MenuItem()
        Me.lblSettings = New System.Windows.Forms.Label()
        Me.lblPortName = New System.Windows.Forms.Label()
        Me.cmbPortName = New System.Windows.Forms.ComboBox()
        Me.cmbUnit = New System.Windows.Forms.ComboBox()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.cmbSpeedUnit = New System.Windows.Forms.ComboBox()
        Me.lblSpeedUnit = New System.Windows.Forms.Label()
        Me.nudTimeRefresh = New System.Windows.Forms.NumericUpDown()
        Me.lblTimeRefresh = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'mnmMenu
        '
        Me.mnmMenu.MenuItems.Add(Me.mniSave)
        Me.mnmMenu.MenuItems.Add(Me.mniCancel)
        '
        'mniSave
        '
        Me.mniSave.Text = "Save"
        '
        'mniCancel
        '
        Me.mniCancel.Text = "Cancel"
        '
        'lblSettings
        '
        Me.lblSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSettings.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Bold)
        Me.lblSettings.Location = New System.Drawing.Point(3, 6)
        Me.lblSettings.Name = "lblSettings"
        Me.lblSettings.Size = New System.Drawing.Size(234, 40)
        Me.lblSettings.Text = "SETTINGS"
        Me.lblSettings.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblPortName
        '
        Me.lblPortName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblPortName.Location = New System.Drawing.Point(3, 52)
        Me.lblPortName.Name = "lblPortName"
        Me.lblPortName.Size = New System.Drawing.Size(95, 20)
        Me.lblPortName.Text = "Port:"
        '
        'cmbPortName
        '
        Me.cmbPortName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.cmbPortName.Location = New System.Drawing.Point(104, 49)
        Me.cmbPortName.Name = "cmbPortName"
        Me.cmbPortName.Size = New System.Drawing.Size(100, 27)
        Me.cmbPortName.TabIndex = 2
        '
        'cmbUnit
        '
        Me.cmbUnit.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.cmbUnit.Items.Add("Miles")
        Me.cmbUnit.Items.Add("Kilometers")
        Me.cmbUnit.Items.Add("Nautical miles")
        Me.cmbUnit.Location = New System.Drawing.Point(104, 90)
        Me.cmbUnit.Name = "cmbUnit"
        Me.cmbUnit.Size = New System.Drawing.Size(100, 27)
        Me.cmbUnit.TabIndex = 4
        '
        'lblUnit
        '
        Me.lblUnit.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblUnit.Location = New System.Drawing.Point(3, 93)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(95, 20)
        Me.lblUnit.Text = "Unit:"
        '
        'cmbSpeedUnit
        '
        Me.cmbSpeedUnit.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.cmbSpeedUnit.Items.Add("Mph")
        Me.cmbSpeedUnit.Items.Add("Kmh")
        Me.cmbSpeedUnit.Items.Add("Nmh")
        Me.cmbSpeedUnit.Location = New System.Drawing.Point(104, 134)
        Me.cmbSpeedUnit.Name = "cmbSpeedUnit"
        Me.cmbSpeedUnit.Size = New System.Drawing.Size(100, 27)
        Me.cmbSpeedUnit.TabIndex = 7
        '
        'lblSpeedUnit
        '
        Me.lblSpeedUnit.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblSpeedUnit.Location = New System.Drawing.Point(3, 137)
        Me.lblSpeedUnit.Name = "lblSpeedUnit"
        Me.lblSpeedUnit.Size = New System.Drawing.Size(95, 20)
        Me.lblSpeedUnit.Text = "Speed unit:"
        '
        'nudTimeRefresh
        '
        Me.nudTimeRefresh.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.nudTimeRefresh.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.nudTimeRefresh.Location = New System.Drawing.Point(132, 176)
        Me.nudTimeRefresh.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudTimeRefresh.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nudTimeRefresh.Name = "nudTimeRefresh"
        Me.nudTimeRefresh.Size = New System.Drawing.Size(72, 27)
        Me.nudTimeRefresh.TabIndex = 9
        Me.nudTimeRefresh.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'lblTimeRefresh
        '
        Me.lblTimeRefresh.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblTimeRefresh.Location = New System.Drawing.Point(3, 178)
        Me.lblTimeRefresh.Name = "lblTimeRefresh"
        Me.lblTimeRefresh.Size = New System.Drawing.Size(123, 20)
        Me.lblTimeRefresh.Text = "Time refresh:"
        '
        'Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.lblTimeRefresh)
        Me.Controls.Add(Me.nudTimeRefresh)
        Me.Controls.Add(Me.cmbSpeedUnit)
        Me.Controls.Add(Me.lblSpeedUnit)
        Me.Controls.Add(Me.cmbUnit)
        Me.Controls.Add(Me.lblUnit)
        Me.Controls.Add(Me.cmbPortName)
        Me.Controls.Add(Me.lblPortName)
        Me.Controls.Add(Me.lblSettings)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Menu = Me.mnmMenu
        Me.Name = "Settings"
        Me.Text = "Where is - Settings"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Private mnmMenu As System.Windows.Forms.MainMenu
    Friend WithEvents mniSave As System.Windows.Forms.MenuItem
    Friend WithEvents mniCancel As System.Windows.Forms.MenuItem
    Friend WithEvents lblSettings As System.Windows.Forms.Label
    Friend WithEvents lblPortName As System.Windows.Forms.Label
    Friend WithEvents cmbPortName As System.Windows.Forms.ComboBox
    Friend WithEvents cmbUnit As System.Windows.Forms.ComboBox
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents cmbSpeedUnit As System.Windows.Forms.ComboBox
    Friend WithEvents lblSpeedUnit As System.Windows.Forms.Label
    Friend WithEvents nudTimeRefresh As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTimeRefresh As System.Windows.Forms.Label
End Class
