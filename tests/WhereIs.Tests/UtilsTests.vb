' Navigate: direction and distance to the destination, as OnPaint asks Utils for them.
Public Class UtilsTests

    <Fact>
    Public Sub DirectionPointsToNorthEastSouthAndWest()
        ' Arguments are the from and to latitude and longitude; one degree north of 45, 9 points
        ' at about 0.
        Assert.InRange(WhereIs.Utils.DirectionDegree(45, 9, 46, 9), -1.0F, 1.0F)
        Assert.InRange(WhereIs.Utils.DirectionDegree(45, 9, 45, 10), 89.0F, 91.0F)
        Assert.InRange(WhereIs.Utils.DirectionDegree(45, 9, 44, 9), 179.0F, 181.0F)
        ' Atan2 gives -90 for west, wrapped into 0 to 360.
        Assert.InRange(WhereIs.Utils.DirectionDegree(45, 9, 45, 8), 269.0F, 271.0F)
        ' The four-argument overload turns the same bearing into a compass letter.
        Assert.Equal("E", WhereIs.Utils.DirectionString(45, 9, 45, 10))
    End Sub

    <Fact>
    Public Sub DistanceOfOneDegreeOfLatitudeInEachUnit()
        ' One degree of latitude is 60 nautical miles, 60 × 1.852 = 111.12 km and about 69.05
        ' statute miles.
        Assert.Equal(111.12, WhereIs.Utils.Distance(45, 9, 46, 9, "Km"), 2)
        Assert.Equal(69.05, WhereIs.Utils.Distance(45, 9, 46, 9, "Ml"), 2)
        Assert.Equal(60.0, WhereIs.Utils.Distance(45, 9, 46, 9, "Nm"), 2)
        ' The cosine sum of one point with itself rounds above 1 here.
        Assert.Equal(0.0, WhereIs.Utils.Distance(12, 1, 12, 1, "Km"))
    End Sub

    <Fact>
    Public Sub DirectionStringSectorEdges()
        ' Edges at half-degree steps: up to 23 is N and 23.5 is NE, 112 is E and 112.5 is SE, 336
        ' is NW and 336.5 is N again; 360 is N too, and a negative angle gives an empty string.
        Assert.Equal("N", WhereIs.Utils.DirectionString(0.0F))
        Assert.Equal("N", WhereIs.Utils.DirectionString(23.0F))
        Assert.Equal("NE", WhereIs.Utils.DirectionString(23.5F))
        Assert.Equal("E", WhereIs.Utils.DirectionString(112.0F))
        Assert.Equal("SE", WhereIs.Utils.DirectionString(112.5F))
        Assert.Equal("NW", WhereIs.Utils.DirectionString(336.0F))
        Assert.Equal("N", WhereIs.Utils.DirectionString(336.5F))
        Assert.Equal("N", WhereIs.Utils.DirectionString(360.0F))
        Assert.Equal("", WhereIs.Utils.DirectionString(-1.0F))
    End Sub

End Class
