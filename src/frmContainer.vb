''' <summary>
''' Top-level MDI container that applies the current branding (skin, icon, title, splash image) and
''' hosts one article window created with the field. If no splash logo is set, the splash control's
''' AutoMode is turned off. On Load the article form becomes an MDI child and is shown, and when it
''' raises Close_Form, the container closes too.
''' </summary>
Public Class frmContainer
    Private WithEvents frm As New TigerArticleRewriter.frmArticle

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        If PrivaRoSystems.Rebrander.Brand.GetCurrentBranding.Splashlogo Is Nothing Then
            Me.SplashControl1.AutoMode = False
        Else
            Me.SplashControl1.SplashImage = PrivaRoSystems.Rebrander.Brand.GetCurrentBranding.Splashlogo
            Me.SplashControl1.FormIcon = PrivaRoSystems.Rebrander.Brand.GetCurrentBranding.SoftwareIcon
        End If

        Me.DefaultLookAndFeel1.LookAndFeel.SetSkinStyle(PrivaRoSystems.Rebrander.Brand.GetCurrentBranding.SkinName)
        Me.Icon = PrivaRoSystems.Rebrander.Brand.GetCurrentBranding.SoftwareIcon
        Me.Text = PrivaRoSystems.Rebrander.Brand.GetCurrentBranding.SoftwareTitle
    End Sub

    Private Sub frmContainer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.frm.MdiParent = Me
        frm.Show()
    End Sub

    Private Sub frm_Close_Form(ByVal sender As Object) Handles frm.Close_Form
        Me.Close()
    End Sub

End Class
