<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uiRewrite
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl
        Me.txtOriginal = New TXTextControl.TextControl
        Me.StatusBar2 = New TXTextControl.StatusBar
        Me.RulerBar3 = New TXTextControl.RulerBar
        Me.RulerBar4 = New TXTextControl.RulerBar
        Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl
        Me.pnlCurrentLine = New DevExpress.XtraEditors.PanelControl
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl
        Me.txtCurrentLine = New System.Windows.Forms.RichTextBox
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.txtKeyword = New DevExpress.XtraEditors.TextEdit
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        Me.txtLink = New DevExpress.XtraEditors.TextEdit
        Me.btnPrevious = New DevExpress.XtraEditors.SimpleButton
        Me.btnNext = New DevExpress.XtraEditors.SimpleButton
        Me.SplitterControl2 = New DevExpress.XtraEditors.SplitterControl
        Me.pnlRewrite = New DevExpress.XtraLayout.LayoutControl
        Me.SpellChecker = New C1.Win.C1Spell.C1Spell
        Me.PanelControl1.SuspendLayout()
        Me.pnlCurrentLine.SuspendLayout()
        Me.GroupControl1.SuspendLayout()
        Me.GroupControl2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.txtOriginal)
        Me.PanelControl1.Controls.Add(Me.RulerBar4)
        Me.PanelControl1.Controls.Add(Me.RulerBar3)
        Me.PanelControl1.Controls.Add(Me.StatusBar2)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(360, 530)
        Me.PanelControl1.TabIndex = 0
        '
        'txtOriginal
        '
        Me.txtOriginal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOriginal.HideSelection = False
        Me.txtOriginal.Name = "txtOriginal"
        Me.txtOriginal.TabIndex = 0
        '
        'StatusBar2
        '
        Me.StatusBar2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusBar2.Name = "StatusBar2"
        '
        'RulerBar3
        '
        Me.RulerBar3.Dock = System.Windows.Forms.DockStyle.Top
        Me.RulerBar3.Name = "RulerBar3"
        '
        'RulerBar4
        '
        Me.RulerBar4.Dock = System.Windows.Forms.DockStyle.Left
        Me.RulerBar4.Name = "RulerBar4"
        Me.RulerBar4.Size = New System.Drawing.Size(25, 400)
        '
        'SplitterControl1
        '
        Me.SplitterControl1.Dock = System.Windows.Forms.DockStyle.Left
        Me.SplitterControl1.Location = New System.Drawing.Point(360, 0)
        Me.SplitterControl1.Name = "SplitterControl1"
        Me.SplitterControl1.Size = New System.Drawing.Size(5, 530)
        Me.SplitterControl1.TabStop = False
        '
        'pnlCurrentLine
        '
        Me.pnlCurrentLine.Controls.Add(Me.GroupControl1)
        Me.pnlCurrentLine.Controls.Add(Me.GroupControl2)
        Me.pnlCurrentLine.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCurrentLine.Location = New System.Drawing.Point(365, 0)
        Me.pnlCurrentLine.Name = "pnlCurrentLine"
        Me.pnlCurrentLine.Size = New System.Drawing.Size(535, 150)
        Me.pnlCurrentLine.TabIndex = 1
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.txtCurrentLine)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.TabIndex = 0
        Me.GroupControl1.Text = "Current Paragraph"
        '
        'txtCurrentLine
        '
        Me.txtCurrentLine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCurrentLine.Name = "txtCurrentLine"
        Me.txtCurrentLine.ReadOnly = True
        Me.txtCurrentLine.TabIndex = 0
        '
        'GroupControl2
        '
        Me.GroupControl2.Controls.Add(Me.LabelControl1)
        Me.GroupControl2.Controls.Add(Me.txtKeyword)
        Me.GroupControl2.Controls.Add(Me.LabelControl2)
        Me.GroupControl2.Controls.Add(Me.txtLink)
        Me.GroupControl2.Controls.Add(Me.btnPrevious)
        Me.GroupControl2.Controls.Add(Me.btnNext)
        Me.GroupControl2.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Size = New System.Drawing.Size(235, 150)
        Me.GroupControl2.TabIndex = 1
        Me.GroupControl2.Text = "Keyword"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(10, 28)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(50, 13)
        Me.LabelControl1.Text = "Keyword"
        '
        'txtKeyword
        '
        Me.txtKeyword.Location = New System.Drawing.Point(65, 25)
        Me.txtKeyword.Name = "txtKeyword"
        Me.txtKeyword.Size = New System.Drawing.Size(160, 20)
        Me.txtKeyword.TabIndex = 0
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(10, 60)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(50, 13)
        Me.LabelControl2.Text = "Link"
        '
        'txtLink
        '
        Me.txtLink.Location = New System.Drawing.Point(65, 57)
        Me.txtLink.Name = "txtLink"
        Me.txtLink.Size = New System.Drawing.Size(160, 20)
        Me.txtLink.TabIndex = 1
        '
        'btnPrevious
        '
        Me.btnPrevious.Location = New System.Drawing.Point(65, 95)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(75, 30)
        Me.btnPrevious.TabIndex = 2
        Me.btnPrevious.Text = "Previous"
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(150, 95)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 30)
        Me.btnNext.TabIndex = 3
        Me.btnNext.Text = "Next"
        '
        'SplitterControl2
        '
        Me.SplitterControl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitterControl2.Location = New System.Drawing.Point(365, 150)
        Me.SplitterControl2.Name = "SplitterControl2"
        Me.SplitterControl2.Size = New System.Drawing.Size(535, 5)
        Me.SplitterControl2.TabStop = False
        '
        'pnlRewrite
        '
        Me.pnlRewrite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRewrite.Location = New System.Drawing.Point(365, 155)
        Me.pnlRewrite.Name = "pnlRewrite"
        Me.pnlRewrite.Size = New System.Drawing.Size(535, 375)
        Me.pnlRewrite.TabIndex = 2
        '
        'uiRewrite
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlRewrite)
        Me.Controls.Add(Me.SplitterControl2)
        Me.Controls.Add(Me.pnlCurrentLine)
        Me.Controls.Add(Me.SplitterControl1)
        Me.Controls.Add(Me.PanelControl1)
        Me.Name = "uiRewrite"
        Me.Size = New System.Drawing.Size(900, 530)
        Me.PanelControl1.ResumeLayout(False)
        Me.pnlCurrentLine.ResumeLayout(False)
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtOriginal As TXTextControl.TextControl
    Friend WithEvents StatusBar2 As TXTextControl.StatusBar
    Friend WithEvents RulerBar3 As TXTextControl.RulerBar
    Friend WithEvents RulerBar4 As TXTextControl.RulerBar
    Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents pnlCurrentLine As DevExpress.XtraEditors.PanelControl
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtLink As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtKeyword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnPrevious As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnNext As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtCurrentLine As System.Windows.Forms.RichTextBox
    Friend WithEvents SplitterControl2 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents pnlRewrite As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents SpellChecker As C1.Win.C1Spell.C1Spell
    Friend WithEvents C1Thesaurus1 As C1.Win.C1Thesaurus.C1Thesaurus
End Class
