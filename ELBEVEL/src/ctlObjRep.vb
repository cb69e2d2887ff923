''' <summary>
''' A palette tile for one part type: the constructor looks the type key up in iSetup and shows its
''' name and image. Pressing on the tile shows a shared floating image from formSystemDisplay, and
''' moving the mouse drags that image. Releasing over the DrawWindow area creates a new part there
''' and redraws. The context menu opens, copies, deletes, uploads or re-applies the part type, and
''' each looks the type up again by objType. ScrollStuff reads the DrawWindow's scroll state through
''' user32 GetScrollInfo.
''' </summary>
Public Class ctlObjRep

    ''' <summary>
    ''' The floating drag image lives on formSystemDisplay, so every tile shares the same PictureBox
    ''' and moves and hides that one control.
    ''' </summary>
    Private ReadOnly Property picIcon As System.Windows.Forms.PictureBox
        Get
            Return formSystemDisplay.picIcon
        End Get
    End Property

    ''' <summary>
    ''' Key passed to each iSetup lookup and to Part.CreateNewPart; set once in the constructor.
    ''' </summary>
    Public objType As String
    ''' <summary>
    ''' Set on press and cleared on release; MouseMove moves the drag image only while it is True.
    ''' </summary>
    Dim blnMouseDown As Boolean = False
    'This is the object type here. This is like pump, valve, etc. or custom objects created by the
    'user (you can just derive new types form the base classes). The other type strings
    'used in prtType are more in-detail (and interact with the equipment part of the library 
    'to show the user specific part names (as defined in the block data files, which can change with
    'vendors and as new models come out).

    Public Overrides Function ToString() As String
        ' Returns the prototype's Name as copied into the label, so lists holding these tiles show
        ' the part name.
        Return lblType.Text
    End Function

    ''' <summary>
    ''' prtTypeName_ must be a key iSetup.getPartTypeProto can resolve, because its Name and img are
    ''' read straight from the result.
    ''' </summary>
    Public Sub New(ByVal prtTypeName_ As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim bl As DynaComponentTypeProtoType = iSetup.getPartTypeProto(prtTypeName_)
        Me.lblType.Text = bl.Name
        Me.picObject.Image = bl.img

        Me.objType = prtTypeName_
        ToolTip1.SetToolTip(Me.lblType, bl.Name)

    End Sub

    ''' <summary>
    ''' Last mouse position inside the control, used to turn each MouseMove into a delta.
    ''' </summary>
    Private lastX, lastY As Integer


    Private Sub ctlObjRep_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, lblType.MouseDown, picObject.MouseDown
        Try
            blnMouseDown = True
            picIcon.Image = Me.picObject.Image
            picIcon.Width = Me.picObject.Width
            picIcon.Height = Me.picObject.Height
            picIcon.Visible = True
            ' Places the image's corner where the tile's corner sits under the cursor, in form
            ' coordinates, with fixed pixel adjustments after it. Example: cursor X 500, e.X 12,
            ' form Left 100 gives 388, then 380.
            picIcon.Left = Cursor.Position.X - e.X - formSystemDisplay.Left
            picIcon.Top = Cursor.Position.Y - e.Y - formSystemDisplay.Top - 20
            picIcon.Left -= 8
            picIcon.Top -= 10
            picIcon.BringToFront()

            ' Starting point for the first MouseMove delta.
            lastX = e.X
            lastY = e.Y

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub ctlObjRep_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp, picObject.MouseUp, lblType.MouseUp
        Try
            blnMouseDown = False
            If picIcon.Visible = True Then
                With formSystemDisplay.DockPanel1
                    ' Converts the image corner from formSystemDisplay client coordinates to
                    ' screen coordinates, then into DrawWindow client coordinates.
                    Dim p2 = formSystemDisplay.PointToScreen(New Point(picIcon.Left, picIcon.Top))
                    Dim pNew = DrawWindow.PointToClient(p2)
                    Dim MinX As Integer = 0
                    Dim MinY As Integer = 0
                    Dim MaxX As Integer = DrawWindow.pnlResizeCorner.Left
                    Dim MaxY As Integer = DrawWindow.pnlResizeCorner.Top

                    ' The drop area runs from the client origin to the resize corner, since MinX
                    ' and MinY are zero and the corner's Left and Top serve as width and height.
                    If currDraw.isPointInRect(pNew.X, pNew.Y, New Rectangle(MinX, MinY, MaxX, MaxY), True, 0) = True Then

                        Dim ss As New ScrollStuff
                        Dim xoffset As Integer = 0
                        Dim yoffset As Integer = 0
                        ' AutoScrollPosition is negative once scrolled, so its absolute value is
                        ' the scrolled distance. Example: pNew.X 50 with a 200-pixel scroll gives
                        ' xnew 250, then 249 after the adjustment below.
                        xoffset = Math.Abs(DrawWindow.AutoScrollPosition.X)
                        yoffset = Math.Abs(DrawWindow.AutoScrollPosition.Y)

                        Dim xnew As Integer = (pNew.X + xoffset)
                        Dim ynew As Integer = (pNew.Y + yoffset)

                        'offset the points for where the item was placed
                        xnew -= 1
                        ynew -= 1
                        ' The part is created at drawing coordinates and the canvas is redrawn so
                        ' it appears at once.
                        Part.CreateNewPart(xnew, ynew, objType)
                        currDraw.draw_objects()
                    End If
                End With
                ' The image is hidden whether or not the drop landed in the area, so a drop
                ' outside creates nothing.
                picIcon.Hide()
            End If
        Catch ex As Exception
            ' Errors on drop go to a message box with the stack trace, unlike the other handlers,
            ' which use Util.PrintErr.
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    Private Sub ctlObjRep_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove, lblType.MouseMove, picObject.MouseMove
        Try
            ' e.X and e.Y are relative to whichever of the three controls raised the event, which
            ' matches lastX and lastY recorded on press on that same control.
            If blnMouseDown = True Then
                If picIcon.Visible = False Then
                    picIcon.Visible = True
                Else
                    picIcon.Left += e.X - lastX
                    picIcon.Top += e.Y - lastY
                    lastX = e.X
                    lastY = e.Y
                End If
            End If

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new instance of the program's own executable, maximized, with the prototype's file
    ''' as its argument.
    ''' </summary>
    Private Sub ModifyPartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModifyPartToolStripMenuItem.Click
        Try
            Dim part As DynaComponentTypeProtoType = iSetup.getPartTypeProto(objType)
            ' Path and file name are each quoted so spaces survive. The program folder is joined
            ' with the system's separator, which Mono needs to find the program's assemblies.
            Dim cmd As String = """" & System.IO.Path.Combine(My.Application.Info.DirectoryPath, "ELBEVEL.exe") & """ """ + part.FileName + """"
            Shell(cmd, AppWinStyle.MaximizedFocus)
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            Dim sfd As SaveFileDialog = formSystemDisplay.SaveFileDialogPart
            ' Nothing changes unless a path is chosen.
            If sfd.ShowDialog = DialogResult.OK Then
                Dim dct As DynaComponentType = iSetup.getPartTypeReal(objType)
                Dim dpt As DynaPartType = dct.GetDPT

                ' The copy gets a fresh ID and the chosen path before saving, so it is stored as a
                ' separate part type.
                dpt.id = dpt.getNewID
                dpt.filePath = sfd.FileName

                Dim md As Model = Nothing
                ' A Complex part type's component is also a Model, so its file name is updated and
                ' the model is passed to SaveSetup; for other types SaveSetup receives Nothing.
                If dpt.prtType = PartTypeEnum.Complex Then
                    md = CType(CObj(dct), Model)
                    md.fileName = sfd.FileName
                End If
                dpt.SaveSetup(md)

            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Try
            If Util.PrintWarn("Are you sure you would like to delete this part type?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim part As DynaComponentTypeProtoType = iSetup.getPartTypeProto(objType)
                Dim fileName As String = part.FileName
                ' The type is dropped from iSetup.partTypes and its file deleted, then the palette
                ' is cleared and reloaded.
                iSetup.partTypes.Remove(part)
                System.IO.File.Delete(fileName)
                ClearParts()
                LoadParts()
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub UpdatePartsInModelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdatePartsInModelToolStripMenuItem.Click
        Try
            If Util.PrintWarn("This will update all parts in your model that have the same component ID as this part. Are you sure you would like to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Shows a status message before the replacement runs; ReplacePartsOfCmpKey resets
                ' it to Ready when done.
                Util.DoCmd("Updating Parts...", False)
                ReplacePartsOfCmpKey(Me.objType)

            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces each part from CMod.getDeepParts whose DP_Type.Key equals key and counts them, then
    ''' redraws once after the loop. Three matches report "3 parts updated."
    ''' </summary>
    Private Sub ReplacePartsOfCmpKey(ByVal key As String)
        Dim cnt As Integer = 0
        Dim parts As List(Of Part) = CMod.getDeepParts(True)
        For Each p As Part In parts
            If p.DP_Type.Key = key Then
                Util.replacePart(p, key)
                cnt += 1
            End If
        Next
        currDraw.draw_objects()
        Util.DoCmd("Ready", False)
        MsgBox(cnt & " parts updated.")
    End Sub

    Private Sub UploadPartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadPartToolStripMenuItem.Click
        Try
            ' The status text is shown before the upload starts and replaced once it returns.
            Util.DoCmd("Uploading Part...This may take a few minutes depending on the size of the part", False)
            Dim part As DynaComponentTypeProtoType = iSetup.getPartTypeProto(objType)
            Util.UploadFile(part.FileName)

            Util.DoCmd("Part uploaded", False)
            MsgBox("Part successfully uploaded")
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class

''' <summary>
''' Reads the DrawWindow's scroll state through the user32 scroll API.
''' </summary>
Public Class ScrollStuff : Inherits Form



    ''' <summary>
    ''' One SCROLLINFO instance is reused and overwritten by both getters.
    ''' </summary>
    Private si As New SCROLLINFO()

    Public Declare Function GetScrollInfo Lib "user32" ( _
      ByVal hWnd As IntPtr, _
      ByVal n As Integer, _
      ByRef lpScrollInfo As SCROLLINFO _
    ) As Integer

    Public Declare Function SetScrollInfo Lib "user32" ( _
      ByVal hWnd As IntPtr, _
      ByVal n As Integer, _
      ByRef lpcScrollInfo As SCROLLINFO, _
      ByVal [bool] As Boolean _
    ) As Integer

    'break out the scroll info struct 
    Structure SCROLLINFO
        ''' <summary>
        ''' Field order and types follow the native SCROLLINFO layout that GetScrollInfo fills in.
        ''' </summary>
        Public cbSize As Integer
        Public fMask As Integer
        Public nMin As Integer
        Public nMax As Integer
        Public nPage As Integer
        Public nPos As Integer
        Public nTrackPos As Integer
    End Structure

    'set some constants 
    Const SB_HORZ As Integer = &H0
    ''' <summary>
    ''' SB_HORZ and SB_VERT choose which scroll bar GetScrollInfo reads.
    ''' </summary>
    Const SB_VERT As Integer = &H1
    Const SIF_RANGE As Integer = &H1
    Const SIF_PAGE As Integer = &H2
    Const SIF_POS As Integer = &H4
    Const SIF_TRACKPOS As Integer = &H10
    ''' <summary>
    ''' Combines the range, page, position and track-position flags, so one call fills every field.
    ''' </summary>
    Const SIF_ALL As Integer = (SIF_RANGE Or SIF_PAGE Or SIF_POS Or SIF_TRACKPOS)

    'Set these values on the instance of the structure. 
    Public Function GetVScrollPosition() As Integer
        ' cbSize and fMask are set before each call so the API knows the structure size and which
        ' fields to fill. The result is nTrackPos rather than nPos.
        si.cbSize = Runtime.InteropServices.Marshal.SizeOf(si)
        si.fMask = SIF_ALL
        GetScrollInfo(DrawWindow.Handle, SB_VERT, si)
        Return si.nTrackPos
    End Function

    Public Function GetHScrollPosition() As Integer
        ' Same as the vertical getter but reads the horizontal bar.
        si.cbSize = Runtime.InteropServices.Marshal.SizeOf(si)
        si.fMask = SIF_ALL
        GetScrollInfo(DrawWindow.Handle, SB_HORZ, si)
        Return si.nTrackPos
    End Function

 

End Class
