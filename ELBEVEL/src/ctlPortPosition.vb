' Shows a part's image (picPart) with small fixed markers for the part's ports and a draggable
' marker (picPort) for the port being placed. SetDPTAndPart must be called first, since it loads
' the image and the other port markers. Port positions are stored as percentages (0–100) of
' picPart's width and height. SetPicPositionOfPort and GetPortPositionFromPic convert between
' those percentages and pixel positions. The mouse handlers share the drag state fields to move
' picPort, and the preset buttons snap it to an edge, a corner or the centre.
Option Explicit On
Imports GlbUtility

Public Class ctlPortPosition

    ''' <summary>
    ''' Drag state shared by the picPort mouse handlers: the flag is set on press and cleared on
    ''' release, and the start fields keep the cursor offset inside picPort at the moment of
    ''' pressing.
    ''' </summary>
    Private m_MouseIsDown As Boolean = False
    Private m_StartX As Integer = 0
    Private m_StartY As Integer = 0
    Private dpt As GlbParts.DynaPartType
    Private prtGlbKey As String

    Public Sub New()
        InitializeComponent()

    End Sub


    Public Sub SetDPTAndPart(ByVal dpt_ As GlbParts.DynaPartType, ByVal prtGlbKey_ As String)
        dpt = dpt_
        ' Shows a clone of the part type's image, so picPart gets its own copy rather than the
        ' shared one.
        picPart.Image = dpt.img.Clone()
        prtGlbKey = prtGlbKey_
        AddOtherPorts(dpt, prtGlbKey)
    End Sub

    Private Sub AddOtherPorts(ByVal dpt_ As GlbParts.DynaPartType, ByVal selectedPortPrtKey As String)
        ' The selected port's local key is parsed as a number and compared with each port's
        ' solverID, so that port gets no fixed marker here; only picPort stands for it.
        Dim localKey As String = Util.GetLocalKeyFromKey(selectedPortPrtKey)
        Dim prtPic As PictureBox
        For Each port As GlbConnections.Port In dpt_.lstPorts
            If port.solverID <> CInt(localKey) Then
                prtPic = New PictureBox
                prtPic.Height = 10
                prtPic.Width = 10
                prtPic.BorderStyle = BorderStyle.FixedSingle
                ' Thermal ports are drawn pink and all other ports light blue.
                If port.isThermal = True Then
                    prtPic.BackColor = Color.Pink
                Else
                    prtPic.BackColor = Color.LightBlue
                End If
                prtPic.BringToFront()
                Me.SetPicPositionOfPort(prtPic, port.xLocRel, port.yLocRel)
                Me.Controls.Add(prtPic)
            End If


        Next
        ' Sends the part image behind the port markers that were just added, so they stay visible
        ' on top of it.
        picPart.SendToBack()


    End Sub

    Public Sub SetPicPositionOfPort(ByRef picPort As PictureBox, ByVal xLocRel As Integer, ByVal yLocRel As Integer)
        ' Centres the marker on the relative point. For example, with picPart at (10,20) and
        ' 200x100 pixels, a 10x10 marker and a position of (50,0), Top is 20+0-5=15 and Left is
        ' 10+100-5=105.
        picPort.Top = (picPart.Top + yLocRel * 0.01 * picPart.Height) - picPort.Height * 0.5
        picPort.Left = (picPart.Left + xLocRel * 0.01 * picPart.Width) - picPort.Width * 0.5
    End Sub

    Public Sub GetPortPositionFromPic(ByRef xLocRel As Integer, ByRef yLocRel As Integer)
        ' Inverse of SetPicPositionOfPort: it takes the marker's centre relative to picPart as a
        ' percentage. Continuing the example, (105-10+5)*100/200 gives 50. The Double result is
        ' rounded when it is stored in the Integer.
        xLocRel = ((picPort.Left - picPart.Left + picPort.Width * 0.5) * 100) / picPart.Width
        yLocRel = ((picPort.Top - picPart.Top + picPort.Height * 0.5) * 100) / picPart.Height
    End Sub

    Private Sub PictureBox2_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picPort.MouseDown
        Try

            m_MouseIsDown = True
            m_StartX = e.X
            m_StartY = e.Y

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub PictureBox2_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picPort.MouseMove
        Try
            If m_MouseIsDown = True Then
                ' e.X and e.Y are relative to picPort, which itself moves, so each move shifts the
                ' marker by the cursor's offset from the press point rather than to an absolute
                ' position.
                picPort.Left += e.X - (m_StartX)
                picPort.Top += e.Y - (m_StartY)
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub PictureBox2_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picPort.MouseUp
        Try
            m_MouseIsDown = False
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnTopLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTopLeft.Click
        Try
            ' The values written to Left and Top are read straight back as percentages, so here
            ' they act only as inputs to SetPicPositionOfPort, which then overwrites them with
            ' pixel positions.
            picPort.Left = 0
            picPort.Top = 0
            SetPicPositionOfPort(picPort, picPort.Left, picPort.Top)
            Refresh()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnTopMid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTopMid.Click
        Try
            picPort.Left = 50
            picPort.Top = 0
            SetPicPositionOfPort(picPort, picPort.Left, picPort.Top)
            Refresh()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnTopRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTopRight.Click
        Try
            picPort.Left = 100
            picPort.Top = 0
            SetPicPositionOfPort(picPort, picPort.Left, picPort.Top)
            Refresh()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnMidLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMidLeft.Click
        Try
            picPort.Left = 0
            picPort.Top = 50
            SetPicPositionOfPort(picPort, picPort.Left, picPort.Top)
            Refresh()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnMidRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMidRight.Click
        Try
            picPort.Left = 100
            picPort.Top = 50
            SetPicPositionOfPort(picPort, picPort.Left, picPort.Top)
            Refresh()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnBotLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBotLeft.Click
        Try
            picPort.Left = 0
            picPort.Top = 100
            SetPicPositionOfPort(picPort, picPort.Left, picPort.Top)
            Refresh()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnBotMid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBotMid.Click
        Try
            picPort.Left = 50
            picPort.Top = 100
            SetPicPositionOfPort(picPort, picPort.Left, picPort.Top)
            Refresh()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnBotRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBotRight.Click
        Try
            picPort.Left = 100
            picPort.Top = 100
            SetPicPositionOfPort(picPort, picPort.Left, picPort.Top)
            Refresh()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnMid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMid.Click
        Try
            picPort.Left = 50
            picPort.Top = 50
            SetPicPositionOfPort(picPort, picPort.Left, picPort.Top)
            Refresh()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class
