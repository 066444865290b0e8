Public Class GoTests

    <Fact>
    Public Sub GoLoadsTheTypedAddress()
        Dim form = Browser.Start("file:///tmp/site/page.html")
        Assert.True(Browser.Pump(Function() form.Text.Contains("My Test Page")))
        form.ComboBoxAddress.Text = "127.0.0.1:8765/other.html"
        form.ButtonGo.PerformClick()
        Browser.Pump(Function() form.Text.Contains("Other Page"), 5)
        Console.WriteLine("TITLE " & form.Text & " | " & form.ComboBoxAddress.Text & " | " & String.Join(";", Browser.Started()))
        Assert.Contains("Other Page", form.Text)
        form.Close()
    End Sub

End Class
