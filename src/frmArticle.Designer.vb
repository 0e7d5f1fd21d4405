<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArticle
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.RibbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl
        Me.itmOpen = New DevExpress.XtraBars.BarButtonItem
        Me.itmClose = New DevExpress.XtraBars.BarButtonItem
        Me.itmAdd = New DevExpress.XtraBars.BarButtonItem
        Me.itmOriginalStatistics = New DevExpress.XtraBars.BarButtonItem
        Me.itmSaveAs = New DevExpress.XtraBars.BarButtonItem
        Me.itmSpellCheck = New DevExpress.XtraBars.BarButtonItem
        Me.itmStatistics = New DevExpress.XtraBars.BarButtonItem
        Me.itmHyperlink = New DevExpress.XtraBars.BarButtonItem
        Me.itmBanner = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemPictureEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.RibbonPageGroup3 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.ClientPanel = New DevExpress.XtraEditors.PanelControl
        Me.UiRewrite1 = New TigerArticleRewriter.uiRewrite
        Me.ClientPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl.Name = "RibbonControl"
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl.Size = New System.Drawing.Size(900, 120)
        '
        'itmOpen
        '
        Me.itmOpen.Caption = "Open"
        Me.itmOpen.Name = "itmOpen"
        '
        'itmClose
        '
        Me.itmClose.Caption = "Close"
        Me.itmClose.Name = "itmClose"
        '
        'itmAdd
        '
        Me.itmAdd.Caption = "Add"
        Me.itmAdd.Name = "itmAdd"
        '
        'itmOriginalStatistics
        '
        Me.itmOriginalStatistics.Caption = "Statistics"
        Me.itmOriginalStatistics.Name = "itmOriginalStatistics"
        '
        'itmSaveAs
        '
        Me.itmSaveAs.Caption = "Save As"
        Me.itmSaveAs.Name = "itmSaveAs"
        '
        'itmSpellCheck
        '
        Me.itmSpellCheck.Caption = "Spell Check"
        Me.itmSpellCheck.Name = "itmSpellCheck"
        '
        'itmStatistics
        '
        Me.itmStatistics.Caption = "Statistics"
        Me.itmStatistics.Name = "itmStatistics"
        '
        'itmHyperlink
        '
        Me.itmHyperlink.Caption = "Hyperlink"
        Me.itmHyperlink.Name = "itmHyperlink"
        '
        'itmBanner
        '
        Me.itmBanner.Edit = Me.RepositoryItemPictureEdit1
        Me.itmBanner.Name = "itmBanner"
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1, Me.RibbonPageGroup2, Me.RibbonPageGroup3})
        Me.RibbonPage1.KeyTip = ""
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Article"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.itmOpen)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.itmClose)
        Me.RibbonPageGroup1.KeyTip = ""
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "File"
        '
        'RibbonPageGroup2
        '
        Me.RibbonPageGroup2.ItemLinks.Add(Me.itmAdd)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.itmOriginalStatistics)
        Me.RibbonPageGroup2.KeyTip = ""
        Me.RibbonPageGroup2.Name = "RibbonPageGroup2"
        Me.RibbonPageGroup2.Text = "Rewrite"
        '
        'RibbonPageGroup3
        '
        Me.RibbonPageGroup3.ItemLinks.Add(Me.itmBanner)
        Me.RibbonPageGroup3.KeyTip = ""
        Me.RibbonPageGroup3.Name = "RibbonPageGroup3"
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.UiRewrite1)
        Me.ClientPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClientPanel.Location = New System.Drawing.Point(0, 120)
        Me.ClientPanel.Name = "ClientPanel"
        Me.ClientPanel.Size = New System.Drawing.Size(900, 530)
        Me.ClientPanel.TabIndex = 1
        '
        'UiRewrite1
        '
        Me.UiRewrite1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiRewrite1.Location = New System.Drawing.Point(0, 0)
        Me.UiRewrite1.Name = "UiRewrite1"
        Me.UiRewrite1.Size = New System.Drawing.Size(900, 530)
        Me.UiRewrite1.TabIndex = 0
        '
        'frmArticle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 650)
        Me.Controls.Add(Me.ClientPanel)
        Me.Controls.Add(Me.RibbonControl)
        Me.Name = "frmArticle"
        Me.Ribbon = Me.RibbonControl
        Me.Text = "Article"
        Me.ClientPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RibbonStatusBar As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents C1Spell1 As C1.Win.C1Spell.C1Spell
    Friend WithEvents C1Thesaurus1 As C1.Win.C1Thesaurus.C1Thesaurus
    Friend WithEvents RibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents itmClose As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents itmOpen As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents itmAdd As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup2 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ControlContainer1 As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents StatusBar1 As TXTextControl.StatusBar
    Friend WithEvents RulerBar2 As TXTextControl.RulerBar
    Friend WithEvents RulerBar1 As TXTextControl.RulerBar
    Friend WithEvents ClientPanel As DevExpress.XtraEditors.PanelControl
    Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents itmSaveAs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents itmSpellCheck As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents itmHyperlink As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents itmStatistics As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents UiRewrite1 As TigerArticleRewriter.uiRewrite
    Friend WithEvents ApplicationMenu1 As DevExpress.XtraBars.Ribbon.ApplicationMenu
    Friend WithEvents itmOriginalStatistics As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents itmBanner As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemPictureEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents RibbonPageGroup3 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
End Class
