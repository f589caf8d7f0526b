<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Start and live position: the main form as the program opens it, reading a port.
Public Class StartTests
    Implements IDisposable

    Private ReadOnly PortFile As String = Path.GetTempFileName()
    ''' <summary>
    ''' The form is built before the constructor sets Config, but the port is opened only when it is
    ''' shown, as the port-error test relies on.
    ''' </summary>
    Private ReadOnly Form As New WhereIs.Start
    Private ReadOnly RecentsFile As String = Path.Combine(WhereIs.Config.DirProgram, "Recents.dat")
    ''' <summary>
    ''' Latitude 4807.0380 S gives -(48 + 7.038/60) = -48.1173 and longitude 01131.0000 W gives
    ''' -11.516667; speed 22.4, course 84.4, status A.
    ''' </summary>
    Private Const Fix As String = "$GPRMC,123519,A,4807.0380,S,01131.0000,W,022.4,084.4,230394,003.1,W*6A" & vbCrLf

    Public Sub New()
        ' Config is shared by all tests, so each one starts with a fresh position, no data and no
        ' fix; a refresh of 100 ms gives the timer many ticks within RunUntil's two seconds.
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
        File.Delete(RecentsFile)
        ' Config outlives the test, so the destination a test chose must not reach the next one.
        WhereIs.Config.Destination = Nothing
    End Sub

    ' Shows the form and lets its timer tick until the condition holds or two seconds pass.
    Private Sub RunUntil(ByVal Condition As Func(Of Boolean))
        ' The timer ticks from the message loop, which DoEvents pumps while the loop sleeps
        ' between passes.
        If Not Form.Visible Then Form.Show()
        Dim Deadline As Date = Date.Now.AddSeconds(2)
        ' On timeout the loop simply ends and the test's asserts report the failure, so
        ' RunUntil(Function() False) runs two full seconds of ticks.
        Do Until Condition() OrElse Date.Now > Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    <Fact>
    Public Sub ReportsAPortThatCannotBeOpened()
        ' A path beneath a regular file cannot be opened, so showing the form reports the port
        ' error and acquires nothing.
        WhereIs.Config.PortName = Path.Combine(PortFile, "missing")
        Form.Show()
        Assert.Equal("Port error - Check settings", Form.stbStatus.Text)
        Assert.False(WhereIs.Config.DataAcquired)
    End Sub

    <Fact>
    Public Sub TickReadsThePositionFromThePort()
        ' A sentence of another type comes first; the RMC line after it must still set the
        ' position.
        File.WriteAllText(PortFile, "$GPGSA,A,3,04,05,,,,,,,,,,,2.5,1.3,2.1*39" & vbCrLf & Fix)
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
        ' Two seconds of ticks over the partial sentence must acquire nothing.
        RunUntil(Function() False)
        Assert.False(WhereIs.Config.DataAcquired)
        ' The rest completes the line; a bearing of 84.4 rather than 9 proves the two reads were
        ' joined before parsing.
        File.AppendAllText(PortFile, "4.4,230394,003.1,W*6A" & vbCrLf)
        RunUntil(Function() WhereIs.Config.DataAcquired)
        Assert.Equal(84.4, WhereIs.Config.MyPosition.Bearing, 6)
        ' The status is V, so data are acquired but there is no fix and the status bar says so.
        Assert.False(WhereIs.Config.GPSConnected)
        Assert.Equal("Port open - No GPS fix", Form.stbStatus.Text)
    End Sub

    <Fact>
    Public Sub GetActualPositionSavesANamedDestination()
        File.WriteAllText(PortFile, Fix)
        ' A fix is awaited first, since without one the menu only shows a message, as the next
        ' test shows.
        RunUntil(Function() WhereIs.Config.GPSConnected)
        ' The input box gets Car and OK; the new destination also heads the recents list and is
        ' written to Recents.dat starting with the name and a "|".
        DialogAnswer.Click(Form.mniGetPosition, "OK", "Car")
        Assert.Equal("Car", WhereIs.Config.Destination.NamePos)
        Assert.Equal(WhereIs.Config.MyPosition.Latitude, WhereIs.Config.Destination.Latitude)
        Assert.Same(WhereIs.Config.Destination, WhereIs.Config.CollRecents(0))
        Assert.StartsWith("Car|", File.ReadAllText(RecentsFile))
    End Sub

    <Fact>
    Public Sub GetActualPositionSavesNothingWithoutGpsOrName()
        Form.Show()
        ' Without a fix the item only shows a box captioned Message.
        Assert.Equal("Message", DialogAnswer.Click(Form.mniGetPosition, "OK"))
        File.WriteAllText(PortFile, Fix)
        RunUntil(Function() WhereIs.Config.GPSConnected)
        ' Cancel on the name prompt saves nothing: no destination and no Recents.dat.
        DialogAnswer.Click(Form.mniGetPosition, "Cancel")
        Assert.Null(WhereIs.Config.Destination)
        Assert.False(File.Exists(RecentsFile))
    End Sub

    <Fact>
    Public Sub ClearAsksThenDropsTheDestination()
        Form.Show()
        WhereIs.Config.Destination = New WhereIs.MyCoords("Car")
        ' No keeps the destination; the confirmation box is captioned Request confirm.
        DialogAnswer.Click(Form.mniClear, "No")
        Assert.NotNull(WhereIs.Config.Destination)
        Assert.Equal("Request confirm", DialogAnswer.Click(Form.mniClear, "Yes"))
        Assert.Null(WhereIs.Config.Destination)
    End Sub

    <Fact>
    Public Sub CompassMenuTogglesTheBigCompassOnceDataIsIn()
        Form.Show()
        ' Before any data the click leaves the text at Compass; once data are in, the text
        ' alternates between Compass Off and Compass On.
        Form.mniCompass.PerformClick()
        Assert.Equal("Compass", Form.mniCompass.Text)
        File.WriteAllText(PortFile, Fix)
        RunUntil(Function() WhereIs.Config.DataAcquired)
        Form.mniCompass.PerformClick()
        Assert.Equal("Compass Off", Form.mniCompass.Text)
        Form.mniCompass.PerformClick()
        Assert.Equal("Compass On", Form.mniCompass.Text)
    End Sub

    <Fact>
    Public Sub ExitClosesThePortAndTheForm()
        Form.Show()
        Form.mniExit.PerformClick()
        ' The status text is still readable after Exit has disposed the form.
        Assert.Equal("Port close", Form.stbStatus.Text)
        Assert.True(Form.IsDisposed)
    End Sub

    <Fact>
    Public Sub NotYetThereSaysUnderConstruction()
        Form.Show()
        ' Both items only show a box captioned Message.
        Assert.Equal("Message", DialogAnswer.Click(Form.mniSatView, "OK"))
        Assert.Equal("Message", DialogAnswer.Click(Form.mniSetManualPosition, "OK"))
    End Sub

End Class
