''' <summary>
''' Holds one named position in signed decimal degrees, together with its fix status, timestamp,
''' speed and bearing. It fills that position from NMEA RMC sentences and renders it back as text.
''' ParseGPRMC splits a sentence and hands the four position fields to SetCoords, which turns
''' degree-minute strings into signed degrees. CoordsToStr reads the same fields to produce either
''' degrees-minutes-seconds text or compact degree-minute text. Input is parsed with
''' Config.NmeaCultureInfo, while output uses the current culture's default number formatting.
''' </summary>
Public Class MyCoords

    Private m_NamePos As String
    Private m_SatelliteFix As Boolean
    Private m_TimeGetPos As Date
    Private m_Latitude, m_Longitude As Double
    Private m_Speed, m_Bearing As Double

    Public Property NamePos() As String
        Get
            Return m_NamePos
        End Get
        Set(ByVal Value As String)
            m_NamePos = Value
        End Set
    End Property
    Public Property SatelliteFix() As Boolean
        Get
            Return m_SatelliteFix
        End Get
        Set(ByVal Value As Boolean)
            m_SatelliteFix = Value
        End Set
    End Property
    Public Property TimeGetPos() As Date
        Get
            Return m_TimeGetPos
        End Get
        Set(ByVal Value As Date)
            m_TimeGetPos = Value
        End Set
    End Property
    Public Property Latitude() As Double
        Get
            Return m_Latitude
        End Get
        Set(ByVal Value As Double)
            m_Latitude = Value
        End Set
    End Property
    Public Property Longitude() As Double
        Get
            Return m_Longitude
        End Get
        Set(ByVal Value As Double)
            m_Longitude = Value
        End Set
    End Property
    Public Property Speed() As Double
        Get
            Return m_Speed
        End Get
        Set(ByVal Value As Double)
            m_Speed = Value
        End Set
    End Property
    Public Property Bearing() As Double
        Get
            Return m_Bearing
        End Get
        Set(ByVal Value As Double)
            m_Bearing = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts with no fix, position 0,0 and the current time, so TimeGetPos is set even before any
    ''' parse.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        m_NamePos = Name
        m_SatelliteFix = False
        m_TimeGetPos = Date.Now
        m_Latitude = 0.0
        m_Longitude = 0.0
        m_Speed = 0.0
        m_Bearing = 0.0
    End Sub
    ''' <summary>
    ''' Stores every value as given, with no range checks on latitude, longitude or bearing.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal TimePos As Date, ByVal SatelliteFix As Boolean, ByVal Latitude As Double, ByVal Longitude As Double, ByVal Speed As Double, ByVal Bearing As Double)
        m_NamePos = Name
        m_SatelliteFix = SatelliteFix
        m_TimeGetPos = TimePos
        m_Latitude = Latitude
        m_Longitude = Longitude
        m_Speed = Speed
        m_Bearing = Bearing
    End Sub

    ''' <summary>
    ''' Coord is matched case-insensitively against "latitude" and "longitude", and any other value
    ''' returns an empty string. The sign becomes the hemisphere letter, and the digits are built
    ''' from the absolute value.
    ''' </summary>
    Public Function CoordsToStr(ByVal Coord As String, ByVal Formatted As Boolean) As String

        Dim Result As String = String.Empty
        Dim HemisphereStr As String
        HemisphereStr = String.Empty
        Dim DegreesPos As Integer
        Dim MinutesPos, SecondsPos As Double

        Select Case Coord.ToLower

            Case "latitude"
                'LATITUDINE
                If m_Latitude >= 0 Then HemisphereStr = "N" Else HemisphereStr = "S"
                If Formatted Then
                    ' Example for 51.76821: degrees are 51, minutes are Round(0.76821*60, 6) =
                    ' 46.0926 and seconds are Round(0.0926*60, 3) = 5.556, giving 51° 46' 5.556"
                    ' N.
                    DegreesPos = Int(Math.Abs(m_Latitude))
                    MinutesPos = Math.Round((Math.Abs(m_Latitude) - DegreesPos) * 60, 6)
                    SecondsPos = Math.Round((MinutesPos - Int(MinutesPos)) * 60, 3)
                    Result = DegreesPos & "° " & Int(MinutesPos) & "' " & SecondsPos & ControlChars.Quote & " " & HemisphereStr
                Else
                    ' The compact form joins whole degrees and decimal minutes with no separator,
                    ' so 51.76821 becomes 5146.0926N. For 9.5, the leading zero pads the degrees
                    ' to two digits, giving 0930N.
                    DegreesPos = Int(Math.Abs(m_Latitude))
                    Result = (DegreesPos.ToString & Math.Round((Math.Abs(m_Latitude) - DegreesPos) * 60, 6).ToString)
                    If DegreesPos < 10 Then Result = "0" & Result
                    Result = Result & HemisphereStr
                End If

            Case "longitude"
                'LONGITUDINE
                If m_Longitude >= 0 Then HemisphereStr = "E" Else HemisphereStr = "W"
                If Formatted Then
                    DegreesPos = Int(Math.Abs(m_Longitude))
                    MinutesPos = Math.Round((Math.Abs(m_Longitude) - DegreesPos) * 60, 6)
                    SecondsPos = Math.Round((MinutesPos - Int(MinutesPos)) * 60, 3)
                    Result = DegreesPos & "° " & Int(MinutesPos) & "' " & SecondsPos & ControlChars.Quote & " " & HemisphereStr
                Else
                    DegreesPos = Int(Math.Abs(m_Longitude))
                    Result = (DegreesPos.ToString & Math.Round((Math.Abs(m_Longitude) - DegreesPos) * 60, 6).ToString)
                    ' Longitude degrees are padded to three digits, so 7.25 east gives 00715E and
                    ' 45.5 east gives 04530E.
                    Select Case DegreesPos
                        Case Is < 10
                            Result = "00" & Result
                        Case Is < 100
                            Result = "0" & Result
                    End Select
                    Result = Result & HemisphereStr
                End If

        End Select

        Return Result

    End Function
    ''' <summary>
    ''' Expects ddmm.mmmm latitude and dddmm.mmmm longitude: the first two or three characters are
    ''' degrees and the rest is minutes divided by 60, so "4512.0000" gives 45.2. Shorter or
    ''' non-numeric strings make Substring or Double.Parse throw, and latitude may already be
    ''' updated when the longitude fails.
    ''' </summary>
    Public Sub SetCoords(ByVal Latitude As String, ByVal LatitudeHem As String, ByVal Longitude As String, ByVal LongitudeHem As String)

        m_Latitude = Double.Parse(Latitude.Substring(0, 2), Config.NmeaCultureInfo) + Double.Parse(Latitude.Substring(2), Config.NmeaCultureInfo) / 60.0
        m_Longitude = Double.Parse(Longitude.Substring(0, 3), Config.NmeaCultureInfo) + Double.Parse(Longitude.Substring(3), Config.NmeaCultureInfo) / 60.0
        ' Only "S" and "W" in either case negate the value, and any other hemisphere text leaves
        ' it positive. The sign is applied after both parses, so degrees and minutes are first
        ' summed as positive numbers.
        If LatitudeHem.ToLower = "s" Then m_Latitude *= -1
        If LongitudeHem.ToLower = "w" Then m_Longitude *= -1

        '0 degrees 30.0000 minutes = 0,5°
        '51 degrees 30.0000 minutes = 51 + 30.0000/60 = 51,5°
        '51 degrees 46.0926 minutes = 51 + 46.0926/60 = 51,76821°
        '0 degrees 7.6214 minutes west = 0 + 7.6214 / 60 = 0,12702° west = -0,12702° west   (Longitude coordinates (between 0° and 180°) can be positive in eastwards and negative (with the sign "-" before the number) in westwards. 

    End Sub
    ''' <summary>
    ''' Expects a comma-separated RMC sentence with at least nine fields: 2 is status, 3 to 6 are
    ''' latitude, its hemisphere, longitude and its hemisphere, 7 is speed and 8 is bearing. Fewer
    ''' fields throw IndexOutOfRangeException, and empty fields leave the previous values untouched.
    ''' Returns True only when a position was stored.
    ''' </summary>
    Public Function ParseGPRMC(ByVal Data As String) As Boolean

        Dim Result As Boolean = False
        Dim Params As String() = Data.Split(",")

        ' Status "A" in either case means a valid fix, and any other nonempty status such as "V"
        ' clears it. This runs even when the position fields are empty.
        If Params(2) <> String.Empty Then m_SatelliteFix = (Params(2).ToLower = "a")
        If (Params(3) <> String.Empty And Params(4) <> String.Empty And Params(5) <> String.Empty And Params(6) <> String.Empty) Then
            SetCoords(Params(3), Params(4), Params(5), Params(6))
            ' The timestamp is the device clock at parse time, not the time carried in the
            ' sentence.
            m_TimeGetPos = Date.Now
            Result = True
        End If
        ' Speed and bearing are stored as parsed, with no unit conversion.
        If Params(7) <> String.Empty Then m_Speed = Double.Parse(Params(7), Config.NmeaCultureInfo)
        If Params(8) <> String.Empty Then m_Bearing = Double.Parse(Params(8), Config.NmeaCultureInfo)

        Return Result

    End Function

End Class
