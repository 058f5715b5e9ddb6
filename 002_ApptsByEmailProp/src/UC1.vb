' A settings page for the appointments-by-email feature, hosted through IModulePropAPI. On Load it
' fills captions and defaults from a language-string collection, builds per-control help text,
' then reads saved values from the registry with GetSetting under m_section. Edits to the boxes
' and check boxes, or a mail folder picked through Outlook's PickFolder, mark the page dirty and
' call the host's OnStatusChange. Apply writes every value back with SaveSetting and clears the
' flag. Moving the mouse over a control sends that control's help text to the host's SetHotHelp,
' skipping repeats.
#Region " Option Statements "

Option Strict Off
Option Explicit On

#End Region

Imports ElnetoInterfaceEngine
Imports ElnetoShared.CYSUtil

Partial Public Class UC1
    Implements IModulePropAPI

#Region " Constants "

    ''' <summary>
    ''' Used both as the registry section for GetSetting/SaveSetting and as the section passed to
    ''' YSUtil_LoadLanguageStrings, so the saved values and the language strings share one name.
    ''' </summary>
    Private Const m_section As String = "ApptsByEmail"

#End Region

#Region " Member Variables "

    ''' <summary>
    ''' Typed as Object, so OnStatusChange, SetHotHelp and OutlookApplication are resolved late at
    ''' run time, which Option Strict Off allows.
    ''' </summary>
    Private m_host As Object

    Private m_isDirty As Boolean  'dirty value of the control -- maintained locally
    ''' <summary>
    ''' True only inside UserControl_Show, so that the TextChanged and CheckStateChanged events
    ''' raised while controls are filled do not mark the page dirty.
    ''' </summary>
    Private m_initializing As Boolean
    ''' <summary>
    ''' Outlook EntryID and StoreID of a folder picked in this session. LoadValues resets both to
    ''' empty, and Apply saves them only when non-empty, so the saved IDs are kept unless a new
    ''' folder is chosen.
    ''' </summary>
    Private m_entryId As String
    Private m_storeId As String
    ''' <summary>
    ''' Name of the control whose help was last sent, so HandleMouseMove does not resend it on every
    ''' mouse move over that control.
    ''' </summary>
    Private m_lastHotHelp As String
    ''' <summary>
    ''' Sent with every help update. RefreshErrorState sets it to empty and nothing else sets it.
    ''' </summary>
    Private m_errorState As String
    ''' <summary>
    ''' Help strings keyed by control Name, rebuilt by LoadHelpText on each Load.
    ''' </summary>
    Private m_helpTexts As Collection

    'object for localized language strings
    Private m_langStrings As Collection

#End Region

#Region " Private Functions and Routines "

    Private Sub SetDirty()
        ' This is called any time the user makes a change.
        ' It sets the member variable that keeps track of the
        ' enabled state of this control.
        On Error GoTo ErrorHandler

        Dim errorMsg As String

        ' While initializing, the flag and the host are left alone. Only the help refresh below
        ' still runs.
        If (m_initializing = False) Then
            m_isDirty = True

            If (Not m_host Is Nothing) Then
                Call m_host.OnStatusChange()
            End If
        End If

        ' This runs even during Load and clears the host's hot help, because RefreshErrorState
        ' passes an empty control name.
        Call RefreshErrorState()
        Exit Sub

ErrorHandler:
        errorMsg = "Error occurred.  Reason: " & Err.Description
        Call YSUtil_MsgBox(errorMsg, MsgBoxStyle.OkOnly, "ApptsByEmail.SetDirty")
    End Sub

#End Region

#Region " Eventhandlers "

    Private Sub chkEmailHelpWanted_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEmailHelpWanted.CheckStateChanged
        Call SetDirty()
    End Sub

    Private Sub chkRepliesWanted_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRepliesWanted.CheckStateChanged
        Call SetDirty()
    End Sub

    Private Sub cmdChooseFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChooseFolder.Click
        Dim outlookApp As Microsoft.Office.Interop.Outlook.Application
        Dim theFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim [nameSpace] As Microsoft.Office.Interop.Outlook.NameSpace

        'get outlook application object from mainline
        outlookApp = m_host.OutlookApplication
        ' PickFolder shows Outlook's folder dialog and returns Nothing when the user cancels.
        [nameSpace] = outlookApp.GetNamespace("MAPI")
        theFolder = [nameSpace].PickFolder()

        If Not theFolder Is Nothing Then
            ' A non-mail folder is rejected with language string 45, and the previous folder name
            ' and IDs stay as they were.
            If theFolder.DefaultItemType <> Microsoft.Office.Interop.Outlook.OlItemType.olMailItem Then
                'only Mail items can be handled for now
                Call MsgBox(YSUtil_GetHelpForControl(m_langStrings, CStr(45)), MsgBoxStyle.MsgBoxSetForeground, "ApptsByEmail.ChooseFolder")
            Else
                ' TextChanged already calls SetDirty when the name changes. The explicit call
                ' below also covers a different folder with the same name, where no TextChanged
                ' event fires.
                txtFolderName.Text = theFolder.Name
                m_entryId = theFolder.EntryID
                m_storeId = theFolder.StoreID
                cmdChooseFolder.Focus()
                Call SetDirty()
            End If
        Else
            cmdChooseFolder.Focus()
        End If

        ' Drops the references to the Outlook COM objects obtained above.
        theFolder = Nothing
        [nameSpace] = Nothing
        outlookApp = Nothing
    End Sub

    Private Sub Frame1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame1.MouseMove
        Call HandleMouseMove(Frame1.Name)
    End Sub

    Private Sub Frame2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame2.MouseMove
        Call HandleMouseMove(Frame2.Name)
    End Sub

    Private Sub txtReplySignature_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReplySignature.TextChanged
        Call SetDirty()
    End Sub

    Private Sub txtSubjectLine_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSubjectLine.TextChanged
        Call SetDirty()
    End Sub

    Private Sub txtFolderName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFolderName.TextChanged
        Call SetDirty()
    End Sub

    ''' <summary>
    ''' Order matters. Language strings must be loaded before LoadHelpText and
    ''' SetControlsWithLocalStrings read them. SetControlsWithLocalStrings puts default text into
    ''' the text boxes, which LoadValues then overwrites with the saved values.
    ''' </summary>
    Private Sub UserControl_Show() Handles MyBase.Load
        ' load initial values for all controls
        m_initializing = True
        Call YSUtil_LoadLanguageStrings(m_langStrings, m_section)
        Call LoadHelpText()
        Call SetControlsWithLocalStrings()
        Call LoadValues()
        Call RefreshErrorState()
        m_initializing = False
        m_isDirty = False
    End Sub

    Private Sub UserControl_Terminate()
        m_helpTexts = Nothing
        m_host = Nothing
    End Sub

