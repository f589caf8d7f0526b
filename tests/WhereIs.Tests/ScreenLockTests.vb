Imports Microsoft.Win32
Imports System.Reflection

' Screen lock and taskbar: the main form's Activated and Deactivate handlers.
Public Class ScreenLockTests

    ''' <summary>
    ''' Registry.GetValue and SetValue take full key paths that begin with the hive name.
    ''' </summary>
    Private Const Power As String = "HKEY_LOCAL_MACHINE\System\CurrentControlSet\Control\Power\Timeouts"
    Private Const Backlight As String = "HKEY_CURRENT_USER\ControlPanel\Backlight"

    ' Each value with what the test writes first and what it must read while the form is in front.
    Private ReadOnly Values As Object(,) = {
        {Power, "BattSuspendTimeout", 300, 0}, {Power, "BattSuspendTimeoutSave", 1, 300},
        {Power, "ACSuspendTimeout", 600, 0}, {Power, "ACSuspendTimeoutSave", 2, 600},
        {Backlight, "BatteryTimeout", 30, 0}, {Backlight, "BatteryTimeoutUnchecked", 3, 30},
        {Backlight, "ACTimeout", 60, 0}, {Backlight, "ACTimeoutUnchecked", 4, 60}}

    ''' <summary>
    ''' OnActivated and OnDeactivate are protected on Form, so reflection raises them without
    ''' showing or focusing the form.
    ''' </summary>
    Private Sub Raise(ByVal Form As Form, ByVal Handler As String)
        GetType(Form).GetMethod(Handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub ActivatedClearsTheTimeoutsAndDeactivatePutsThemBack()
        ' Each value is saved before it is overwritten so that Finally can restore it; Nothing
        ' marks a value that did not exist.
        Dim Original(7) As Object
        For i As Integer = 0 To 7
            Original(i) = Registry.GetValue(Values(i, 0), Values(i, 1), Nothing)
            Registry.SetValue(Values(i, 0), Values(i, 1), Values(i, 2), RegistryValueKind.DWord)
        Next
        Try
            Using Form As New WhereIs.Start
                ' With the form in front every timeout reads 0 and its companion holds the timeout
                ' it replaced: BattSuspendTimeout 300 becomes 0 and BattSuspendTimeoutSave goes
                ' from 1 to 300.
                Raise(Form, "OnActivated")
                For i As Integer = 0 To 7
                    Assert.Equal(Values(i, 3), Registry.GetValue(Values(i, 0), Values(i, 1), Nothing))
                Next
                ' After Deactivate all eight values, companions included, read what the test first
                ' wrote: BattSuspendTimeoutSave is 1 again.
                Raise(Form, "OnDeactivate")
                For i As Integer = 0 To 7
                    Assert.Equal(Values(i, 2), Registry.GetValue(Values(i, 0), Values(i, 1), Nothing))
                Next
            End Using
        Finally
            For i As Integer = 0 To 7
                ' A value that was absent is deleted, not set; the hive comes from the path and
                ' the subkey is the path after its first backslash, and DeleteValue's False means
                ' no exception if the value is already gone.
                If Original(i) Is Nothing Then
                    Dim Root As RegistryKey = If(Values(i, 0) = Power, Registry.LocalMachine, Registry.CurrentUser)
                    Root.OpenSubKey(Values(i, 0).Substring(Values(i, 0).IndexOf("\") + 1), True).DeleteValue(Values(i, 1), False)
                Else
                    Registry.SetValue(Values(i, 0), Values(i, 1), Original(i), RegistryValueKind.DWord)
                End If
            Next
        End Try
    End Sub

End Class
