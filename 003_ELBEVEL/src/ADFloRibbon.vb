Imports System.Windows.Media.Animation
Imports System.Windows.Controls.Ribbon

Imports GlbUtility.Util

Partial Public Class ELBEVELRibbon
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' WithEvents lets Handles clauses on this partial class wire handlers to these items, so
    ''' renaming a field also means renaming every Handles clause that names it.
    ''' </summary>
    Friend WithEvents Ribbon1 As ADFloRibbon
    Friend WithEvents newModel As RibbonApplicationSplitMenuItem
    Friend WithEvents newmodelsub As RibbonApplicationMenuItem
    Friend WithEvents newcomplex As RibbonApplicationMenuItem
    Friend WithEvents open As RibbonApplicationSplitMenuItem
    Friend WithEvents opnRecov As RibbonApplicationMenuItem
    Friend WithEvents save As RibbonApplicationMenuItem
    Friend WithEvents saveAs As RibbonApplicationMenuItem
    Friend WithEvents saveImg As RibbonApplicationMenuItem
    Friend WithEvents close As RibbonApplicationMenuItem
    Friend WithEvents home As RibbonTab
    Friend WithEvents btnRun As RibbonButton
    Friend WithEvents btnFit As RibbonButton
    Friend WithEvents btnZoomIn As RibbonButton
    Friend WithEvents btnZoomOut As RibbonButton
    Friend WithEvents RibbonSplitButton1 As RibbonSplitButton
    Friend WithEvents RibbonSplitButton2 As RibbonSplitButton
    Friend WithEvents connect_btn As RibbonRadioButton
    Friend WithEvents move_btn As RibbonRadioButton
    Friend WithEvents thermal_btn As RibbonToggleButton
    Friend WithEvents cboRPipe As RibbonComboBox
    Friend WithEvents pipeGal As RibbonGallery
    Friend WithEvents pgCat As RibbonGalleryCategory
    Friend WithEvents cboRResistance As RibbonComboBox
    Friend WithEvents resGal As RibbonGallery
    Friend WithEvents rgCat As RibbonGalleryCategory
    Friend WithEvents radioGroup As RibbonGroup
    Friend WithEvents radioNone As RibbonRadioButton
    Friend WithEvents radioTemp As RibbonRadioButton
    Friend WithEvents radioPres As RibbonRadioButton
    Friend WithEvents radioVel As RibbonRadioButton
    Friend WithEvents radioFlow As RibbonRadioButton
    Friend WithEvents radioMFlo As RibbonRadioButton
    Friend WithEvents radioEFlo As RibbonRadioButton
    Friend WithEvents modelSet As RibbonTab
    Friend WithEvents ModelParams As RibbonGroup
    Friend WithEvents Params As RibbonButton
    Friend WithEvents AmbientTemp As RibbonGroup
    Friend WithEvents ambTemp As System.Windows.Controls.ComboBox
    Friend WithEvents cboUnits As RibbonComboBox
    Friend WithEvents galUnits As RibbonGallery
    Friend WithEvents catUnits As RibbonGalleryCategory
    Friend WithEvents steadyState As RibbonRadioButton
    Friend WithEvents TransientState As RibbonRadioButton
    Friend WithEvents chkStep As RibbonToggleButton
    Friend WithEvents stepper As RibbonButton
    Friend WithEvents cboStep As System.Windows.Controls.ComboBox
    Friend WithEvents timeEnd As System.Windows.Controls.ComboBox
    Friend WithEvents modeling As RibbonTab
    Friend WithEvents del As RibbonButton
    Friend WithEvents Tablebtn As RibbonButton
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

End Class

Public Class MyCustomCommand
    ''' <summary>
    ''' Shared so there is a single command instance: bindings and menu items must refer to this
    ''' same object for WPF routing to match them.
    ''' </summary>
    Public Shared ReadOnly OpenRecentCommand As New System.Windows.Input.RoutedUICommand("Open Recent", "OpenRecent", GetType(MyCustomCommand))

    ''' <summary>
    ''' Marks the CanExecute query handled so it stops routing up the tree. No other property of the
    ''' event args is set here.
    ''' </summary>
    Public Sub CanExecuteOpenRecent(ByVal sender As Object, ByVal e As System.Windows.Input.CanExecuteRoutedEventArgs)
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Shared, so it can be attached as the Executed handler without an instance. The file to open
    ''' travels in the menu item's Tag.
    ''' </summary>
    Public Shared Sub OpenRecent(ByVal sender As Object, ByVal e As System.Windows.Input.ExecutedRoutedEventArgs)
        Try
            ' Set before any check, so routing stops even when the source is not a menu item or
            ' the open fails.
            e.Handled = True
            ' Only application menu items are acted on. Any other original source is ignored.
            If TypeOf (e.OriginalSource) Is RibbonApplicationMenuItem Then
                Dim menuItem As RibbonApplicationMenuItem = CType(e.OriginalSource, RibbonApplicationMenuItem)
                ' The Tag must hold the file path as a string. A value CStr cannot convert throws
                ' InvalidCastException, which the Catch below takes.
                Dim fileName As String = CStr(menuItem.Tag)
                formSystemDisplay.OpenFile(fileName, True)
            End If
        Catch ex As Exception
            ' Errors are passed to PrintErr and not rethrown, so a failed open never escapes the
            ' command handler.
            PrintErr(ex, False, "")
        End Try
    End Sub

End Class
