' Recents.dat and Settings.dat: the files beside the program.
Public Class FilesTests
    Implements IDisposable

    ''' <summary>
    ''' Both files have fixed paths in the program's folder, so a file left by one test would be
    ''' read by the next.
    ''' </summary>
    Private ReadOnly SettingsFile As String = Path.Combine(WhereIs.Config.DirProgram, "Settings.dat")
    Private ReadOnly RecentsFile As String = Path.Combine(WhereIs.Config.DirProgram, "Recents.dat")

    ''' <summary>
    ''' xUnit builds a new instance for each test and disposes it afterwards, so calling Dispose
    ''' here too removes files left by an earlier failed run; the recents list and destination in
    ''' Config are shared across tests and are reset as well.
    ''' </summary>
    Public Sub New()
        Dispose()
        WhereIs.Config.CollRecents.Clear()
        WhereIs.Config.Destination = Nothing
    End Sub

    ''' <summary>
    ''' File.Delete does not throw for a file that is absent, so this runs whether or not the test
    ''' wrote the files.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(SettingsFile)
        File.Delete(RecentsFile)
    End Sub

    <Fact>
    Public Sub SettingsSavedOnTheFormAreReadBack()
        ' The form shows the same 500 it saves, so the refresh time does not change and Save opens
        ' no restart message, which would wait on a modal dialog that nobody answers.
        WhereIs.Config.TimeRefresh = 500
        Using Form As New WhereIs.Settings
            Form.Show()
            Form.cmbPortName.Text = "/tmp/gps0"
            Form.cmbUnit.Text = "Nautical miles"
            Form.cmbSpeedUnit.Text = "Mph"
            Form.mniSave.PerformClick()
        End Using
        ' One Key=Value line per setting in this order; the combo texts are stored as short codes,
        ' "Nautical miles" as Nm.
        Assert.Equal({"PortName=/tmp/gps0", "Unit=Nm", "SpeedUnit=Mph", "TimeRefresh=500"}, File.ReadAllLines(SettingsFile))

        ' Every value is changed first, so the asserts after LoadSettings can pass only if it
        ' overwrote them from the file.
        WhereIs.Config.PortName = "COM4"
        WhereIs.Config.Unit = "Km"
        WhereIs.Config.SpeedUnit = "Kmh"
        WhereIs.Config.TimeRefresh = 100
        WhereIs.Utils.LoadSettings()
        Assert.Equal("/tmp/gps0", WhereIs.Config.PortName)
        Assert.Equal("Nm", WhereIs.Config.Unit)
        Assert.Equal("Mph", WhereIs.Config.SpeedUnit)
        Assert.Equal(500, WhereIs.Config.TimeRefresh)
    End Sub

    <Fact>
    Public Sub LoadSettingsSkipsUnknownKeys()
        ' Neither the unknown key before Unit nor the line with no "=" after it stops LoadSettings
        ' from applying Unit=Ml.
        File.WriteAllLines(SettingsFile, {"Colour=Red", "Unit=Ml", "NoValueHere"})
        WhereIs.Config.Unit = "Km"
        WhereIs.Utils.LoadSettings()
        Assert.Equal("Ml", WhereIs.Config.Unit)
    End Sub

    <Fact>
    Public Sub RecentsAreSavedAndLoadedInOrder()
        ' The time has seconds, so the round trip must keep them; the second point has negative
        ' latitude and longitude and zero speed and bearing.
        Dim Taken As New Date(2026, 12, 1, 8, 30, 15)
        WhereIs.Config.CollRecents.Add(New WhereIs.MyCoords("Car", Taken, True, 45.4642, 9.19, 12.5, 90.25))
        WhereIs.Config.CollRecents.Add(New WhereIs.MyCoords("Home", Taken.AddHours(1), False, -33.5, -70.25, 0, 0))
        WhereIs.Utils.SaveRecents()
        WhereIs.Config.CollRecents.Clear()
        WhereIs.Utils.LoadRecents()

        ' After loading, the entries keep the order they were saved in: index 0 is the car.
        Assert.Equal(2, WhereIs.Config.CollRecents.Count)
        Dim Car As WhereIs.MyCoords = WhereIs.Config.CollRecents(0)
        Assert.Equal("Car", Car.NamePos)
        Assert.Equal(Taken, Car.TimeGetPos)
        Assert.True(Car.SatelliteFix)
        Assert.Equal(45.4642, Car.Latitude)
        Assert.Equal(9.19, Car.Longitude)
        Assert.Equal(12.5, Car.Speed)
        Assert.Equal(90.25, Car.Bearing)
        Assert.Equal("Home", WhereIs.Config.CollRecents(1).NamePos)
        Assert.Equal(-70.25, WhereIs.Config.CollRecents(1).Longitude)
    End Sub

    <Fact>
    Public Sub LoadRecentsWithNoFileLeavesAnEmptyList()
        ' A stale entry shows that LoadRecents empties the list even though the constructor
        ' deleted Recents.dat.
        WhereIs.Config.CollRecents.Add(New WhereIs.MyCoords("Old"))
        WhereIs.Utils.LoadRecents()
        Assert.Empty(WhereIs.Config.CollRecents)
    End Sub

    <Fact>
    Public Sub RecentsFormListsThePointsAndSelectsOne()
        Dim Taken As New Date(2026, 12, 1, 8, 30, 15)
        WhereIs.Config.CollRecents.Add(New WhereIs.MyCoords("Car", Taken, True, 45.4642, 9.19, 0, 0))
        WhereIs.Config.CollRecents.Add(New WhereIs.MyCoords("Home", Taken, True, 45.5, 9.2, 0, 0))
        Using Form As New WhereIs.Recents
            Form.Show()
            ' Each list item is the name with the time in parentheses, as Date converts to a
            ' string in the current culture.
            Assert.Equal("Home (" & Taken & ")", Form.lsbRecents.Items(1))
            Form.lsbRecents.SelectedIndex = 1
            Form.mniSelect.PerformClick()
        End Using
        ' Select makes the chosen entry itself the destination: the same object, which Assert.Same
        ' checks.
        Assert.Same(WhereIs.Config.CollRecents(1), WhereIs.Config.Destination)
    End Sub

    <Fact>
    Public Sub RecentsFormRenamesAndDeletesAndSaves()
        WhereIs.Config.CollRecents.Add(New WhereIs.MyCoords("Car"))
        WhereIs.Config.CollRecents.Add(New WhereIs.MyCoords("Home"))
        Using Form As New WhereIs.Recents
            Form.Show()
            Form.lsbRecents.SelectedIndex = 1
            ' The context menu lists the Rename and Delete items used below.
            Assert.Same(Form.ctmRecents, Form.lsbRecents.ContextMenu)
            ' DialogAnswer types Work into the input box and clicks OK; the Delete item's
            ' confirmation is answered Yes.
            DialogAnswer.Click(Form.mniRename, "OK", "Work")
            Assert.StartsWith("Work (", Form.lsbRecents.Items(1))
            Form.lsbRecents.SelectedIndex = 0
            DialogAnswer.Click(Form.mniDelete, "Yes")
            Assert.Equal(1, Form.lsbRecents.Items.Count)
        End Using
        ' The test never clicks a save item, so reloading from disk shows that Rename and Delete
        ' wrote Recents.dat themselves.
        WhereIs.Utils.LoadRecents()
        Assert.Equal("Work", WhereIs.Config.CollRecents.Single().NamePos)
    End Sub

    <Fact>
    Public Sub SettingsAsksForARestartWhenTheRefreshChangesAndCancelKeepsAll()
        WhereIs.Config.TimeRefresh = 500
        Using Form As New WhereIs.Settings
            Form.Show()
            ' Cancel keeps both the old value and the absence of a settings file, even after the
            ' refresh time was changed.
            Form.nudTimeRefresh.Value = 1000
            Form.mniCancel.PerformClick()
        End Using
        Assert.Equal(500, WhereIs.Config.TimeRefresh)
        Assert.False(File.Exists(SettingsFile))
        Using Form As New WhereIs.Settings
            Form.Show()
            Form.nudTimeRefresh.Value = 1000
            ' A changed refresh time makes Save show a box captioned Message, answered OK, and the
            ' new value is kept.
            Assert.Equal("Message", DialogAnswer.Click(Form.mniSave, "OK"))
        End Using
        Assert.Equal(1000, WhereIs.Config.TimeRefresh)
    End Sub

End Class
