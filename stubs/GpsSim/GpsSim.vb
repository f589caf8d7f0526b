' Stand-in for the GPS receiver: writes one $GPRMC sentence a second to its standard output, with
' a fix, starting at the position given and moving along the course at the speed given.
' Usage: GpsSim.exe latitude longitude speed-knots course-degrees (degrees as decimals, with "."
' and a minus sign for south and west). socat gives it a pseudo-terminal for the program to open.
Imports System.Globalization
Imports System.Threading

Module GpsSim

    Function Main(ByVal Args As String()) As Integer
        If Args.Length <> 4 Then
            Console.Error.WriteLine("Usage: GpsSim.exe latitude longitude speed-knots course-degrees")
            Return 2
        End If
        Dim Inv As CultureInfo = CultureInfo.InvariantCulture
        Dim Latitude As Double = Double.Parse(Args(0), Inv)
        Dim Longitude As Double = Double.Parse(Args(1), Inv)
        Dim Speed As Double = Double.Parse(Args(2), Inv)
        Dim Course As Double = Double.Parse(Args(3), Inv)
        Do
            Console.Out.Write(Sentence(Date.UtcNow, Latitude, Longitude, Speed, Course) & ControlChars.CrLf)
            Console.Out.Flush()
            Thread.Sleep(1000)
            ' One knot is one minute of latitude an hour; a minute of longitude shrinks with the
            ' cosine of the latitude.
            Dim Minutes As Double = Speed / 3600.0
            Latitude += Minutes * Math.Cos(Course * Math.PI / 180.0) / 60.0
            Longitude += Minutes * Math.Sin(Course * Math.PI / 180.0) / 60.0 / Math.Cos(Latitude * Math.PI / 180.0)
        Loop
    End Function

    Function Sentence(ByVal Time As Date, ByVal Latitude As Double, ByVal Longitude As Double, ByVal Speed As Double, ByVal Course As Double) As String
        Dim Inv As CultureInfo = CultureInfo.InvariantCulture
        Dim Body As String = "GPRMC," & Time.ToString("HHmmss.ff", Inv) & ",A," &
            Angle(Latitude, 2) & "," & If(Latitude < 0, "S", "N") & "," &
            Angle(Longitude, 3) & "," & If(Longitude < 0, "W", "E") & "," &
            Speed.ToString("0.0", Inv) & "," & Course.ToString("0.0", Inv) & "," &
            Time.ToString("ddMMyy", Inv) & ",,,A"
        Dim Checksum As Integer = 0
        For Each C As Char In Body
            Checksum = Checksum Xor AscW(C)
        Next
        Return "$" & Body & "*" & Checksum.ToString("X2")
    End Function

    ' Degrees as ddmm.mmmm (latitude) or dddmm.mmmm (longitude), without the sign.
    Function Angle(ByVal Degrees As Double, ByVal DegreeDigits As Integer) As String
        Dim Value As Double = Math.Abs(Degrees)
        Dim Whole As Integer = CInt(Math.Floor(Value))
        Dim Minutes As Double = Math.Round((Value - Whole) * 60.0, 4)
        If Minutes >= 60.0 Then
            Whole += 1
            Minutes -= 60.0
        End If
        Return Whole.ToString(New String("0"c, DegreeDigits), CultureInfo.InvariantCulture) & Minutes.ToString("00.0000", CultureInfo.InvariantCulture)
    End Function

End Module
