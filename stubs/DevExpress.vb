' Stand-in for the DevExpress WinForms controls (editors, ribbon, layout, tabbed MDI, skins) that
' this program was written against. Written for this project from its callers; it is not the
' vendor's code. Each type is built on the plain Windows Forms control closest to it, and a skin
' engine is not rebuilt: the look-and-feel only keeps the skin's name.
Imports System.ComponentModel

Namespace Global.DevExpress.Utils
    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
    End Class

    Public Class AppearanceObject
        Public Property BackColor As Color
        Public ReadOnly Property Options As New AppearanceOptions
    End Class
End Namespace

Namespace Global.DevExpress.XtraEditors.Mask
    Public Enum MaskType
        None
        Numeric
    End Enum

    Public Class MaskProperties
        Public Property MaskType As MaskType
        Public Property UseMaskAsDisplayFormat As Boolean
        Public Property EditMask As String = ""
    End Class
End Namespace

Namespace Global.DevExpress.XtraEditors.Repository
    Public Class RepositoryItem
        Inherits Component
    End Class

    Public Class RepositoryItemPictureEdit
        Inherits RepositoryItem
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
        Implements ISupportInitialize

        Friend Owner As TextEdit
        Private m_ReadOnly As Boolean
        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property Mask As New DevExpress.XtraEditors.Mask.MaskProperties
        Public Property NullText As String = ""

        Public Property [ReadOnly] As Boolean
            Get
                Return m_ReadOnly
            End Get
            Set(ByVal value As Boolean)
                m_ReadOnly = value
                ' Owner is set only for a TextEdit's own Properties, so setting ReadOnly on any
                ' other RepositoryItemTextEdit throws NullReferenceException here. A DevExpress
                ' repository item can stand alone, for example in a repository shared by several
                ' editors.
                Owner.ReadOnly = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Owner.ShowValue()
        End Sub
    End Class
End Namespace

Namespace Global.DevExpress.XtraEditors
    Public Class XtraUserControl
        Inherits UserControl
    End Class

    Public Class XtraForm
        Inherits Form
    End Class

    Public NotInheritable Class XtraMessageBox
        Public Shared Function Show(ByVal text As String, Optional ByVal caption As String = "") As DialogResult
            ' Shows a plain Windows Forms MessageBox with the system look. The DevExpress box is
            ' drawn in the current skin.
            Return MessageBox.Show(text, caption)
        End Function
    End Class

    ''' <summary>A label that sizes itself to its text.</summary>
    Public Class LabelControl
        Inherits Label

        Public Sub New()
            AutoSize = True
        End Sub
    End Class

    Public Class SimpleButton
        Inherits Button
    End Class

    Public Class PanelControl
        Inherits Panel
    End Class

    Public Class GroupControl
        Inherits GroupBox
    End Class

    Public Class SplitterControl
        Inherits Splitter
    End Class

    ''' <summary>A text box whose EditValue is shown through the mask, or NullText while it is Nothing.</summary>
    Public Class TextEdit
        Inherits TextBox

        Private m_EditValue As Object
        Private m_Showing As Boolean
        Public ReadOnly Property Properties As New Repository.RepositoryItemTextEdit With {.Owner = Me}

        Public Property EditValue As Object
            Get
                Return m_EditValue
            End Get
            Set(ByVal value As Object)
                m_EditValue = value
                ShowValue()
            End Set
        End Property

        Friend Sub ShowValue()
            m_Showing = True
            If m_EditValue Is Nothing Then
                Text = Properties.NullText
            ElseIf Properties.Mask.EditMask <> "" AndAlso TypeOf m_EditValue Is IFormattable Then
                Text = CType(m_EditValue, IFormattable).ToString(Properties.Mask.EditMask, Nothing)
            Else
                Text = m_EditValue.ToString()
            End If
            m_Showing = False
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            If Not m_Showing Then m_EditValue = Text
            MyBase.OnTextChanged(e)
        End Sub
    End Class
End Namespace

