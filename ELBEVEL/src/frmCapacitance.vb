''' <summary>
''' Sets up a form that collects heat-transfer inputs for conduction, radiation and convection, each
''' in its own group that its checkbox switches on or off. On load, every unit combo box is given
''' its first entry. The link labels open the matching help documents, and a button closes the form.
''' Every handler wraps its work in Try/Catch and passes any exception to GlbUtility.Util.PrintErr
''' instead of letting it escape.
''' </summary>
Public Class frmCapacitance

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Me.Close()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub frmCapacitance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Index 0 needs at least one item in the list. If any assignment throws, the combo
            ' boxes after it keep no selection.
            cboAreaUnit.SelectedIndex = 0
            cboS1AreaUnit.SelectedIndex = 0
            cboS2AreaUnit.SelectedIndex = 0

            cboGUnit.SelectedIndex = 0
            cboHunit.SelectedIndex = 0

        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub chkConduction_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConduction.CheckedChanged
        Try
            ' Only the Enabled state is tied to the checkbox, so what the group shows before the
            ' first change comes from the designer.
            grpConduction.Enabled = chkConduction.Checked
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub chkRadiation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRadiation.CheckedChanged
        Try
            grpRadiation.Enabled = chkRadiation.Checked
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub chkConvection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConvection.CheckedChanged
        Try
            grpConvection.Enabled = chkConvection.Checked
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            ' The path is joined by plain concatenation, so PthGUI must end with a separator. A
            ' missing file makes Process.Start throw, and that exception goes to PrintErr.
            Process.Start(GlbUtility.PthGUI & "Documents\Thermal_Conduction.mht")
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            Process.Start(GlbUtility.PthGUI & "Documents\Radiation.mht")
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Try
            Process.Start(GlbUtility.PthGUI & "Documents\Convection.mht")
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

End Class
