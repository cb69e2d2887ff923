''' <summary>
''' Draws a vertical colour key for result values and hosts it in a dock window, with controls to
''' choose the model's own range or a typed one. DisplayResultSpectrum with arguments stores the
''' range and colour count, then calls the parameterless overload. That overload rebuilds the
''' spectrum in GlbResults, samples it into lstSpectrumColors, shows the dock and paints labelled
''' bars onto the picture box. The Load handler must run before painting, since it supplies the
''' bitmap that the drawing writes into. The Apply button either resets the spectrum from the model
''' or checks, orders and applies the typed limits, then redraws the model objects.
''' </summary>
Public Class ctlColorKey
    Public dck As WeifenLuo.WinFormsUI.Docking.DockContent
    Public MinFringe As Single = 0
    Public MaxFringe As Single = 100
    Public NumColors As Int16 = 64
    Public blnDelphiSpectrum As Boolean = False

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        Try
            InitializeComponent()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' A count of zero keeps the current NumColors, while min and max always replace the fringe
    ''' limits before the redraw.
    ''' </summary>
    Public Sub DisplayResultSpectrum(ByVal min As Single, ByVal max As Single, Optional ByVal numColsInSpectrum As Int32 = 0)

        If numColsInSpectrum <> 0 Then
            NumColors = numColsInSpectrum
        End If
        MinFringe = min
        MaxFringe = max


        DisplayResultSpectrum()
    End Sub
    ''' <summary>
    ''' Builds a fresh spectrum on each call, so repeated calls pick up changes to blnDelphiSpectrum
    ''' or to the limits.
    ''' </summary>
    Public Sub DisplayResultSpectrum()

        Dim bary As Integer = 6
        Dim numint As String
        Dim j As Int32
        Dim barwidth As Integer = 32
        Dim barheight As Integer = 6
        Dim topAndBottomMarg As Integer = 35

        Dim msg As Integer
        Dim AdjBarWidth As Integer
        Dim col As System.Drawing.Color
        Dim StepSize As Int32
        Dim NumColorsToShow As Int32
        Dim gap As Int32 = 16
        Dim gap2 As Int32
        Dim NumColsPerStep As Int32
        Dim myval As Single

        AdjBarWidth = barwidth
        gap2 = gap
        NumColsPerStep = 1



        ' With the Delphi spectrum the sampled key takes every colour it has; in both branches the
        ' drawn bar count gap2 equals the spectrum size.
        If blnDelphiSpectrum Then
            GlbResults.CreateDelphiSpectrum()
            NumColors = GlbResults.SpectrumColors.Count
            gap2 = GlbResults.SpectrumColors.Count
        Else
            GlbResults.CreateColorSpectrum()
            gap2 = GlbResults.SpectrumColors.Count
        End If
        '''' get spectrum for colformat

        StepSize = 1


        ' StepSize spaces NumColors samples across the spectrum. For 256 colours and NumColors 64,
        ' Floor(256/63) is 4; 64*4 reaches 256, so the step drops to 3 and the samples land on
        ' indices 0, 3, ... 189.
        If NumColors > 1 And NumColors < (GlbResults.SpectrumColors.Count) Then
            StepSize = Math.Floor(GlbResults.SpectrumColors.Count / (NumColors - 1))
            If (NumColors * StepSize >= (GlbResults.SpectrumColors.Count)) Then
                StepSize -= 1
            End If
        End If

        ' The list is cleared first so that it holds exactly NumColors entries after the loop.
        GlbResults.lstSpectrumColors.Clear()
        Dim s As String
        For j = 0 To NumColors - 1
            s = CStr(MinFringe + (j) * ((MaxFringe - MinFringe) / (NumColors - 1)))
            col = GlbResults.SpectrumColors((StepSize * (j)))
            GlbResults.lstSpectrumColors.Add(col)

        Next j
        ' The colours are set before the dock shows: showing it can redraw the model, which reads them.
        ' The dock window is created once and reused, and is created again only after it is closed
        ' and disposed.
        If dck Is Nothing OrElse dck.IsDisposed Then
            dck = GlbDocks.DockManager.ShowDockedCtl(Me, "Color Key", GlbDocks.DockContentType.Spectrum, Nothing)
            dck.ParentForm.Height = 590
            dck.ParentForm.Width = 100
        Else
            dck.Show()
        End If

        bary = 100

        '  sets a picture to do drawing on
        Dim g As System.Drawing.Graphics
        ' Draws into the bitmap made in the Load handler; if that image is Nothing,
        ' Graphics.FromImage throws.
        g = Graphics.FromImage(picbox.Image)
        g.Clear(Color.Black)

        ' True Spectrum Colors v1.15 ----------------------------------

        NumColorsToShow = (GlbResults.SpectrumColors.Count)

        ' Larger spectra get thinner bars and sparser labels. With 64 colours there are 8 per
        ' step, so each bar is 32/8 = 4 pixels high and labels fall on every eighth row.
        If NumColorsToShow < 9 Then
            NumColsPerStep = 1
        ElseIf NumColorsToShow < 17 Then
            NumColsPerStep = 2
        ElseIf NumColorsToShow < 33 Then
            NumColsPerStep = 4
        ElseIf NumColorsToShow < 65 Then
            NumColsPerStep = 8
        Else
            NumColsPerStep = 16
        End If

        ' ------------------------------------------------------------------


        AdjBarWidth = barwidth / NumColsPerStep
        StepSize = 1

        '  draw the spectrum
        If gap2 > 1 And gap2 < GlbResults.SpectrumColors.Count Then
            StepSize = Math.Floor(GlbResults.SpectrumColors.Count / (gap2 - 1))
            If (gap2 * StepSize >= (GlbResults.SpectrumColors.Count)) Then
                StepSize -= 1
            End If
        End If
        For j = 0 To gap2 - 1
            myval = MinFringe + (j) * ((MaxFringe - MinFringe) / (gap2 - 1))
            ' Ranges wider than 1 show two decimals, while narrower ones keep full precision so
            ' that close values stay distinct.
            If (MaxFringe - MinFringe > 1) Then

                numint = myval.ToString("#.00")
            Else
                numint = CStr(myval)
            End If

            ' Row offsets count down from the top, so j = 0, the minimum, sits at the bottom and
            ' takes the last spectrum colour.
            msg = (gap2 - 1 - j) * AdjBarWidth
            col = GlbResults.SpectrumColors(GlbResults.SpectrumColors.Count - 1 - (StepSize * (j)))
            Using br As New System.Drawing.SolidBrush(col)
                g.FillRectangle(br, 0, msg, barwidth - 1, AdjBarWidth)
            End Using


            ' draw the numbers
            If j = 0 OrElse j = gap2 - 1 OrElse (j Mod NumColsPerStep = 0) Then
                Dim myFont As System.Drawing.Font
                myFont = Me.Font

                g.DrawString(numint, myFont, System.Drawing.Brushes.White, barwidth, msg)


            End If

            ' bary tracks the widest label estimate, about 6 pixels per character past the
            ' 32-pixel bar, and never drops below 100.
            If ((numint.Length * barheight + barwidth) > bary) Then
                bary = (numint.Length * barheight + barwidth)
            End If
        Next j




        ' With 64 bars of 4 pixels the picture is 4*64 + 35 = 291 pixels tall.
        picbox.Height = AdjBarWidth * gap2 + topAndBottomMarg
        'resize control to width of numbers

        Me.Width = bary + barheight + 5


        Me.Refresh()

        g.Dispose()
        g = Nothing

    End Sub

    ''' <summary>
    ''' The bitmap is sized to the main display form, which gives the key room for whatever bar
    ''' count it draws.
    ''' </summary>
    Private Sub formColorKey_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            GlbResults.ColorSpec = Me.CreateGraphics
            Dim bm As New Bitmap(formSystemDisplay.Width, formSystemDisplay.Height)
            picbox.Image = bm
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Hiding rather than closing leaves dck undisposed, so the next display reuses the same
    ''' window.
    ''' </summary>
    Private Sub HideButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            If dck IsNot Nothing Then
                dck.Hide()
            End If

        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub rdbUser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbUser.CheckedChanged
        Try


            ' Empty boxes are filled with the current limits so that Apply has numbers to start
            ' from.
            pnlUser.Visible = rdbUser.Checked
            If rdbUser.Checked Then
                If txtMin.Text = "" Then
                    txtMin.Text = MinFringe
                End If
                If txtMax.Text = "" Then
                    txtMax.Text = MaxFringe
                End If
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            Dim min As Single
            Dim max As Single
            If rdbModel.Checked Then
                GlbResults.SetSpectrum()

            Else
                If Not GlbUtility.Util.IsNumber(txtMin.Text) Then
                    MsgBox("Please set a value for the minimum spectrum value.")
                    Exit Sub
                End If
                If Not GlbUtility.Util.IsNumber(txtMax.Text) Then
                    MsgBox("Please set a value for the maximum spectrum value.")
                    Exit Sub
                End If
                min = GlbUtility.Util.ConvertStringToSingle(txtMin.Text)
                max = GlbUtility.Util.ConvertStringToSingle(txtMax.Text)
                ' Reversed limits are swapped, so entering 50 and 10 applies the range 10 to 50.
                If min > max Then
                    Dim temp As Single = min
                    min = max
                    max = temp
                End If
                DisplayResultSpectrum(min, max)

            End If
            ' Runs for both choices so the model is redrawn after either one.
            GlbDraw.currDraw.draw_objects()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class
