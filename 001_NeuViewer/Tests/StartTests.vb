''' <summary>
''' Starts the form with switches after the address and checks what each one sets. These are the
''' user and password boxes, the access box and the horizontal zoom box, and the bar hidden,
''' disabled or locked. Switch names match regardless of case.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartsOnTheAddressWithItsSwitches()
        Dim address = Browser.PageFile("start.html", "Start Page", "hello")
        Dim form = Browser.StartOn(address, "/user", "bob", "/password", "pw", "/access", "/t", "/zoom_w", "500")
        Assert.Contains("Start Page", form.Text)
        Assert.Equal(address, form.WebBrowser1.Url.ToString())
        Assert.Equal("bob", form.TextBoxUser.Text)
        Assert.Equal("pw", form.TextBoxPass.Text)
        Assert.True(form.CheckBoxAccess.Checked)
        Assert.False(form.isAutoError)
        Assert.Equal("500", form.TextBoxZoomHorizontal.Text)
        Assert.True(form.ButtonGo.Visible)
        form.Close()
    End Sub

    <Fact>
    Public Sub ASwitchTakesTheWordAfterItAsItsValue()
        Dim address = Browser.PageFile("start.html", "Start Page", "hello")
        ' The word after /User is taken as its value, not as an address. A non-numeric /zoom_w
        ' leaves horizontal zoom off.
        Dim form = Browser.StartOn(address, "/User", "about", "/zoom_w", "wide")
        Assert.Equal("about", form.TextBoxUser.Text)
        Assert.Equal(address, form.strURL)
        Assert.False(form.isZoomHorizontal)
        form.Close()
    End Sub

    <Fact>
    Public Sub DisableHideAndLockAtStart()
        Dim address = Browser.PageFile("start.html", "Start Page", "hello")
        Dim disabled = Browser.StartOn(address, "/disable")
        Assert.False(disabled.ButtonGo.Visible)
        Assert.False(disabled.ButtonHide.Visible)
        disabled.Close()

        Dim hidden = Browser.StartOn(address, "/hide")
        Assert.False(hidden.ButtonGo.Visible)
        Assert.True(hidden.ButtonHide.Visible)
        hidden.Close()

        Dim locked = Browser.StartOn(address, "/lock")
        Assert.False(locked.ComboBoxAddress.Enabled)
        ' With /lock the address bar is disabled, so Go is expected to leave the first page
        ' loaded.
        Browser.Go(locked, Browser.PageFile("other.html", "Other Page", "other"))
        Assert.Equal(address, locked.WebBrowser1.Url.ToString())
        locked.Close()
    End Sub

End Class
