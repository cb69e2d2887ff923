''' <summary>
''' Asked for when the free-licence request answers that this computer's ID is not registered.
''' Registering sends the user's details with the ID to ELBEVEL and closes with OK; any other close
''' leaves the program to exit.
''' </summary>
Public Class frmRegistration

    Private ID As String

    Sub New(ByVal ID_ As String)
        InitializeComponent()
        ID = ID_
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Try
            If txtName.Text.Trim = "" OrElse txtEmail.Text.Trim = "" Then
                MsgBox("Please enter your name and e-mail address.")
                Return
            End If
            GlbLicense.SendEmail("Registration" & vbNewLine & "ID: " & ID & vbNewLine & "Name: " & txtName.Text & vbNewLine &
                                 "Company: " & txtCompany.Text & vbNewLine & "E-mail: " & txtEmail.Text)
            DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

End Class
