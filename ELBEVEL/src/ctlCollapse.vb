Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

''' <summary>
''' Panel with a caption bar that stays visible. Collapsing shrinks the panel to the caption's
''' height, and Expand restores the height saved at collapse.
''' </summary>
Public Class ctlCollapse
    Inherits System.Windows.Forms.Panel

    Public blnExpanded As Boolean = True
    Public panelHeight As Integer
    'since you are inheriting from panel you can easily set a title like this
    Public Property CaptionTitle() As String
        Get  'the Get block of code gets called when you reference this property on the form and it will return the text of the label
            Return Label1.Text
        End Get
        Set(ByVal value As String) 'set the property to the value you give it in this case the string you supply gets assigned to the label text
            Label1.Text = value
        End Set
    End Property

    'If you use autosize then the panel will collapse your controls before you can use them
    'to prevent that I set a property here that will tell my collapse sub when the object can be resized
    Public blnAutosize As Boolean = False
    Public Property UseAutoSize() As Boolean
        Get
            Return blnAutosize

        End Get
        Set(ByVal value As Boolean)
            blnAutosize = value
        End Set
    End Property

    Private OutlineWidth As Integer = 1
    Private OutlinePen As New Pen(Color.SteelBlue, OutlineWidth)
    Private FirstGradientColor As Color = Color.White
    Private SecondGradientColor As Color = Color.FromArgb(255, 199, 212, 247)

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If blnExpanded = True Then
            Collapse()
        Else
            Expand()


        End If
    End Sub

    Public Sub Collapse()
        'to make sure the panel will close correctly set autosize to false
        If blnExpanded Then
            ' AutoSize is turned off first, otherwise the panel would size itself to its child
            ' controls and the new height would not hold.
            AutoSize = False
            ' Expand restores this value, so it must hold the expanded height before Expand runs.
            ' Only Collapse or a caller sets it.
            panelHeight = Me.Height
            blnExpanded = False
            ' Index 1 is ArrowDown and index 0 is ArrowUp, matching the key order in the image
            ' list.
            Button1.Image = ImageList1.Images(1)
            Me.Height = DocumentCaption.Height
        End If
    End Sub
    Public Sub Expand()
        'if I had autosizing turned on for this panel you would need this line to turn it back on
        If blnAutosize = True Then AutoSize = True
        blnExpanded = True
        Button1.Image = ImageList1.Images(0)
        Me.Height = panelHeight

    End Sub

    Private Sub DocumentCaption_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DocumentCaption.Paint
        'To get a gradient fill I need to create a rectanlgle and a brush
        Dim FillRect As New Rectangle(0, 0, Me.DocumentCaption.Width, Me.DocumentCaption.Height)
        ' A 1 degree angle gives an almost horizontal fade from white on the left to pale blue on
        ' the right.
        Dim GradBrush As New LinearGradientBrush(FillRect, _
        Me.FirstGradientColor, Me.SecondGradientColor, _
        1, False)

        'once the two previous objects are created the brush can be used to create your gradient
        e.Graphics.FillRectangle(GradBrush, New Rectangle(1, 0, _
            Me.DocumentCaption.Width - 1, Me.DocumentCaption.Height - 1))

        'next I want to outline my control with a solid line and I know I want the line to be the full 
        'size of my control so I can create it and use my panel size to set the outline
        Dim rect As Rectangle
        ' The outline uses the whole control's size while drawing on the caption. Its bottom edge
        ' therefore shows only when collapsed, because then both heights match.
        rect = New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)


        'then draw the rectangle around the entire control
        e.Graphics.DrawRectangle(Me.OutlinePen, rect)


        'Make sure not to forget to Dispose your objects so you don't create a memory leak
        GradBrush.Dispose()
    End Sub

End Class
