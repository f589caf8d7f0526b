<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Start
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer
    Private mnuMenu As System.Windows.Forms.MainMenu

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Start))
        Me.mnuMenu = New System.Windows.Forms.MainMenu
        Me.mniMenu = New System.Windows.Forms.MenuItem
        Me.mniDestination = New System.Windows.Forms.MenuItem
        Me.mniGetPosition = New System.Windows.Forms.MenuItem
        Me.mniClear = New System.Windows.Forms.MenuItem
        Me.mniSep1 = New System.Windows.Forms.MenuItem
        Me.mniRecents = New System.Windows.Forms.MenuItem
        Me.mniSatView = New System.Windows.Forms.MenuItem
        Me.mniCompass = New System.Windows.Forms.MenuItem
        Me.mniSep2 = New System.Windows.Forms.MenuItem
        Me.mniSettings = New System.Windows.Forms.MenuItem
        Me.mniAbout = New System.Windows.Forms.MenuItem
        Me.mniExit = New System.Windows.Forms.MenuItem
        Me.stbStatus = New System.Windows.Forms.StatusBar
        Me.mniSetManualPosition = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'mnuMenu
        '
        Me.mnuMenu.MenuItems.Add(Me.mniMenu)
        Me.mnuMenu.MenuItems.Add(Me.mniExit)
        '
        'mniMenu
        '
        Me.mniMenu.MenuItems.Add(Me.mniDestination)
        Me.mniMenu.MenuItems.Add(Me.mniSatView)
        Me.mniMenu.MenuItems.Add(Me.mniCompass)
        Me.mniMenu.MenuItems.Add(Me.mniSep2)
        Me.mniMenu.MenuItems.Add(Me.mniSettings)
        Me.mniMenu.MenuItems.Add(Me.mniAbout)
        Me.mniMenu.Text = "Menu"
        '
        'mniDestination
        '
        Me.mniDestination.MenuItems.Add(Me.mniGetPosition)
        Me.mniDestination.MenuItems.Add(Me.mniSetManualPosition)
        Me.mniDestination.MenuItems.Add(Me.mniClear)
        Me.mniDestination.MenuItems.Add(Me.mniSep1)
        Me.mniDestination.MenuItems.Add(Me.mniRecents)
        Me.mniDestination.Text = "Destination"
        '
        'mniGetPosition
        '
        Me.mniGetPosition.Text = "Get actual position"
        '
        'mniClear
        '
        Me.mniClear.Text = "Clear"
        '
        'mniSep1
        '
        Me.mniSep1.Text = "-"
        '
        'mniRecents
        '
        Me.mniRecents.Text = "Recents"
        '
        'mniSatView
        '
        Me.mniSatView.Text = "Satellites view"
        '
        'mniCompass
        '
        Me.mniCompass.Text = "Compass"
        '
        'mniSep2
        '
        Me.mniSep2.Text = "-"
        '
        'mniSettings
        '
        Me.mniSettings.Text = "Settings"
        '
        'mniAbout
        '
        Me.mniAbout.Text = "About..."
        '
        'mniExit
        '
        Me.mniExit.Text = "Exit"
        '
        'stbStatus
        '
        Me.stbStatus.Location = New System.Drawing.Point(0, 272)
        Me.stbStatus.Name = "stbStatus"
        Me.stbStatus.Size = New System.Drawing.Size(240, 22)
        '
        'mniSetManualPosition
        '
        Me.mniSetManualPosition.Text = "Set manual position"
        '
        'Start
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.stbStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Menu = Me.mnuMenu
        Me.Name = "Start"
        Me.Text = "Where is..."
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents stbStatus As System.Windows.Forms.StatusBar
    Friend WithEvents mniMenu As System.Windows.Forms.MenuItem
    Friend WithEvents mniExit As System.Windows.Forms.MenuItem
    Friend WithEvents mniGetPosition As System.Windows.Forms.MenuItem
    Friend WithEvents mniDestination As System.Windows.Forms.MenuItem
    Friend WithEvents mniClear As System.Windows.Forms.MenuItem
    Friend WithEvents mniSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mniRecents As System.Windows.Forms.MenuItem
    Friend WithEvents mniSatView As System.Windows.Forms.MenuItem
    Friend WithEvents mniSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mniSettings As System.Windows.Forms.MenuItem
    Friend WithEvents mniAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mniCompass As System.Windows.Forms.MenuItem
    Friend WithEvents mniSetManualPosition As System.Windows.Forms.MenuItem

End Class
