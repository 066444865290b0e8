''' <summary>
''' Checks both answers to ButtonClear's Clear box. Yes empties only the address bar. No then wipes
''' history, the address list, user, password and horizontal zoom box, and resets the import offset.
''' </summary>
Public Class ClearTests

    <Fact>
    Public Sub YesClearsTheAddressBarAndNoClearsTheRest()
        Dim first = Browser.PageFile("first.html", "First", "1")
        Dim form = Browser.StartOn(first, "/user", "bob", "/password", "pw")
        Browser.Go(form, Browser.PageFile("second.html", "Second", "2"))

        ' Answer starts a separate xdotool script that waits for the box, so it must start before
        ' the click that shows the modal box.
        Dim answer = Browser.Answer("Clear", "y")
        form.ButtonClear.PerformClick()
        ' Read at once: the reload that arrives afterwards writes the address back.
        Assert.Equal("", form.ComboBoxAddress.Text)
        Assert.True(form.WebBrowser1.AllowNavigation)
        answer.WaitForExit()
        Assert.Equal(2, form.strPageArray.Count)

        form.TextBoxZoomHorizontal.Text = "300"
        Browser.Pump(Function() False, 1)
        answer = Browser.Answer("Clear", "n")
        form.ButtonClear.PerformClick()
        answer.WaitForExit()
        Assert.Equal(0, form.strPageArray.Count)
        Assert.Empty(form.ComboBoxAddress.Items)
        Assert.Equal("", form.TextBoxUser.Text)
        Assert.Equal("", form.TextBoxPass.Text)
        Assert.Equal(CInt(form.nWidth).ToString(), form.TextBoxZoomHorizontal.Text)
        Assert.Equal(1, form.nImportAddrOffset)
        form.Close()
    End Sub

End Class
