' Drives the browser's zoom from paired width and height text boxes and trackbars, and writes
' status and keystroke lines. Zoom_Proc converts between pixel sizes, size multipliers and
' trackbar positions, where position 50 means unchanged. When the sync box is checked it keeps
' both axes in step, then hands the result to Zoom_Display_Proc. That method turns the multipliers
' into a clamped percent and starts an STA worker, Zoom_Action_Proc, which sends the optical zoom
' command to the browser's ActiveX object; on errors it lowers the stored slider position and
' re-enters Zoom_Proc. The shared flags bZoomChange, completed_Zoom and isStatusFlag stop the zoom
' path, the worker and WriteStatus from re-entering themselves while control events fire during
' updates. WriteStatus also moves each new entry to the front of the address or status drop-down.
Imports System
Imports System.IO
Imports System.Xml.XPath
Imports System.Threading
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Point
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Security.Permissions
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security


Partial Public Class Form1
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Runs when the vertical size box changes: parses the typed height into nHeightNew and rezooms
    ''' through Zoom_Proc. While another Zoom_Proc call is running, its bZoomChange guard makes the
    ''' call here return at once, so text written by Zoom_Proc itself does not start a second zoom.
    ''' </summary>
    Public Sub TextBoxZoomVertical_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles TextBoxZoomVertical.TextChanged

        Try
            bZoomChangeVertical = True
            ' An empty or zero height becomes 1. Assigning Text raises TextChanged again, so a
            ' nested run handles the 1 before this one continues.
            If (TextBoxZoomVertical.Text.Trim() = "" Or TextBoxZoomVertical.Text.Trim() = "0") Then
                TextBoxZoomVertical.Text = "1"
            End If
            ' nHeightHold keeps the previous height for the Catch path; after a successful parse
            ' it is moved up to the new value.
            nHeightHold = nHeightNew
            ' Non-numeric or out-of-range text throws here and lands in the Catch before
            ' nHeightNew changes.
            nHeightNew = Convert.ToInt32(TextBoxZoomVertical.Text.Trim())
            nHeightHold = nHeightNew
            ' Vertical axis, driven by the text box, using the form's current coarse and
            ' window-adjust settings.
            Zoom_Proc(Me, False, True, bZoomCoarse, bZoomWindowAdjust)
            bZoomChangeVertical = False
        Catch ex As Exception
            bZoomChangeVertical = True
            ' Falls back to the last good height; writing it to the text box fires this handler
            ' again, this time with valid text.
            nHeightNew = nHeightHold
            TextBoxZoomVertical.Text = Convert.ToString(nHeightHold)
            ' The page is cleared through Begin.Form before the rezoom at the restored height.
            Call PageClear(Begin.Form)
            Zoom_Proc(Me, False, True, bZoomCoarse, bZoomWindowAdjust)
            bZoomChangeVertical = False
            ' Both guards are cleared so that later zoom requests are not ignored.
            bZoomChange = False
            Begin.Form.bZoomChange = False
        Finally
            ' If the working height differs from the held one at exit, the held height is written
            ' back and rezoomed.
            If nHeightNew <> nHeightHold Then
                bZoomChangeVertical = True
                nHeightNew = nHeightHold
                TextBoxZoomVertical.Text = Convert.ToString(nHeightHold)
                Zoom_Proc(Me, False, True, bZoomCoarse, bZoomWindowAdjust)
                bZoomChangeVertical = False
                Begin.Form.bZoomChange = False
            End If
        End Try
    End Sub


    ''' <summary>
    ''' The shorter overloads fill the missing coarse, window-adjust and force flags with False.
    ''' </summary>
    Public Sub Zoom_Proc(ByVal Form As Form1, ByVal bZoomHorizontal As Boolean, ByVal bTextBoxZoomChanged As Boolean)
        Zoom_Proc(Form, bZoomHorizontal, bTextBoxZoomChanged, False, False, False)
    End Sub
    Public Sub Zoom_Proc(ByVal Form As Form1, ByVal bZoomHorizontal As Boolean, ByVal bTextBoxZoomChanged As Boolean, ByVal bCoarse As Boolean)
        Zoom_Proc(Form, bZoomHorizontal, bTextBoxZoomChanged, bCoarse, False, False)
    End Sub
    Public Sub Zoom_Proc(ByVal Form As Form1, ByVal bZoomHorizontal As Boolean, ByVal bTextBoxZoomChanged As Boolean, ByVal bCoarse As Boolean, ByVal bWindowAdjust As Boolean)
        Zoom_Proc(Form, bZoomHorizontal, bTextBoxZoomChanged, bCoarse, bWindowAdjust, False)
    End Sub
    ''' <summary>
    ''' With bTextBoxZoomChanged it derives a multiplier from the typed pixel size and moves the
    ''' trackbars to match; otherwise it works from the trackbar position and derives the pixel
    ''' size. In both cases the other axis follows when sync is on, and the results go to
    ''' Zoom_Display_Proc.
    ''' </summary>
    Public Sub Zoom_Proc(ByVal Form As Form1, ByVal bZoomHorizontal As Boolean, ByVal bTextBoxZoomChanged As Boolean, ByVal bCoarse As Boolean, ByVal bWindowAdjust As Boolean, ByVal bForce As Boolean)

        ' Re-entrancy guard: setting trackbar values and text boxes below raises their change
        ' events, whose handlers call back here; those calls return while the flag is set.
        If Form.bZoomChange Then
            Exit Sub
        End If
        Form.bZoomChange = True


        Dim nZoomDisplayWidth As Double
        Dim nZoomDisplayHeight As Double
        Dim nZoomDisplayWidthMultiplier As Double
        Dim nZoomDisplayHeightMultiplier As Double

        ' Any runtime error jumps to L0, which only releases the guard and abandons the rest of
        ' the update.
        On Error GoTo L0
        ' With the sync box unchecked only the axis being changed is updated; the other multiplier
        ' keeps its default of 0 and is passed on as such.
        Form.bZoomNoSync = Not Form.CheckBoxSync.Checked
        If bTextBoxZoomChanged Then
            If bZoomHorizontal Then
                ' Horizontal
                If Me.nWidth > 0 Then
                    ' The multiplier is the new width over the base width, so 1600 typed against a
                    ' base of 800 gives 2. When this form's nWidth is not positive, the multiplier
                    ' falls back to 1 instead of dividing.
                    nZoomDisplayWidthMultiplier = Form.nWidthNew / Form.nWidth
                Else
                    nZoomDisplayWidthMultiplier = 1.0
                End If
                ' Multipliers are capped at 10 on all four paths, which matches the 1000 percent
                ' ceiling applied later.
                If nZoomDisplayWidthMultiplier > 10.0 Then
                    nZoomDisplayWidthMultiplier = 10.0
                End If
                ' Slider 50 is multiplier 1. Above 1, each whole step of multiplier adds 11.1
                ' positions, as on the other paths, with the offset capped at 50; below 1, the range
                ' 0..1 maps linearly onto 0..50. Multiplier 2 gives 61 and 0.5 gives 25, and
                ' Convert.ToInt32 rounds half to even.
                If nZoomDisplayWidthMultiplier > 1 Then
                    nZoomDisplayWidth = (nZoomDisplayWidthMultiplier - 1) * 11.1
                    If nZoomDisplayWidth > 50.0 Then
                        nZoomDisplayWidth = 50.0
                    End If
                Else
                    nZoomDisplayWidth = (nZoomDisplayWidthMultiplier - 1) * 50.0
                End If
                ' The position is 50 plus the rounded offset, so it spans 0 to 100 for multipliers
                ' from 0 to about 5.5.
                Form.nZoomHorizontal = Convert.ToInt32(nZoomDisplayWidth) + 50

                ' A position outside the trackbar's range throws, and On Error sends that to L0.
                Form.TrackBarZoomHorizontal.Value = Form.nZoomHorizontal
                Form.TextBoxZoomHorizontal.Text = Me.nWidthNew.ToString()
                If Not Form.bZoomNoSync Then
                    nZoomDisplayHeightMultiplier = nZoomDisplayWidthMultiplier
                    ' With sync on, the height is scaled by the same multiplier from its own base,
                    ' so a base of 600 at multiplier 2 gives 1200.
                    Form.nHeightNew = Convert.ToInt32(Form.nHeight * nZoomDisplayHeightMultiplier)
                    If nZoomDisplayHeightMultiplier > 1 Then
                        nZoomDisplayHeight = 11.1 * (nZoomDisplayHeightMultiplier - 1)
                        If nZoomDisplayHeight > 50.0 Then
                            nZoomDisplayHeight = 50.0
                        End If
                    Else
                        nZoomDisplayHeight = 50.0 * (nZoomDisplayHeightMultiplier - 1)
                    End If
                    ' bZoomVerticalStyleIncrementUp sets the direction of the vertical sliders.
                    ' When it is False, enlarging moves the slider down, so multiplier 2 gives 50
                    ' - 11 = 39 instead of 61.
                    If Form.bZoomVerticalStyleIncrementUp Then
                        Form.nZoomVertical = 50 + Convert.ToInt32(nZoomDisplayHeight)
                    Else
                        Form.nZoomVertical = 50 - Convert.ToInt32(nZoomDisplayHeight)
                    End If
                    ' The full and mini vertical trackbars are always set to the same position.
                    Form.TrackBarZoomVertical.Value = Form.nZoomVertical
                    Form.TrackBarZoomVerticalMini.Value = Form.nZoomVertical
                    Form.TextBoxZoomVertical.Text = Form.nHeightNew.ToString().Trim()
                End If
            Else
                ' Vertical
                If Me.nHeight > 0 Then
                    ' Same mapping as the horizontal case, but starting from the typed height and
                    ' its base.
                    nZoomDisplayHeightMultiplier = Form.nHeightNew / Form.nHeight
                Else
                    nZoomDisplayHeightMultiplier = 1.0
                End If
                If nZoomDisplayHeightMultiplier > 10.0 Then
                    nZoomDisplayHeightMultiplier = 10.0
                End If
                If nZoomDisplayHeightMultiplier > 1 Then
                    nZoomDisplayHeight = (nZoomDisplayHeightMultiplier - 1) * 11.1
                    If nZoomDisplayHeight > 50.0 Then
                        nZoomDisplayHeight = 50.0
                    End If
                Else
                    nZoomDisplayHeight = (nZoomDisplayHeightMultiplier - 1) * 50.0
                End If
                If Form.bZoomVerticalStyleIncrementUp Then
                    Form.nZoomVertical = 50 + Convert.ToInt32(nZoomDisplayHeight)
                Else
                    Form.nZoomVertical = 50 - Convert.ToInt32(nZoomDisplayHeight)
                End If

                Form.TrackBarZoomVertical.Value = Form.nZoomVertical
                Form.TrackBarZoomVerticalMini.Value = Form.nZoomVertical
                Form.TextBoxZoomVertical.Text = Form.nHeightNew.ToString()
                If Not Form.bZoomNoSync Then
                    nZoomDisplayWidthMultiplier = nZoomDisplayHeightMultiplier
                    Form.nWidthNew = Convert.ToInt32(Form.nWidth * nZoomDisplayWidthMultiplier)
                    If nZoomDisplayWidthMultiplier > 1 Then
                        nZoomDisplayWidth = 11.1 * (nZoomDisplayWidthMultiplier - 1)
                        If nZoomDisplayWidth > 50.0 Then
                            nZoomDisplayWidth = 50.0
                        End If
                    Else
                        nZoomDisplayWidth = 50.0 * (nZoomDisplayWidthMultiplier - 1)
                    End If
                    Form.nZoomHorizontal = Convert.ToInt32(nZoomDisplayWidth) + 50
                    Form.TrackBarZoomHorizontal.Value = Form.nZoomHorizontal
                    Form.TextBoxZoomHorizontal.Text = Form.nWidthNew.ToString()
                End If
            End If
        Else
            ' Trackbar path. When bForce is False, the current slider position is taken as the new
            ' zoom position.
            If bZoomHorizontal Then
                ' Horizontal
                If bForce Then
                    Form.TrackBarZoomHorizontal.Value = Form.nZoomHorizontal
                Else
                    Form.nZoomHorizontal = Form.TrackBarZoomHorizontal.Value
                End If

                ' This is the inverse of the typed-size mapping: above 50 each step adds 1/11.1 to
                ' the multiplier, and below 50 each step removes 1/50. Slider 61 gives about 1.99,
                ' turning an 800-pixel base into 1593; slider 25 gives 0.5; slider 0 gives 0.
                nZoomDisplayWidth = Form.nZoomHorizontal - 50
                If nZoomDisplayWidth > 0 Then
                    nZoomDisplayWidthMultiplier = 1 + nZoomDisplayWidth / 11.1
                Else
                    nZoomDisplayWidthMultiplier = 1 + nZoomDisplayWidth / 50.0
                End If
                If nZoomDisplayWidthMultiplier > 10.0 Then
                    nZoomDisplayWidthMultiplier = 10.0
                End If
                Form.nWidthNew = Convert.ToInt32(Form.nWidth * nZoomDisplayWidthMultiplier)
                Form.TextBoxZoomHorizontal.Text = Me.nWidthNew.ToString()
                If Not Form.bZoomNoSync Then
                    nZoomDisplayHeightMultiplier = nZoomDisplayWidthMultiplier
                    Form.nHeightNew = Convert.ToInt32(Form.nHeight * nZoomDisplayHeightMultiplier)
                    If nZoomDisplayHeightMultiplier > 1 Then
                        nZoomDisplayHeight = 11.1 * (nZoomDisplayHeightMultiplier - 1)
                        If nZoomDisplayHeight > 50.0 Then
                            nZoomDisplayHeight = 50.0
                        End If
                    Else
                        nZoomDisplayHeight = 50.0 * (nZoomDisplayHeightMultiplier - 1)
                    End If
                    If Form.bZoomVerticalStyleIncrementUp Then
                        Form.nZoomVertical = 50 + Convert.ToInt32(nZoomDisplayHeight)
                    Else
                        Form.nZoomVertical = 50 - Convert.ToInt32(nZoomDisplayHeight)
                    End If
                    Form.TrackBarZoomVertical.Value = Form.nZoomVertical
                    Form.TrackBarZoomVerticalMini.Value = Form.nZoomVertical
                    Form.TextBoxZoomVertical.Text = Form.nHeightNew.ToString()
                End If
            Else
                ' Vertical
                If bForce Then
                    ' ButtonHide's Tag chooses which vertical slider is live: with "&V" the mini
                    ' trackbar is read or written, otherwise the full one.
                    If ButtonHide.Tag.ToString() = "&V" Then
                        Form.TrackBarZoomVerticalMini.Value = Form.nZoomVertical
                    Else
                        Form.TrackBarZoomVertical.Value = Form.nZoomVertical
                    End If
                Else
                    If ButtonHide.Tag.ToString() = "&V" Then
                        Form.nZoomVertical = TrackBarZoomVerticalMini.Value
                    Else
                        Form.nZoomVertical = TrackBarZoomVertical.Value
                    End If
                End If

                ' Undoes the direction chosen by bZoomVerticalStyleIncrementUp, so the offset is
                ' positive for enlargement in either style.
                If Form.bZoomVerticalStyleIncrementUp Then
                    nZoomDisplayHeight = Form.nZoomVertical - 50
                Else
                    nZoomDisplayHeight = 50 - Form.nZoomVertical
                End If
                If nZoomDisplayHeight > 0 Then
                    nZoomDisplayHeightMultiplier = 1 + nZoomDisplayHeight / 11.1
                Else
                    nZoomDisplayHeightMultiplier = 1 + nZoomDisplayHeight / 50.0
                End If
                If nZoomDisplayHeightMultiplier > 10.0 Then
                    nZoomDisplayHeightMultiplier = 10.0
                End If

                ' The height is rebuilt from its base and the multiplier; Convert.ToInt32 rounds
                ' to the nearest integer, with ties to even.
                Form.nHeightNew = Convert.ToInt32(Form.nHeight * nZoomDisplayHeightMultiplier)
                Form.TextBoxZoomVertical.Text = Me.nHeightNew.ToString()
                If Not Form.bZoomNoSync Then
                    nZoomDisplayWidthMultiplier = nZoomDisplayHeightMultiplier
                    Form.nWidthNew = Convert.ToInt32(Form.nWidth * nZoomDisplayWidthMultiplier)
                    If nZoomDisplayWidthMultiplier > 1 Then
                        nZoomDisplayWidth = 11.1 * (nZoomDisplayWidthMultiplier - 1)
                        If nZoomDisplayWidth > 50.0 Then
                            nZoomDisplayWidth = 50.0
                        End If
                    Else
                        nZoomDisplayWidth = 50.0 * (nZoomDisplayWidthMultiplier - 1)
                    End If
                    Form.nZoomHorizontal = Convert.ToInt32(nZoomDisplayWidth) + 50
                    Form.TrackBarZoomHorizontal.Value = Form.nZoomHorizontal
                    Form.TextBoxZoomHorizontal.Text = Form.nWidthNew.ToString()
                End If
            End If


        End If

        ' Every path that gets this far rewrites both size boxes from the final values. The guard
        ' is still set, so their change handlers start no further zoom.
        Form.TextBoxZoomHorizontal.Text = Form.nWidthNew.ToString()
        Form.TextBoxZoomVertical.Text = Form.nHeightNew.ToString()

        ' The pixel sizes become the window size used with bWindowAdjust, and the multipliers
        ' become the zoom percent.
        Zoom_Display_Proc(Form, Form.nWidthNew, Form.nHeightNew, nZoomDisplayWidthMultiplier, nZoomDisplayHeightMultiplier, bCoarse, bWindowAdjust)

