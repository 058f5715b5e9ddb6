Imports System.Runtime.InteropServices
Imports ElnetoShared
Imports ElnetoInterfaceEngine
Imports ElnetoInterfaceEngine.EventSelectors
Imports HookLibrary
Imports Outlook = Microsoft.Office.Interop.Outlook

Imports Redemption


''' <summary>
''' COM-visible module class driven by the engine through IModuleAPI. YSStartup must run first
''' because it stores m_engine, which every later call needs. YSExplorerOpen then subscribes to new
''' mail. Each new mail reaches YSItemEvent and passes through ProcessNewItem and ProcessEmail,
''' which may call AddToSchedule and ReplyToMessage. YSShutdown releases the references.
''' </summary>
<ProgId("CApptsByEmail_NET.CApptsByEmail")> _
Public Class CApptsByEmail
    Implements IModuleAPI

    ''' <summary>
    ''' Exposed through Key as the string "2" and also written to the AddInId setting at startup.
    ''' </summary>
    Const m_addInId As Integer = 2
    ''' <summary>
    ''' Serves as the registry section for every GetSetting/SaveSetting call, as the section passed
    ''' when loading language strings, and as the caption prefix in startup errors.
    ''' </summary>
    Const m_section As String = "ApptsByEmail"
    Const m_friendlyName As String = "Appointments By Email"
    ''' <summary>
    ''' Set once in YSStartup and then used for the Outlook application, logging, event subscription
    ''' and send/receive.
    ''' </summary>
    Private m_engine As IEngineAPI
    ''' <summary>
    ''' Filled by YSUtil_LoadLanguageStrings at startup and read by number through
    ''' YSUtil_GetHelpForControl when building reply text and conflict notes.
    ''' </summary>
    Private m_langStrings As Collection

    Private Sub Class_Terminate_Renamed()

        m_engine = Nothing

    End Sub

#Region "IModuleAPI Methods and properties"

    Private ReadOnly Property registryName() As String Implements ElnetoInterfaceEngine.IModuleAPI.RegistryName
        Get
            registryName = m_section
        End Get
    End Property

    Private ReadOnly Property friendlyName() As String Implements ElnetoInterfaceEngine.IModuleAPI.FriendlyName
        Get
            friendlyName = m_friendlyName
        End Get
    End Property

    Private ReadOnly Property Key() As String Implements ElnetoInterfaceEngine.IModuleAPI.Key
        Get
            ' The integer constant is implicitly converted to the String return type here.
            Key = m_addInId
        End Get
    End Property

    Private ReadOnly Property User() As String Implements ElnetoInterfaceEngine.IModuleAPI.User
        Get
            ' GetSetting is called with no default, so a missing UserName value yields an empty
            ' string.
            User = GetSetting(YSUtil_GetAppTitle(), m_section, "UserName")
        End Get
    End Property

    Private ReadOnly Property Version() As String Implements ElnetoInterfaceEngine.IModuleAPI.Version
        Get
            Version = My.Application.Info.Version.ToString()
        End Get
    End Property

    Private Function YSStartup(ByRef Engine As Object) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSStartup
        Const functionName = "YSStartup"
        On Error GoTo Proc_Err

        'Save a pointer to the Core Engine here for future reference
        YSUtil_LoadLanguageStrings(m_langStrings, m_section)
        ' Only the first engine passed in is kept; a later YSStartup call reloads the language
        ' strings but does not replace the stored engine.
        If m_engine Is Nothing Then
            m_engine = Engine
        End If

        'Save AddInId so Jabber can find me for sending messages later
        SaveSetting(YSUtil_GetAppTitle(), m_section, "AddInId", m_addInId)
        YSStartup = 0

Proc_Exit:
        Exit Function

Proc_Err:
        ' Any failure shows a message box and makes the function return 1 instead of 0; Resume
        ' Proc_Exit clears the error state before leaving.
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , m_section & ".Startup")
        Err.Clear()
        YSStartup = 1
        Resume Proc_Exit

    End Function

    Private Function YSShutdown() As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSShutdown
        Const functionName = "YSShutdown"
        On Error GoTo Proc_Err

        'Cleanup!...Close out the Redemption
        Dim redemptionUtils As Redemption.MAPIUtils
        ' Created late-bound by ProgID; Cleanup is called before the reference is dropped so the
        ' library can release its session.
        redemptionUtils = CreateObject("SSOutlook.SSMAPIUtils")
        redemptionUtils.Cleanup()
        redemptionUtils = Nothing

        Dim l_log As New CLog
        l_log.SaveMessage(m_section, "Shutdown", "ApptsByEmail is stopping")
        l_log = Nothing

        ' Clearing these references means any engine-dependent method called after shutdown would
        ' fail until YSStartup runs again.
        m_engine = Nothing
        m_langStrings = Nothing
        YSShutdown = 0

Proc_Exit:
        Exit Function

Proc_Err:
        YSUtil_MsgBox("Error ocurred during shutdown.  Reason: " & Err.Description, , "ApptsByEmail.YSShutdown")
        Resume Proc_Exit

    End Function


    Private Function YSSendMessage(ByRef theMessage As String) As String _
           Implements ElnetoInterfaceEngine.IModuleAPI.YSSendMessage
        Const functionName = "SendMessage"
        On Error GoTo Proc_Err

        ' Returns "noerror" for any input without reading theMessage.
        Return "noerror"

Proc_Exit:
        Exit Function

Proc_Err:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "ApptsByEmail.SendMessage")
        Resume Proc_Exit

    End Function

    Private Function YSExplorerOpen(ByVal explorer As Outlook.Explorer) As Integer _
           Implements ElnetoInterfaceEngine.IModuleAPI.YSExplorerOpen
        'Setup Outlook event subscriptions here

        'Subscribe to New Items in the watched folder (the Inbox by default)
        Dim l_folderEntryId As String = ""
        Dim l_folderStoreId As String = ""
        ' Both IDs are filled by reference, either from saved settings or from the default Inbox.
        GetFolderToWatch(l_folderEntryId, l_folderStoreId)
        ' Requires m_engine to be set by YSStartup first. After this subscription, new items in
        ' that folder arrive through YSItemEvent with the NewMailItem selector.
        m_engine.YSSubscribeToItemEvent(Me, EventSelectorType.NewMailItem, l_folderEntryId, l_folderStoreId)

    End Function

    ''' <summary>
    ''' This handler and the other empty ones below take no action and return the Integer default of
    ''' 0.
    ''' </summary>
    Private Function YSExplorerClose(ByVal explorer As Outlook.Explorer) As Integer _
           Implements ElnetoInterfaceEngine.IModuleAPI.YSExplorerClose

    End Function

    Private Function YSExplorerActivate(ByVal explorer As Outlook.Explorer) As Integer _
           Implements ElnetoInterfaceEngine.IModuleAPI.YSExplorerActivate

    End Function

    Private Function YSExplorerDeactivate(ByVal explorer As Outlook.Explorer) As Integer _
           Implements ElnetoInterfaceEngine.IModuleAPI.YSExplorerDeactivate

    End Function

    Private Function YSInspectorOpen(ByVal inspector As Outlook.Inspector) As Integer _
           Implements ElnetoInterfaceEngine.IModuleAPI.YSInspectorOpen

    End Function

    Private Function YSInspectorClose(ByVal inspector As Outlook.Inspector) As Integer _
           Implements ElnetoInterfaceEngine.IModuleAPI.YSInspectorClose

    End Function

    Private Function YSInspectorActivate(ByVal inspector As Outlook.Inspector) As Integer _
           Implements ElnetoInterfaceEngine.IModuleAPI.YSInspectorActivate

    End Function

    Private Function YSInspectorDeactivate(ByVal inspector As Outlook.Inspector) As Integer _
           Implements ElnetoInterfaceEngine.IModuleAPI.YSInspectorDeactivate

    End Function

    Private Function YSButtonAction(ByRef buttonId As Integer, ByRef CancelDefault As Boolean) As Integer _
           Implements ElnetoInterfaceEngine.IModuleAPI.YSButtonAction

    End Function

    Private Function YSMenuAction(ByRef menuId As Integer, ByRef CancelDefault As Boolean) As Integer _
           Implements ElnetoInterfaceEngine.IModuleAPI.YSMenuAction

    End Function

    Private Function YSHotkeyAction(ByRef theHotkey As KeyStroke) As Integer _
           Implements ElnetoInterfaceEngine.IModuleAPI.YSHotkeyAction

    End Function

    Private Function YSItemEvent(ByRef EventSelector As EventSelectorType, _
                                  ByRef item As Object, ByRef Cancel As Boolean, _
                                  ByRef itemParentEntryId As String, _
                                  ByRef itemParentFolderId As String) As Integer Implements IModuleAPI.YSItemEvent
        'Act on NewItemAdded event to catch new items arriving
        If EventSelector = EventSelectorType.NewMailItem Then
            ' Only items whose type name is "MailItem" go on to processing; any other item type
            ' arriving in the folder is ignored.
            Select Case OutlookTypeName(item)
                Case "MailItem"
                    ProcessNewItem(item)
            End Select
        End If

    End Function

#End Region

#Region "Private Utility functions"

    ''' <summary>
    ''' Thin wrapper that passes this module to the engine's logger, although most of the code calls
    ''' m_engine.WriteToLog directly.
    ''' </summary>
    Private Sub WriteToLog(ByRef functionName As String, ByRef msg As String)

        m_engine.WriteToLog(Me, functionName, msg)

    End Sub

    Private Sub GetFolderToWatch(ByRef folderEntryId As String, ByRef folderStoreId As String)
        'Use the saved folder to watch, or the Outlook Inbox by default

        Dim olNS As Outlook.NameSpace
        Dim olFolder As Outlook.MAPIFolder
        Dim folderName As String
        ' "Uninitialized" acts as a sentinel default, so the Inbox branch below runs on first use
        ' and whenever the entry ID is blank.
        folderEntryId = GetSetting(YSUtil_GetAppTitle(), m_section, "FolderEntryId", "Uninitialized")
        folderStoreId = GetSetting(YSUtil_GetAppTitle(), m_section, "FolderStoreId", "Uninitialized")
        If folderEntryId = "Uninitialized" Or _
           folderEntryId = "" Then
            m_engine.WriteToLog(Me, "GetFolderToWatch", "Using default folder (Inbox)")
            olNS = m_engine.olApp.GetNamespace("MAPI")
            olFolder = olNS.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
            ' Saving the Inbox's name and IDs means later calls read these settings and take the
            ' Else branch without touching Outlook.
            SaveSetting(YSUtil_GetAppTitle(), m_section, "FolderName", olFolder.Name)
            SaveSetting(YSUtil_GetAppTitle(), m_section, "FolderEntryId", olFolder.EntryID)
            SaveSetting(YSUtil_GetAppTitle(), m_section, "FolderStoreId", olFolder.StoreID)
            folderEntryId = olFolder.EntryID
            folderStoreId = olFolder.StoreID
            olFolder = Nothing
            olNS = Nothing
        Else
            ' This branch only logs the folder name. The IDs used for the subscription are the
            ' ones read from settings above.
            folderName = GetSetting(YSUtil_GetAppTitle(), m_section, "FolderName", "Inbox")
            m_engine.WriteToLog(Me, "GetFolderToWatch", "Using " & folderName)
        End If
    End Sub

    Private Function ProcessNewItem(ByRef olItem As Object) As Integer
        Const functionName = "ProcessNewItem"
        On Error GoTo Proc_Err

        Dim l_item As Object
        Dim l_itemSubject As String
        Dim l_watchSubject As String
        Dim l_line As Integer
        ProcessNewItem = 0

        ' "Not Found" works as a sentinel. Until a SubjectLine setting exists, every new mail is
        ' skipped and ProcessNewItem returns 0.
        l_watchSubject = GetSetting(YSUtil_GetAppTitle(), m_section, "SubjectLine", "Not Found")
        'Trap Line Number
        l_line = 10
        ' The l_line assignments are breadcrumbs only; the error handler reports the last value so
        ' a failure can be placed within this method.
        If l_watchSubject <> "Not Found" Then
            m_engine.WriteToLog(Me, functionName, "Subject line to scan for: " & l_watchSubject)
            'Trap Line Number
            l_line = 12
            'Do case-insensitive compare of the watched subject and the item's subject
            l_watchSubject = LCase(l_watchSubject)

            'Trap Line Number
            l_line = 28
            ' The Outlook item is wrapped in a late-bound object, and Subject is read through the
            ' wrapper rather than from the item directly.
            l_item = CreateObject("SSOutlook.SSSafeMailItem")
            l_line = 30
            l_item.item = olItem
            'Trap Line Number
            l_line = 32
            l_itemSubject = l_item.Subject
            'Trap Line Number
            l_line = 34
            l_itemSubject = LCase(l_itemSubject)
            ' Both strings are lowercased first, so "Book Meeting" and "book meeting" are treated
            ' alike. Any nonzero result from YSUtil_Compare counts as a match.
            If YSUtil_Compare(l_itemSubject, l_watchSubject) <> 0 Then
                l_line = 35
                m_engine.WriteToLog(Me, functionName, "Match found")
                l_line = 36
                ProcessEmail(l_item)
            End If
            ' Releases the wrapper whether or not the subject matched.
            l_item = Nothing
        End If

Proc_Exit:
        Exit Function

Proc_Err:
        ' The error is reported with the last breadcrumb and then cleared by Resume. The return
        ' value stays 0 because it was set at entry.
        YSUtil_MsgBox("Error occurred at line " & l_line & ".  Reason: " & Err.Description, , m_section & ".ProcessNewItem")
        Resume Proc_Exit

    End Function

    Private Sub ProcessEmail(ByRef email As Object)
        Const functionName = "ProcessEmail"
        On Error GoTo Proc_Err

        Dim l_replyText As String = ""
        Dim l_replyMessage As String
        Dim l_parse As CParse
        Dim l_item As Object
        Dim l_body As String
        Dim l_sentOn As String
        Dim l_helpWanted As Integer
        Dim l_repliesWanted As Integer
        Dim l_addToSchedule As Boolean
        Dim l_parseResult As Integer
        Dim l_result As String
        Dim l_appt As Outlook.AppointmentItem
        Dim l_continue As Boolean
        Dim l_stage As Integer

        ' l_stage serves the same breadcrumb role as l_line elsewhere and appears in the error
        ' message at Proc_Err.
        l_stage = 2
        ' The email is marked read before any parsing, so rejected or failed emails also end up
        ' read.
        email.UnRead = False
        l_stage = 6
        l_parse = New CParse
        l_stage = 8
        l_body = email.Body()
        l_stage = 12
        m_engine.writeToLog(Me, functionName, "Entering ProcessEmail with body: " & l_body)

        l_stage = 22
        ' A new, unsaved appointment is created and then wrapped. ParseAppointment fills its
        ' fields through the wrapper, and AddToSchedule later saves it.
        l_appt = m_engine.olApp.CreateItem(Outlook.OlItemType.olAppointmentItem)
        l_item = CreateObject("SSOutlook.SSSafeAppointmentItem")
        l_item.item = l_appt
        ' The received time is passed as a string so the parser can use it when reading the body.
        l_sentOn = email.ReceivedTime.ToString()

        'Reject if parse function thinks it's an invalid appointment
        l_parseResult = l_parse.ParseAppointment(l_body, l_item, l_replyText, l_sentOn)
        l_stage = 24
        l_continue = True
        ' A parse result of -1 is the only rejection signal checked here; any other value is
        ' treated as a valid appointment.
        If l_parseResult = -1 Then
            m_engine.writeToLog(Me, functionName, "Email appointment rejected: " & l_replyText)
            ' The stored string is implicitly converted to Integer, so "0" (the default)
            ' suppresses the help reply and any nonzero value sends l_replyText back to the
            ' sender.
            l_helpWanted = GetSetting(YSUtil_GetAppTitle(), m_section, "EmailHelpWanted", "0")
            If l_helpWanted Then
                l_stage = 26
                ReplyToMessage(email, l_replyText)
            End If
            l_stage = 28
            l_continue = False
        End If
        If l_continue Then
            'Add to Scheduler
            m_engine.writeToLog(Me, functionName, "Email appointment accepted for " & l_item.Start & " (at " & Now & ")")

            'First Reject if appointment occurs in the past
            l_stage = 30
            ' A past appointment is answered with the rejection text and is never saved. This
            ' reply is sent whatever the RepliesWanted setting says.
            If CDate(l_item.Start) < Now Then
                l_stage = 32
                l_replyMessage = YSUtil_GetHelpForControl(m_langStrings, 46) & vbCrLf & vbCrLf & YSUtil_GetHelpForControl(m_langStrings, 56) & l_replyText
                m_engine.writeToLog(Me, functionName, "Email appointment now rejected (it occurs in the past)")
                ReplyToMessage(email, l_replyMessage)
            Else
                'It's not in the past, try to add it to the calendar now
                l_stage = 34
                l_result = ""
                m_engine.WriteToLog(Me, functionName, "Email appointment being added to the Outlook schedule")
                ' AddToSchedule returns True only if the save completed. l_result receives a
                ' conflict or adjacency note, or stays empty if there was none.
                l_addToSchedule = AddToSchedule(l_item, l_result)
                'Generate reply note...
                'Check to see if we need to reply to (acknowledge) the sender
                l_stage = 36
                ' For example, with a conflict note the reply is string 46, a blank line, string
                ' 47, a line break, string 48 plus the note, then string 49 plus the start time
                ' and a period.
                l_replyMessage = YSUtil_GetHelpForControl(m_langStrings, 46) & vbCrLf & vbCrLf & YSUtil_GetHelpForControl(m_langStrings, 47)
                If l_result <> "" Then
                    l_replyMessage = l_replyMessage & vbCrLf & YSUtil_GetHelpForControl(m_langStrings, 48) & l_result
                End If
                l_replyMessage = l_replyMessage & YSUtil_GetHelpForControl(m_langStrings, 49) & CStr(l_item.Start) & "."
                m_engine.writeToLog(Me, functionName, "Reply message generated: " & l_replyMessage)
                ' The default is "1", so acknowledgements are sent unless RepliesWanted is set to
                ' 0. Both this setting and a successful save are required before replying.
                l_repliesWanted = GetSetting(YSUtil_GetAppTitle(), m_section, "RepliesWanted", "1")
                If l_addToSchedule And l_repliesWanted <> 0 Then
                    'send it!
                    l_stage = 38
                    ReplyToMessage(email, l_replyMessage)
                End If
                l_stage = 40
            End If
        End If
        ' Releasing the wrapper and the appointment here does not undo the save; an unsaved
        ' appointment from a rejected email is simply discarded.
        l_item = Nothing
        l_appt = Nothing

Proc_Exit:
        Exit Sub
Proc_Err:
        YSUtil_MsgBox("Error occurred - could not process email.  LastLineNumber: " & l_stage & "; Reason: " & Err.Description, , "Appointments By Email - Process New Email")
        Err.Clear()
        Resume Proc_Exit

    End Sub

    ''' <summary>
    ''' Returns True only after the reply has been saved, sent and a send/receive has been
    ''' requested. Any failure shows a message and returns False.
    ''' </summary>
    Private Function ReplyToMessage(ByRef message As Object, ByRef replyMessage As String) As Boolean
        Const functionName = "ReplyToMessage"
        On Error GoTo Proc_Err

        Dim newMessage As Outlook.MailItem
        Dim l_item As Object
        Dim l_replySignature As String
        ReplyToMessage = False

        ' Reply() builds a new mail addressed to the original sender. Its body is then edited
        ' through a wrapper object.
        newMessage = message.Reply()
        l_item = CreateObject("SSOutlook.SSSafeMailItem")
        l_item.item = newMessage
        ' When no ReplySignature is saved, the language string 50 is used as the signature.
        l_replySignature = GetSetting(YSUtil_GetAppTitle(), m_section, "ReplySignature", YSUtil_GetHelpForControl(m_langStrings, 50))
        ' The reply text comes first, then a blank line, the indented signature, another blank
        ' line, and finally the body Outlook pre-filled in the reply.
        l_item.Body = replyMessage & vbCrLf & vbCrLf & "  " & l_replySignature & vbCrLf & vbCrLf & l_item.Body
        l_item.Save()
        l_item.Send()
        ' Asking the engine to press send/receive pushes the reply out right away rather than
        ' waiting for the next scheduled send.
        m_engine.YSPressSendReceiveButton()
        ReplyToMessage = True

Proc_Exit:
        Exit Function
Proc_Err:
        YSUtil_MsgBox("Error occurred - could not reply to message: " & Err.Description, , "ApptsByEmail.ReplyToMessage")
        Err.Clear()
        Resume Proc_Exit

    End Function

    Private Function AddToSchedule(ByRef olAppt As Object, ByRef replyNote As String) As Boolean
        Const functionName = "AddToSchedule"
        Dim l_line As Integer = 2
        On Error GoTo Proc_Err

        Dim l_calendar As Outlook.MAPIFolder
        Dim l_appts As Outlook.Items
        Dim l_appt As Object
        Dim l_restrictString As String
        Dim l_apptIndex As Integer
        ' Starts as False, and the error path leaves it False, so callers see True only after Save
        ' succeeds.
        AddToSchedule = False
        Dim l_ol As Outlook.Application = m_engine.olApp
        l_line = 4
        Dim l_ns As Outlook.NameSpace = l_ol.GetNamespace("MAPI")

        l_line = 6
        l_calendar = l_ns.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
        l_line = 8
        l_appts = l_calendar.Items
        'Add Containment Restriction, restricts to approx 48 hour search
        l_restrictString = DateAdd(DateInterval.Day, -1, olAppt.Start)
        ' The window runs from one day before to one day after the new start, as short dates. The
        ' two Restrict calls narrow the calendar items in turn.
        l_restrictString = FormatDateTime(l_restrictString, DateFormat.ShortDate)
        l_appts = l_appts.Restrict("[Start] >= '" & l_restrictString & "'")
        l_restrictString = DateAdd(DateInterval.Day, 1, olAppt.Start)
        l_restrictString = FormatDateTime(l_restrictString, DateFormat.ShortDate)
        l_appts = l_appts.Restrict("[Start] <= '" & l_restrictString & "'")
        ' Outlook Items collections are 1-based. With no items in the window the loop body never
        ' runs and no note is set.
        For l_apptIndex = 1 To l_appts.Count
            l_line = 10
            ' Only appointment items are compared; other item types in the calendar are skipped.
            If OutlookTypeName(l_appts.Item(l_apptIndex)) = "AppointmentItem" Then
                l_line = 11
                l_appt = l_appts.Item(l_apptIndex)
                l_line = 12
                ' Each check overwrites replyNote, so the note reflects the last matching test on
                ' the last conflicting appointment. For a new 10:00–11:00 slot, an existing
                ' 10:30–11:30 entry triggers the check below (note 52), while one ending at 10:00
                ' triggers the final check (note 54).
                If l_appt.Start = olAppt.Start Then
                    replyNote = YSUtil_GetHelpForControl(m_langStrings, 51) & l_appt.Subject & "' (" & l_appt.Start & " - " & l_appt.End & ")."
                End If
                If olAppt.Start < l_appt.Start And l_appt.Start < olAppt.End Then
                    replyNote = YSUtil_GetHelpForControl(m_langStrings, 52) & l_appt.Subject & "' (" & l_appt.Start & " - " & l_appt.End & ")."
                End If
                If l_appt.Start < olAppt.Start And olAppt.Start < l_appt.End Then
                    replyNote = YSUtil_GetHelpForControl(m_langStrings, 52) & l_appt.Subject & "' (" & l_appt.Start & " - " & l_appt.End & ")."
                End If
                If olAppt.Start < l_appt.Start And l_appt.End < olAppt.End Then
                    replyNote = YSUtil_GetHelpForControl(m_langStrings, 52) & l_appt.Subject & "' (" & l_appt.Start & " - " & l_appt.End & ")."
                End If
                If l_appt.Start < olAppt.Start And olAppt.End < l_appt.End Then
                    replyNote = YSUtil_GetHelpForControl(m_langStrings, 52) & l_appt.Subject & "' (" & l_appt.Start & " - " & l_appt.End & ")."
                End If
                If l_appt.Start = olAppt.End Then
                    replyNote = YSUtil_GetHelpForControl(m_langStrings, 53) & l_appt.Subject & "' (" & l_appt.Start & " - " & l_appt.End & ")."
                End If
                If l_appt.End = olAppt.Start Then
                    replyNote = YSUtil_GetHelpForControl(m_langStrings, 54) & l_appt.Subject & "' (" & l_appt.Start & " - " & l_appt.End & ")."
                End If
            End If
            l_appt = Nothing
        Next

        l_line = 16
        ' Conflicts found above never block the save; they only shape the reply note returned to
        ' ProcessEmail.
        olAppt.ReminderSet = True
        l_line = 18
        ' Saving an item created through CreateItem stores it in the default calendar, the same
        ' folder that was searched above.
        olAppt.Save()
        l_line = 20
        AddToSchedule = True
        ' Logs the saved appointment's key fields for later tracing.
        Dim TextMsg As String = "StartTime: " & olAppt.Start() & "; Subject: " & olAppt.Subject() & "; End Time: " & olAppt.End() & "; Message: " & olAppt.Body() & ";"
        m_engine.WriteToLog(Me, functionName, "Email appointment added => " & TextMsg)

Proc_Exit:
        l_ol = Nothing
        Exit Function
Proc_Err:
        YSUtil_MsgBox("Error occurred - could not add appointment to schedule.  Reason: " & Err.Description & vbCrLf & "LastLineNumber: " & l_line, , "ApptsByEmail.AddToSchedule")
        ' After the line-number message, the appointment's own fields are shown to help diagnose
        ' which email failed. Accessing them can itself raise another error here.
        If Not olAppt Is Nothing Then
            'Do some ugly error reporting with the current appointment
            Dim NewMsg As String = "StartTime: " & olAppt.Start() & "; Subject: " & olAppt.Subject() & "; End Time: " & olAppt.End() & "; Message: " & olAppt.Body() & ";"
            YSUtil_MsgBox("Parameters: " & NewMsg, , "ApptsByEmail.AddToSchedule")
        End If
        Err.Clear()

    End Function

#End Region

End Class
