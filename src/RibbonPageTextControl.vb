Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars

''' <summary>
''' Builds a ribbon page holding one group inside a RibbonControl and owns a uiTextControl whose
''' commands it forwards. Supplying the ribbon through the constructor or the RibbonCntrl setter
''' runs SetRibbonPage, which attaches the page and group, gives them unique names, defaults the
''' captions and stores the editor in the page's Tag. The parameterless constructor attaches nothing
''' until RibbonCntrl is set. SpellCheck, Hyperlink, SaveAs and Statistics delegate to the owned
''' editor.
''' </summary>
Public Class RibbonPageTextControl
    Private WithEvents RbnCntrl As DevExpress.XtraBars.Ribbon.RibbonControl
    Private WithEvents RbnPage As New DevExpress.XtraBars.Ribbon.RibbonPage
    Private WithEvents RbnGroup As New DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Private WithEvents uiTextBox As New uiTextControl


    Public Sub New()
       
    End Sub

    Public Sub New(ByVal control As RibbonControl)

        Me.RbnCntrl = control
        SetRibbonPage()
    End Sub

    Public ReadOnly Property UserTextControl() As uiTextControl
        Get
            Return Me.uiTextBox
        End Get
    End Property


    Property RibbonCntrl() As RibbonControl
        Get
            Return Me.RbnCntrl
        End Get
        Set(ByVal value As RibbonControl)
            Me.RbnCntrl = value
            ' Each assignment runs SetRibbonPage again, adding the page to the assigned ribbon.
            SetRibbonPage()
        End Set
    End Property

    Property RibbonPageText() As String
        Get
            Return Me.RbnPage.Text
        End Get
        Set(ByVal value As String)
            ' Setting this before the ribbon is supplied keeps the caption, since SetRibbonPage
            ' only writes "Rewrite" over an empty one.
            Me.RbnPage.Text = value
        End Set
    End Property

    Private Sub SetRibbonPage()
        Me.RbnCntrl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RbnPage})
        Me.RbnPage.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RbnGroup})
        Me.RbnPage.KeyTip = ""
        ' A fresh GUID keeps page names distinct when several instances add pages to the same
        ' ribbon.
        Me.RbnPage.Name = Guid.NewGuid.ToString
        If Me.RbnPage.Text = "" Then Me.RbnPage.Text = "Rewrite"
        ' The Tag lets code handling the page reach its editor.
        Me.RbnPage.Tag = Me.uiTextBox
        '
        'rbnGroup1
        '
        Me.RbnGroup.KeyTip = ""
        Me.RbnGroup.Name = Guid.NewGuid.ToString
        Me.RbnGroup.Text = "Document"
    End Sub

    Public Sub SpellCheck()
        Me.uiTextBox.SpellCheck()

    End Sub

    Public Sub Hyperlink()
        Me.uiTextBox.Hyperlink()

    End Sub

    Public Sub SaveAs()
        Me.uiTextBox.SaveAs()
    End Sub

    Public Sub Statistics()
        Me.uiTextBox.Statistics()
    End Sub

    Public Sub AddGroupBarButtonItem(ByVal item As BarButtonItem)
        ' Buttons land in the page's single group and become visible once the page is attached.
        Me.rbnGroup.ItemLinks.Add(item)
    End Sub


End Class
