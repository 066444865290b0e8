''' <summary>
''' Checks how the zoom boxes and sliders turn into nWidthNew and nHeightNew. With Sync on, one axis
''' sets the other in proportion, and the horizontal and vertical sliders sit mirrored about 50. It
''' also checks box input that is empty, zero, a word, or a width past the slider's end.
''' </summary>
Public Class ZoomTests

    <Fact>
    Public Sub BoxesAndSlidersComputeWidthAndHeightTogether()
        Dim form = Browser.StartOn(Browser.PageFile("zoom.html", "Zoom Page", "a page long enough to zoom"))
        Dim W As Double = form.nWidth, H As Double = form.nHeight

        form.TextBoxZoomHorizontal.Text = CInt(2 * W).ToString()
        ' Twice the width puts the horizontal slider at 61, 11 above the middle, since growing
        ' adds 1/11.1 per step: 1 + 11/11.1 ≈ 2. The vertical slider mirrors it at 39.
        Assert.Equal(61, form.TrackBarZoomHorizontal.Value)
        Assert.Equal(39, form.TrackBarZoomVertical.Value)
        Assert.Equal(CInt(2 * H).ToString(), form.TextBoxZoomVertical.Text)

        form.TextBoxZoomVertical.Text = CInt(H / 2).ToString()
        Assert.Equal(CInt(W / 2), form.nWidthNew)
        ' Half the height puts the vertical slider at 75 and the horizontal at 25, since shrinking
        ' takes 1/50 per step: 1 - 25/50 = 0.5.
        Assert.Equal(75, form.TrackBarZoomVertical.Value)
        Assert.Equal(25, form.TrackBarZoomHorizontal.Value)

        Dim onScroll = GetType(TrackBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        form.TrackBarZoomHorizontal.Value = 61
        onScroll.Invoke(form.TrackBarZoomHorizontal, {EventArgs.Empty})
        ' The height follows the same multiplier, and the width is taken again from the height.
        Assert.Equal(CInt(H * (1 + 11 / 11.1)), form.nHeightNew)
        Assert.Equal(CInt(W * form.nHeightNew / H), form.nWidthNew)

        form.TrackBarZoomVertical.Value = 61
        onScroll.Invoke(form.TrackBarZoomVertical, {EventArgs.Empty})
        Assert.Equal(CInt(H * (1 - 11 / 50)), form.nHeightNew)
        Assert.Equal(39, form.TrackBarZoomHorizontal.Value)

        form.ButtonHide_Click(form.ButtonHide, EventArgs.Empty)
        form.ButtonHide_Click(form.ButtonHide, EventArgs.Empty)
        form.TrackBarZoomVerticalMini.Value = 50
        onScroll.Invoke(form.TrackBarZoomVerticalMini, {EventArgs.Empty})
        ' At 50 the multiplier is 1, bringing both sizes back to nWidth and nHeight.
        Assert.Equal(CInt(H), form.nHeightNew)
        Assert.Equal(CInt(W), form.nWidthNew)

        ' Without Sync each axis keeps to itself.
        form.CheckBoxSync.Checked = False
        form.TextBoxZoomHorizontal.Text = CInt(2 * W).ToString()
        form.TextBoxZoomVertical.Text = CInt(H / 2).ToString()
        Assert.Equal(CInt(2 * W), form.nWidthNew)
        Assert.Equal(61, form.TrackBarZoomHorizontal.Value)
        Assert.Equal(75, form.TrackBarZoomVertical.Value)
        form.Close()
    End Sub

    <Fact>
    Public Sub AnEmptyOrZeroBoxReadsOneAndAWordIsTakenBack()
        Dim form = Browser.StartOn(Browser.PageFile("zoom.html", "Zoom Page", "a page long enough to zoom"))
        form.TextBoxZoomHorizontal.Text = ""
        Assert.Equal("1", form.TextBoxZoomHorizontal.Text)
        form.TextBoxZoomVertical.Text = "0"
        Assert.Equal("1", form.TextBoxZoomVertical.Text)

        form.TextBoxZoomHorizontal.Text = "400"
        ' A word is refused, so the box keeps its last number, 400, which stays the new width.
        form.TextBoxZoomHorizontal.Text = "wide"
        Assert.Equal("400", form.TextBoxZoomHorizontal.Text)
        Assert.Equal(400, form.nWidthNew)

        ' Past the slider's end the slider stops at 100 and the zoom is still applied.
        form.TextBoxZoomHorizontal.Text = CInt(7 * form.nWidth).ToString()
        Assert.Equal(100, form.TrackBarZoomHorizontal.Value)
        Assert.Equal(700, form.nZoomW)
        form.Close()
    End Sub

End Class
