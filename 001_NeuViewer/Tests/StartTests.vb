Public Class StartTests

    <Fact>
    Public Sub StartsOnTheAddressWithItsSwitches()
        Dim page As String = Path.Combine(Path.GetTempPath(), "start-test.html")
        File.WriteAllText(page, "<html><head><title>Start Page</title></head><body>hello</body></html>")
        Dim form = Browser.Start("file://" & page, "/user", "bob", "/password", "pw", "/access", "/t")
        Assert.True(Browser.Pump(Function() form.Text.Contains("Start Page")))
        Assert.Equal("file://" & page, form.ComboBoxAddress.Text)
        Assert.Equal("bob", form.TextBoxUser.Text)
        Assert.True(form.CheckBoxAccess.Checked)
        Assert.False(form.isAutoError)
        form.Close()
    End Sub

End Class
