<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Recents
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
    Private mnmMenu As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Recents))
        Me.mnmMenu = New System.Windows.Forms.MainMenu
        Me.mniSelect = New System.Windows.Forms.MenuItem
        Me.mniCancel = New System.Windows.Forms.MenuItem
        Me.lblDest = New System.Windows.Forms.Label
        Me.lsbRecents = New System.Windows.Forms.ListBox
        Me.ctmRecents = New System.Windows.Forms.ContextMenu
        Me.mniDelete = New System.Windows.Forms.MenuItem
        Me.mniRename = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'mnmMenu
        '
        Me.mnmMenu.MenuItems.Add(Me.mniSelect)
        Me.mnmMenu.MenuItems.Add(Me.mniCancel)
        '
        'mniSelect
        '
        Me.mniSelect.Text = "Select"
        '
        'mniCancel
        '
        Me.mniCancel.Text = "Cancel"
        '
        'lblDest
        '
        Me.lblDest.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDest.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Regular)
        Me.lblDest.Location = New System.Drawing.Point(0, 0)
        Me.lblDest.Name = "lblDest"
        Me.lblDest.Size = New System.Drawing.Size(240, 23)
        Me.lblDest.Text = "Choose recent destination"
        Me.lblDest.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lsbRecents
        '
        Me.lsbRecents.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lsbRecents.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lsbRecents.Location = New System.Drawing.Point(0, 26)
        Me.lsbRecents.Name = "lsbRecents"
        Me.lsbRecents.Size = New System.Drawing.Size(240, 268)
        Me.lsbRecents.TabIndex = 3
        '
        'ctmRecents
        '
        Me.ctmRecents.MenuItems.Add(Me.mniRename)
        Me.ctmRecents.MenuItems.Add(Me.mniDelete)
        '
        'mniDelete
        '
        Me.mniDelete.Text = "Delete"
        '
        'mniRename
        '
        Me.mniRename.Text = "Rename"
        '
        'Recents
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.lsbRecents)
        Me.Controls.Add(Me.lblDest)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Menu = Me.mnmMenu
        Me.Name = "Recents"
        Me.Text = "Where is..."
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDest As System.Windows.Forms.Label
    Friend WithEvents lsbRecents As System.Windows.Forms.ListBox
    Friend WithEvents mniSelect As System.Windows.Forms.MenuItem
    Friend WithEvents mniCancel As System.Windows.Forms.MenuItem
    Friend WithEvents ctmRecents As System.Windows.Forms.ContextMenu
    Friend WithEvents mniDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mniRename As System.Windows.Forms.MenuItem
End Class
