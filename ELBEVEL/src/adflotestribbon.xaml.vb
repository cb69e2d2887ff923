' Maps each ribbon and quick-access control to one action. Almost every handler forwards straight
' to a shared MainWin object, so this control keeps no state of its own beyond the control fields.
' The two combo boxes are the only places that pass user input along: their current text is sent
' as a string when they lose focus. The Help handlers open external targets through Process.Start,
' and the minimize toggle switches the ribbon's layout through minRibbon.
Imports System.Web
Imports System.Windows
Imports Microsoft.Windows.Controls.Ribbon

Partial Public Class ELBEVELRibbon
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Declaring the controls WithEvents is what lets the Handles clauses below attach to them.
    ''' Assigning a different control to one of these fields moves its handlers to the new instance.
    ''' </summary>
    Friend WithEvents zoomin As RibbonButton
    Friend WithEvents zoomout As RibbonButton
    Friend WithEvents Resetzoom As RibbonButton
    Friend WithEvents ftscreen As RibbonButton
    Friend WithEvents ftmodel As RibbonButton
    Friend WithEvents alignleft As RibbonButton
    Friend WithEvents aligntop As RibbonButton
    Friend WithEvents gTolerance As System.Windows.Controls.ComboBox
    Friend WithEvents pRad As System.Windows.Controls.ComboBox
    Friend WithEvents btnstartpage As RibbonButton
    Friend WithEvents showlibcomp As RibbonButton
    Friend WithEvents fullmodel As RibbonButton
    Friend WithEvents bkgrdimg As RibbonButton
    Friend WithEvents closextabs As RibbonButton
    Friend WithEvents dispPartKeys As RibbonToggleButton
    Friend WithEvents dispPartNames As RibbonToggleButton
    Friend WithEvents dispResZigZag As RibbonToggleButton
    Friend WithEvents dispPortArrows As RibbonToggleButton
    Friend WithEvents options As RibbonTab
    Friend WithEvents prefs As RibbonButton
    Friend WithEvents prtValueCheck As RibbonButton
    Friend WithEvents saveUndoFiles As RibbonToggleButton
    Friend WithEvents showMenuStrip As RibbonToggleButton
    Friend WithEvents createMixFluid As RibbonButton
    Friend WithEvents dwnldPrts As RibbonButton
    Friend WithEvents createPrtSel As RibbonButton
    Friend WithEvents createBars As RibbonButton
    Friend WithEvents createEFlo As RibbonButton
    Friend WithEvents reloadPtsTree As RibbonButton
    Friend WithEvents help As RibbonTab
    Friend WithEvents requestFeat As RibbonButton
    Friend WithEvents chkUpdates As RibbonButton
    Friend WithEvents howDewEye As RibbonButton
    Friend WithEvents userMan As RibbonButton
    Friend WithEvents btnMinimize As RibbonToggleButton
    Friend WithEvents RibbonQuickAccessToolBar1 As RibbonQuickAccessToolBar
    Friend WithEvents qwkSave As RibbonButton
    Friend WithEvents qwkUndo As RibbonSplitButton
    Friend WithEvents qwkRedo As RibbonSplitButton
    Friend WithEvents qwkRun As RibbonButton

