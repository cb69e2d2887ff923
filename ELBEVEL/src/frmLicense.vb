' Shows a licensing form that starts with a caller-supplied message and offers several paths: mail
' a license request, keep the free version, open a purchase page, or load a license file from
' disk. The purchase page gets a machine identifier: the first network adapter address, or else
' the disk serial. Every handler passes exceptions to PrintErr instead of letting them escape.
Imports System.Web

Public Class frmLicense

    Sub New(ByVal msg As String)
        InitializeComponent()
        txtMessage.Text = msg
        ' Puts the caret at the end of the message so the user can add to it.
        txtMessage.SelectionStart = txtMessage.Text.Length
    End Sub

    Private Sub btnRequest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRequest.Click
        Try
            GlbLicense.SendEmail(txtMessage.Text)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnFreeVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFreeVersion.Click
        Try
            Close()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpgrade.Click
        Try
            Dim sDetail As String
            Dim sMac As String = ""
            sDetail = ""
            Dim mac As List(Of String) = GlbLicense.GetNetAdapterAddresses(sDetail)
            Dim url As String, query As String
            ' If no adapter address is found and the disk serial lookup also fails, sMac stays
            ' empty and the page opens with no identifier value.
            If mac.Count > 0 Then
                sMac = mac(0)
            Else
                Try
                    sMac = GlbLicense.GetDiskSerialID()
                Catch ex As Exception
                    'do nothing, can't get mac and can't get disk information
                End Try
            End If
            url = "http://www.vendor.example/adflo_purchase.php"
            ' UrlEncode keeps characters such as colons or spaces in the identifier from breaking
            ' the query string.
            query = "?a=" + HttpUtility.UrlEncode(sMac)
            System.Diagnostics.Process.Start(url + query)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub frmLicense_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Try
            ' Centres the panel; for example, a form 800 wide and a panel 400 wide gives Left =
            ' 200.
            Panel1.Left = CInt((Me.Width - Panel1.Width) * 0.5)
            Panel1.Top = CInt((Me.Height - Panel1.Height) * 0.5)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnIHaveLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIHaveLicense.Click
        Try
            pnlHaveLicense.Visible = True
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnFindLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindLicense.Click
        Try
            Dim dr As DialogResult = OpenFileDialog1.ShowDialog()
            If dr = Windows.Forms.DialogResult.OK Then
                'validate the file
                Dim fileLoc As String = OpenFileDialog1.FileName
                If IO.File.Exists(fileLoc) Then
                    'copy to the license location
                    Dim licLoc As String = GlbLicense.GetLicenseFileLocation()
                    ' Overwrites any existing license file. If the copy fails it throws, so the
                    ' restart is skipped.
                    IO.File.Copy(fileLoc, licLoc, True)
                    Application.Restart()
                Else
                    ' Thrown into the handler's own catch so the message is shown through
                    ' PrintErr.
                    Throw New Exception("Please select a valid file.")
                End If
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class
