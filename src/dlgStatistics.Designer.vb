<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgStatistics
    Inherits DevExpress.XtraEditors.XtraForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgStatistics))
        Me.txtPages = New DevExpress.XtraEditors.TextEdit
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        Me.txtWords = New DevExpress.XtraEditors.TextEdit
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl
        Me.txtCharactersNoSpaces = New DevExpress.XtraEditors.TextEdit
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl
        Me.txtCharacterSpaces = New DevExpress.XtraEditors.TextEdit
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl
        Me.txtParagraphs = New DevExpress.XtraEditors.TextEdit
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl
        Me.txtLines = New DevExpress.XtraEditors.TextEdit
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl
        Me.txtKeyword = New DevExpress.XtraEditors.TextEdit
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl
        Me.txtKeywordCount = New DevExpress.XtraEditors.TextEdit
        CType(Me.txtPages.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWords.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCharactersNoSpaces.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCharacterSpaces.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtParagraphs.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLines.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKeyword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKeywordCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtPages
        '
        Me.txtPages.Location = New System.Drawing.Point(204, 29)
        Me.txtPages.Name = "txtPages"
        Me.txtPages.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtPages.Properties.Appearance.Options.UseBackColor = True
        Me.txtPages.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtPages.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtPages.Properties.NullText = "0"
        Me.txtPages.Properties.ReadOnly = True
        Me.txtPages.Size = New System.Drawing.Size(100, 20)
        Me.txtPages.TabIndex = 0
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(29, 29)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(29, 13)
        Me.LabelControl1.TabIndex = 1
        Me.LabelControl1.Text = "Pages"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(29, 66)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(31, 13)
        Me.LabelControl2.TabIndex = 3
        Me.LabelControl2.Text = "Words"
        '
        'txtWords
        '
        Me.txtWords.Location = New System.Drawing.Point(204, 66)
        Me.txtWords.Name = "txtWords"
        Me.txtWords.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtWords.Properties.Appearance.Options.UseBackColor = True
        Me.txtWords.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtWords.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtWords.Properties.NullText = "0"
        Me.txtWords.Properties.ReadOnly = True
        Me.txtWords.Size = New System.Drawing.Size(100, 20)
        Me.txtWords.TabIndex = 2
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(29, 101)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(139, 13)
        Me.LabelControl3.TabIndex = 5
        Me.LabelControl3.Text = "Characters (Without Spaces)"
        '
        'txtCharactersNoSpaces
        '
        Me.txtCharactersNoSpaces.Location = New System.Drawing.Point(204, 101)
        Me.txtCharactersNoSpaces.Name = "txtCharactersNoSpaces"
        Me.txtCharactersNoSpaces.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtCharactersNoSpaces.Properties.Appearance.Options.UseBackColor = True
        Me.txtCharactersNoSpaces.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtCharactersNoSpaces.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtCharactersNoSpaces.Properties.NullText = "0"
        Me.txtCharactersNoSpaces.Properties.ReadOnly = True
        Me.txtCharactersNoSpaces.Size = New System.Drawing.Size(100, 20)
        Me.txtCharactersNoSpaces.TabIndex = 4
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(29, 136)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(123, 13)
        Me.LabelControl4.TabIndex = 7
        Me.LabelControl4.Text = "Characters (With Spaces)"
        '
        'txtCharacterSpaces
        '
        Me.txtCharacterSpaces.Location = New System.Drawing.Point(204, 136)
        Me.txtCharacterSpaces.Name = "txtCharacterSpaces"
        Me.txtCharacterSpaces.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtCharacterSpaces.Properties.Appearance.Options.UseBackColor = True
        Me.txtCharacterSpaces.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtCharacterSpaces.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtCharacterSpaces.Properties.NullText = "0"
        Me.txtCharacterSpaces.Properties.ReadOnly = True
        Me.txtCharacterSpaces.Size = New System.Drawing.Size(100, 20)
        Me.txtCharacterSpaces.TabIndex = 6
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(29, 172)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(55, 13)
        Me.LabelControl5.TabIndex = 9
        Me.LabelControl5.Text = "Paragraphs"
        '
        'txtParagraphs
        '
        Me.txtParagraphs.Location = New System.Drawing.Point(204, 172)
        Me.txtParagraphs.Name = "txtParagraphs"
        Me.txtParagraphs.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtParagraphs.Properties.Appearance.Options.UseBackColor = True
        Me.txtParagraphs.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtParagraphs.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtParagraphs.Properties.NullText = "0"
        Me.txtParagraphs.Properties.ReadOnly = True
        Me.txtParagraphs.Size = New System.Drawing.Size(100, 20)
        Me.txtParagraphs.TabIndex = 8
        '
        'LabelControl6
        '
        Me.LabelControl6.Location = New System.Drawing.Point(29, 211)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(24, 13)
        Me.LabelControl6.TabIndex = 11
        Me.LabelControl6.Text = "Lines"
        '
        'txtLines
        '
        Me.txtLines.Location = New System.Drawing.Point(204, 211)
        Me.txtLines.Name = "txtLines"
        Me.txtLines.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtLines.Properties.Appearance.Options.UseBackColor = True
        Me.txtLines.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtLines.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtLines.Properties.NullText = "0"
        Me.txtLines.Properties.ReadOnly = True
        Me.txtLines.Size = New System.Drawing.Size(100, 20)
        Me.txtLines.TabIndex = 10
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(336, 29)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(83, 44)
        Me.btnOk.TabIndex = 12
        Me.btnOk.Text = "&Ok"
        '
        'LabelControl7
        '
        Me.LabelControl7.Location = New System.Drawing.Point(29, 283)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(81, 13)
        Me.LabelControl7.TabIndex = 14
        Me.LabelControl7.Text = "Keyword Density"
        '
        'txtKeyword
        '
        Me.txtKeyword.Location = New System.Drawing.Point(204, 283)
        Me.txtKeyword.Name = "txtKeyword"
        Me.txtKeyword.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtKeyword.Properties.Appearance.Options.UseBackColor = True
        Me.txtKeyword.Properties.Mask.EditMask = "p02"
        Me.txtKeyword.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtKeyword.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtKeyword.Properties.NullText = "0"
        Me.txtKeyword.Properties.ReadOnly = True
        Me.txtKeyword.Size = New System.Drawing.Size(100, 20)
        Me.txtKeyword.TabIndex = 13
        '
        'LabelControl8
        '
        Me.LabelControl8.Location = New System.Drawing.Point(29, 247)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(74, 13)
        Me.LabelControl8.TabIndex = 16
        Me.LabelControl8.Text = "Keyword Count"
        '
        'txtKeywordCount
        '
        Me.txtKeywordCount.Location = New System.Drawing.Point(204, 247)
        Me.txtKeywordCount.Name = "txtKeywordCount"
        Me.txtKeywordCount.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtKeywordCount.Properties.Appearance.Options.UseBackColor = True
        Me.txtKeywordCount.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtKeywordCount.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtKeywordCount.Properties.NullText = "0"
        Me.txtKeywordCount.Properties.ReadOnly = True
        Me.txtKeywordCount.Size = New System.Drawing.Size(100, 20)
        Me.txtKeywordCount.TabIndex = 15
        '
        'dlgStatistics
        '
        Me.ClientSize = New System.Drawing.Size(431, 322)
        Me.Controls.Add(Me.LabelControl8)
        Me.Controls.Add(Me.txtKeywordCount)
        Me.Controls.Add(Me.LabelControl7)
        Me.Controls.Add(Me.txtKeyword)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.LabelControl6)
        Me.Controls.Add(Me.txtLines)
        Me.Controls.Add(Me.LabelControl5)
        Me.Controls.Add(Me.txtParagraphs)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.txtCharacterSpaces)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.txtCharactersNoSpaces)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.txtWords)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.txtPages)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "dlgStatistics"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Statistics"
        CType(Me.txtPages.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWords.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCharactersNoSpaces.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCharacterSpaces.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtParagraphs.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLines.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKeyword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKeywordCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtPages As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtWords As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtCharactersNoSpaces As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtCharacterSpaces As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtParagraphs As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtLines As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtKeyword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtKeywordCount As DevExpress.XtraEditors.TextEdit
End Class
