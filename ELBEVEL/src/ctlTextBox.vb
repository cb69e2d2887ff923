''' <summary>
''' Floating editor placed on DrawWindow.picbox for one clsTextBox model, positioned and sized by
''' multiplying model values by currDraw.zoomScale. The mover and sizer picture boxes drag the
''' control or resize TextBox1, writing position and size back to the model divided by zoomScale.
''' ApplyText commits the text, drops empty models from CMod.textBoxes, detaches the control and
''' redraws. It runs on Save, on losing focus, and on any picbox click, which Load subscribes to.
''' Delete removes the model whatever it holds. One isMouseDown flag serves both handles.
''' </summary>
Public Class ctlTextBox
    Private myTxt As clsTextBox
    ''' <summary>
    ''' Set by either handle's MouseDown and cleared by its MouseUp; both MouseMove handlers act
    ''' only while it is True.
    ''' </summary>
    Private isMouseDown As Boolean = False
    Private startX, startY As Integer

    Public Sub New()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Model width 100 at zoom 1.5 becomes 150 pixels. Subtracting TextBox1's own offset puts the
    ''' inner text box, not the control's corner, on the model point. The DEFAULT_TEXT placeholder
    ''' is shown as an empty box.
    ''' </summary>
    Public Sub New(txtBox As clsTextBox)
        Me.New()

        myTxt = txtBox

        SetSize(txtBox.width * currDraw.zoomScale, txtBox.height * currDraw.zoomScale)
        Me.Top = (txtBox.y * currDraw.zoomScale) - TextBox1.Top
        Me.Left = (txtBox.x * currDraw.zoomScale) - TextBox1.Left
        If txtBox.txt = clsTextBox.DEFAULT_TEXT Then
            TextBox1.Text = ""
        Else
            TextBox1.Text = txtBox.txt
        End If
        TextBox1.Font = Util.GetLabelFont()
    End Sub

    ''' <summary>
    ''' The control is 10 pixels larger than the text box both ways to make room for the handles,
    ''' which sit 2 pixels inside its right and bottom edges. For example, 150x40 gives a 160x50
    ''' control with the sizer at (148, 38). BringToFront keeps the sizer above the text box it
    ''' overlaps.
    ''' </summary>
    Public Sub SetSize(width_ As Integer, height_ As Integer)
        TextBox1.Width = width_
        TextBox1.Height = height_
        SizerPictureBox.Left = width_ - 2
        SizerPictureBox.Top = height_ - 2
        DeletePictureBox.Left = width_ - 2
        Me.Width = width_ + 10
        Me.Height = height_ + 10
        SizerPictureBox.BringToFront()
    End Sub

    Private Sub SavePictureBox_Click(sender As Object, e As EventArgs) Handles SavePictureBox.Click
        Try
            ApplyText()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' The model is updated first so RemoveTextBoxIfNeeded tests the new text. The control is
    ''' removed before draw_objects so the redraw shows the committed text. Unsubscribing stops
    ''' later picbox clicks from calling ApplyText again.
    ''' </summary>
    Public Sub ApplyText()
        myTxt.txt = TextBox1.Text
        RemoveTextBoxIfNeeded()
        DrawWindow.picbox.Controls.Remove(Me)
        currDraw.draw_objects()
        RemoveHandler DrawWindow.picbox.MouseClick, AddressOf picbox_MouseClick

    End Sub

    Public Sub RemoveTextBoxIfNeeded()
        ' A box linked to a sensor name is kept even when its text is empty.
        If myTxt.sensorName = "" AndAlso myTxt.txt = "" Then
            CMod.textBoxes.Remove(myTxt)
        End If
    End Sub


    Private Sub MoverPictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MoverPictureBox.MouseDown
        Try

            isMouseDown = True

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub MoverPictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MoverPictureBox.MouseMove
        Try
            If isMouseDown Then
                ' e.X and e.Y are measured from the mover handle's corner, so each move shifts the
                ' control by the pointer's offset inside the handle. A pointer at (3, 4) moves it
                ' 3 right and 4 down.
                Dim deltaX As Integer = e.X
                Dim deltaY As Integer = e.Y
                Me.Left += deltaX
                Me.Top += deltaY
            End If

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub MoverPictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MoverPictureBox.MouseUp
        Try

            isMouseDown = False
            ' Reverses the constructor's mapping using a fixed 8-pixel offset. Left 292 at zoom 2
            ' gives x = 150.
            myTxt.x = (Me.Left + 8) / currDraw.zoomScale
            myTxt.y = (Me.Top + 8) / currDraw.zoomScale
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub DeletePictureBox_Click(sender As Object, e As EventArgs) Handles DeletePictureBox.Click
        Try
            ' Removes the model whatever its text, unlike ApplyText, which keeps boxes that hold
            ' text or a sensor name.
            CMod.textBoxes.Remove(myTxt)
            RemoveHandler DrawWindow.picbox.MouseClick, AddressOf picbox_MouseClick
            DrawWindow.picbox.Controls.Remove(Me)
            currDraw.draw_objects()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub SizerPictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SizerPictureBox.MouseDown
        Try

            isMouseDown = True

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub SizerPictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SizerPictureBox.MouseMove
        Try
            If isMouseDown Then
                Dim deltaX As Integer = e.X
                Dim deltaY As Integer = e.Y
                ' The pointer position inside the sizer handle is added to the current size. Width
                ' 150 with e.X 6 gives 156.
                Dim newWidth As Integer = TextBox1.Width + deltaX
                Dim newHeight As Integer = TextBox1.Height + deltaY

                ' Both sides must stay above 5 pixels. The model stores the unzoomed size, so 156
                ' at zoom 1.5 stores 104.
                If newWidth > 5 AndAlso newHeight > 5 Then
                    SetSize(newWidth, newHeight)
                    myTxt.width = newWidth / currDraw.zoomScale
                    myTxt.height = newHeight / currDraw.zoomScale
                End If
            End If

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub SizerPictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SizerPictureBox.MouseUp
        Try

            isMouseDown = False

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Commits the text whenever focus moves to another control.
    ''' </summary>
    Private Sub ctlTextBox_Leave(sender As Object, e As EventArgs) Handles Me.Leave
        Try
            ApplyText()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub ctlTextBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' Clicking the drawing outside this control commits the text; ApplyText and Delete
            ' unsubscribe this handler. Focus and Select put the cursor in the box ready for
            ' typing.
            AddHandler DrawWindow.picbox.MouseClick, AddressOf picbox_MouseClick
            TextBox1.Focus()
            TextBox1.Select()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub picbox_MouseClick(sender As Object, e As MouseEventArgs)
        Try
            ApplyText()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class
