Imports System.Windows.Forms
Imports WeifenLuo.WinFormsUI.Docking

Public Class MainWindowTests
    ''' <summary>
    ''' The main form is made but not shown (showing runs Load, and with it the licence check). Without WPF the ribbon
    ''' is not hosted, so the menu strip must show; it is looked at in a shown form of the test, and its View command
    ''' docks the start page into the form's dock panel.
    ''' </summary>
    <Fact>
    Public Sub MenuStripShowsWithoutRibbonAndDocksTheStartPage()
        Dim frm = ELBEVEL.My.MyProject.Forms.formSystemDisplay
        Assert.Null(frm.CtlRibbon1.AdFloTestRibbon1)
        Using host As New Form
            host.Controls.Add(frm.MenuStrip1)
            host.Show()
            Assert.True(frm.MenuStrip1.Visible)
            frm.ShowStartPageToolStripMenuItem.PerformClick()
        End Using
        Assert.Contains(frm.DockPanel1.Contents, Function(c) CType(c, DockContent).Text = "Start Page")
    End Sub
End Class
