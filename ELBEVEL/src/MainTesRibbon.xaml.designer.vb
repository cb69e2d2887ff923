Partial Public Class ELBEVELRibbon
    Inherits System.Windows.Controls.UserControl

    Friend WithEvents fxnConsBtn As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents sensors As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents sensfxn As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents addTaskbtn As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents Addsensbtn As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents Showtaskbtn As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents matl As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents modmultipart As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents modellist As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents tree As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents partsinp As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents advSearch As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents analysis As System.Windows.Controls.Ribbon.RibbonTab

    Friend WithEvents ribbonrun As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents slvrparam As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents advRun As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents results As System.Windows.Controls.Ribbon.RibbonTab

    Friend WithEvents loadresults As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents tabUnits As System.Windows.Controls.Ribbon.RibbonGroup

    Friend WithEvents tempGalUnit As System.Windows.Controls.Ribbon.RibbonGallery

    Friend WithEvents tempCatUnit As System.Windows.Controls.Ribbon.RibbonGalleryCategory

    Friend WithEvents presGalUnit As System.Windows.Controls.Ribbon.RibbonGallery

    Friend WithEvents presCatUnit As System.Windows.Controls.Ribbon.RibbonGalleryCategory

    Friend WithEvents velGalUnit As System.Windows.Controls.Ribbon.RibbonGallery

    Friend WithEvents velCatUnit As System.Windows.Controls.Ribbon.RibbonGalleryCategory

    Friend WithEvents flowGalUnit As System.Windows.Controls.Ribbon.RibbonGallery

    Friend WithEvents flowCatUnit As System.Windows.Controls.Ribbon.RibbonGalleryCategory

    Friend WithEvents MFloGalUnit As System.Windows.Controls.Ribbon.RibbonGallery

    Friend WithEvents MFloCatUnit As System.Windows.Controls.Ribbon.RibbonGalleryCategory

    Friend WithEvents EFloGalUnit As System.Windows.Controls.Ribbon.RibbonGallery

    Friend WithEvents EFloCatUnit As System.Windows.Controls.Ribbon.RibbonGalleryCategory

    Friend WithEvents dispResCont As System.Windows.Controls.Ribbon.RibbonToggleButton

    Friend WithEvents showSensGraph As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents CreateReport As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents showSpec As System.Windows.Controls.Ribbon.RibbonButton

    Friend WithEvents resultGroup As System.Windows.Controls.Ribbon.RibbonGroup

    Friend WithEvents resultNone As System.Windows.Controls.Ribbon.RibbonRadioButton

    Friend WithEvents resultTemp As System.Windows.Controls.Ribbon.RibbonRadioButton

    Friend WithEvents resultPres As System.Windows.Controls.Ribbon.RibbonRadioButton

    Friend WithEvents resultVel As System.Windows.Controls.Ribbon.RibbonRadioButton

    Friend WithEvents resultFlow As System.Windows.Controls.Ribbon.RibbonRadioButton

    Friend WithEvents resultMFlo As System.Windows.Controls.Ribbon.RibbonRadioButton

    Friend WithEvents resultEFlo As System.Windows.Controls.Ribbon.RibbonRadioButton

    Friend WithEvents cboIVAxisTextSize As System.Windows.Controls.ComboBox

    Friend WithEvents cboIVAxisTextAngle As System.Windows.Controls.ComboBox

    Friend WithEvents cboLegendTextSize As System.Windows.Controls.ComboBox

    Friend WithEvents isHoriz As System.Windows.Controls.Ribbon.RibbonToggleButton

    Friend WithEvents view As System.Windows.Controls.Ribbon.RibbonTab

End Class
