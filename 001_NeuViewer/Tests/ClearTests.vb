Public Class ClearTests

    <Fact>
    Public Sub YesClearsOnlyTheAddressBar()
        Dim form = Browser.Start("file:///tmp/site/page.html")
        Assert.True(Browser.Pump(Function() form.Text.Contains("My Test Page")))
        Dim answer = Browser.Answer("Clear", "Return")
        form.ButtonClear.PerformClick()
        answer.WaitForExit()
        Console.WriteLine("CLEAR " & form.ComboBoxAddress.Text & "|" & form.ComboBoxAddress.SelectedIndex & "|" & form.strPageArray.Count)
        Assert.Equal("", form.ComboBoxAddress.Text)
        form.Close()
    End Sub

End Class
