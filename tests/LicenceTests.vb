''' <summary>
''' With a layout file but no grant file, logon must keep the stock company names and add no NavBar
''' Manager item.
''' </summary>
Public Class LicenceTests

    <Fact>
    Public Sub WithoutGrantLogonKeepsStockNamesAndAddsNoMenuItem()
        Using host As New Host(New getNames())
            host.Layout("companies", "Account")
            host.App.Logon()
            Assert.Equal("Company", companyName)
            Assert.Equal("Companies", companiesName)
            Assert.Null(host.MenuItem("tools/navbarmanager"))
        End Using
    End Sub
End Class
