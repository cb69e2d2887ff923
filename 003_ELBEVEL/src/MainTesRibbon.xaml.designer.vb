Partial Public Class TESRibbon
    Inherits System.Windows.Controls.UserControl

    Friend WithEvents fxnConsBtn As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents sensors As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents sensfxn As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents addTaskbtn As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents Addsensbtn As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents Showtaskbtn As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents matl As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents modmultipart As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents modellist As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents tree As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents partsinp As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents advSearch As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents analysis As Microsoft.Windows.Controls.Ribbon.RibbonTab

    Friend WithEvents ribbonrun As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents slvrparam As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents advRun As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents results As Microsoft.Windows.Controls.Ribbon.RibbonTab

    Friend WithEvents loadresults As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents tabUnits As Microsoft.Windows.Controls.Ribbon.RibbonGroup

    Friend WithEvents tempGalUnit As Microsoft.Windows.Controls.Ribbon.RibbonGallery

    Friend WithEvents tempCatUnit As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory

    Friend WithEvents presGalUnit As Microsoft.Windows.Controls.Ribbon.RibbonGallery

    Friend WithEvents presCatUnit As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory

    Friend WithEvents velGalUnit As Microsoft.Windows.Controls.Ribbon.RibbonGallery

    Friend WithEvents velCatUnit As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory

    Friend WithEvents flowGalUnit As Microsoft.Windows.Controls.Ribbon.RibbonGallery

    Friend WithEvents flowCatUnit As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory

    Friend WithEvents MFloGalUnit As Microsoft.Windows.Controls.Ribbon.RibbonGallery

    Friend WithEvents MFloCatUnit As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory

    Friend WithEvents EFloGalUnit As Microsoft.Windows.Controls.Ribbon.RibbonGallery

    Friend WithEvents EFloCatUnit As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory

    Friend WithEvents dispResCont As Microsoft.Windows.Controls.Ribbon.RibbonToggleButton

    Friend WithEvents showSensGraph As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents CreateReport As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents showSpec As Microsoft.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents resultGroup As Microsoft.Windows.Controls.Ribbon.RibbonGroup

    Friend WithEvents resultNone As Microsoft.Windows.Controls.Ribbon.RibbonRadioButton

    Friend WithEvents resultTemp As Microsoft.Windows.Controls.Ribbon.RibbonRadioButton

    Friend WithEvents resultPres As Microsoft.Windows.Controls.Ribbon.RibbonRadioButton

    Friend WithEvents resultVel As Microsoft.Windows.Controls.Ribbon.RibbonRadioButton

    Friend WithEvents resultFlow As Microsoft.Windows.Controls.Ribbon.RibbonRadioButton

    Friend WithEvents resultMFlo As Microsoft.Windows.Controls.Ribbon.RibbonRadioButton

    Friend WithEvents resultEFlo As Microsoft.Windows.Controls.Ribbon.RibbonRadioButton

    Friend WithEvents cboIVAxisTextSize As System.Windows.Controls.ComboBox

    Friend WithEvents cboIVAxisTextAngle As System.Windows.Controls.ComboBox

    Friend WithEvents cboLegendTextSize As System.Windows.Controls.ComboBox

    Friend WithEvents isHoriz As Microsoft.Windows.Controls.Ribbon.RibbonToggleButton

    Friend WithEvents view As Microsoft.Windows.Controls.Ribbon.RibbonTab

End Class
