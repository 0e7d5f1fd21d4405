' Hosts a ribbon MDI child window for rewriting articles, with a rewrite control and one text
' panel for each text box that control adds. Each ribbon page keeps its panel in Tag. Changing
' pages brings that panel to the front, and the Save As, spell check, statistics and hyperlink
' buttons act on the selected page's panel. New text boxes come in through Textbox_Added, which
' gives the page this form's ribbon and shared buttons and docks its control into ClientPanel. On
' Shown the form closes itself if UiRewrite1.Open returns False, and every close raises Close_Form
' for the owner.
Imports DevExpress.XtraBars
Imports DevExpress.XtraTabbedMdi
Imports DevExpress.XtraBars.Ribbon

Public Class frmArticle

#Region " Windows Form Designer generated code "
        ''' <summary>
        ''' Resolution of the last paint surface, overwritten on every Paint event.
        ''' </summary>
        Private dpiX, dpiY As Single
        ''' <summary>
        ''' Raised from FormClosed with this form as sender, so an owner can react once the window
        ''' has closed.
        ''' </summary>
        Public Event Close_Form(ByVal sender As Object)
        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call.
            Me.Icon = PrivaRoSystems.Rebrander.Brand.GetCurrentBranding.SoftwareIcon
            RibbonControl.ApplicationIcon = PrivaRoSystems.Rebrander.Brand.GetCurrentBranding.SoftwareLogo
            PrivaRoSystems.Rebrander.Brand.GetCurrentBranding.AddPictureBarItem(itmBanner)

            ' Tagging the first page with the rewrite control lets SelectedPageChanged bring it to
            ' the front, the same way as the text pages.
            Me.RibbonPage1.Tag = Me.UiRewrite1
        End Sub

#End Region

        Private Sub itmClose_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles itmClose.ItemClick
            Me.Close()
        End Sub

        Private Sub itmAdd_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles itmAdd.ItemClick
            UiRewrite1.AddTextBox()
        End Sub

        Private Sub itmOpen_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles itmOpen.ItemClick
            ' Opens a separate article window under the same MDI parent, and its own Shown handler
            ' may close it at once. Setting m to Nothing drops only the local reference, so the
            ' shown form stays open.
            Dim m As New frmArticle
            m.MdiParent = Me.MdiParent
            m.Show()
            m = Nothing
        End Sub

        Private Sub frmArticle_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
            '  Get the resolution of the drawing surface.
            Dim gr As Graphics = e.Graphics
            dpiX = gr.DpiX  ' X-Resolution
            dpiY = gr.DpiY  ' Y-Resolution
        End Sub


        Private Sub frmArticle_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
            RaiseEvent Close_Form(Me)
        End Sub

        Private Sub frmArticle_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
            ' Closing here, after the form is already visible, still runs FormClosed and so raises
            ' Close_Form.
            If Not UiRewrite1.Open Then
                Me.Close()
            End If
        End Sub

        Private Sub RibbonControl_SelectedPageChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RibbonControl.SelectedPageChanged
            Dim ribbonCntrl As RibbonControl = CType(sender, RibbonControl)
            ' A page with no Tag leaves the current front panel in place, and CType throws if Tag
            ' holds something that is not a UserControl.
            If ribbonCntrl.SelectedPage.Tag IsNot Nothing Then Dim pnl As UserControl = CType(ribbonCntrl.SelectedPage.Tag, UserControl) : pnl.BringToFront() : pnl = Nothing
            ribbonCntrl = Nothing
        End Sub

        Private Sub UiRewrite1_DocTitle_Changed(ByVal name As String) Handles UiRewrite1.DocTitle_Changed
            Me.Text = name
        End Sub

        Private Sub UiRewrite1_Textbox_Added(ByVal sender As Object) Handles UiRewrite1.Textbox_Added
            ' The sender must be a RibbonPageTextControl, or CType throws InvalidCastException.
            Dim page As TigerArticleRewriter.RibbonPageTextControl = CType(sender, TigerArticleRewriter.RibbonPageTextControl)
            page.RibbonCntrl = Me.RibbonControl

            ' Each new page gets these same four form-level bar items added to its group.
            page.AddGroupBarButtonItem(Me.itmSaveAs)
            page.AddGroupBarButtonItem(Me.itmSpellCheck)
            page.AddGroupBarButtonItem(Me.itmStatistics)
            page.AddGroupBarButtonItem(Me.itmHyperlink)

            page.UserTextControl.Dock = DockStyle.Fill
            ' Every added control fills ClientPanel and they stack on top of each other, so only
            ' the one brought to the front on a page change is visible.
            Me.ClientPanel.Controls.Add(page.UserTextControl)

            page = Nothing

        End Sub

        Private Sub itmHyperlink_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles itmHyperlink.ItemClick
            ' Runs only when the selected page's Tag is a uiTextControl, and otherwise the click
            ' does nothing. The Save As, spell check and statistics handlers below follow the same
            ' rule.
            If TypeOf Me.RibbonControl.SelectedPage.Tag Is uiTextControl Then Dim pnl As uiTextControl = CType(Me.Ribbon.SelectedPage.Tag, uiTextControl) : pnl.Hyperlink() : pnl = Nothing
        End Sub

        Private Sub itmSaveAs_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles itmSaveAs.ItemClick
            If TypeOf Me.RibbonControl.SelectedPage.Tag Is uiTextControl Then Dim pnl As uiTextControl = CType(Me.Ribbon.SelectedPage.Tag, uiTextControl) : pnl.SaveAs() : pnl = Nothing
        End Sub

        Private Sub itmSpellCheck_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles itmSpellCheck.ItemClick
            If TypeOf Me.RibbonControl.SelectedPage.Tag Is uiTextControl Then Dim pnl As uiTextControl = CType(Me.Ribbon.SelectedPage.Tag, uiTextControl) : pnl.SpellCheck() : pnl = Nothing
        End Sub

        Private Sub itmStatistics_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles itmStatistics.ItemClick
            If TypeOf Me.RibbonControl.SelectedPage.Tag Is uiTextControl Then Dim pnl As uiTextControl = CType(Me.Ribbon.SelectedPage.Tag, uiTextControl) : pnl.Statistics() : pnl = Nothing
        End Sub

        Private Sub itmOriginalStatistics_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles itmOriginalStatistics.ItemClick
            ' Always targets the rewrite control, whatever page is selected, unlike itmStatistics,
            ' which targets the selected page's panel.
            Me.UiRewrite1.Statistics()

        End Sub

    End Class
