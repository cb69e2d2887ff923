''' <summary>
''' Checks license tokens out when the program starts and back in when it exits, all through one
''' shared HWPALicense instance. CheckOutHPU asks for NUMBER_OF_TOKENS tokens. If the reply reports
''' a shortage, it asks the user whether to wait: yes polls once a second behind a small topmost
''' window with a Quit button, and no ends the program. After checkout it shows any warning, then
''' starts formSystemDisplay's license background worker and Util.Inst.TimerLicense. CheckInHPU
''' cancels that worker before returning the tokens with LicenseDone.
''' </summary>
Module PelroliaLic
    Private HPWLIC As New HWPALicense


    ''' <summary>
    ''' Token count passed to every LicenseCheck call, both the first request and each retry in the
    ''' wait loop.
    ''' </summary>
    Public Const NUMBER_OF_TOKENS As Integer = 25000

    ''' <summary>
    ''' Reset to False on each checkout that gets past the error check; nothing in this module sets
    ''' it True.
    ''' </summary>
    Public LicenseStop As Boolean

    Sub CheckOutHPU()
        Dim versionInteger As Integer
        Dim returnstr As String
        versionInteger = HPWLIC.DisplayHelloFromDLL
        returnstr = HPWLIC.LicenseCheck(NUMBER_OF_TOKENS, 2)


        ' Branches match substrings of the returned message, so they depend on the exact wording
        ' the license library produces.
        If returnstr.Contains("more licenses than available") Then
            If MsgBox("There are not currently enough HWU available to run ThermoFlo.  Would you like to keep checking until they become available?", MsgBoxStyle.YesNo, "License Not Currently Available") = MsgBoxResult.Yes Then
                Dim WaitForm As Form = Nothing
                Dim WaitLabel As Label = Nothing
                Dim killButton As Button = Nothing

                WaitForm = New Form
                WaitLabel = New Label
                killButton = New Button

                WaitLabel.Width = WaitForm.Width
                WaitLabel.Text = "Waiting for Licenses to become available..."
                WaitForm.Controls.Add(WaitLabel)

                killButton.Text = "Quit"
                AddHandler killButton.Click, AddressOf ButtonKill
                killButton.Top = (WaitForm.Height - killButton.Height) * 0.5
                killButton.Left = (WaitForm.Width - killButton.Width) * 0.5
                WaitForm.Controls.Add(killButton)


                WaitForm.Text = "Waiting for Licenses..."
                WaitForm.TopMost = True
                WaitForm.Show()
                Call Util.DoEvents()
                formSystemDisplay.Hide()
                ' Exits only when the reply contains the success phrase, and any other reply keeps
                ' it polling. Sleep blocks the UI thread between checks, and DoEvents lets the
                ' wait window process the Quit click.
                Do
                    returnstr = ""
                    System.Threading.Thread.Sleep(1000)
                    returnstr = HPWLIC.LicenseCheck(NUMBER_OF_TOKENS, 2)
                    Call Util.DoEvents()
                Loop Until returnstr.Contains("ElectroFlo has successfully")
                formSystemDisplay.Show()

                If Not WaitForm Is Nothing Then WaitForm.Close()
            Else
                End
            End If
        End If

        ' Only the first reply can reach here with an error, because the wait loop exits on
        ' success. The reply text becomes the exception message, and the worker and timer are
        ' never started.
        If returnstr.Contains("Error") Then
            Throw New Exception(returnstr)
        End If

        LicenseStop = False  'Set License stop to false.

        'Test to see if user is about to "run out of time" or "runs out of time"...
        If returnstr.Contains("License warning") Then
            ' Shows the reply with its first 28 characters dropped.
            MsgBox(returnstr.Substring(28), MsgBoxStyle.Information, Title:="License Warning")  'Create information dialog with time left.
        End If

        formSystemDisplay.BackgroundWorkerLicense.RunWorkerAsync()  'Async test background worker

        Util.Inst.TimerLicense.Start()  'Start timer for license test.
    End Sub

    Sub CheckInHPU()
        formSystemDisplay.BackgroundWorkerLicense.CancelAsync() 'First stop all async threads running in background.
        ' LicenseDone's result is kept only in this local and never checked.
        Dim returnstr As Integer = HPWLIC.LicenseDone ' Checkin anyways before exiting.
    End Sub

    Sub ButtonKill(sender As Object, e As EventArgs)
        End
    End Sub

End Module
