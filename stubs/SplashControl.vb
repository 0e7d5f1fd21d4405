' Stand-in for the Syncfusion splash control, written for this project from its callers; it is
' not the vendor's code. With AutoMode on and a SplashImage, it shows that image in a borderless
' window centred on the screen when the host form loads, and closes it by itself.
Imports System.ComponentModel

Namespace Global.Syncfusion.Windows.Forms.Tools
    Public Class SplashControl
        Inherits Component

        Private m_HostForm As Form
        Public Property HostFormWindowState As FormWindowState
        Public Property CustomSplashPanel As Control
        Public Property UseCustomSplashPanel As Boolean
        Public Property AutoMode As Boolean = True
        Public Property SplashImage As Image
        Public Property FormIcon As Icon

        Public Property HostForm As Form
            Get
                Return m_HostForm
            End Get
            Set(ByVal value As Form)
                m_HostForm = value
                AddHandler value.Load, AddressOf HostForm_Load
            End Set
        End Property

        Private Sub HostForm_Load(ByVal sender As Object, ByVal e As EventArgs)
            If Not AutoMode OrElse SplashImage Is Nothing Then Exit Sub
            Dim splash As New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.CenterScreen,
                .ShowInTaskbar = False, .TopMost = True, .ClientSize = SplashImage.Size, .BackgroundImage = SplashImage, .Icon = FormIcon}
            Dim timer As New Timer With {.Interval = 3000}
            ' Disposed, not closed: Mono ignores Close while a modal dialog (the open dialog) is up.
            AddHandler timer.Tick, Sub()
                                       timer.Dispose()
                                       splash.Dispose()
                                   End Sub
            splash.Show()
            timer.Start()
        End Sub
    End Class
End Namespace
