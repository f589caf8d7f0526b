' Stand-in for System.Diagnostics.Process.Start(fileName, arguments), compiled into the program in
' place of Mono's, whose shell-execute path cannot open a URL here. It hands the URL to the
' desktop's opener, xdg-open (from xdg-utils), by starting it as a program; where no desktop is
' set, xdg-open takes the browser from BROWSER.
Namespace Global.System.Diagnostics

    Friend Class Process

        Public Shared Sub Start(ByVal fileName As String, ByVal arguments As String)
            Dim Info As New ProcessStartInfo("xdg-open", """" & fileName & """")
            Info.UseShellExecute = False
            ' The framework's own Process class, which this one hides in the program, starts it.
            Dim Framework As Type = GetType(ProcessStartInfo).Assembly.GetType("System.Diagnostics.Process")
            Framework.GetMethod("Start", New Type() {GetType(ProcessStartInfo)}).Invoke(Nothing, New Object() {Info})
        End Sub

    End Class

End Namespace
