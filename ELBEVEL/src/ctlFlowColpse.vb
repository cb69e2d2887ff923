' Groups ctlObjRep controls under a button that collapses and expands them. As controls are added,
' the panel and this control grow to fit them, and each control's objType is recorded in
' serFlowClpse. That record is optionally registered in iSetup.serialFlowClpses. height_ keeps the
' expanded height while the panel is collapsed.
Imports GlbLoadSave

Public Class ctlFlowColpse
    Private height_ As Integer
    Public serFlowClpse As SerialFlowClpse
    Public Sub New(ByVal btnText As String, blnAddSerial As Boolean)
        InitializeComponent()
        Me.Button1.Text = btnText
        serFlowClpse = New SerialFlowClpse(btnText)

        If blnAddSerial Then
            GlbInterfaceSetup.iSetup.serialFlowClpses.Add(serFlowClpse)
        End If
    End Sub

    Public Sub addControl(ByVal ctl As ctlObjRep)
        FlowLayoutPanel2.Controls.Add(ctl)
        ' Bottom edge of the new control plus twice the margin; heights only ever grow here, never
        ' shrink.
        Dim bottom As Integer = ctl.Top + ctl.Height + Me.Margin.All * 2
        If bottom > FlowLayoutPanel2.Height Then
            FlowLayoutPanel2.Height = bottom
            Me.Height = bottom + Button1.Height + Button1.Margin.All * 2
            Me.Refresh()
            FlowLayoutPanel2.Top = Button1.Top + Button1.Height + Button1.Margin.Bottom
        End If
        ' Records objType in the same order as the controls are added.
        serFlowClpse.ctlObjects.Add(ctl.objType)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If FlowLayoutPanel2.Visible = True Then
            FlowLayoutPanel2.Visible = False
            ' Saved before collapsing so the next click can restore this height.
            height_ = Me.Height
            Me.Height = Button1.Height + Button1.Margin.Bottom
        Else
            FlowLayoutPanel2.Visible = True
            Me.Height = height_
            FlowLayoutPanel2.Top = Button1.Height + Button1.Margin.Bottom * 2
        End If
    End Sub
End Class
