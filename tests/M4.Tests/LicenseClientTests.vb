''' <summary>
''' The licence client against the licence service stand-in (stubs/LicenseService), started in this
''' process on the URL the client takes from My.Settings.
''' </summary>
Public Class LicenseClientTests

    <Fact>
    Public Sub ValidateLicenseKeyIsRefused()
        Dim client As New Global.M4.sysavia.history.Service()
        Dim server As LicenseService.Program = LicenseService.Program.Start(client.Url)
        Try
            Assert.Equal("", client.ValidateLicenseKey("WelvarixFX", "password", "WFX-1234-5678-9ABC"))
        Finally
            server.Stop()
        End Try
    End Sub

End Class
