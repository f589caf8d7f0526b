Imports System.Windows.Forms

Partial Public Class About

    ''' <summary>
    ''' HANDLE BACK BUTTON CLICK
    ''' </summary>
    Private Sub mniBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniBack.Click

        '---BACK---
        Me.Close()

    End Sub

    ''' <summary>
    ''' HANDLE DONATE BUTTON CLICK
    ''' </summary>
    Private Sub mniDonate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniDonate.Click

        '---OPEN PAYPAL LINK---
        Process.Start(Config.PayPalLink, "")

    End Sub

    ''' <summary>
    ''' HANDLE THE LOAD OF THIS FORM
    ''' </summary>
    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '---SHOW VERSION OF PROGRAM---
        lblVersion.Text = "Version " & Config.VersionProgram

    End Sub

    ''' <summary>
    ''' HANDLE THE CLICK EVENT OF MY WEBSITE
    ''' </summary>
    Private Sub llbWebSite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llbWebSite.Click

        '---OPEN MY WEBSITE---
        Process.Start(Config.MyWebsite, "")

    End Sub

End Class
