' Stand-in for the PrivaRoSystems branding library, written for this project from its callers;
' it is not the vendor's code. A branding service is not rebuilt: the title is the running
' program's own assembly title, the icon the system's application icon, the logo and splash logo
' are blank placeholder images, and the skin is the designer's default.
Imports System.Reflection

Namespace Global.PrivaRoSystems.Rebrander
    Public Class Branding
        Public ReadOnly Property SoftwareTitle As String
        Public ReadOnly Property SoftwareIcon As Icon = SystemIcons.Application
        Public ReadOnly Property SoftwareLogo As Image = New Bitmap(160, 60)
        Public ReadOnly Property Splashlogo As Image = New Bitmap(400, 250)
        Public ReadOnly Property SkinName As String = "Office 2007 Silver"

        Friend Sub New()
            Dim program As Assembly = If(Assembly.GetEntryAssembly(), Assembly.GetExecutingAssembly())
            Dim title As AssemblyTitleAttribute = program.GetCustomAttribute(Of AssemblyTitleAttribute)()
            SoftwareTitle = If(title IsNot Nothing, title.Title, program.GetName().Name)
            Using g As Graphics = Graphics.FromImage(Splashlogo)
                g.Clear(Color.White)
            End Using
        End Sub

        ''' <summary>Shows the software logo in the banner item.</summary>
        Public Sub AddPictureBarItem(ByVal item As DevExpress.XtraBars.BarEditItem)
            item.Edit = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
            item.EditValue = SoftwareLogo
        End Sub
    End Class

    Public NotInheritable Class Brand
        Private Shared m_Current As Branding

        Public Shared Function GetCurrentBranding() As Branding
            If m_Current Is Nothing Then m_Current = New Branding
            Return m_Current
        End Function
    End Class
End Namespace
