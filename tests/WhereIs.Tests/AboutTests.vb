Imports System.Reflection

' About: the version, and the donation page and website handed to the desktop's browser.
Public Class AboutTests

    <Fact>
    Public Sub ShowsTheVersionAndOpensDonateAndWebsiteInTheBrowser()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Folder)
        Dim Record As String = Path.Combine(Folder, "opened.txt")
        Dim Browser As String = Path.Combine(Folder, "browser.sh")
        File.WriteAllText(Browser, "#!/bin/sh" & vbLf & "printf '%s\n' ""$1"" >> '" & Record & "'" & vbLf)
        ' The script is run through sh, so it needs no execute bit; Finally clears the variable
        ' again so that no later test in the process inherits it.
        Environment.SetEnvironmentVariable("BROWSER", "sh " & Browser)
        Try
            Using Form As New WhereIs.About
                Form.Show()
                Assert.Equal("Version " & WhereIs.Config.VersionProgram, Form.lblVersion.Text)
                Form.mniDonate.PerformClick()
                ' The browser runs in another process, so the test waits for the first line before
                ' the second click; the final comparison checks the lines in order.
                WaitForLines(Record, 1)
                ' OnClick is protected on Control and a LinkLabel has no PerformClick, so
                ' reflection raises the label's Click.
                GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form.llbWebSite, {EventArgs.Empty})
                WaitForLines(Record, 2)
            End Using
            Assert.Equal({WhereIs.Config.PayPalLink, WhereIs.Config.MyWebsite}, File.ReadAllLines(Record))
        Finally
            Environment.SetEnvironmentVariable("BROWSER", Nothing)
            Directory.Delete(Folder, True)
        End Try
    End Sub

    ''' <summary>
    ''' Polls every 50 ms until the record holds at least Count lines or ten seconds pass; on
    ''' timeout it returns quietly and the next assertion reports the shortfall.
    ''' </summary>
    Private Sub WaitForLines(ByVal Record As String, ByVal Count As Integer)
        Dim Deadline As Date = Date.Now.AddSeconds(10)
        Do Until (File.Exists(Record) AndAlso File.ReadAllLines(Record).Length >= Count) OrElse Date.Now > Deadline
            Threading.Thread.Sleep(50)
        Loop
    End Sub

End Class
