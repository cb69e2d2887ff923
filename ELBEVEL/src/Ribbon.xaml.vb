' Handles the ribbon's mixed-fluid command by opening a fluid-mix control as a docked main panel,
' and reports any failure through the shared error printer rather than letting the UI event throw.
Imports System
Imports Microsoft
Imports Microsoft.Windows.Controls
Imports System.Windows.Controls.Ribbon
Imports System.Windows
Imports ZedGraph
Imports System.Web.Mail
Imports Microsoft.Office.Interop
Imports System.Windows.Controls.Primitives

Partial Public Class ELBEVELRibbon
    Inherits System.Windows.Controls.UserControl

    Private Sub createMixFluid_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles createMixFluid.Click
        Try
            ' Each click builds a new control instance; no earlier instance is reused.
            Dim ctl As New ctlFluidMix
            GlbDocks.DockManager.ShowDockedCtl(ctl, "Create Mixed Fluid", GlbDocks.DockContentType.Main, Nothing)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

End Class
