' A Ribbon subclass that, when IsMinimizable is False, replaces the metadata of the IsMinimized
' property for this type the first time any instance applies its template. The replacement gives a
' change callback and a coerce callback; the coerce callback ignores the requested value and
' returns the minimized state of formSystemDisplay.CtlRibbon1.AdFloTestRibbon1. The shared
' isTESMinimize flag is raised while that ribbon's btnMinimize is synced, so a nested coercion
' skips the toggle.
Imports System.Windows.Controls.Ribbon

Imports GlbUtility.Util

Public Class ADFloRibbon
    Inherits Ribbon

    Public Shared isTESMinimize As Boolean = False

    Private m_IsMinimized As Boolean = False
    ''' <summary>
    ''' Shared because OverrideMetadata may run only once per type; a second call for ADFloRibbon
    ''' would throw.
    ''' </summary>
    Private Shared s_MetadataOverridden As Boolean = False
    Public Overrides Sub OnApplyTemplate()
        MyBase.OnApplyTemplate()
        If IsMinimizable = False AndAlso Not s_MetadataOverridden Then
            s_MetadataOverridden = True
            IsMinimizedProperty.OverrideMetadata(GetType(ADFloRibbon), _
                New System.Windows.FrameworkPropertyMetadata(False, AddressOf propChanged, AddressOf coercChanged))
        End If
    End Sub

    Public Property IsMinimizable() As Boolean
        Get
            Return m_IsMinimized
        End Get
        Set(ByVal value As Boolean)
            m_IsMinimized = value
        End Set
    End Property

    Public Function propChanged() As Boolean
        Return False
    End Function

    Public Function coercChanged() As Boolean
        Try
            formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.HackForMinimize()
            ' A coercion re-entered while the flag is raised skips this block, so the other ribbon
            ' is toggled once.
            If isTESMinimize = False Then
                formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.minimizeRibToggle(False)
                isTESMinimize = True
                formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.btnMinimize.IsChecked = formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.IsRibbonMinimized()
                isTESMinimize = False
            End If
            Return formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.IsRibbonMinimized()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
        Return False
    End Function

End Class
