''' <summary>
''' Recolours an image in hue, saturation and lightness. Hue (degrees, 0-360) replaces the hue of
''' every pixel; Saturation and Lightness (-1 to 1) are added to each pixel's own, so 0 keeps them.
''' Alpha is kept.
''' </summary>
Public Class HSLFilter
    Public Hue As Double
    Public Saturation As Double
    Public Lightness As Double

    ''' <summary>
    ''' A new Bitmap copy is edited and returned, so img itself is not changed; each pixel goes
    ''' through RGBToHSL, gets its saturation and lightness offset, then goes through HSLToRGB with
    ''' the fixed Hue.
    ''' </summary>
    Public Function ExecuteFilter(ByVal img As System.Drawing.Image) As System.Drawing.Image
        Dim bmp As New Bitmap(img)
        Dim h, s, l As Double
        For x As Integer = 0 To bmp.Width - 1
            For y As Integer = 0 To bmp.Height - 1
                Dim cl As Color = bmp.GetPixel(x, y)
                RGBToHSL(cl.R, cl.G, cl.B, h, s, l)
                ' Sums are clamped to 0..1; for example, s of 0.8 with Saturation 0.5 gives 1.3,
                ' which is stored as 1.
                s = Math.Max(0, Math.Min(1, s + Saturation))
                l = Math.Max(0, Math.Min(1, l + Lightness))
                bmp.SetPixel(x, y, HSLToRGB(cl.A, Hue, s, l))
            Next
        Next
        Return bmp
    End Function

    Public Shared Function GetHueFromRGB(ByVal r As Byte, ByVal g As Byte, ByVal b As Byte) As Double
        Dim h, s, l As Double
        RGBToHSL(r, g, b, h, s, l)
        Return h
    End Function

    Private Shared Sub RGBToHSL(ByVal r As Byte, ByVal g As Byte, ByVal b As Byte, ByRef h As Double, ByRef s As Double, ByRef l As Double)
        Dim rf As Double = r / 255, gf As Double = g / 255, bf As Double = b / 255
        Dim mx As Double = Math.Max(rf, Math.Max(gf, bf)), mn As Double = Math.Min(rf, Math.Min(gf, bf))
        Dim d As Double = mx - mn
        l = (mx + mn) / 2
        ' Equal channels mean a grey pixel, which has no hue, so hue and saturation are both set
        ' to 0.
        If d = 0 Then
            h = 0 : s = 0 : Return
        End If
        s = If(l > 0.5, d / (2 - mx - mn), d / (mx + mn))
        If mx = rf Then
            h = 60 * ((gf - bf) / d)
        ElseIf mx = gf Then
            h = 60 * ((bf - rf) / d + 2)
        Else
            h = 60 * ((rf - gf) / d + 4)
        End If
        ' Magenta (255, 0, 255) gives 60 * (0 - 1) = -60 here, which is moved to 300.
        If h < 0 Then h += 360
    End Sub

    Private Shared Function HSLToRGB(ByVal a As Integer, ByVal h As Double, ByVal s As Double, ByVal l As Double) As Color
        Dim c As Double = (1 - Math.Abs(2 * l - 1)) * s
        ' Hue is wrapped into 0..6 even when negative; -30 gives -30 Mod 360 = -30, plus 360 =
        ' 330, so hp = 5.5 and Case Else picks that sextant.
        Dim hp As Double = (((h Mod 360) + 360) Mod 360) / 60
        Dim x As Double = c * (1 - Math.Abs(hp Mod 2 - 1))
        Dim r, g, b As Double
        Select Case Math.Floor(hp)
            Case 0 : r = c : g = x
            Case 1 : r = x : g = c
            Case 2 : g = c : b = x
            Case 3 : g = x : b = c
            Case 4 : r = x : b = c
            Case Else : r = c : b = x
        End Select
        Dim m As Double = l - c / 2
        Return Color.FromArgb(a, CInt(Math.Round((r + m) * 255)), CInt(Math.Round((g + m) * 255)), CInt(Math.Round((b + m) * 255)))
    End Function
End Class
