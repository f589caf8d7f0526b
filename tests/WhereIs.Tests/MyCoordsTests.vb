' The rules of ParseGPRMC and SetCoords that live position rests on.
Public Class MyCoordsTests

    ''' <summary>
    ''' Fields: time, status A, latitude 4807.0380 S, longitude 01131.0000 W, speed 022.4 knots,
    ''' course 084.4, date, variation 003.1 W, checksum.
    ''' </summary>
    Private Const Sentence As String = "$GPRMC,123519,A,4807.0380,S,01131.0000,W,022.4,084.4,230394,003.1,W*6A"

    <Fact>
    Public Sub SouthAndWestAreNegative()
        Dim Position As New WhereIs.MyCoords("Test")
        Assert.True(Position.ParseGPRMC(Sentence))
        ' 48 + 7.038/60 = 48.1173, negative for S; 11 + 31/60 = 11.516667, negative for W.
        Assert.Equal(-48.1173, Position.Latitude, 4)
        Assert.Equal(-11.516667, Position.Longitude, 6)
        ' 0.1173 degree is 7.038 minutes and 0.038 minute is 2.28 seconds; the sign becomes the
        ' letter.
        Assert.Equal("48° 7' 2.28"" S", Position.CoordsToStr("Latitude", True))
        Assert.Equal("11° 31' 0"" W", Position.CoordsToStr("Longitude", True))
    End Sub

    <Fact>
    Public Sub UnformattedCoordsHaveDegreesMinutesAndTheLetterOnce()
        Dim Position As New WhereIs.MyCoords("Test", Date.Now, True, -45.4642, -9.19, 0, 0)
        ' 0.4642 × 60 = 27.852 minutes after 45, then S once and no minus sign; longitude keeps
        ' three degree digits, 009, and 0.19 × 60 = 11.4 minutes.
        Assert.Equal("4527.852S", Position.CoordsToStr("Latitude", False))
        Assert.Equal("00911.4W", Position.CoordsToStr("Longitude", False))
    End Sub

    <Fact>
    Public Sub EmptyFieldsKeepThePreviousValues()
        Dim Position As New WhereIs.MyCoords("Test")
        Position.ParseGPRMC(Sentence)
        ' A sentence with empty fields returns False and leaves fix, position, speed and bearing
        ' as the previous full sentence set them.
        Assert.False(Position.ParseGPRMC("$GPRMC,123520,,,,,,,,230394,,*00"))
        Assert.True(Position.SatelliteFix)
        Assert.Equal(-48.1173, Position.Latitude, 4)
        Assert.Equal(22.4, Position.Speed, 6)
        Assert.Equal(84.4, Position.Bearing, 6)
    End Sub

    <Fact>
    Public Sub StatusVClearsTheFix()
        Dim Position As New WhereIs.MyCoords("Test")
        Position.ParseGPRMC(Sentence)
        ' A status of V clears the fix even though the position fields are empty.
        Position.ParseGPRMC("$GPRMC,123520,V,,,,,,,230394,,*00")
        Assert.False(Position.SatelliteFix)
    End Sub

End Class
