' Computes great-circle distance and initial bearing between latitude/longitude pairs, names the
' compass sector of a bearing, scales speeds, and fills arrow polygons on a Graphics surface.
' Deg2Rad, Rad2Deg and PointPerimCircle are shared by the bearing, distance and drawing code.
' Settings and recent positions live in the Config module: the Load routines fill it from text
' files under Config.DirProgram and the Save routines write the same formats back. Calls into the
' Windows CE shell show or hide the task bar, the Start icon and the input-panel button.
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32.Registry
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Module Utils

#Region " Declarations "

    ''' <summary>
    ''' Each flag is passed alone as the dwState of SHFullScreen; the Show and Hide values of a pair
    ''' never go together in one call here.
    ''' </summary>
    Private Const SHFS_SHOWSTARTICON As Integer = &H10
    Private Const SHFS_HIDESTARTICON As Integer = &H20
    Private Const SHFS_HIDESIPBUTTON As Integer = &H8
    Private Const SHFS_SHOWSIPBUTTON As Integer = &H4
    Private Const SHFS_SHOWTASKBAR As Integer = &H1
    Private Const SHFS_HIDETASKBAR As Integer = &H2

    ''' <summary>
    ''' coredll.dll and aygshell.dll are Windows CE system libraries, so these imports resolve only
    ''' on that platform.
    ''' </summary>
    Private Declare Function GetForegroundWindow Lib "coredll.dll" Alias "GetForegroundWindow" () As IntPtr
    Private Declare Function SHFullScreen Lib "aygshell.dll" Alias "SHFullScreen" _
        (ByVal hwndRequester As IntPtr, _
         ByVal dwState As Integer) As Boolean

    <DllImport("coredll.dll", EntryPoint:="EnableWindow")> _
    Private Function EnableWindow(ByVal hwnd As IntPtr, _
     ByVal bEnable As Boolean) As Boolean
    End Function

    <DllImport("coredll.dll", EntryPoint:="FindWindow")> _
    Private Function FindWindow(ByVal lpClassName As String, _
         ByVal lpWindowName As String) As IntPtr
    End Function

#End Region

