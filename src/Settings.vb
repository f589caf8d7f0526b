' Loads the shared Config values into the form's controls when it opens, and on Save writes them
' back, maps unit names to short codes, persists them with Utils.SaveSettings and closes. Restart
' is cleared after loading and set by a port or refresh change, so Save warns about restarting
' only after one of those.
Imports System.IO

Public Class Settings
    ''' <summary>
    ''' Set by the port and refresh handlers, read only in mniSave_Click.
    ''' </summary>
    Private Restart As Boolean = False
    Private Sub mniCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniCancel.Click
        ' Closes without writing Config, so edits are discarded.
        Me.Close()
    End Sub

    Private Sub mniSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniSave.Click
        'Port
        Config.PortName = Me.cmbPortName.Text
        'Unit
        Select Case Me.cmbUnit.Text
            ' Any other text leaves Config.Unit unchanged, while "Kilometers" stores "Km".
            Case "Miles"
                Config.Unit = "Ml"
            Case "Kilometers"
                Config.Unit = "Km"
            Case "Nautical miles"
                Config.Unit = "Nm"
        End Select
        'Speed unit
        Config.SpeedUnit = Me.cmbSpeedUnit.Text
        'Time refresh
        Config.TimeRefresh = Me.nudTimeRefresh.Value
        'Save to file
        Utils.SaveSettings()
        'Show restart message if neccessary
        If Restart Then
            MessageBox.Show("Restart ""Where is"" to apply change!", "Message", _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Restart is reset last because filling the controls here can raise their change events.
    ''' </summary>
    Private Sub Settings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Port
        Me.cmbPortName.Items.Clear()
        For Each sPort As String In System.IO.Ports.SerialPort.GetPortNames
            Me.cmbPortName.Items.Add(sPort)
        Next
        ' The saved port is shown even when it is not among the ports found now.
        Me.cmbPortName.Text = Config.PortName
        'Unit
        Select Case Config.Unit
            Case "Ml"
                Me.cmbUnit.Text = "Miles"
            Case "Km"
                Me.cmbUnit.Text = "Kilometers"
            Case "Nm"
                Me.cmbUnit.Text = "Nautical miles"
        End Select
        'Speed unit
        Me.cmbSpeedUnit.Text = Config.SpeedUnit
        'Time refresh
        Me.nudTimeRefresh.Value = Config.TimeRefresh
        'Do not require restart
        Restart = False
    End Sub

    Private Sub cmbPortName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPortName.SelectedIndexChanged
        Restart = True
    End Sub

    Private Sub nudTimeRefresh_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudTimeRefresh.ValueChanged
        Restart = True
    End Sub
End Class