#Region "Main Tab Commands"
    'Introduction stuff
    Private Sub zoomin_Click(sender As Object, e As RoutedEventArgs) Handles zoomin.Click
        ' Each of these main-tab handlers calls MainWin with no arguments, so any state the action
        ' needs must already be held by MainWin.
        MainWin.ADFLOzoomin()
    End Sub

    Private Sub zoomout_Click(sender As Object, e As RoutedEventArgs) Handles zoomout.Click
        MainWin.ADFLOzoomout()
    End Sub

    Private Sub Resetzoom_Click(sender As Object, e As RoutedEventArgs) Handles Resetzoom.Click
        MainWin.Resetzoom()
    End Sub

    Private Sub ftscreen_Click(sender As Object, e As RoutedEventArgs) Handles ftscreen.Click
        MainWin.ftScreen()
    End Sub

    Private Sub ftmodel_Click(sender As Object, e As RoutedEventArgs) Handles ftmodel.Click
        MainWin.ftModel()
    End Sub

    Private Sub alignleft_Click(sender As Object, e As RoutedEventArgs) Handles alignleft.Click
        MainWin.ADFLOLeft()
    End Sub

    Private Sub aligntop_Click(sender As Object, e As RoutedEventArgs) Handles aligntop.Click
        MainWin.ADFLONorth()
    End Sub

    ''' <summary>
    ''' The handler runs on both LostFocus and LostKeyboardFocus, so one exit from the box can call
    ''' globTolerance twice with the same text. The text is passed unparsed, even when it is empty,
    ''' so globTolerance has to accept repeated calls and raw strings. Relaxed delegate conversion
    ''' lets this RoutedEventArgs signature handle the keyboard-focus event.
    ''' </summary>
    Private Sub gTolerance_Click(sender As Object, e As RoutedEventArgs) Handles gTolerance.LostFocus, gTolerance.LostKeyboardFocus
        MainWin.globTolerance(gTolerance.Text)
    End Sub

    ''' <summary>
    ''' The same two-event, raw-text pattern as gTolerance applies here, with the text going to
    ''' PrtRad.
    ''' </summary>
    Private Sub pRad_Click(sender As Object, e As RoutedEventArgs) Handles pRad.LostFocus, pRad.LostKeyboardFocus
        MainWin.PrtRad(pRad.Text)
    End Sub

    'Viewing tab
    Private Sub showstartpage_Click(sender As Object, e As RoutedEventArgs) Handles btnstartpage.Click
        MainWin.startPage()
    End Sub

    Private Sub showlibcomp_Click(sender As Object, e As RoutedEventArgs) Handles showlibcomp.Click
    End Sub

    Private Sub fullmodel_Click(sender As Object, e As RoutedEventArgs) Handles fullmodel.Click
        MainWin.ADFLOfullmodelview()
    End Sub

    Private Sub bkgrdimg_Click(sender As Object, e As RoutedEventArgs) Handles bkgrdimg.Click
        MainWin.AddADFLOBackgroundImage()
    End Sub

    Private Sub closextabs_Click(sender As Object, e As RoutedEventArgs) Handles closextabs.Click
        MainWin.closeallextratabs()
    End Sub

    Private Sub dispPartKeys_Click(sender As Object, e As RoutedEventArgs) Handles dispPartKeys.Checked, dispPartKeys.Unchecked
    End Sub

    Private Sub dispPartNames_Click(sender As Object, e As RoutedEventArgs) Handles dispPartNames.Checked, dispPartNames.Unchecked
    End Sub

    'Options tab
    Private Sub dispResZigZag_Checked(sender As Object, e As RoutedEventArgs) Handles dispResZigZag.Checked, dispResZigZag.Unchecked

    End Sub

    ''' <summary>
    ''' This handler belongs to the port-arrows toggle, and both Checked and Unchecked make the same
    ''' argument-free call. The toggle's new state is therefore not passed to dispPortNames.
    ''' </summary>
    Private Sub dispPortNames_Checked(sender As Object, e As RoutedEventArgs) Handles dispPortArrows.Checked, dispPortArrows.Unchecked
        MainWin.dispPortNames()
    End Sub

    Private Sub prefs_Click(sender As Object, e As RoutedEventArgs) Handles prefs.Click
        MainWin.loadprefs()
    End Sub

    Private Sub pr_Click(sender As Object, e As RoutedEventArgs) Handles prtValueCheck.Click
        MainWin.productionwarnings()
    End Sub

    Private Sub saveUndoFiles_Checked(sender As Object, e As RoutedEventArgs) Handles saveUndoFiles.Checked, saveUndoFiles.Unchecked
    End Sub

    ''' <summary>
    ''' Checking and unchecking run the same call without passing the toggle's state, as with the
    ''' port-arrows toggle.
    ''' </summary>
    Private Sub showMenuStrip_Checked(sender As Object, e As RoutedEventArgs) Handles showMenuStrip.Checked, showMenuStrip.Unchecked
        MainWin.showMenuStrip()
    End Sub

    'HVAC Tab
    Private Sub createMixFluid_Click(sender As Object, e As RoutedEventArgs) Handles createMixFluid.Click
        MainWin.createMixFluid()
    End Sub

    Private Sub dwnldPrts_Click(sender As Object, e As RoutedEventArgs) Handles dwnldPrts.Click
        MainWin.dwnldLibPrts()
    End Sub

    Private Sub createPrtSel_Click(sender As Object, e As RoutedEventArgs) Handles createPrtSel.Click
        MainWin.createPartsSelector()
    End Sub

    'Vacuum Tab
    Private Sub createBars_Click(sender As Object, e As RoutedEventArgs) Handles createBars.Click
        MainWin.createBarMetalForm()
    End Sub

    Private Sub createEFlo_Click(sender As Object, e As RoutedEventArgs) Handles createEFlo.Click
        MainWin.createEFlo()
    End Sub

    Private Sub reloadPtsTree_Click(sender As Object, e As RoutedEventArgs) Handles reloadPtsTree.Click
        MainWin.reloadPartsTree()
    End Sub

    'Help tab
    Private Sub requestFeat_Click(sender As Object, e As RoutedEventArgs) Handles requestFeat.Click
        ' Any exception from starting the ticketing target leads to the message box and then to
        ' the website fallback.
        Try
            Process.Start(MainWin.ELBEVELTicketingSystem)
        Catch ex As Exception
            MsgBox("Ticketing System not found, redirecting to Product Website instead.")
            ' The fallback URL is the website value with the contact page path appended. This
            ' second Process.Start sits outside the Try, so if it fails, the exception leaves the
            ' handler.
            Process.Start(MainWin.ELBEVELWebsite + "/Contact/Contact.php")
        End Try
    End Sub

    Private Sub chkUpdates_Click(sender As Object, e As RoutedEventArgs) Handles chkUpdates.Click
        MainWin.chkVersion(False)
    End Sub

    Private Sub howDewEye_Click(sender As Object, e As RoutedEventArgs) Handles howDewEye.Click 'screen casting link
        ' The address is a fixed literal rather than a value read from MainWin. No Try surrounds
        ' the start, so a failure here propagates.
        Dim strURL As String = "http://www.vendor.example/Media"
        System.Diagnostics.Process.Start(strURL)
    End Sub

    Private Sub userMan_Click(sender As Object, e As RoutedEventArgs) Handles userMan.Click
        MainWin.GoToManual()
    End Sub

    Private Sub btnMinimize_Checked(sender As Object, e As RoutedEventArgs) Handles btnMinimize.Checked, btnMinimize.Unchecked
        ' IsChecked is a nullable Boolean. If the toggle is ever indeterminate (Nothing), both
        ' comparisons yield Nothing, which If treats as False, and neither branch runs. In that
        ' case minRibbon is not called at all.
        If btnMinimize.IsChecked = True Then
            minRibbon(True)
        ElseIf btnMinimize.IsChecked = False Then
            minRibbon(False)
        End If

    End Sub
#End Region

#Region "Quick Access Toolbar"
    ''' <summary>
    ''' The quick-access handlers call progsave, undabutton, redabutton and simdataadflo without a
    ''' MainWin qualifier, unlike the tab handlers above.
    ''' </summary>
    Private Sub qwkSave_Click(sender As Object, e As RoutedEventArgs) Handles qwkSave.Click
        progsave()
    End Sub

    ''' <summary>
    ''' On a RibbonSplitButton, Click fires for the button part. This handler does not react to
    ''' choosing items from the drop-down.
    ''' </summary>
    Private Sub qwkUndo_Click(sender As Object, e As RoutedEventArgs) Handles qwkUndo.Click
        undabutton()
    End Sub

    Private Sub qwkRedo_Click(sender As Object, e As RoutedEventArgs) Handles qwkRedo.Click
        redabutton()
    End Sub

    Private Sub qwkRun_Click(sender As Object, e As RoutedEventArgs) Handles qwkRun.Click
        simdataadflo()
    End Sub
#End Region

End Class
