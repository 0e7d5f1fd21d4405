<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uiTextControl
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
        Me.TextControl1 = New TXTextControl.TextControl
        Me.ButtonBar1 = New TXTextControl.ButtonBar
        Me.TopRulerBar = New TXTextControl.RulerBar
        Me.LeftRulerBar = New TXTextControl.RulerBar
        Me.StatusBar1 = New TXTextControl.StatusBar
        Me.SpellChecker = New C1.Win.C1Spell.C1Spell
        Me.SuspendLayout()
        '
        'TextControl1
        '
        Me.TextControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextControl1.HideSelection = False
        Me.TextControl1.Name = "TextControl1"
        Me.TextControl1.TabIndex = 0
        '
        'ButtonBar1
        '
        Me.ButtonBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ButtonBar1.Name = "ButtonBar1"
        '
        'TopRulerBar
        '
        Me.TopRulerBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRulerBar.Name = "TopRulerBar"
        '
        'LeftRulerBar
        '
        Me.LeftRulerBar.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftRulerBar.Name = "LeftRulerBar"
        Me.LeftRulerBar.Size = New System.Drawing.Size(25, 400)
        '
        'StatusBar1
        '
        Me.StatusBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusBar1.Name = "StatusBar1"
        '
        'uiTextControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextControl1)
        Me.Controls.Add(Me.LeftRulerBar)
        Me.Controls.Add(Me.TopRulerBar)
        Me.Controls.Add(Me.ButtonBar1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Name = "uiTextControl"
        Me.Size = New System.Drawing.Size(900, 530)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents StatusBar1 As TXTextControl.StatusBar
    Friend WithEvents SpellChecker As C1.Win.C1Spell.C1Spell
    Friend WithEvents C1Thesaurus1 As C1.Win.C1Thesaurus.C1Thesaurus
    Friend WithEvents TextControl1 As TXTextControl.TextControl
    Friend WithEvents LeftRulerBar As TXTextControl.RulerBar
    Friend WithEvents TopRulerBar As TXTextControl.RulerBar
    Friend WithEvents ButtonBar1 As TXTextControl.ButtonBar
End Class
