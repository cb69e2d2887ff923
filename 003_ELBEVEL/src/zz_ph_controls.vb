Public Class ctlCalculator
    Inherits System.Windows.Forms.UserControl
    Public Enum calcValueType
        Other
        UserProp
        SolverProp
    End Enum
    Public Enum calcInputType
        TextBox
        Cell
    End Enum
    Friend WithEvents expression As New System.Windows.Forms.TextBox
    Friend WithEvents cboPartKey As New System.Windows.Forms.ComboBox
    Public objReferred As Object
    Public enmValType As calcValueType
    Public enmInpType As calcInputType
    Public txtValue As System.Windows.Forms.TextBox
    Public cellValue As System.Windows.Forms.DataGridViewCell
    Public Sub LoadCalcProperties()
    End Sub
    Public Sub Paste(ByVal text As String)
    End Sub
    Public Sub AC_Clear()
    End Sub
End Class
Public Class ListViewColumnSorter
    Implements System.Collections.IComparer
    Public Property SortColumn As Integer
    Public Property Order As System.Windows.Forms.SortOrder
    Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare
        Return 0
    End Function
End Class
Public Class HSLFilter
    Public Hue As Double
    Public Saturation As Double
    Public Lightness As Double
    Public Function ExecuteFilter(ByVal img As System.Drawing.Image) As System.Drawing.Image
        Return img
    End Function
    Public Shared Function GetHueFromRGB(ByVal r As Byte, ByVal g As Byte, ByVal b As Byte) As Double
        Return 0
    End Function
End Class
Public Class ctlSensors
    Inherits System.Windows.Forms.UserControl
    Friend WithEvents rdbCreate As New System.Windows.Forms.RadioButton
    Friend WithEvents txtName As New System.Windows.Forms.TextBox
    Friend WithEvents txtGlbPartKey As New System.Windows.Forms.TextBox
    Friend WithEvents cboSensorObjType As New System.Windows.Forms.ComboBox
End Class
Public Class wizReplacePart
    Inherits System.Windows.Forms.UserControl
    Public Sub New(ByVal prtTypeID As String, ByVal category As String)
    End Sub
End Class
Public Class wizPicture
    Inherits System.Windows.Forms.UserControl
End Class
Public Class frmBackImage
    Inherits System.Windows.Forms.Form
End Class
Public Class ctlThermalPort
    Inherits System.Windows.Forms.UserControl
    Public Sub New(ByVal dpt_ As GlbParts.DynaPartType, ByVal prt_ As GlbParts.Part)
    End Sub
End Class
Public Class ctlTask
    Inherits System.Windows.Forms.UserControl
    Public Sub New(ByVal tsk As GlbTasks.UserTask)
    End Sub
End Class
Public Class ctlPartProps
    Inherits System.Windows.Forms.UserControl
    Public Sub New(ByVal prt As GlbParts.Part)
    End Sub
End Class
Public Class ctlPartResult
    Inherits System.Windows.Forms.UserControl
    Public Sub New(ByVal fbR As GlbResults.FlowbarResult)
    End Sub
End Class