Namespace Global.DevExpress.XtraBars
    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As BarItem

        Public Sub New(ByVal item As BarItem)
            Me.Item = item
        End Sub
    End Class

    Public Delegate Sub ItemClickEventHandler(ByVal sender As Object, ByVal e As ItemClickEventArgs)

    ''' <summary>An item that can be linked to several ribbon groups; each link is a control of its own.</summary>
    Public MustInherit Class BarItem
        Inherits Component

        Protected Links As New List(Of Control)
        Private m_Caption As String = ""
        Public Property Name As String = ""

        Public Property Caption As String
            Get
                Return m_Caption
            End Get
            Set(ByVal value As String)
                m_Caption = value
                For Each link As Control In Links
                    link.Text = value
                Next
            End Set
        End Property

        Friend Function CreateLink() As Control
            Dim link As Control = NewLinkControl()
            link.Text = m_Caption
            Links.Add(link)
            Return link
        End Function

        Protected MustOverride Function NewLinkControl() As Control
    End Class

    Public Class BarButtonItem
        Inherits BarItem

        Public Event ItemClick As ItemClickEventHandler

        Protected Overrides Function NewLinkControl() As Control
            Dim button As New Button With {.AutoSize = True, .MinimumSize = New Size(75, 48)}
            AddHandler button.Click, Sub() RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me))
            Return button
        End Function
    End Class

    ''' <summary>Shows its EditValue picture (the banner) in each of its links.</summary>
    Public Class BarEditItem
        Inherits BarItem

        Private m_EditValue As Object
        ''' <summary>
        ''' Edit is stored but never read. Every link is a PictureBox that shows EditValue when it
        ''' is an Image, whatever repository item is assigned. DevExpress shows the link with the
        ''' editor of the assigned repository item.
        ''' </summary>
        Public Property Edit As DevExpress.XtraEditors.Repository.RepositoryItem

        Public Property EditValue As Object
            Get
                Return m_EditValue
            End Get
            Set(ByVal value As Object)
                m_EditValue = value
                For Each link As PictureBox In Links
                    link.Image = TryCast(value, Image)
                Next
            End Set
        End Property

        Protected Overrides Function NewLinkControl() As Control
            Return New PictureBox With {.Size = New Size(160, 60), .SizeMode = PictureBoxSizeMode.Zoom, .Image = TryCast(m_EditValue, Image)}
        End Function
    End Class
End Namespace

Namespace Global.DevExpress.XtraBars.Docking
    Public Class ControlContainer
        Inherits Panel
    End Class
End Namespace

Namespace Global.DevExpress.XtraBars.Ribbon
    Public Class RibbonForm
        Inherits Form
        Public Property Ribbon As RibbonControl

        ''' <summary>
        ''' Raises Shown from the message loop once the form is displayed, as Windows does; Mono
        ''' raises it while Show is still running, inside the MDI parent's Load.
        ''' </summary>
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            BeginInvoke(New Action(Of EventArgs)(AddressOf RaiseShown), e)
        End Sub

        Private Sub RaiseShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
        End Sub
    End Class

    Public Class RibbonStatusBar
        Inherits StatusStrip
    End Class

    Public Class ApplicationMenu
        Inherits Component
    End Class

    Public Class RibbonPageGroup
        Inherits Component

        Friend ReadOnly Box As New GroupBox With {.Size = New Size(20, 90)}
        Private ReadOnly Flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False}
        Public ReadOnly Property ItemLinks As New RibbonItemLinks(Box, Flow)
        Public Property Name As String = ""
        ''' <summary>
        ''' KeyTip is only stored, so no key tips appear when Alt is pressed, unlike on a DevExpress
        ''' ribbon.
        ''' </summary>
        Public Property KeyTip As String = ""

        Public Sub New()
            Box.Controls.Add(Flow)
        End Sub

        Public Property Text As String
            Get
                Return Box.Text
            End Get
            Set(ByVal value As String)
                Box.Text = value
            End Set
        End Property
    End Class

    Public Class RibbonItemLinks
        Private ReadOnly Box As GroupBox
        Private ReadOnly Flow As FlowLayoutPanel

        Friend Sub New(ByVal box As GroupBox, ByVal flow As FlowLayoutPanel)
            Me.Box = box
            Me.Flow = flow
        End Sub

        ''' <summary>Adds a link to the item and widens the group to show all its links.</summary>
        Public Sub Add(ByVal item As DevExpress.XtraBars.BarItem)
            Flow.Controls.Add(item.CreateLink())
            Box.Width = Flow.GetPreferredSize(Size.Empty).Width + 10
        End Sub
    End Class

    Public Class RibbonPageGroupCollection
        Private ReadOnly Flow As FlowLayoutPanel

        Friend Sub New(ByVal flow As FlowLayoutPanel)
            Me.Flow = flow
        End Sub

        Public Sub AddRange(ByVal groups() As RibbonPageGroup)
            For Each group As RibbonPageGroup In groups
                Flow.Controls.Add(group.Box)
            Next
        End Sub
    End Class

    ''' <summary>A ribbon page is a tab of its ribbon; its groups stand side by side on it.</summary>
    Public Class RibbonPage
        Inherits Component

        Friend ReadOnly Tab As New TabPage
        Private ReadOnly Flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False}
        Public ReadOnly Property Groups As New RibbonPageGroupCollection(Flow)
        Public Property Tag As Object
        Public Property Name As String = ""
        Public Property KeyTip As String = ""

        Public Sub New()
            Tab.Controls.Add(Flow)
        End Sub

        Public Property Text As String
            Get
                Return Tab.Text
            End Get
            Set(ByVal value As String)
                Tab.Text = value
            End Set
        End Property
    End Class

    ''' <summary>The pages as the ribbon's tabs; each tab carries its page in its Tag.</summary>
    Public Class RibbonPageCollection
        Private ReadOnly Tabs As TabControl

        Friend Sub New(ByVal tabs As TabControl)
            Me.Tabs = tabs
        End Sub

        Public Sub Add(ByVal page As RibbonPage)
            page.Tab.Tag = page
            Tabs.TabPages.Add(page.Tab)
        End Sub

        Public Sub AddRange(ByVal pages() As RibbonPage)
            For Each page As RibbonPage In pages
                Add(page)
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As RibbonPage
            Get
                Return CType(Tabs.TabPages(index).Tag, RibbonPage)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Tabs.TabPages.Count
            End Get
        End Property
    End Class

    ''' <summary>The ribbon: the application icon beside a tab for each page.</summary>
    Public Class RibbonControl
        Inherits Panel

        Private ReadOnly Tabs As New TabControl With {.Dock = DockStyle.Fill}
        Private ReadOnly Logo As New PictureBox With {.Dock = DockStyle.Left, .Width = 60, .SizeMode = PictureBoxSizeMode.Zoom}
        Public ReadOnly Property Pages As New RibbonPageCollection(Tabs)
        Public Event SelectedPageChanged As EventHandler

        Public Sub New()
            Dock = DockStyle.Top
            Height = 120
            Controls.Add(Tabs)
            Controls.Add(Logo)
            AddHandler Tabs.SelectedIndexChanged, Sub() RaiseEvent SelectedPageChanged(Me, EventArgs.Empty)
        End Sub

        Public Property SelectedPage As RibbonPage
            Get
                Return If(Tabs.SelectedTab Is Nothing, Nothing, CType(Tabs.SelectedTab.Tag, RibbonPage))
            End Get
            Set(ByVal value As RibbonPage)
                Tabs.SelectedTab = value.Tab
            End Set
        End Property

        Public Property ApplicationIcon As Image
            Get
                Return Logo.Image
            End Get
            Set(ByVal value As Image)
                Logo.Image = value
            End Set
        End Property
    End Class
End Namespace

Namespace Global.DevExpress.XtraLayout.Utils
    Public Class Padding
        Public Property Left As Integer
        Public Property Right As Integer
        Public Property Top As Integer
        Public Property Bottom As Integer
    End Class
End Namespace

Namespace Global.DevExpress.XtraLayout
    Public Enum SizeConstraintsType
        [Default]
        Custom
    End Enum

    Public Class LayoutControlItem
        Public Property Control As Control
        ''' <summary>
        ''' TextVisible and SizeConstraintsType are never read by LayoutControl.OnLayout. No caption
        ''' label is ever drawn, and the heights in ControlMinSize and ControlMaxSize always apply
        ''' while their widths are ignored. In DevExpress, an item whose TextVisible is True shows
        ''' its text beside the control, and both sizes apply only when SizeConstraintsType is
        ''' Custom.
        ''' </summary>
        Public Property TextVisible As Boolean = True
        Public Property SizeConstraintsType As SizeConstraintsType
        Public Property ControlMinSize As Size
        Public Property ControlMaxSize As Size
        Public ReadOnly Property Padding As New DevExpress.XtraLayout.Utils.Padding
    End Class

    Public Class LayoutControlGroup
        Inherits Component
    End Class

    ''' <summary>A scrolling panel that stacks its items top to bottom, each as wide as the panel less its padding.</summary>
    Public Class LayoutControl
        Inherits Panel

        Private ReadOnly Items As New List(Of LayoutControlItem)

        Public Sub New()
            AutoScroll = True
        End Sub

        Public Sub AddItem(ByVal item As LayoutControlItem)
            Items.Add(item)
            Controls.Add(item.Control)
            PerformLayout()
        End Sub

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            Dim y As Integer = AutoScrollPosition.Y
            For Each item As LayoutControlItem In Items
                Dim pad As DevExpress.XtraLayout.Utils.Padding = item.Padding
                Dim height As Integer = Math.Max(item.ControlMinSize.Height, item.Control.Height + pad.Top + pad.Bottom)
                If item.ControlMaxSize.Height > 0 Then height = Math.Min(height, item.ControlMaxSize.Height)
                item.Control.SetBounds(pad.Left + AutoScrollPosition.X, y + pad.Top, Math.Max(20, ClientSize.Width - pad.Left - pad.Right), height - pad.Top - pad.Bottom)
                y += height
            Next
            MyBase.OnLayout(e)
        End Sub
    End Class
End Namespace

Namespace Global.DevExpress.XtraTabbedMdi
    ''' <summary>Shows the MDI children of its form as tabs titled with their text.</summary>
    Public Class XtraTabbedMdiManager
        Inherits Component
        Implements ISupportInitialize

        Private m_MdiParent As Form
        Private ReadOnly Tabs As New TabControl With {.Dock = DockStyle.Top, .Height = 24}
        Private ReadOnly Children As New Dictionary(Of Form, TabPage)

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
            AddHandler Tabs.SelectedIndexChanged, AddressOf Tabs_SelectedIndexChanged
        End Sub

        Public Property MdiParent As Form
            Get
                Return m_MdiParent
            End Get
            Set(ByVal value As Form)
                m_MdiParent = value
                AddHandler value.MdiChildActivate, AddressOf Parent_MdiChildActivate
            End Set
        End Property

        Private Sub Parent_MdiChildActivate(ByVal sender As Object, ByVal e As EventArgs)
            If Tabs.Parent Is Nothing Then
                m_MdiParent.Controls.Add(Tabs)
                Tabs.SendToBack()
            End If
            For Each child As Form In m_MdiParent.MdiChildren
                If Not Children.ContainsKey(child) AndAlso Not child.IsDisposed Then
                    Dim tab As New TabPage(child.Text) With {.Tag = child}
                    Children.Add(child, tab)
                    Tabs.TabPages.Add(tab)
                    child.FormBorderStyle = FormBorderStyle.None
                    child.WindowState = FormWindowState.Maximized
                    AddHandler child.TextChanged, Sub() tab.Text = child.Text
                    AddHandler child.FormClosed, Sub()
                                                     Children.Remove(child)
                                                     Tabs.TabPages.Remove(tab)
                                                 End Sub
                End If
            Next
            If m_MdiParent.ActiveMdiChild IsNot Nothing AndAlso Children.ContainsKey(m_MdiParent.ActiveMdiChild) Then
                Tabs.SelectedTab = Children(m_MdiParent.ActiveMdiChild)
            End If
        End Sub

        Private Sub Tabs_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Tabs.SelectedTab IsNot Nothing Then CType(Tabs.SelectedTab.Tag, Form).Activate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace Global.DevExpress.LookAndFeel
    Public Class UserLookAndFeel
        Public Property SkinName As String = ""

        ''' <summary>
        ''' Only records the name and repaints nothing, so DefaultLookAndFeel changes nothing on
        ''' screen either. In DevExpress, this call applies the skin to the controls that use this
        ''' look-and-feel, and DefaultLookAndFeel sets the application's default skin.
        ''' </summary>
        Public Sub SetSkinStyle(ByVal skinName As String)
            Me.SkinName = skinName
        End Sub
    End Class

    Public Class DefaultLookAndFeel
        Inherits Component
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub
    End Class
End Namespace
