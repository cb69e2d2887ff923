Imports System.Windows.Media.Animation
Imports System.Windows.Controls.Ribbon

Imports GlbUtility.Util

Partial Public Class ELBEVELRibbon
    Inherits System.Windows.Controls.UserControl

    ' The WithEvents fields of the ribbon's items (Ribbon1, the tabs, groups, buttons, galleries
    ' and combos) are generated from ELBEVELRibbon.xaml, one per x:Name; Handles clauses on this
    ' partial class name them, so renaming an x:Name means renaming every Handles clause that names it.

End Class

Public Class MyCustomCommand
    ''' <summary>
    ''' Shared so there is a single command instance: bindings and menu items must refer to this
    ''' same object for WPF routing to match them.
    ''' </summary>
    Public Shared ReadOnly OpenRecentCommand As New System.Windows.Input.RoutedUICommand("Open Recent", "OpenRecent", GetType(MyCustomCommand))

    ''' <summary>
    ''' Marks the CanExecute query handled so it stops routing up the tree. The command is also
    ''' reported as able to execute.
    ''' </summary>
    Public Sub CanExecuteOpenRecent(ByVal sender As Object, ByVal e As System.Windows.Input.CanExecuteRoutedEventArgs)
        e.CanExecute = True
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
