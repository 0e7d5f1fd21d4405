' Wraps a TX Text Control with file commands: open, save, save-as, PDF export, general export and
' inserting a file at the selection. It tracks the file name, title, stream type and dirty flag.
' Each command changes them only when the control reports a file actually loaded or saved. A
' tracked type of XMLFormat acts as a mode that changes which formats saving, export and insert
' offer. The TextControl property must be set before any command runs.
Imports TXTextControl

Public Class FileHandler
    ''' <summary>
    ''' Each constant is a flag combination passed to Load or Save to choose the formats offered.
    ''' The non-XML save and insert sets hold the same seven formats, while XML mode limits saving
    ''' to XML and inserting to the two plain-text types.
    ''' </summary>
    Private Const DefaultExportTypes As StreamType = StreamType.CascadingStyleSheet Or StreamType.AdobePDF
    Private Const DefaultSaveTypes As StreamType = StreamType.RichTextFormat Or StreamType.MSWord Or StreamType.HTMLFormat Or StreamType.PlainText Or StreamType.InternalUnicodeFormat Or StreamType.PlainAnsiText Or StreamType.InternalFormat
    Private Const DefaultInsertTypes As StreamType = StreamType.RichTextFormat Or StreamType.MSWord Or StreamType.HTMLFormat Or StreamType.PlainText Or StreamType.InternalUnicodeFormat Or StreamType.PlainAnsiText Or StreamType.InternalFormat
    Private Const XMLModeSaveTypes As StreamType = StreamType.XMLFormat
    Private Const XMLModeExportTypes As StreamType = StreamType.RichTextFormat Or StreamType.AdobePDF Or StreamType.MSWord Or StreamType.HTMLFormat Or StreamType.PlainText Or StreamType.InternalUnicodeFormat Or StreamType.PlainAnsiText Or StreamType.InternalFormat Or StreamType.CascadingStyleSheet
    Private Const XMLModeInsertTypes As StreamType = StreamType.PlainText Or StreamType.PlainAnsiText

    Private m_DocumentFileName As String = ""
    Private m_DocumentName As String = ""
    ''' <summary>
    ''' Holds the enum's default value until FileOpen or a save succeeds; InXMLMode and FileSave
    ''' read it.
    ''' </summary>
    Private m_DocumentStreamType As StreamType
    ''' <summary>
    ''' Every command dereferences this, so calling one before the TextControl property is set
    ''' throws a NullReferenceException.
    ''' </summary>
    Private m_TextControl As TextControl
    Private m_DocumentDirty As Boolean
    Private m_CSSFileName As String = ""
    Private m_CSSSaveMode As CssSaveMode
    Private m_PDFMasterPassword As String = ""
    Private m_PDFUserPassword As String = ""
    Private m_PDFDocumentAccessPermissions As DocumentAccessPermissions = DocumentAccessPermissions.AllowAll

    Public WriteOnly Property TextControl() As TextControl
        Set(ByVal Value As TextControl)
            m_TextControl = Value
        End Set
    End Property

    Public Property DocumentFileName() As String
        Get
            Return m_DocumentFileName
        End Get
        Set(ByVal Value As String)
            m_DocumentFileName = Value
        End Set
    End Property

    Public Property DocumentName() As String
        Get
            Return m_DocumentName
        End Get
        Set(ByVal Value As String)
            m_DocumentName = Value
        End Set
    End Property

    Public ReadOnly Property InXMLMode() As Boolean
        Get
            Return (m_DocumentStreamType = StreamType.XMLFormat)
        End Get
    End Property

    Public Property DocumentDirty() As Boolean
        Get
            Return m_DocumentDirty
        End Get
        Set(ByVal Value As Boolean)
            m_DocumentDirty = Value
        End Set
    End Property

    Public Property CSSFileName() As String
        Get
            Return m_CSSFileName
        End Get
        Set(ByVal Value As String)
            m_CSSFileName = Value
        End Set
    End Property

    Public Property CSSSaveMode() As CssSaveMode
        Get
            Return m_CSSSaveMode
        End Get
        Set(ByVal Value As CssSaveMode)
            m_CSSSaveMode = Value
        End Set
    End Property

    Public Property PDFMasterPassword() As String
        Get
            Return m_PDFMasterPassword
        End Get
        Set(ByVal Value As String)
            m_PDFMasterPassword = Value
        End Set
    End Property

    Public Property PDFUserPassword() As String
        Get
            Return m_PDFUserPassword
        End Get
        Set(ByVal Value As String)
            m_PDFUserPassword = Value
        End Set
    End Property

    Public Property PDFDocumentAccessPermissions() As DocumentAccessPermissions
        Get
            Return m_PDFDocumentAccessPermissions
        End Get
        Set(ByVal Value As DocumentAccessPermissions)
            m_PDFDocumentAccessPermissions = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when the control reports a loaded file. With no name, any stream type may
    ''' be loaded. Otherwise the format comes from the lower-cased extension, e.g. "Report.HTML"
    ''' loads as HTMLFormat. Any other extension makes no Load call.
    ''' </summary>
    Public Function FileOpen() As Boolean
        Dim bFileOpened As Boolean = False

        Dim LoadSettings As New LoadSettings()

        If (m_DocumentFileName = "") Then
            m_TextControl.Load(StreamType.All, LoadSettings)
        ElseIf m_DocumentFileName.ToLower().EndsWith(".rtf") Then
            m_TextControl.Load(m_DocumentFileName, StreamType.RichTextFormat, LoadSettings)
        ElseIf m_DocumentFileName.ToLower().EndsWith(".doc") Then
            m_TextControl.Load(m_DocumentFileName, StreamType.MSWord, LoadSettings)
        ElseIf m_DocumentFileName.ToLower().EndsWith(".txt") Then
            m_TextControl.Load(m_DocumentFileName, StreamType.PlainText, LoadSettings)
        ElseIf (m_DocumentFileName.ToLower().EndsWith(".htm") OrElse m_DocumentFileName.ToLower().EndsWith(".html")) Then
            m_TextControl.Load(m_DocumentFileName, StreamType.HTMLFormat, LoadSettings)
        End If

        ' Success is judged by LoadedFile, not by the branch taken. Name, title, format and page
        ' layout come from what was loaded, and the CSS save mode resets to None.
        If LoadSettings.LoadedFile <> "" Then
            m_DocumentFileName = LoadSettings.LoadedFile
            m_DocumentName = LoadSettings.DocumentTitle
            m_DocumentStreamType = LoadSettings.LoadedStreamType
            m_DocumentDirty = False

            m_TextControl.PageMargins = LoadSettings.PageMargins
            m_TextControl.PageSize = LoadSettings.PageSize
            m_CSSFileName = LoadSettings.CssFileName
            m_CSSSaveMode = CssSaveMode.None
            bFileOpened = True
        End If

        Return bFileOpened
    End Function

    Public Sub FileSave()
        Dim SaveSettings As New SaveSettings()

        SaveSettings.PageMargins = m_TextControl.PageMargins
        SaveSettings.PageSize = m_TextControl.PageSize
        SaveSettings.CssFileName = m_CSSFileName
        SaveSettings.CssSaveMode = m_CSSSaveMode

        ' With a known name the document is rewritten in its tracked format without offering
        ' choices. Otherwise the mode's save-type set is offered.
        If DocumentFileName IsNot Nothing AndAlso DocumentFileName <> "" Then
            m_TextControl.Save(DocumentFileName, m_DocumentStreamType, SaveSettings)
        Else
            If InXMLMode Then
                m_TextControl.Save(XMLModeSaveTypes, SaveSettings)
            Else
                m_TextControl.Save(DefaultSaveTypes, SaveSettings)
            End If
        End If

        ' A save that yields no file leaves name, format and dirty flag untouched.
        If SaveSettings.SavedFile <> "" Then
            m_DocumentFileName = SaveSettings.SavedFile
            m_DocumentStreamType = SaveSettings.SavedStreamType
            m_DocumentDirty = False
        End If
    End Sub

    Public Sub FileSaveAs()
        Dim SaveSettings As New SaveSettings()

        SaveSettings.PageMargins = m_TextControl.PageMargins
        SaveSettings.PageSize = m_TextControl.PageSize
        SaveSettings.CssFileName = m_CSSFileName
        SaveSettings.CssSaveMode = m_CSSSaveMode

        If InXMLMode Then
            m_TextControl.Save(XMLModeSaveTypes, SaveSettings)
        Else
            m_TextControl.Save(DefaultSaveTypes, SaveSettings)
        End If

        If SaveSettings.SavedFile <> "" Then
            ' A changed format clears the control and reads the saved file back, so the editor
            ' shows what the new format kept. For example, an RTF document saved as PlainText
            ' reloads as plain text.
            If m_DocumentStreamType <> SaveSettings.SavedStreamType Then
                m_TextControl.ResetContents()
                m_TextControl.Load(SaveSettings.SavedFile, SaveSettings.SavedStreamType)
            End If

            m_DocumentFileName = SaveSettings.SavedFile
            m_DocumentStreamType = SaveSettings.SavedStreamType
            m_DocumentDirty = False
        End If
    End Sub

    ''' <summary>
    ''' Only the PDF security settings are passed, and tracked state is unchanged. Any exception
    ''' from Save is shown in a message box instead of propagating.
    ''' </summary>
    Public Sub SavePDF()
        Dim SaveSettings As New SaveSettings()
        SaveSettings.UserPassword = m_PDFUserPassword
        SaveSettings.MasterPassword = m_PDFMasterPassword
        SaveSettings.DocumentAccessPermissions = m_PDFDocumentAccessPermissions

        Try
            m_TextControl.Save(StreamType.AdobePDF, SaveSettings)
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try
    End Sub

    Public Sub [Export]()
        Dim SaveSettings As New SaveSettings()
        SaveSettings.UserPassword = m_PDFUserPassword
        SaveSettings.MasterPassword = m_PDFMasterPassword
        SaveSettings.DocumentAccessPermissions = m_PDFDocumentAccessPermissions

        ' In XML mode every non-XML format is offered; otherwise only PDF and CSS. Tracked state
        ' is not updated.
        If InXMLMode Then
            m_TextControl.Save(XMLModeExportTypes, SaveSettings)
        Else
            m_TextControl.Save(DefaultExportTypes, SaveSettings)
        End If
    End Sub


    ''' <summary>
    ''' The file is loaded into the selection, not replacing the document. The document is marked
    ''' dirty only when something was inserted.
    ''' </summary>
    Public Sub Insert()
        Dim loadSettings As New LoadSettings()

        If InXMLMode Then
            m_TextControl.Selection.Load(XMLModeInsertTypes, loadSettings)
        Else
            m_TextControl.Selection.Load(DefaultInsertTypes, loadSettings)
        End If

        If (Not loadSettings Is Nothing) AndAlso loadSettings.LoadedFile <> "" Then
            m_DocumentDirty = True
        End If
    End Sub
End Class