#End Region

#Region " IModulePropAPI Interface "

    ''' <summary>
    ''' Numbers are keys into the language collection. Besides captions, it seeds the text boxes
    ''' with defaults (keys 5, 8 and 19).
    ''' </summary>
    Private Sub SetControlsWithLocalStrings()
        ' load the controls with data from the language file specified by the user
        vsIndexTab1.Text = YSUtil_GetHelpForControl(m_langStrings, CStr(0))
        Frame2.Text = YSUtil_GetHelpForControl(m_langStrings, CStr(2))
        Label3.Text = YSUtil_GetHelpForControl(m_langStrings, CStr(3))
        txtSubjectLine.Text = YSUtil_GetHelpForControl(m_langStrings, CStr(5))
        Label4.Text = YSUtil_GetHelpForControl(m_langStrings, CStr(6))
        txtFolderName.Text = YSUtil_GetHelpForControl(m_langStrings, CStr(8))
        cmdChooseFolder.Text = YSUtil_GetHelpForControl(m_langStrings, CStr(10))
        Frame1.Text = YSUtil_GetHelpForControl(m_langStrings, CStr(12))
        chkEmailHelpWanted.Text = YSUtil_GetHelpForControl(m_langStrings, CStr(14))
        chkRepliesWanted.Text = YSUtil_GetHelpForControl(m_langStrings, CStr(16))
        Label1.Text = YSUtil_GetHelpForControl(m_langStrings, CStr(17))
        txtReplySignature.Text = YSUtil_GetHelpForControl(m_langStrings, CStr(19))
    End Sub

    ''' <summary>
    ''' Only stores the reference. Until it is called, the host calls in SetDirty and
    ''' HandleMouseMove are skipped.
    ''' </summary>
    Public Sub SetHost(ByRef theHost As Object)
        m_host = theHost
    End Sub

    Public ReadOnly Property Dirty() As Boolean Implements IModulePropAPI.Dirty
        Get
            Dirty = m_isDirty
        End Get
    End Property

    Public WriteOnly Property Enabled() As Boolean Implements IModulePropAPI.Enabled
        Set(ByVal Value As Boolean)
            ' Late bound, so each child's Enabled is set by name. Only the direct children in
            ' MyBase.Controls are visited.
            Dim ctrl As Object

            For Each ctrl In MyBase.Controls
                ' Set the enabled property for all controls on this control
                ctrl.Enabled = Value
            Next

            ' The tab caption is recolored as well, so its title looks grayed when the page is
            ' disabled.
            If Value = True Then
                ' Enable title
                Me.vsIndexTab1.ForeColor = System.Drawing.SystemColors.ControlText
            Else
                ' Disable title
                Me.vsIndexTab1.ForeColor = System.Drawing.SystemColors.GrayText
            End If
        End Set
    End Property

    ''' <summary>
    ''' Check states are stored as their numeric text, so Checked becomes "1", which LoadValues
    ''' turns back into a state with CInt.
    ''' </summary>
    Public Sub Apply() Implements IModulePropAPI.Apply
        ' Save user input to registry
        Call SaveSetting(YSUtil_GetAppTitle, m_section, "SubjectLine", txtSubjectLine.Text)
        Call SaveSetting(YSUtil_GetAppTitle, m_section, "FolderName", txtFolderName.Text)
        ' Empty means no folder was picked since the last LoadValues, so the stored IDs are left
        ' untouched.
        If m_entryId <> "" Then
            Call SaveSetting(YSUtil_GetAppTitle, m_section, "FolderEntryId", m_entryId)
            Call SaveSetting(YSUtil_GetAppTitle, m_section, "FolderStoreId", m_storeId)
        End If
        Call SaveSetting(YSUtil_GetAppTitle, m_section, "EmailHelpWanted", CType(chkEmailHelpWanted.CheckState, String))
        Call SaveSetting(YSUtil_GetAppTitle, m_section, "RepliesWanted", CType(chkRepliesWanted.CheckState, String))
        Call SaveSetting(YSUtil_GetAppTitle, m_section, "ReplySignature", txtReplySignature.Text)

        m_isDirty = False
    End Sub

    ''' <summary>
    ''' lastLinenumber records which step was reached and is included in the error message. The
    ''' ErrorHandler stops at the first failure, so any later controls keep whatever text
    ''' SetControlsWithLocalStrings gave them.
    ''' </summary>
    Public Sub LoadValues()
        Dim errorMsg As String
        Dim lastLinenumber As Integer
        Dim subjectLine As String

        On Error GoTo ErrorHandler

        lastLinenumber = 2
        m_entryId = ""
        m_storeId = ""
        subjectLine = GetSetting(YSUtil_GetAppTitle, m_section, "SubjectLine", "Not Found")

        lastLinenumber = 4
        ' A missing SubjectLine is taken to mean first use. All defaults are then written to the
        ' registry, with EmailHelpWanted unchecked ("0") and RepliesWanted checked ("1").
        If subjectLine = "Not Found" Then
            'wasn't in registry -- get defaults from language file
            Call SaveSetting(YSUtil_GetAppTitle, m_section, "SubjectLine", YSUtil_GetHelpForControl(m_langStrings, CStr(5)))
            Call SaveSetting(YSUtil_GetAppTitle, m_section, "EmailHelpWanted", "0")
            Call SaveSetting(YSUtil_GetAppTitle, m_section, "RepliesWanted", "1")
            Call SaveSetting(YSUtil_GetAppTitle, m_section, "ReplySignature", YSUtil_GetHelpForControl(m_langStrings, CStr(50)))
            subjectLine = YSUtil_GetHelpForControl(m_langStrings, CStr(5))
        End If

        lastLinenumber = 6
        txtSubjectLine.Text = subjectLine

        lastLinenumber = 8
        ' Defaults to "Inbox" when no folder name has been saved.
        txtFolderName.Text = GetSetting(YSUtil_GetAppTitle, m_section, "FolderName", "Inbox")

        lastLinenumber = 14
        ' The saved entry ID goes into the Tag, or "Uninitialized" when there is none. m_entryId
        ' stays empty here.
        txtFolderName.Tag = GetSetting(YSUtil_GetAppTitle, m_section, "FolderEntryId", "Uninitialized")

        lastLinenumber = 16
        ' CInt raises an error on non-numeric stored text. That error jumps to ErrorHandler and
        ' skips the remaining steps.
        chkRepliesWanted.CheckState = CInt(GetSetting(YSUtil_GetAppTitle, m_section, "RepliesWanted", "1"))

        lastLinenumber = 18
        txtReplySignature.Text = GetSetting(YSUtil_GetAppTitle, m_section, "ReplySignature", YSUtil_GetHelpForControl(m_langStrings, CStr(50)))

        lastLinenumber = 20
        chkEmailHelpWanted.CheckState = CInt(GetSetting(YSUtil_GetAppTitle, m_section, "EmailHelpWanted", "0"))

        lastLinenumber = 22
        ' Always opens on the first tab.
        vsIndexTab1.SelectedIndex = 0

        Exit Sub

ErrorHandler:
        errorMsg = "Error occurred.  Reason: " & Err.Description & "  LastLineNumber: " & lastLinenumber
        Call YSUtil_MsgBox(errorMsg, MsgBoxStyle.OkOnly, "ApptsByEmail.LoadValues")
    End Sub

    ''' <summary>
    ''' Only "ResetHelpText" is acted on. It clears m_lastHotHelp so the next mouse move resends
    ''' help even over the same control. Every message gets "ok".
    ''' </summary>
    Public Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String Implements IModulePropAPI.SendPropMessage
        If theMessage = "ResetHelpText" Then
            m_lastHotHelp = ""
        End If
        SendPropMessage = "ok"
    End Function

#End Region

#Region " HotHelp Routines "

    Private Sub RefreshErrorState()
        'we don't have any examples here yet.  Refresh is a dummy so that we can call this routine if the
        'need comes up.
        m_errorState = ""
        Call HandleMouseMove("")
    End Sub

    ''' <summary>
    ''' An empty name clears the host's help. Otherwise help is sent only when the name differs from
    ''' the last one. For example, moving from txtSubjectLine onto Frame2 sends Frame2's text, and
    ''' further moves inside Frame2 send nothing.
    ''' </summary>
    Private Sub HandleMouseMove(ByRef theControlName As String)
        Dim currentHotHelp As String = ""

        If Not (m_host Is Nothing) Then
            If theControlName = "" Then
                m_lastHotHelp = ""
                Call m_host.SetHotHelp(currentHotHelp, m_errorState)
            ElseIf m_lastHotHelp <> theControlName Then
                m_lastHotHelp = theControlName

                currentHotHelp = YSUtil_GetHelpForControl(m_helpTexts, theControlName)
                Call m_host.SetHotHelp(currentHotHelp, m_errorState)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keys are control Names. Collection.Add fails on a duplicate key, so each control is added
    ''' once. A new Collection is created on each call, so reloading starts empty.
    ''' </summary>
    Private Sub LoadHelpText()
        'create new collection to hold help information
        m_helpTexts = New Collection

        'add help strings by control.  while this is tedious, it is also the best way to keep
        'changing language files and allowing it to work for any language
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, CStr(9)), cmdChooseFolder.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, CStr(4)), txtSubjectLine.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, CStr(7)), txtFolderName.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, CStr(13)), chkEmailHelpWanted.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, CStr(18)), txtReplySignature.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, CStr(15)), chkRepliesWanted.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, CStr(1)), Frame2.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, CStr(11)), Frame1.Name)
    End Sub

    ''' <summary>
    ''' The extra parentheses pass the name as a temporary value to the ByRef parameter, so
    ''' HandleMouseMove cannot change the control's Name.
    ''' </summary>
    Private Sub cmdChooseFolder_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdChooseFolder.MouseMove
        Call HandleMouseMove((cmdChooseFolder.Name))
    End Sub

    Private Sub txtSubjectLine_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtSubjectLine.MouseMove
        Call HandleMouseMove((txtSubjectLine.Name))
    End Sub

    Private Sub txtFolderName_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtFolderName.MouseMove
        Call HandleMouseMove((txtFolderName.Name))
    End Sub

    Private Sub chkEmailHelpWanted_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkEmailHelpWanted.MouseMove
        Call HandleMouseMove((chkEmailHelpWanted.Name))
    End Sub

    Private Sub txtReplySignature_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtReplySignature.MouseMove
        Call HandleMouseMove((txtReplySignature.Name))
    End Sub

    Private Sub chkRepliesWanted_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkRepliesWanted.MouseMove
        Call HandleMouseMove((chkRepliesWanted.Name))
    End Sub

#End Region

End Class