#Region " Direction Functions "

    ''' <summary>
    ''' Gives the initial great-circle bearing from point 1 to point 2, clockwise from north, in [0,
    ''' 360). For example, (0,0) to (0,1) gives Atan2(sin 1°, 0) = 90, east. Two equal points give
    ''' Atan2(0, 0) = 0.
    ''' </summary>
    Public Function DirectionDegree(ByVal lat1 As Double, ByVal [lon1] As Double, ByVal lat2 As Double, ByVal [lon2] As Double) As Single
        Dim dReturn As Single
        ' lat and lon are in degrees, as Distance takes them; Math.Sin and Math.Cos take radians, so
        ' the inputs are turned into radians and the result back into degrees.
        dReturn = CSng(Utils.Rad2Deg(Math.Atan2(Math.Sin(Deg2Rad(lon2 - lon1)) * Math.Cos(Deg2Rad(lat2)), Math.Cos(Deg2Rad(lat1)) * Math.Sin(Deg2Rad(lat2)) - Math.Sin(Deg2Rad(lat1)) * Math.Cos(Deg2Rad(lat2)) * Math.Cos(Deg2Rad(lon2 - lon1)))))
        ' Atan2 returns -180..180 degrees, so a negative result is moved into the upper half: -90
        ' becomes 270.
        If dReturn < 0 Then dReturn = 360.0F - Math.Abs(dReturn)
        Return dReturn
    End Function
    Public Function DirectionString(ByVal lat1 As Double, ByVal [lon1] As Double, ByVal lat2 As Double, ByVal [lon2] As Double) As String
        Dim Degree As Single = DirectionDegree(lat1, lon1, lat2, lon2)
        Dim StrReturn As String = String.Empty
        ' VB's And binds tighter than Or, so this reads as (336, 360] or [0, 23]. The eight
        ' sectors have uneven widths, 44 to 47 degrees. Input outside 0..360, or NaN, matches no
        ' branch and leaves the empty string. For example, 340 gives "N" and 100 gives "E".
        If (Degree > 336.0F And Degree <= 360.0F Or Degree >= 0 And Degree <= 23.0F) Then
            StrReturn = "N"
        ElseIf (Degree > 23.0F And Degree <= 67.0F) Then
            StrReturn = "NE"
        ElseIf (Degree > 67.0F And Degree <= 112.0F) Then
            StrReturn = "E"
        ElseIf (Degree > 112.0F And Degree <= 157.0F) Then
            StrReturn = "SE"
        ElseIf (Degree > 157.0F And Degree <= 202.0F) Then
            StrReturn = "S"
        ElseIf (Degree > 202.0F And Degree <= 247.0F) Then
            StrReturn = "SW"
        ElseIf (Degree > 247.0F And Degree <= 292.0F) Then
            StrReturn = "W"
        ElseIf (Degree > 292.0F And Degree <= 336.0F) Then
            StrReturn = "NW"
        End If
        Return StrReturn
    End Function
    ''' <summary>
    ''' Uses the same sector table as the four-coordinate overload, applied to a bearing the caller
    ''' already has. Any change to the boundaries must be made in both.
    ''' </summary>
    Public Function DirectionString(ByVal Degree As Single) As String
        Dim StrReturn As String = String.Empty
        If (Degree > 336.0F And Degree <= 360.0F Or Degree >= 0 And Degree <= 23.0F) Then
            StrReturn = "N"
        ElseIf (Degree > 23.0F And Degree <= 67.0F) Then
            StrReturn = "NE"
        ElseIf (Degree > 67.0F And Degree <= 112.0F) Then
            StrReturn = "E"
        ElseIf (Degree > 112.0F And Degree <= 157.0F) Then
            StrReturn = "SE"
        ElseIf (Degree > 157.0F And Degree <= 202.0F) Then
            StrReturn = "S"
        ElseIf (Degree > 202.0F And Degree <= 247.0F) Then
            StrReturn = "SW"
        ElseIf (Degree > 247.0F And Degree <= 292.0F) Then
            StrReturn = "W"
        ElseIf (Degree > 292.0F And Degree <= 336.0F) Then
            StrReturn = "NW"
        End If
        Return StrReturn
    End Function

#End Region

#Region " Calculations Functions "

    ''' <summary>
    ''' Uses the spherical law of cosines. The central angle in degrees times 60 gives minutes of
    ''' arc, which are then scaled by Config.MPHPerKnot. Any unit other than "km" or "nm" returns
    ''' that miles value. unit must not be Nothing, because ToLower is called on it.
    ''' </summary>
    Public Function Distance(ByVal lat1 As Double, ByVal [lon1] As Double, ByVal lat2 As Double, ByVal [lon2] As Double, ByVal unit As String) As Double
        Dim Theta As Double = lon1 - lon2
        Dim Dist As Double = Math.Sin(Deg2Rad(lat1)) * Math.Sin(Deg2Rad(lat2)) + Math.Cos(Deg2Rad(lat1)) * Math.Cos(Deg2Rad(lat2)) * Math.Cos(Deg2Rad(Theta))
        ' One point with itself can round the sum just above 1, where Acos gives NaN.
        Dist = Math.Acos(Math.Min(Dist, 1.0))
        Dist = Rad2Deg(Dist)
        Dist = Dist * 60 * Config.MPHPerKnot 'Calculation in Miles
        Select Case unit.ToLower
            Case "km"
                ' Miles to kilometres.
                Dist *= 1.60934
            Case "nm"
                Dist *= 0.86898 'Nautical Miles
        End Select
        Return Dist
    End Function

    Public Function Deg2Rad(ByVal deg As Double) As Double
        Return (deg * Math.PI / 180.0)
    End Function

    Public Function Rad2Deg(ByVal rad As Double) As Double
        Return rad / Math.PI * 180.0
    End Function

#End Region

#Region " Conversions Functions "

    ''' <summary>
    ''' Returns the point at distance raggio and angle grado from Centro, with 0 along +X. Screen Y
    ''' grows downward, so angles turn clockwise on screen. For example, center (50,50), radius 10
    ''' and angle 90 give (50,60). CInt rounds each offset to the nearest integer.
    ''' </summary>
    Public Function PointPerimCircle(ByVal Centro As Point, ByVal raggio As Integer, ByVal grado As Integer) As Point
        Dim x As Integer = CInt(Math.Cos(Deg2Rad(grado)) * raggio)
        Dim y As Integer = CInt(Math.Sin(Deg2Rad(grado)) * raggio)
        Return New Point(Centro.X + x, Centro.Y + y)
    End Function

    Public Function ConvertSpeed(ByVal Speed As Double, ByVal SpeedUnit As String) As Integer
        Dim SpeedReturned As Integer = 0
        ' The speed is rounded to an Integer before scaling, so its fraction is lost first. CInt
        ' rounds halves to even: 2.5 becomes 2 and then 2 * factor. An unrecognised unit returns
        ' the rounded input.
        SpeedReturned = CInt(Speed)
        Select Case SpeedUnit.ToLower
            Case "mph"
                SpeedReturned = CInt(SpeedReturned * Config.MPHPerKnot)
            Case "kmh"
                SpeedReturned = CInt(SpeedReturned * Config.KMHPerKnot)
        End Select
        Return SpeedReturned
    End Function

#End Region

#Region " IO Part Functions "

    Public Sub SaveSettings()
        ' Overwrites the file each time, writing one key=value line per setting in the format
        ' LoadSettings parses.
        Using sw As New StreamWriter(Config.DirProgram & "\Settings.dat", False)
            sw.WriteLine("PortName=" & Config.PortName)
            sw.WriteLine("Unit=" & Config.Unit)
            sw.WriteLine("SpeedUnit=" & Config.SpeedUnit)
            sw.WriteLine("TimeRefresh=" & Config.TimeRefresh)
            sw.Flush()
            sw.Close()
        End Using
    End Sub

    Public Sub LoadSettings()
        ' A missing file leaves every Config value as it was. Keys match case-insensitively. A
        ' non-numeric TimeRefresh makes CInt throw.
        If File.Exists(Config.DirProgram & "\Settings.dat") Then
            Dim TmpValues() As String
            Using sr As New StreamReader(Config.DirProgram & "\Settings.dat")
                Dim line As String = sr.ReadLine
                Do Until line Is Nothing
                    ' Only the text up to a second "=" is kept, so a value containing "="
                    ' is cut short. Unknown keys are skipped. A known key with no "=" throws when
                    ' index 1 is read.
                    TmpValues = line.Split("="c)
                    Select Case TmpValues(0).ToLower
                        Case "portname"
                            Config.PortName = CStr(TmpValues(1))
                        Case "unit"
                            Config.Unit = CStr(TmpValues(1))
                        Case "speedunit"
                            Config.SpeedUnit = CStr(TmpValues(1))
                        Case "timerefresh"
                            Config.TimeRefresh = CInt(TmpValues(1))
                    End Select
                    line = sr.ReadLine
                Loop
            End Using
        End If
    End Sub

#Region " Coll Recents "

    Public Sub LoadRecents()
        ' The collection is cleared before the file check, so a missing file leaves it empty
        ' rather than stale.
        Config.CollRecents.Clear()
        If File.Exists(Config.DirProgram & "\Recents.dat") Then
            Dim TmpValues() As String
            Using sr As New StreamReader(Config.DirProgram & "\Recents.dat")
                Dim line As String = sr.ReadLine
                Do Until line Is Nothing
                    TmpValues = line.Split("|"c)
                    ' Fields are positional, in the order SaveRecents writes them: name, time,
                    ' fix, latitude, longitude, speed, bearing. CDate, CBool and CDbl parse with
                    ' the current culture, matching the culture the & concatenation used when
                    ' writing. A line with fewer than seven fields throws.
                    Config.CollRecents.Add(New MyCoords(TmpValues(0), CDate(TmpValues(1)), CBool(TmpValues(2)), CDbl(TmpValues(3)), CDbl(TmpValues(4)), CDbl(TmpValues(5)), CDbl(TmpValues(6))))
                    line = sr.ReadLine
                Loop
            End Using
        End If
    End Sub

    Public Sub SaveRecents()
        Using sw As New StreamWriter(Config.DirProgram & "\Recents.dat", False)
            For Each TmpObj As MyCoords In Config.CollRecents
                With TmpObj
                    ' Each value goes through VB's default string conversion, so reading back
                    ' depends on the same culture being active.
                    sw.WriteLine(.NamePos & "|" & .TimeGetPos & "|" & .SatelliteFix & "|" & .Latitude & "|" & .Longitude & "|" & .Speed & "|" & .Bearing)
                End With
            Next
            sw.Flush()
            sw.Close()
        End Using
    End Sub

#End Region


#End Region

#Region " Draw functions "

    ''' <summary>
    ''' Fills four triangles around Center. The two top ones run from the half-width side points at
    ''' Degree-90 and Degree+90 to the tip LungTopArrow along Degree. The two bottom ones, drawn
    ''' only when DrawBottom is set, run to the tail LungBottomArrow along Degree+180. Each 4-point
    ''' array repeats its first point to close the polygon.
    ''' </summary>
    Public Sub DrawArrow(ByRef g As Graphics, ByVal Center As Point, ByVal LungTopArrow As Integer, ByVal LungBottomArrow As Integer, ByVal LargArrow As Integer, ByVal Degree As Integer, ByVal DrawBottom As Boolean, ByVal TopLeftBrs As SolidBrush, ByVal TopRightBrs As SolidBrush, ByVal BottomLeftBrs As SolidBrush, ByVal BottomRightBrs As SolidBrush)
        Dim points(3) As Point
        points(0) = Utils.PointPerimCircle(Center, LargArrow, Degree - 90)
        points(1) = Utils.PointPerimCircle(Center, LungTopArrow, Degree)
        points(2) = Center
        points(3) = Utils.PointPerimCircle(Center, LargArrow, Degree - 90)

        g.FillPolygon(TopLeftBrs, points)

        ' ReDim without Preserve allocates a fresh array, so no point from the previous triangle
        ' carries over.
        ReDim points(3)
        points(0) = Utils.PointPerimCircle(Center, LargArrow, Degree + 90)
        points(1) = Utils.PointPerimCircle(Center, LungTopArrow, Degree)
        points(2) = Center
        points(3) = Utils.PointPerimCircle(Center, LargArrow, Degree + 90)

        g.FillPolygon(TopRightBrs, points)

        If DrawBottom Then
            ReDim points(3)
            points(0) = Utils.PointPerimCircle(Center, LargArrow, Degree + 90)
            points(1) = Utils.PointPerimCircle(Center, LungBottomArrow, Degree + 180)
            points(2) = Center
            points(3) = Utils.PointPerimCircle(Center, LargArrow, Degree + 90)

            g.FillPolygon(BottomLeftBrs, points)

            ReDim points(3)

            points(0) = Utils.PointPerimCircle(Center, LargArrow, Degree - 90)
            ' Degree-180 and Degree+180 name the same direction, so both bottom triangles share
            ' one tail point.
            points(1) = Utils.PointPerimCircle(Center, LungBottomArrow, Degree - 180)
            points(2) = Center
            points(3) = Utils.PointPerimCircle(Center, LargArrow, Degree - 90)

            g.FillPolygon(BottomRightBrs, points)
        End If
    End Sub

    ''' <summary>
    ''' Draws a dart with its tip at LungArrow along Degree, wings at Degree±135 and a notch behind
    ''' Center at a third of the length. For example, LungArrow 30 puts the notch 10 px back. The /
    ''' is floating division, and CInt rounds the result.
    ''' </summary>
    Public Sub DrawDirection(ByRef g As Graphics, ByVal Center As Point, ByVal LungArrow As Integer, ByVal Degree As Integer, ByVal LeftBrs As SolidBrush, ByVal RightBrs As SolidBrush)
        Dim Points(3) As Point
        Points(0) = Utils.PointPerimCircle(Center, LungArrow, Degree - 135)
        Points(1) = Utils.PointPerimCircle(Center, LungArrow, Degree)
        Points(2) = Utils.PointPerimCircle(Center, CInt(LungArrow / 3), Degree + 180)
        Points(3) = Utils.PointPerimCircle(Center, LungArrow, Degree - 135)

        g.FillPolygon(LeftBrs, Points)

        Points = New Point(3) {}
        Points(0) = Utils.PointPerimCircle(Center, LungArrow, Degree + 135)
        Points(1) = Utils.PointPerimCircle(Center, LungArrow, Degree)
        Points(2) = Utils.PointPerimCircle(Center, CInt(LungArrow / 3), Degree + 180)
        Points(3) = Utils.PointPerimCircle(Center, LungArrow, Degree + 135)

        g.FillPolygon(RightBrs, Points)
  
    End Sub

#End Region

#Region " Windows Screen\Registry Settings Functions "

    ''' <summary>
    ''' Registry.GetValue needs KeyName to begin with a root such as HKEY_CURRENT_USER. Any
    ''' exception is swallowed and DefaultValue is returned.
    ''' </summary>
    Public Function RegRead(ByVal KeyName As String, ByVal ValueName As String, ByVal DefaultValue As String) As String
        Dim strReturn As String = DefaultValue
        Try
            strReturn = CStr(Microsoft.Win32.Registry.GetValue(KeyName, ValueName, DefaultValue))
        Catch ex As Exception

        End Try
        Return strReturn
    End Function

    ''' <summary>
    ''' Has no exception handling, so registry errors reach the caller.
    ''' </summary>
    Public Sub RegWrite(ByVal KeyName As String, ByVal ValueName As String, Optional ByVal Value As String = "", Optional ByVal ValueKind As RegistryValueKind = RegistryValueKind.String)
        Microsoft.Win32.Registry.SetValue(KeyName, ValueName, Value, ValueKind)
    End Sub
    ''' <summary>
    ''' Looks up the shell task bar by its window class. When it is absent, reports True without
    ''' doing anything; otherwise returns EnableWindow's result.
    ''' </summary>
    Private Function SetTaskBarEnabled(ByVal bEnabled As Boolean) As Boolean
        Dim hwnd As IntPtr = FindWindow("HHTaskBar", Nothing)
        If Not hwnd.Equals(System.IntPtr.Zero) Then
            If bEnabled = True Then
                Return EnableWindow(hwnd, True)
            Else
                Return EnableWindow(hwnd, False)
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' When the task bar window is not found, no Return runs and the function yields Boolean's
    ''' default, False.
    ''' </summary>
    Private Function SetTaskbarVisible(ByVal visible As Boolean) As Boolean
        Dim hwnd As IntPtr = FindWindow("HHTaskBar", Nothing)
        If Not hwnd.Equals(System.IntPtr.Zero) Then
            If visible = True Then
                Return SHFullScreen(hwnd, SHFS_SHOWTASKBAR)
            Else
                Return SHFullScreen(hwnd, SHFS_HIDETASKBAR)
            End If
        End If
    End Function

    Private Function SetStartButtonVisible(ByVal visible As Boolean) As Boolean
        ' Acts on whichever window is in the foreground at call time, so it must be called while
        ' the caller's own form is in front. With no foreground window it returns False.
        Dim hwnd As IntPtr = GetForegroundWindow()
        If Not hwnd.Equals(System.IntPtr.Zero) Then
            If visible Then
                Return SHFullScreen(hwnd, SHFS_SHOWSTARTICON)
            Else
                Return SHFullScreen(hwnd, SHFS_HIDESTARTICON)
            End If
        End If
    End Function

    Private Function SetSIPVisible(ByVal visible As Boolean) As Boolean
        ' Like SetStartButtonVisible, this applies to the current foreground window.
        Dim hwnd As IntPtr = GetForegroundWindow()
        If Not hwnd.Equals(System.IntPtr.Zero) Then
            If visible Then
                Return SHFullScreen(hwnd, SHFS_SHOWSIPBUTTON)
            Else
                Return SHFullScreen(hwnd, SHFS_HIDESIPBUTTON)
            End If
        End If
    End Function

    ''' <summary>
    ''' Re-enables the bar before showing it; HideTaskBar runs the same two steps in reverse order.
    ''' Both discard the results.
    ''' </summary>
    Public Sub ShowTaskBar()
        SetTaskBarEnabled(True)
        SetTaskbarVisible(True)
    End Sub
    Public Sub HideTaskBar()
        SetTaskbarVisible(False)
        SetTaskBarEnabled(False)
    End Sub
    Public Sub ShowSIP()
        SetSIPVisible(True)
    End Sub
    Public Sub HideSIP()
        SetSIPVisible(False)
    End Sub
    Public Sub HideStartButton()
        SetStartButtonVisible(False)
    End Sub
    Public Sub ShowStartButton()
        SetStartButtonVisible(True)
    End Sub


#End Region

#Region " Min Max Function "

    ''' <summary>
    ''' On a tie, or if either value is NaN, returns First, because the comparison is then False.
    ''' </summary>
    Public Function MinValue(ByVal First As Single, ByVal Second As Single) As Single
        If First > Second Then
            Return Second
        Else
            Return First
        End If
    End Function
    ''' <summary>
    ''' On a tie, or if either value is NaN, returns Second, because the comparison is then False.
    ''' </summary>
    Public Function MaxValue(ByVal First As Single, ByVal Second As Single) As Single
        If First > Second Then
            Return First
        Else
            Return Second
        End If
    End Function

#End Region

End Module
