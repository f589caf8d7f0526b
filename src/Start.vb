' Reads NMEA text from a serial port on a timer, parses $GPRMC sentences into MyPosition, and
' draws a compass with an arrow and the distance toward a saved Destination. OpenPort creates both
' the port and the timer. Each tick drains the port, updates DataAcquired and GPSConnected, lays
' out the compass rectangles and invalidates the form. OnPaint then renders into the bmpDirection
' buffer and copies it to the screen. The timer runs only while the form is active; activation
' also stores the power and backlight timeouts from the registry and zeroes them, and deactivation
' writes them back.
Imports System.ComponentModel, System.Drawing, System.Drawing.Drawing2D, System.Math, System.Text
Imports System.Runtime.InteropServices, System.Diagnostics
Imports Microsoft.Win32

Public Class Start
  Private objPort As System.IO.Ports.SerialPort
  ''' <summary>
  ''' Declared WithEvents so the Handles clause on tmr_Tick reattaches to each new Timer that
  ''' OpenPort assigns here.
  ''' </summary>
  Private WithEvents tmr As Timer

  ''' <summary>
  ''' Off-screen buffer sized once to the client area at load; every paint draws here first and then
  ''' blits it in one call.
  ''' </summary>
  Private bmpDirection As System.Drawing.Bitmap
  Private gDirection As System.Drawing.Graphics
  Private StatusMessage As String = "Port open"
  ' Received text not yet ending in a line break, kept for the next tick.
  Private RxBuffer As String = String.Empty

  ''' <summary>
  ''' Layout values for the compass, recomputed on every tick from the current mode and the bitmap
  ''' size, then read by OnPaint.
  ''' </summary>
  Private ScaleCompass As Single
  Private RadiusCompass As Integer
  Private CenterCompass As Point
  Private CompassSrcRect As System.Drawing.Rectangle
  Private CompassDestRect As System.Drawing.Rectangle
  ''' <summary>
  ''' True shows only a large centred compass; False shows the small corner compass with the
  ''' navigation text around it.
  ''' </summary>
  Private BigCompass As Boolean

  ''' <summary>
  ''' Registry timeouts captured by ReadScreenLock at each activation and written back by
  ''' EnableScreenLock.
  ''' </summary>
  Private BattSuspendTimeout As Integer
  Private BattSuspendTimeoutSave As Integer
  Private ACSuspendTimeout As Integer
  Private ACSuspendTimeoutSave As Integer
  Private BatteryTimeout As Integer
  Private BatteryTimeoutUnchecked As Integer
  Private ACTimeout As Integer
  Private ACTimeoutUnchecked As Integer

