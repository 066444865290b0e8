''' <summary>
''' Steps the small bar through the states read from ButtonHide.Tag. ButtonHide_Click moves &amp;H
''' to &amp;M, hiding Go and the mini buttons. ButtonFirewallIndicator moves on to &amp;V, with the
''' mini buttons shown and enabled. ButtonHide_Click then returns to &amp;H.
''' </summary>
Public Class HideTests

    <Fact>
    Public Sub TheSmallBarCyclesTheMiniToolbar()
        Dim form = Browser.StartOn(Browser.PageFile("hide.html", "Hide Page", "h"))
        Assert.Equal("&H", form.ButtonHide.Tag)

        form.ButtonHide_Click(form.ButtonHide, EventArgs.Empty)
        Assert.Equal("&M", form.ButtonHide.Tag)
        Assert.False(form.ButtonGo.Visible)
        Assert.False(form.ButtonBackMini.Visible)

        form.ButtonFirewallIndicator.PerformClick()
        Assert.Equal("&V", form.ButtonHide.Tag)
        Assert.True(form.ButtonBackMini.Visible)
        Assert.True(form.ButtonRefreshMini.Enabled)

        form.ButtonHide_Click(form.ButtonHide, EventArgs.Empty)
        Assert.Equal("&H", form.ButtonHide.Tag)
        Assert.True(form.ButtonGo.Visible)
        Assert.False(form.ButtonBackMini.Visible)
        form.Close()
    End Sub

End Class