L0:
        ' Reached by falling through after success or by a jump after an error; either way the
        ' guard is released for the next request.
        Form.bZoomChange = False

    End Sub


    Public Sub Zoom_Display_Proc(ByVal Form As Form1, ByVal nZoomDisplayWidth As Integer, ByVal nZoomDisplayHeight As Integer, ByVal nZoomDisplayWidthMultiplier As Double, ByVal nZoomDisplayHeightMultiplier As Double)
        Zoom_Display_Proc(Form, nZoomDisplayWidth, nZoomDisplayHeight, nZoomDisplayWidthMultiplier, nZoomDisplayHeightMultiplier, False, False)
    End Sub
    Public Sub Zoom_Display_Proc(ByVal Form As Form1, ByVal nZoomDisplayWidth As Integer, ByVal nZoomDisplayHeight As Integer, ByVal nZoomDisplayWidthMultiplier As Double, ByVal nZoomDisplayHeightMultiplier As Double, ByVal bCoarse As Boolean)
        Zoom_Display_Proc(Form, nZoomDisplayWidth, nZoomDisplayHeight, nZoomDisplayWidthMultiplier, nZoomDisplayHeightMultiplier, bCoarse, False)
    End Sub
    ''' <summary>
    ''' Turns the multipliers into a zoom percent clamped to 10..1000 and hands it to the worker
    ''' thread. On failure it lowers the stored slider position by nZoomDecr and retries through
    ''' Zoom_Proc until the position drops below nZoomDecr.
    ''' </summary>
    Public Sub Zoom_Display_Proc(ByVal Form As Form1, ByVal nZoomDisplayWidth As Integer, ByVal nZoomDisplayHeight As Integer, ByVal nZoomDisplayWidthMultiplier As Double, ByVal nZoomDisplayHeightMultiplier As Double, ByVal bCoarse As Boolean, ByVal bWindowAdjust As Boolean)

        Dim sizeWindowNew As Size = New Size
        sizeWindowNew.Width = nZoomDisplayWidth
        sizeWindowNew.Height = nZoomDisplayHeight

        ' The target form and its browser take this form's current size; the new pixel size is
        ' applied only later, and only with bWindowAdjust.
        Form.WebBrowser1.Size = Me.Size
        Form.Size = Me.Size
        ' nZoomDecr is the step by which the error handlers lower the slider position.
        Form.nZoomDecr = Convert.ToInt32(Form.dZoomDecr)
        Form.dZoomW = nZoomDisplayWidthMultiplier
        Form.dZoomH = nZoomDisplayHeightMultiplier

        ' Fine mode scales the multiplier straight to a percent. Coarse mode first scales to
        ' tenths, so after rounding and the second x10 below, the percent is a multiple of 10.
        ' Multiplier 1.234 gives 123 in fine mode and 120 in coarse mode.
        If bCoarse Then
            Form.dZoomW = Convert.ToDouble(Form.dZoomW) * 10
            Form.dZoomH = Convert.ToDouble(Form.dZoomH) * 10
        Else
            Form.dZoomW = Convert.ToDouble(Form.dZoomW) * 100
            Form.dZoomH = Convert.ToDouble(Form.dZoomH) * 100
        End If


        ' The rounding reads this instance's dZoomW and dZoomH, which are the values just set when
        ' Form is Me.
        Form.nZoomW = Convert.ToInt64(dZoomW)
        Form.nZoomH = Convert.ToInt64(dZoomH)

        If bCoarse Then
            Form.nZoomW = Convert.ToDouble(Form.nZoomW) * 10
            Form.nZoomH = Convert.ToDouble(Form.nZoomH) * 10
        End If

        ' Clamps to 10..1000 percent; a zero multiplier from an unsynced axis ends up at 10.
        If (Convert.ToDouble(Form.nZoomW) < 10) Then
            Form.nZoomW = 10
        End If
        If (Convert.ToDouble(Form.nZoomH) < 10) Then
            Form.nZoomH = 10
        End If

        If (Convert.ToDouble(Form.nZoomW) > 1000) Then
            Form.nZoomW = 1000
        End If

        If (Convert.ToDouble(Form.nZoomH) > 1000) Then
            Form.nZoomH = 1000
        End If

        ' ZoomOut is passed to ExecWB by the worker as its output argument.
        Form.ZoomOut = IntPtr.Zero

        If WebBrowser1.ActiveXInstance Is Nothing Then
        Else
        End If

        On Error GoTo L0
        ' Both branches queue the percent the same way and differ only in how a failure is
        ' retried. A new STA thread is started only when the previous worker has finished, and
        ' Zoom_Action_Proc also ignores a call while another one is running.
        If Form.bZoomChangeHorizontal Then
            Form.Res = Nothing
            worker_ZoomIn = nZoomW
            If Not th_ZoomActionProc.IsAlive Then
                th_ZoomActionProc = New Thread(AddressOf Zoom_Action_Proc)
                th_ZoomActionProc.SetApartmentState(ApartmentState.STA)

                th_ZoomActionProc.Start()
            End If

            ' A successful hand-off resets both retry floors to 100.
            Form.nZoomHorizontalHold = 100
            Form.nZoomVerticalHold = 100
            If bWindowAdjust Then Form.Size = sizeWindowNew

            Exit Sub
' Error path: lowers nZoomHorizontal by nZoomDecr, but never above the floor minus nZoomDecr. With
' a step of 5 and a floor of 100, position 80 becomes 75 with floor 75, and position 120 becomes
' 95 with floor 95.
L0:
            If CheckBoxShowErrors.Checked Then MessageBox.Show("Zoom Error - Horizontal")
            Form.nZoomHorizontal = Form.nZoomHorizontal - Form.nZoomDecr
            If Not (Form.nZoomHorizontal < Form.nZoomHorizontalHold) Then
                Form.nZoomHorizontalHold = Form.nZoomHorizontalHold - Form.nZoomDecr
                Form.nZoomHorizontal = Form.nZoomHorizontalHold
            Else
                Form.nZoomHorizontalHold = Form.nZoomHorizontal
            End If

            ' Retrying stops once the lowered position is smaller than one step.
            If Form.nZoomHorizontal < Form.nZoomDecr Then
                Exit Sub
            End If

            ' bForce makes Zoom_Proc push the lowered nZoomHorizontal into the trackbar rather
            ' than read the trackbar back. The guard of the Zoom_Proc that called this one is
            ' lifted first, or the call would return at once.
            Form.bZoomChange = False
            Zoom_Proc(Form, True, False, Form.bZoomCoarse, Form.bZoomWindowAdjust, True)
            ' The window size is applied after the retry has been issued.
            If bWindowAdjust Then Form.Size = sizeWindowNew

            Exit Sub
        Else
            ' Every call without bZoomChangeHorizontal uses this branch, and its handler lowers
            ' nZoomVertical instead.
            On Error GoTo L2
            Form.Res = Nothing
            worker_ZoomIn = nZoomW
            If Not th_ZoomActionProc.IsAlive Then
                th_ZoomActionProc = New Thread(AddressOf Zoom_Action_Proc)
                th_ZoomActionProc.SetApartmentState(ApartmentState.STA)

                th_ZoomActionProc.Start()
            End If
            Exit Sub
L2:
            ' Errors raised during the retry jump to L3, which only resets the floors and resizes
            ' the window.
            On Error GoTo L3
            If (CheckBoxShowErrors.Checked) Then MessageBox.Show("Zoom Error - Vertical")
            Form.nZoomVertical = Form.nZoomVertical - Form.nZoomDecr
            If Not (Form.nZoomVertical < Form.nZoomVerticalHold) Then
                Form.nZoomVerticalHold = Form.nZoomVerticalHold - Form.nZoomDecr
                Form.nZoomVertical = Form.nZoomVerticalHold
            Else
                Form.nZoomVerticalHold = Form.nZoomVertical
            End If
            If Form.nZoomVertical < Form.nZoomDecr Then
                Exit Sub
            End If
            Form.bZoomChange = False
            ' The retry runs with bForce, so the lowered position is written into whichever
            ' vertical trackbar ButtonHide selects.
            Zoom_Proc(Form, False, False, Form.bZoomCoarse, Form.bZoomWindowAdjust, True)
            If bWindowAdjust Then Form.Size = sizeWindowNew
            Exit Sub
L3:
            If CheckBoxShowErrors.Checked Then MessageBox.Show("Zoom Error - General")
            Form.nZoomHorizontalHold = 100
            Form.nZoomVerticalHold = 100
            If bWindowAdjust Then Form.Size = sizeWindowNew

        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Worker body. completed_Zoom acts as a busy flag that is 1 while a zoom is being sent, so an
    ''' overlapping call returns at once. It is reset at L1 after both success and failure.
    ''' </summary>
    Public Sub Zoom_Action_Proc()
        If Me.completed_Zoom = 1 Then
            Exit Sub
        End If
        Me.completed_Zoom = 1
        ' The percent taken from worker_ZoomIn is clamped again to 10..1000, so this method keeps
        ' the range on its own.
        Dim i As Integer = Convert.ToInt32(Me.worker_ZoomIn)

        Dim res As Object

        If i < 10 Then
            i = 10
        End If

        If i > 1000 Then
            i = 1000
        End If

        On Error GoTo L0


        If WebBrowser1.ActiveXInstance Is Nothing Then
        Else
        End If
L0:
        ' From here on, any error skips the command and goes straight to L1.
        On Error GoTo L1
        ' Late-bound call on the browser's ActiveX object: it sends OLECMDID_OPTICAL_ZOOM without
        ' prompting, with the percent as input and ZoomOut as output.
        res = Me.WebBrowser1.ActiveXInstance
        res.ExecWB(Begin.Exec.OLECMDID_OPTICAL_ZOOM, Begin.ExecOpt.OLECMDEXECOPT_DONTPROMPTUSER, i, Me.ZoomOut)

L1:
        Me.completed_Zoom = 0

    End Sub
    ''' <summary>
    ''' Resets one zoom axis to its start value: width from nWidthNewInit in horizontal mode, height
    ''' from nHeightNewInit in vertical mode, otherwise width back to its base nWidth. The guard is
    ''' cleared first, so a change event raised by the text box here can start a zoom, as the
    ''' vertical box's handler does.
    ''' </summary>
    Public Sub Zoom_Init(ByRef Form As Form1)

        ' Copies this form's ZoomOut to the target form.
        Form.ZoomOut = Me.ZoomOut
        Form.bZoomChange = False
        If Form.isZoomHorizontal = True Then
            ' Horizontal
            Form.nWidthNew = Form.nWidthNewInit
            Form.TextBoxZoomHorizontal.Text = Form.nWidthNew.ToString()

        ElseIf Form.isZoomVertical = True Then
            ' Vertical
            Form.nHeightNew = Form.nHeightNewInit
            Form.TextBoxZoomVertical.Text = Form.nHeightNew.ToString()

        Else

            Form.nWidthNew = Convert.ToInt32(Form.nWidth)
            Form.TextBoxZoomHorizontal.Text = Form.nWidthNew.ToString()

        End If

    End Sub
    Public Sub WebBrowser1_PreviewKeyDown(sender As Object, e As System.Windows.Forms.PreviewKeyDownEventArgs) _
    Handles WebBrowser1.PreviewKeyDown

        ' Browser key presses are written with location 1, which is labelled Browser.
        Call WriteKeystroke(Me, e)
    End Sub
    Public Sub WriteKeystroke(ByVal Form As Form1, ByVal e_in As System.Windows.Forms.PreviewKeyDownEventArgs)
        WriteKeystroke(Form, e_in, 1)
    End Sub
    ''' <summary>
    ''' These overloads default bAfter and bNewWindow to False.
    ''' </summary>
    Public Sub WriteStatus(ByRef Form As Form1, ByVal strStatus As String, ByVal loc As Integer)
        WriteStatus(Form, strStatus, loc, False, False)
    End Sub
    Public Sub WriteStatus(ByRef Form As Form1, ByVal strStatus As String, ByVal loc As Integer, ByVal bAfter As Boolean)
        WriteStatus(Form, strStatus, loc, bAfter, False)
    End Sub
    ''' <summary>
    ''' Builds a status line from loc, the text and the two flags, and files the text into the
    ''' address or status drop-down. It then writes the line through WriteString and restores the
    ''' text both combo boxes showed on entry.
    ''' </summary>
    Public Sub WriteStatus(ByRef Form As Form1, ByVal strStatus As String, ByVal loc As Integer, ByVal bAfter As Boolean, ByVal bNewWindow As Boolean)

        ' Writing to the Status Monitor - Status Bar
        Dim strMessage, strVal, strAddress, strStatusCombo As String
        Dim line_old As String
        Dim i As Integer

        ' A Try with only an empty Finally catches nothing, so an exception here still leaves the
        ' method.
        Try
            strAddress = Form.ComboBoxAddress.Text.Trim()
        Finally

        End Try
        Try
            strStatusCombo = Form.ComboBoxStatus.Text.Trim()
        Finally

        End Try

        Try
            strStatus = strStatus.Trim()
        Finally

        End Try

        ' Empty or blank status text does nothing.
        If (strStatus.Length < 1) Then
        Else

            ' isStatusFlag keeps a second call from running while one is in progress; it is
            ' checked on this form and cleared on Form at the end.
            If (isStatusFlag) Then

                Exit Sub
            End If
            isStatusFlag = True
            Dim strLocInitialize As String = "Initialize"
            Dim strLocGo As String = "Go"
            Dim strLocBack As String = "Back"
            Dim strLocForward As String = "Forward"
            Dim strLocNewWindow As String = "New Window"
            Dim strLocNavigating As String = "Navigating"
            Dim strLocStatus As String = "Status"
            Dim strLocBrowse As String = "Browse Selection"
            Dim strLocAddress As String = "Address Selection"
            Dim strLocStatusSel As String = "Status Selection"
            Dim strLocZoom As String = "Zoom"
            Dim strLocComplete As String = "Document Completed"
            Dim strFallBackInitiated As String = "Fall Back Browser Initiated"
            Dim strStatusImport As String = "Status Import"
            Dim strLoc As String

            ' loc values 1 to 14 name the calling location; any other value is reported as
            ' unknown.
            Select Case loc
                Case 1
                    strLoc = strLocInitialize
                Case 2
                    strLoc = strLocGo
                Case 3
                    strLoc = strLocBack
                Case 4
                    strLoc = strLocForward
                Case 5
                    strLoc = strLocNewWindow
                Case 6
                    strLoc = strLocNavigating
                Case 7
                    strLoc = strLocStatus
                Case 8
                    strLoc = strLocBrowse
                Case 9
                    strLoc = strLocAddress
                Case 10
                    strLoc = strLocStatusSel
                Case 11
                    strLoc = strLocZoom
                Case 12
                    strLoc = strLocComplete
                Case 13
                    strLoc = strFallBackInitiated
                Case 14
                    strLoc = strStatusImport
                Case Else
                    strLoc = "Entry Location Unknown"
            End Select

            Dim strActionName As String
            If bAfter = True Then
                strActionName = "Completed"
            Else
                strActionName = "Processing"
            End If

            Dim strNewWindow As String
            If bNewWindow = True Then
                strNewWindow = "Yes"
            Else
                strNewWindow = "No"
            End If
            Dim strValue As String
            ' Locations 13 and 14 label the text as information rather than as a value.
            If (loc = 13 Or loc = 14) Then 'select information
                strValue = "Information - "
            Else
                strValue = "Value: "
            End If

            ' For loc 11, text 150 and the default flags, the line reads: Location: Zoom, Value:
            ' 150, Action: Processing, New Window: No.
            strMessage = "Location: " + strLoc + ", " + strValue + strStatus + ", Action: " + strActionName + ", New Window: " + strNewWindow
            strVal = ""

            line_old = ""
            i = 0

            ' Locations 1 to 6, 8, 9, 12 and 14 go to the address list; 7, 10, 11, 13 and
            ' out-of-range values go to the status list.
            If (loc > 0 And loc < 7) Or (loc > 7 And loc < 10) Or loc = 12 Or loc = 14 Then

                If (strStatus.Length > 6 AndAlso strStatus.Substring(0, 7) = "http://") Or _
                        (strStatus.Length > 7 AndAlso strStatus.Substring(0, 8) = "https://") Or _
                        (strStatus.Length > 5 AndAlso strStatus.Substring(0, 6) = "ftp://") Or _
                        (strStatus.Length > 7 AndAlso strStatus.Substring(0, 8) = "file:///") Then

                    If ComboBoxAddress.Items.Count > 0 Then
                        ' Move-to-front: the new text goes to slot 0, and earlier items shift down
                        ' one slot until the slot where the text already stood absorbs the shift.
                        ' Items A,B,C with text B become B,A,C; with new text D they become D,A,B,
                        ' and C is carried out of the loop.
                        For i = 0 To ComboBoxAddress.Items.Count - 1

                            If (i = 0) Then
                                If strStatus = ComboBoxAddress.Items(i).ToString().Trim() Then
                                    Exit For
                                Else
                                    strVal = ComboBoxAddress.Items(i).ToString().Trim()
                                    Try
                                        ' %20 is decoded to a space before storing, so later
                                        ' comparisons in this loop use the decoded text.
                                        If strStatus.IndexOf("%20") > -1 Then strStatus = strStatus.Replace("%20", " ")
                                        ComboBoxAddress.Items(i) = strStatus
                                    Finally

                                    End Try
                                End If
                            Else
                                If strStatus = ComboBoxAddress.Items(i).ToString() Then

                                    ' If the carried item is empty, the matching slot is left as
                                    ' it is and the loop continues.
                                    If strVal.Length > 0 Then
                                        Try
                                            If strVal.IndexOf("%20") > -1 Then strVal = strVal.Replace("%20", " ")
                                            ComboBoxAddress.Items(i) = strVal
                                        Finally
                                        End Try

                                        strVal = ""
                                        Exit For
                                    End If
                                Else
                                    ' Each non-matching slot takes the carried item and passes its
                                    ' own item on.
                                    line_old = ComboBoxAddress.Items(i).ToString().Trim()
                                    Try
                                        ComboBoxAddress.Items(i) = strVal
                                    Finally

                                    End Try
                                    strVal = line_old
                                End If
                            End If
                        Next

                        ' The item pushed off the end is appended only while the list holds fewer
                        ' than ComboBoxStatus.MaxDropDownItems entries; otherwise it is dropped.
                        If (strVal.Length > 0 And ComboBoxAddress.Items.Count < ComboBoxStatus.MaxDropDownItems) Then
                            Try
                                If strVal.IndexOf("%20") > -1 Then strVal = strVal.Replace("%20", " ")
                                ComboBoxAddress.Items.Add(strVal)
                            Finally

                            End Try
                        End If
                    Else
                        ' An empty list simply receives the text.
                        Try
                            If strStatus.IndexOf("%20") > -1 Then strStatus = strStatus.Replace("%20", " ")
                            ComboBoxAddress.Items.Add(strStatus)
                        Finally

                        End Try
                    End If

                End If
                ' The address list is sorted afterwards whether or not it changed, so its final
                ' order is alphabetical rather than newest first.
                ComboBoxAddress.Sorted = True
            Else
                ' The same move-to-front rotation applies to the status list, which this method
                ' does not sort.
                If ComboBoxStatus.Items.Count > 0 Then
                    For i = 0 To ComboBoxStatus.Items.Count - 1

                        If (i = 0) Then
                            If strStatus.Trim() = ComboBoxStatus.Items(i).ToString() Then
                                Exit For
                            Else
                                strVal = ComboBoxStatus.Items(i).ToString()

                                Try
                                    If strStatus.IndexOf("%20") > -1 Then strStatus = strStatus.Replace("%20", " ")
                                    ComboBoxStatus.Items(i) = strStatus
                                Finally

                                End Try
                            End If
                        Else
                            If strStatus = ComboBoxStatus.Items(i).ToString() Then

                                If strVal.Length > 0 Then
                                    Try
                                        If strVal.IndexOf("%20") > -1 Then strVal = strVal.Replace("%20", " ")
                                        ComboBoxStatus.Items(i) = strVal
                                    Finally

                                    End Try

                                    strVal = ""
                                    Exit For
                                End If
                            Else
                                line_old = ComboBoxStatus.Items(i).ToString().Trim()
                                Try
                                    ComboBoxStatus.Items(i) = strVal
                                Finally

                                End Try
                                strVal = line_old
                            End If
                        End If
                    Next

                    ' The same size limit as the address list decides whether the displaced item
                    ' is kept.
                    If (strVal.Length > 0 And ComboBoxStatus.Items.Count < ComboBoxStatus.MaxDropDownItems) Then
                        Try
                            If strVal.IndexOf("%20") > -1 Then strVal = strVal.Replace("%20", " ")
                            ComboBoxStatus.Items.Add(strVal)
                        Finally

                        End Try
                    End If
                Else
                    Try
                        If strStatus.IndexOf("%20") > -1 Then strStatus = strStatus.Replace("%20", " ")
                        ComboBoxStatus.Items.Add(strStatus)
                    Finally

                    End Try
                End If
            End If


            ' The composed line is written out before the combo box texts are restored.
            Call WriteString(strMessage)

            ' Rewriting and sorting items can change what the combo boxes show, so the texts
            ' captured on entry are put back, with %20 decoded.
            If strAddress.IndexOf("%20") > -1 Then strAddress = strAddress.Replace("%20", " ")

            Try
                Form.ComboBoxAddress.Text = strAddress
            Finally

            End Try

            Try
                Form.ComboBoxAddress.Text = strAddress
            Finally

            End Try

            Try
                If strStatusCombo.IndexOf("%20") > -1 Then strStatusCombo = strStatusCombo.Replace("%20", " ")
                Form.ComboBoxStatus.Text = strStatusCombo
            Finally

            End Try

            Try
                ' Releases the guard so the next status can be written.
                Form.isStatusFlag = False
            Finally

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Formats a key event as location, key code, key data and key value and sends it to
    ''' WriteString; loc 1 is the browser, and any other value is the address box. The A key pressed
    ''' in the browser gives: Location: Browser, Code: A, Data: A, Value: 65.
    ''' </summary>
    Public Sub WriteKeystroke(ByVal Form As Form1, ByVal e_in As System.Windows.Forms.PreviewKeyDownEventArgs, ByVal loc As Integer)

        Dim strKeyCode, strKeyData, strKeyValue, strMessage, strLoc As String
        Dim strLocBrowser As String = "Browser"
        Dim strLocAddress As String = "Address"

        If (loc = 1) Then
            strLoc = strLocBrowser
        Else
            strLoc = strLocAddress
        End If
        strKeyCode = e_in.KeyCode.ToString()
        strKeyData = e_in.KeyData.ToString()
        strKeyValue = e_in.KeyValue.ToString()
        strMessage = "Location: " + strLoc + ", Code: " + strKeyCode + ", Data: " + strKeyData + ", Value: " + strKeyValue

        Call WriteString(strMessage)

    End Sub
    ''' <summary>
    ''' Produces the same key-event line as WriteKeystroke, with the same choice between Browser and
    ''' Address by loc.
    ''' </summary>
    Public Sub WriteZoom(ByVal Form As Form1, ByVal e_in As System.Windows.Forms.PreviewKeyDownEventArgs, ByVal loc As Integer)

        Dim strKeyCode, strKeyData, strKeyValue, strMessage, strLoc As String
        Dim strLocBrowser As String = "Browser"
        Dim strLocAddress As String = "Address"

        If (loc = 1) Then
            strLoc = strLocBrowser
        Else
            strLoc = strLocAddress
        End If
        strKeyCode = e_in.KeyCode.ToString()
        strKeyData = e_in.KeyData.ToString()
        strKeyValue = e_in.KeyValue.ToString()
        strMessage = "Location: " + strLoc + ", Code: " + strKeyCode + ", Data: " + strKeyData + ", Value: " + strKeyValue

        Call WriteString(strMessage)

    End Sub
End Class
