<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Job 1 Start, job 2 Live position: the main form as the program opens it, reading a port.
Public Class StartTests
    Implements IDisposable

    Private ReadOnly PortFile As String = Path.GetTempFileName()
    Private ReadOnly Form As New WhereIs.Start

    Public Sub New()
        WhereIs.Config.MyPosition = New WhereIs.MyCoords("My position")
        WhereIs.Config.DataAcquired = False
        WhereIs.Config.GPSConnected = False
        WhereIs.Config.PortName = PortFile
        WhereIs.Config.TimeRefresh = 100
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        Form.Dispose()
        File.Delete(PortFile)
    End Sub

    ' Shows the form and lets its timer tick until the condition holds or two seconds pass.
    Private Sub RunUntil(ByVal Condition As Func(Of Boolean))
        If Not Form.Visible Then Form.Show()
        Dim Deadline As Date = Date.Now.AddSeconds(2)
        Do Until Condition() OrElse Date.Now > Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    <Fact>
    Public Sub ReportsAPortThatCannotBeOpened()
        WhereIs.Config.PortName = Path.Combine(PortFile, "missing")
        Form.Show()
        Assert.Equal("Port error - Check settings", Form.stbStatus.Text)
        Assert.False(WhereIs.Config.DataAcquired)
    End Sub

    <Fact>
    Public Sub TickReadsThePositionFromThePort()
        File.WriteAllText(PortFile, "$GPGSA,A,3,04,05,,,,,,,,,,,2.5,1.3,2.1*39" & vbCrLf &
                          "$GPRMC,123519,A,4807.0380,S,01131.0000,W,022.4,084.4,230394,003.1,W*6A" & vbCrLf)
        RunUntil(Function() WhereIs.Config.DataAcquired)
        Assert.True(WhereIs.Config.GPSConnected)
        Assert.Equal(-(48 + 7.038 / 60), WhereIs.Config.MyPosition.Latitude, 6)
        Assert.Equal(-(11 + 31.0 / 60), WhereIs.Config.MyPosition.Longitude, 6)
        Assert.Equal(22.4, WhereIs.Config.MyPosition.Speed, 6)
        Assert.Equal("Port open - GPS fix", Form.stbStatus.Text)
    End Sub

    <Fact>
    Public Sub SentenceSplitAcrossTwoReadsIsParsedOnceWhole()
        ' Parsed early, the first part alone would give a course of 9 degrees.
        File.WriteAllText(PortFile, "$GPRMC,123519,V,4807.0380,N,01131.0000,E,022.4,8")
        RunUntil(Function() False)
        Assert.False(WhereIs.Config.DataAcquired)
        File.AppendAllText(PortFile, "4.4,230394,003.1,W*6A" & vbCrLf)
        RunUntil(Function() WhereIs.Config.DataAcquired)
        Assert.Equal(84.4, WhereIs.Config.MyPosition.Bearing, 6)
        Assert.False(WhereIs.Config.GPSConnected)
        Assert.Equal("Port open - No GPS fix", Form.stbStatus.Text)
    End Sub

End Class