#Region "Start form"
  ''' <summary>
  ''' Polling resumes only when the form is in front. ReadScreenLock must run before
  ''' DisableScreenLock; reversed, it would capture the zeros just written, and EnableScreenLock
  ''' would later restore zeros.
  ''' </summary>
  Private Sub Start_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    If Not tmr Is Nothing Then tmr.Enabled = True

    ReadScreenLock()
    DisableScreenLock()
    HideTaskBar()
  End Sub

  ''' <summary>
  ''' Stops polling and returns the eight registry values captured at activation, so the timeouts
  ''' apply again while the form is in the background.
  ''' </summary>
  Private Sub Start_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
    If Not tmr Is Nothing Then tmr.Enabled = False
    EnableScreenLock()
    ShowTaskBar()
  End Sub

  ''' <summary>
  ''' A tap toggles the compass size only once a fix has been parsed and the tap lands inside the
  ''' compass as currently drawn.
  ''' </summary>
  Private Sub Start_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
    If DataAcquired AndAlso CompassDestRect.Contains(e.X, e.Y) Then
      BigCompass = Not BigCompass
      mniCompass.Text = "Compass " & IIf(BigCompass, "Off", "On")

      ' Runs a tick straight away so the new layout and redraw appear now, not after the next
      ' interval; this also reads the port. It is skipped when the port failed to open.
      If Not tmr Is Nothing Then tmr_Tick(sender, e)
    End If
  End Sub

  ''' <summary>
  ''' ClosePort also stops and disposes the timer, so no tick can touch the drawing buffer after it
  ''' is released below.
  ''' </summary>
  Private Sub Start_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    ClosePort()
    If Not bmpDirection Is Nothing Then
      bmpDirection.Dispose()
      bmpDirection = Nothing
    End If
    If Not gDirection Is Nothing Then
      gDirection.Dispose()
      gDirection = Nothing
    End If
    GC.Collect()
    GC.GetTotalMemory(True)
  End Sub

  ''' <summary>
  ''' LoadSettings runs before OpenPort, which uses PortName and TimeRefresh.
  ''' </summary>
  Private Sub Start_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    LoadSettings()
    OpenPort()
    LoadRecents()

    ' Scale factor for pixel offsets, which are written as value / DimScale. A 240x320 screen
    ' gives max(480/240, 640/320) = 2, so 10 / DimScale is 5 pixels; a 480x640 screen gives 1.
    DimScale = MaxValue(480 / MinValue(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height), 640 / MaxValue(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height))
    bmpDirection = New System.Drawing.Bitmap(Me.ClientRectangle.Width, Me.ClientRectangle.Height)
    gDirection = System.Drawing.Graphics.FromImage(bmpDirection)
    strFrmCenter.Alignment = StringAlignment.Center
    strFrmCenter.LineAlignment = StringAlignment.Center

    ' One manual tick computes the compass rectangles before the first paint; if the port did not
    ' open there is no timer and OnPaint shows only the no-GPS message.
    If Not tmr Is Nothing Then tmr_Tick(sender, e)
  End Sub


  Private Sub mniExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniExit.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' Saves the current fix as the destination and puts it first in the recents list. An empty name,
  ''' which is also what InputBox returns on Cancel, saves nothing.
  ''' </summary>
  Private Sub mniGetPosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniGetPosition.Click
    If GPSConnected Then
      Dim strName As String = InputBox("Set the name of this point? (Car, Home, ecc..)", "Insert name (Necessary field)")
      If strName <> String.Empty Then
        Destination = New WhereIs.MyCoords(strName, Date.Now, MyPosition.SatelliteFix, MyPosition.Latitude, MyPosition.Longitude, MyPosition.Speed, MyPosition.Bearing)
        CollRecents.Insert(0, Destination)
        SaveRecents()
      End If
    Else
      MessageBox.Show("No GPS data available!", "Message", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End If
  End Sub

  ''' <summary>
  ''' Only the active destination is cleared; the recents list keeps its entries.
  ''' </summary>
  Private Sub mniClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniClear.Click
    If MessageBox.Show("Are you sure?", "Request confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
      Destination = Nothing
    End If
  End Sub

  Private Sub mniRecents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniRecents.Click
    Using frmRecents As New Recents
      frmRecents.ShowDialog()
    End Using
  End Sub

  Private Sub mniCompass_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniCompass.Click
    If DataAcquired Then
      BigCompass = Not BigCompass
      mniCompass.Text = "Compass " & IIf(BigCompass, "Off", "On")

      If Not tmr Is Nothing Then tmr_Tick(sender, e)
    End If
  End Sub

  Private Sub mniAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniAbout.Click
    Using frmAbout As New About
      frmAbout.ShowDialog()
    End Using
  End Sub

  Private Sub mniSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniSettings.Click
    Using frmSettings As New Settings
      frmSettings.ShowDialog()
    End Using
  End Sub

  Private Sub mniSatView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniSatView.Click
    MessageBox.Show("Under construction! Available in the next version i think!", "Message", MessageBoxButtons.OK, MessageBoxIcon.Warning)
  End Sub

  Private Sub mniSetManualPosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniSetManualPosition.Click
    MessageBox.Show("Under construction! Available in the next version i think!", "Message", MessageBoxButtons.OK, MessageBoxIcon.Warning)
  End Sub


  ''' <summary>
  ''' Everything is drawn into gDirection and copied at the end, so the user never sees a half-drawn
  ''' frame.
  ''' </summary>
  Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    With gDirection
      .Clear(Me.BackColor)

      If DataAcquired Then
        ' The colour of the compass image's top-left pixel supplies both colour-key bounds, and
        ' the image is scaled from CompassSrcRect into CompassDestRect.
        ia.SetColorKey(My.Resources.Compass.GetPixel(0, 0), My.Resources.Compass.GetPixel(0, 0))
        .DrawImage(My.Resources.Compass, CompassDestRect, _
                   CompassSrcRect.X, CompassSrcRect.Y, CompassSrcRect.Width, CompassSrcRect.Height, _
                   GraphicsUnit.Pixel, ia)
        ' The heading is shifted by -90 degrees before it goes to DrawArrow; the destination arrow
        ' below gets the same shift.
        DrawArrow(gDirection, CenterCompass, RadiusCompass, RadiusCompass, RadiusCompass / 6, MyPosition.Bearing - 90, True, brsRed, brsOrange, brsGray, brsDarkGray)
        ' Three concentric discs form the hub at 1/6, 1/8 and 1/12 of the compass radius. With
        ' radius 47 the diameters come out near 16, 12 and 8 pixels.
        .FillEllipse(brsDarkGray, CInt(CenterCompass.X - RadiusCompass / 6), CInt(CenterCompass.Y - RadiusCompass / 6), _
                     CInt(RadiusCompass / 6 * 2), CInt(RadiusCompass / 6 * 2))
        .FillEllipse(brsGray, CInt(CenterCompass.X - RadiusCompass / 8), CInt(CenterCompass.Y - RadiusCompass / 8), _
                     CInt(RadiusCompass / 8 * 2), CInt(RadiusCompass / 8 * 2))
        .FillEllipse(brsWhite, CInt(CenterCompass.X - RadiusCompass / 12), CInt(CenterCompass.Y - RadiusCompass / 12), _
                     CInt(RadiusCompass / 12 * 2), CInt(RadiusCompass / 12 * 2))

        ' In big-compass mode nothing beyond the compass is drawn.
        If Not BigCompass Then
          Dim strMeasure As String
          Dim sizeMeasure As Size
          Dim pntFirstLine As Point

          If Not Destination Is Nothing Then
            'Draw destination name
            strMeasure = Destination.NamePos.ToUpper
            sizeMeasure = .MeasureString(strMeasure, fntBigBold).ToSize
            pntFirstLine = New Point((bmpDirection.Width - sizeMeasure.Width) / 2, 10 / DimScale)
            .DrawString(strMeasure, fntBigBold, brsBlack, pntFirstLine.X, pntFirstLine.Y)
            pntFirstLine.Offset(0, sizeMeasure.Height + 10 / DimScale)

            Dim Distance As Double = WhereIs.Distance(MyPosition.Latitude, MyPosition.Longitude, Destination.Latitude, Destination.Longitude, Unit)
            ' The threshold is in whatever Unit the distance uses, so the arrival radius changes
            ' with that setting.
            If Distance < 0.01 Then
              strMeasure = "Arrived!"
              sizeMeasure = .MeasureString(strMeasure, fntBigBold).ToSize
              pntFirstLine = New Point((bmpDirection.Width - sizeMeasure.Width) / 2, pntFirstLine.Y)
              .DrawString(strMeasure, fntBigBold, brsBlue, pntFirstLine.X, pntFirstLine.Y)
              pntFirstLine.Offset(0, sizeMeasure.Height)
            Else
              ' Precision drops as distance grows: 0.4321 becomes 0.432, 3.456 becomes 3.46, 23.47
              ' becomes 23.5 and 123.4 becomes 123.
              If Distance > 0# And Distance < 0.5# Then
                Distance = Math.Round(Distance, 3)
              ElseIf Distance >= 0.5# And Distance < 10 Then
                Distance = Math.Round(Distance, 2)
              ElseIf Distance >= 10 And Distance < 50 Then
                Distance = Math.Round(Distance, 1)
              Else
                Distance = Math.Round(Distance, 0)
              End If

              ' Bearing to the target minus the current heading gives the turn angle. Target 30
              ' with heading 350 gives -320, which is mapped to 360 - 320 = 40 degrees to the
              ' right.
              Dim Direction = CInt(DirectionDegree(MyPosition.Latitude, MyPosition.Longitude, Destination.Latitude, Destination.Longitude))
              Direction -= MyPosition.Bearing
              If Direction < 0 Then
                Direction = 360 - Math.Abs(Direction)
              End If

              'Draw Direction
              Dim radiusDirection As Integer = (CompassDestRect.Top - 20 / DimScale - pntFirstLine.Y) / 2
              Dim centerDirection As Point = New Point(bmpDirection.Width / 2, pntFirstLine.Y + radiusDirection)
              ' Without a current fix the arrow still shows the last known direction, drawn in
              ' greys instead of red and orange.
              If GPSConnected Then
                DrawDirection(gDirection, centerDirection, radiusDirection, Direction - 90, brsRed, brsOrange)
              Else
                DrawDirection(gDirection, centerDirection, radiusDirection, Direction - 90, brsDarkGray, brsGray)
              End If

              ' Two rings around the arrow: a solid outer one 5 units out and a dashed inner one 4
              ' units out, each scaled by DimScale.
              Dim penRing As New Pen(Color.Black)
              penRing.Width = 2 / DimScale
              penRing.DashStyle = DashStyle.Solid
              .DrawEllipse(penRing, CInt(centerDirection.X - radiusDirection - 5 / DimScale), CInt(centerDirection.Y - radiusDirection - 5 / DimScale), _
                           CInt(radiusDirection * 2 + 10 / DimScale), CInt(radiusDirection * 2 + 10 / DimScale))
              penRing.Width = 1 / DimScale
              penRing.DashStyle = DashStyle.Dash
              .DrawEllipse(penRing, CInt(centerDirection.X - radiusDirection - 4 / DimScale), CInt(centerDirection.Y - radiusDirection - 4 / DimScale), _
                           CInt(radiusDirection * 2 + 8 / DimScale), CInt(radiusDirection * 2 + 8 / DimScale))
              penRing.Dispose()

              'Draw distance
              strMeasure = Distance & " " & Unit
              sizeMeasure = .MeasureString(strMeasure, fntBigBold).ToSize
              ' Centres the distance in the strip to the right of the small compass, with its top
              ' level with the compass top.
              pntFirstLine = New Point(CompassDestRect.Right + (bmpDirection.Width - CompassDestRect.Width - sizeMeasure.Width) / 2, CompassDestRect.Top)
              .DrawString(strMeasure, fntBigBold, brsBlack, pntFirstLine.X, pntFirstLine.Y)
              pntFirstLine.Offset(0, sizeMeasure.Height)
            End If
          Else
            'Draw message
            strMeasure = "No destination!"
            sizeMeasure = .MeasureString(strMeasure, fntBig).ToSize
            pntFirstLine = New Point((bmpDirection.Width - sizeMeasure.Width) / 2, 20 / DimScale)
            .DrawString(strMeasure, fntBig, brsRed, pntFirstLine.X, pntFirstLine.Y)
            pntFirstLine.Offset(0, sizeMeasure.Height + 20 / DimScale)

            'Draw actual position
            strMeasure = "Actual position"
            sizeMeasure = .MeasureString(strMeasure, fntLittleBold).ToSize
            pntFirstLine = New Point((bmpDirection.Width - sizeMeasure.Width) / 2, pntFirstLine.Y)
            .DrawString(strMeasure, fntLittleBold, brsBlack, pntFirstLine.X, pntFirstLine.Y)
            pntFirstLine.Offset(0, sizeMeasure.Height + 20 / DimScale)

            'Draw coords
            strMeasure = "Lat. " & MyPosition.CoordsToStr("Latitude", True) & Environment.NewLine
            strMeasure &= "Long. " & MyPosition.CoordsToStr("Longitude", True)
            sizeMeasure = .MeasureString(strMeasure, fntLittle).ToSize
            pntFirstLine = New Point(10 / DimScale, pntFirstLine.Y)
            .DrawString(strMeasure, fntLittle, brsBlack, pntFirstLine.X, pntFirstLine.Y)
            pntFirstLine.Offset(0, sizeMeasure.Height)
          End If

          'Draw Lines
          .DrawLine(penBlack, 0, CInt(CompassDestRect.Top - 2 / DimScale), bmpDirection.Width, CInt(CompassDestRect.Top - 2 / DimScale))
          .DrawLine(penBlack, CompassDestRect.Right + CompassDestRect.Left, CInt(CompassDestRect.Top - 2 / DimScale), CompassDestRect.Right + CompassDestRect.Left, CompassDestRect.Bottom)

          'Draw Speed
          strMeasure = ConvertSpeed(MyPosition.Speed, SpeedUnit) & " " & SpeedUnit
          sizeMeasure = .MeasureString(strMeasure, fntBig).ToSize

          ' If the distance line already sits at or below the compass top, the speed goes under
          ' it; otherwise it starts at the compass top in the same right-hand strip.
          If pntFirstLine.Y >= CompassDestRect.Top Then
            pntFirstLine = New Point(CompassDestRect.Right + (bmpDirection.Width - CompassDestRect.Width - sizeMeasure.Width) / 2, pntFirstLine.Y)
          Else
            pntFirstLine = New Point(CompassDestRect.Right + (bmpDirection.Width - CompassDestRect.Width - sizeMeasure.Width) / 2, CompassDestRect.Top)
          End If
          .DrawString(strMeasure, fntBig, brsBlack, pntFirstLine.X, pntFirstLine.Y)
        End If
      Else
        ' Until a $GPRMC sentence parses, only this two-line message is drawn, centred on the
        ' form.
        Dim strMeasure = "GPS connection"
        Dim sizeMeasure As Size = .MeasureString(strMeasure, fntBigBold).ToSize
        Dim pntFirstLine As New Point((bmpDirection.Width - sizeMeasure.Width) / 2, (bmpDirection.Height - sizeMeasure.Height) / 2)
        .DrawString(strMeasure, fntBigBold, brsRed, pntFirstLine.X, pntFirstLine.Y)
        pntFirstLine.Offset(0, sizeMeasure.Height)

        strMeasure = "not available"
        sizeMeasure = .MeasureString(strMeasure, fntBigBold).ToSize
        pntFirstLine = New Point((bmpDirection.Width - sizeMeasure.Width) / 2, pntFirstLine.Y)
        .DrawString(strMeasure, fntBigBold, brsRed, pntFirstLine.X, pntFirstLine.Y)
      End If
    End With

    e.Graphics.DrawImage(bmpDirection, 0, 0)
  End Sub

  ''' <summary>
  ''' Left empty so the form never erases its background; OnPaint covers the whole area with the
  ''' buffer, and skipping the erase avoids flicker.
  ''' </summary>
  Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

  End Sub


  ''' <summary>
  ''' Reads the four suspend timeouts and the four backlight timeouts, passing "0" as the third
  ''' argument of each RegRead.
  ''' </summary>
  Private Sub ReadScreenLock()
    BattSuspendTimeout = RegRead("HKEY_LOCAL_MACHINE\System\CurrentControlSet\Control\Power\Timeouts", "BattSuspendTimeout", "0")
    BattSuspendTimeoutSave = RegRead("HKEY_LOCAL_MACHINE\System\CurrentControlSet\Control\Power\Timeouts", "BattSuspendTimeoutSave", "0")
    ACSuspendTimeout = RegRead("HKEY_LOCAL_MACHINE\System\CurrentControlSet\Control\Power\Timeouts", "ACSuspendTimeout", "0")
    ACSuspendTimeoutSave = RegRead("HKEY_LOCAL_MACHINE\System\CurrentControlSet\Control\Power\Timeouts", "ACSuspendTimeoutSave", "0")
    BatteryTimeout = RegRead("HKEY_CURRENT_USER\ControlPanel\Backlight", "BatteryTimeout", "0")
    BatteryTimeoutUnchecked = RegRead("HKEY_CURRENT_USER\ControlPanel\Backlight", "BatteryTimeoutUnchecked", "0")
    ACTimeout = RegRead("HKEY_CURRENT_USER\ControlPanel\Backlight", "ACTimeout", "0")
    ACTimeoutUnchecked = RegRead("HKEY_CURRENT_USER\ControlPanel\Backlight", "ACTimeoutUnchecked", "0")
  End Sub

  ''' <summary>
  ''' Sets the active suspend and backlight timeouts to zero and stores the values read earlier in
  ''' the matching Save and Unchecked entries.
  ''' </summary>
  Private Sub DisableScreenLock()
    RegWrite("HKEY_LOCAL_MACHINE\System\CurrentControlSet\Control\Power\Timeouts", "BattSuspendTimeout", 0, RegistryValueKind.DWord)
    RegWrite("HKEY_LOCAL_MACHINE\System\CurrentControlSet\Control\Power\Timeouts", "BattSuspendTimeoutSave", BattSuspendTimeout, RegistryValueKind.DWord)
    RegWrite("HKEY_LOCAL_MACHINE\System\CurrentControlSet\Control\Power\Timeouts", "ACSuspendTimeout", 0, RegistryValueKind.DWord)
    RegWrite("HKEY_LOCAL_MACHINE\System\CurrentControlSet\Control\Power\Timeouts", "ACSuspendTimeoutSave", ACSuspendTimeout, RegistryValueKind.DWord)
    RegWrite("HKEY_CURRENT_USER\ControlPanel\Backlight", "BatteryTimeout", 0, RegistryValueKind.DWord)
    RegWrite("HKEY_CURRENT_USER\ControlPanel\Backlight", "BatteryTimeoutUnchecked", BatteryTimeout, RegistryValueKind.DWord)
    RegWrite("HKEY_CURRENT_USER\ControlPanel\Backlight", "ACTimeout", 0, RegistryValueKind.DWord)
    RegWrite("HKEY_CURRENT_USER\ControlPanel\Backlight", "ACTimeoutUnchecked", ACTimeout, RegistryValueKind.DWord)
  End Sub

  ''' <summary>
  ''' Writes back all eight values exactly as ReadScreenLock captured them, undoing
  ''' DisableScreenLock.
  ''' </summary>
  Private Sub EnableScreenLock()
    RegWrite("HKEY_LOCAL_MACHINE\System\CurrentControlSet\Control\Power\Timeouts", "BattSuspendTimeout", BattSuspendTimeout, RegistryValueKind.DWord)
    RegWrite("HKEY_LOCAL_MACHINE\System\CurrentControlSet\Control\Power\Timeouts", "BattSuspendTimeoutSave", BattSuspendTimeoutSave, RegistryValueKind.DWord)
    RegWrite("HKEY_LOCAL_MACHINE\System\CurrentControlSet\Control\Power\Timeouts", "ACSuspendTimeout", ACSuspendTimeout, RegistryValueKind.DWord)
    RegWrite("HKEY_LOCAL_MACHINE\System\CurrentControlSet\Control\Power\Timeouts", "ACSuspendTimeoutSave", ACSuspendTimeoutSave, RegistryValueKind.DWord)
    RegWrite("HKEY_CURRENT_USER\ControlPanel\Backlight", "BatteryTimeout", BatteryTimeout, RegistryValueKind.DWord)
    RegWrite("HKEY_CURRENT_USER\ControlPanel\Backlight", "BatteryTimeoutUnchecked", BatteryTimeoutUnchecked, RegistryValueKind.DWord)
    RegWrite("HKEY_CURRENT_USER\ControlPanel\Backlight", "ACTimeout", ACTimeout, RegistryValueKind.DWord)
    RegWrite("HKEY_CURRENT_USER\ControlPanel\Backlight", "ACTimeoutUnchecked", ACTimeoutUnchecked, RegistryValueKind.DWord)
  End Sub
#End Region

#Region "Port"
  ''' <summary>
  ''' Opens the port named in the settings at 4800 baud and starts a fresh timer at the TimeRefresh
  ''' interval. The timer is only created after Open succeeds; on any failure the status bar shows
  ''' an error and no timer is left running.
  ''' </summary>
  Private Sub OpenPort()
    Try
      ClosePort()
      If Not objPort Is Nothing Then
        objPort.Close()
        objPort.Dispose()
        objPort = Nothing
      End If

      objPort = New System.IO.Ports.SerialPort(PortName, 4800)
      objPort.ReceivedBytesThreshold = 1024
      objPort.Open()
      stbStatus.Text = "Port open"

      If Not tmr Is Nothing Then
        tmr.Enabled = False
        tmr.Dispose()
        tmr = Nothing
      End If
      tmr = New Timer
      tmr.Interval = TimeRefresh
      tmr.Enabled = True
    Catch ex As Exception
      stbStatus.Text = "Port error - Check settings"
    End Try
  End Sub

  ''' <summary>
  ''' Disposing the port also disposes the timer, because each tick reads from the port; the status
  ''' bar reports whether there was a port to close.
  ''' </summary>
  Private Sub ClosePort()
    If Not objPort Is Nothing Then
      objPort.Close()
      objPort.Dispose()
      objPort = Nothing
      stbStatus.Text = "Port close"

      If Not tmr Is Nothing Then
        tmr.Enabled = False
        tmr.Dispose()
        tmr = Nothing
      End If
    Else
      stbStatus.Text = "No Port open"
    End If
  End Sub

  ''' <summary>
  ''' Reads what the port has received, parses each whole $GPRMC sentence, lays out the compass for
  ''' the current view and redraws the form.
  ''' </summary>
  Private Sub tmr_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr.Tick
    Try
      ' Text after the last line feed stays in RxBuffer. For "$GPRMC,...\r\n$GPGG" the first
      ' sentence is parsed and "$GPGG" waits for the rest of its line; Trim removes the carriage
      ' return.
      RxBuffer &= objPort.ReadExisting()
      Dim EndLine As Integer = RxBuffer.IndexOf(ControlChars.Lf)
      Do While EndLine >= 0
        Dim Sentence As String = RxBuffer.Substring(0, EndLine).Trim()
        RxBuffer = RxBuffer.Substring(EndLine + 1)
        ' Sentences of any other type are dropped.
        If Sentence.StartsWith("$GPRMC") Then
          ' DataAcquired only ever becomes True here, so the compass stays visible after a fix is
          ' lost, while GPSConnected follows the fix flag of each sentence.
          If MyPosition.ParseGPRMC(Sentence) Then DataAcquired = True
          GPSConnected = MyPosition.SatelliteFix
          StatusMessage = IIf(GPSConnected, "Port open - GPS fix", "Port open - No GPS fix")
        End If
        EndLine = RxBuffer.IndexOf(ControlChars.Lf)
      Loop
    Catch ex As Exception
      ' A read or parse exception marks the GPS as disconnected and shows the exception text; the
      ' buffer keeps what it held before the failed read.
      GPSConnected = False
      StatusMessage = "Port read error - " & ex.Message
    End Try
    stbStatus.Text = StatusMessage

    ' The small compass sits in the lower-left corner above the status bar, half the width of the
    ' form; the big one is as large as the form allows, centred.
    Dim Margin As Integer = CInt(5 / DimScale)
    Dim AreaHeight As Integer = bmpDirection.Height - stbStatus.Height
    ' The resource makes a new bitmap at each read, so its size is read once.
    If CompassSrcRect.IsEmpty Then CompassSrcRect = New System.Drawing.Rectangle(Point.Empty, My.Resources.Compass.Size)
    Dim Side As Integer
    If BigCompass Then
      Side = MinValue(bmpDirection.Width, AreaHeight) - 2 * Margin
      ' Example with a 240x320 bitmap, a 26-pixel status bar and DimScale 2: Margin is 2 and
      ' AreaHeight is 294, so the big compass is 236 pixels square at (2, 29).
      CompassDestRect = New System.Drawing.Rectangle((bmpDirection.Width - Side) \ 2, (AreaHeight - Side) \ 2, Side, Side)
    Else
      Side = MinValue(bmpDirection.Width / 2, AreaHeight / 2) - Margin
      ' The same screen gives Side = min(120, 147) - 2 = 118, placed at (2, 174). The centre is
      ' then (61, 233) and the radius CInt(47.2) = 47.
      CompassDestRect = New System.Drawing.Rectangle(Margin, AreaHeight - Side - Margin, Side, Side)
    End If
    ' Ratio of the drawn compass size to the source image width; the radius is 40% of the side.
    ScaleCompass = Side / CompassSrcRect.Width
    CenterCompass = New Point(CompassDestRect.X + Side \ 2, CompassDestRect.Y + Side \ 2)
    RadiusCompass = CInt(Side * 0.4)

    ' Queues the OnPaint that draws the frame with the layout just computed.
    Me.Invalidate()
  End Sub
#End Region


End Class
