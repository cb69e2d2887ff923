''' <summary>
''' The WPF ribbon is hosted through ElementHost1, set up in the designer partial.
''' </summary>
Public Class ctlRibbon

End Class
