''' <summary>
''' Checks the source pane that ButtonSource toggles, and the check box for showing errors. Ticking
''' that box makes the pane editable, stops suppressing script errors and turns ButtonImport into
''' Center. An edited source is written back into the page when the pane is hidden.
''' </summary>
Public Class SourceTests

    <Fact>
    Public Sub SourceShowsThePageAndScriptingMakesItEditable()
        Dim address = Browser.PageFile("source.html", "Source Page", "<p>text</p>")
        Dim form = Browser.StartOn(address)
        form.ButtonSource.PerformClick()
        Assert.True(form.RichTextBoxSource.Visible)
        Assert.Equal("- &Source", form.ButtonSource.Text)
        Assert.Contains("<p>text</p>", form.RichTextBoxSource.Text)
        Assert.True(form.RichTextBoxSource.ReadOnly)

        ' The same tick unlocks the source box and relabels ButtonImport as Center. Browser.Click
        ' invokes OnClick because a check box has no PerformClick.
        Browser.Click(form.CheckBoxShowErrors)
        Assert.False(form.RichTextBoxSource.ReadOnly)
        Assert.False(form.WebBrowser1.ScriptErrorsSuppressed)
        Assert.Equal("&Center", form.ButtonImport.Text)

        Browser.Click(form.CheckBoxShowErrors)
        Assert.True(form.RichTextBoxSource.ReadOnly)
        Assert.True(form.WebBrowser1.ScriptErrorsSuppressed)
        Assert.Equal("&Import", form.ButtonImport.Text)

        form.ButtonSource.PerformClick()
        Assert.False(form.RichTextBoxSource.Visible)
        Assert.Equal("+ &Source", form.ButtonSource.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub AnEditedSourceIsWrittenBackAndCenterWrapsTheBody()
        Dim address = Browser.PageFile("edit.html", "Edit Page", "<p>old</p>")
        Dim form = Browser.StartOn(address)
        Browser.Click(form.CheckBoxShowErrors)
        form.ButtonSource.PerformClick()
        form.RichTextBoxSource.Text = form.RichTextBoxSource.Text.Replace("old", "new")
        ' Hiding the edited pane is expected to load the changed text into the page, while the
        ' address bar keeps the file's address.
        form.ButtonSource.PerformClick()
        Assert.True(Browser.Pump(Function() form.WebBrowser1.DocumentText.Contains("<p>new</p>")))
        Assert.Equal(address, form.ComboBoxAddress.Text)

        form.ButtonSource.PerformClick()
        ' Resting the pointer on the form is no click.
        Dim shown = form.RichTextBoxSource.Text
        GetType(Control).GetMethod("OnMouseHover", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {EventArgs.Empty})
        Assert.Equal(shown, form.RichTextBoxSource.Text)
        ' With the box ticked, ButtonImport acts as Center and wraps the body's content in a
        ' centered div.
        form.ButtonImport.PerformClick()
        Assert.Contains("<body><div align=""center"">" & vbLf & "<p>new</p></div>" & vbLf & "</body>", form.RichTextBoxSource.Text.Replace(vbCr, ""))
        form.Close()
    End Sub

End Class
