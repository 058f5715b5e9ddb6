' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook): a plain in-memory
' Outlook with one store that holds the Inbox, Calendar, Outbox and Sent Items, with only the
' members the parts and the engine's stand-in use.
Imports System.Drawing
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlDefaultFolders
        olFolderOutbox = 4
        olFolderSentMail = 5
        olFolderInbox = 6
        olFolderCalendar = 9
    End Enum

    Public Enum OlItemType
        olMailItem = 0
        olAppointmentItem = 1
    End Enum

    Public Class Application
        Private ReadOnly m_session As New [NameSpace]()

        Public Function GetNamespace(ByVal type As String) As [NameSpace]
            ' The type argument is ignored, and the one session always comes back; Outlook
            ' supports only "MAPI" here.
            GetNamespace = m_session
        End Function

        Public Function CreateItem(ByVal itemType As OlItemType) As Object
            CreateItem = m_session.NewItem(itemType)
        End Function
    End Class

    Public Class [NameSpace]
        Private Const m_storeId As String = "0000000001"
        Private ReadOnly m_folders As New List(Of MAPIFolder)

        Friend Sub New()
            ' The IDs derive from the folder numbers, so they stay the same from run to run.
            m_folders.Add(New MAPIFolder(Me, "Inbox", OlDefaultFolders.olFolderInbox, OlItemType.olMailItem))
            m_folders.Add(New MAPIFolder(Me, "Calendar", OlDefaultFolders.olFolderCalendar, OlItemType.olAppointmentItem))
            m_folders.Add(New MAPIFolder(Me, "Outbox", OlDefaultFolders.olFolderOutbox, OlItemType.olMailItem))
            m_folders.Add(New MAPIFolder(Me, "Sent Items", OlDefaultFolders.olFolderSentMail, OlItemType.olMailItem))
        End Sub

        Friend ReadOnly Property StoreID() As String
            Get
                StoreID = m_storeId
            End Get
        End Property

        Public Function GetDefaultFolder(ByVal folderType As OlDefaultFolders) As MAPIFolder
            ' Any folder number missing from this list gives Nothing here, where Outlook raises an
            ' error for a folder it cannot find.
            GetDefaultFolder = m_folders.Find(Function(f) f.EntryID = MAPIFolder.MakeEntryId(folderType))
        End Function

        Public Function GetFolderFromID(ByVal entryId As String, Optional ByVal storeId As String = m_storeId) As MAPIFolder
            GetFolderFromID = m_folders.Find(Function(f) f.EntryID = entryId AndAlso f.StoreID = storeId)
            If GetFolderFromID Is Nothing Then Throw New ArgumentException("No folder has the ID " & entryId)
        End Function

        ''' <summary>Lets the user pick a folder from a list; Nothing when the dialog is cancelled.</summary>
        Public Function PickFolder() As MAPIFolder
            PickFolder = Nothing
            Using l_form As New Form(), l_list As New ListBox(), l_ok As New Button(), l_cancel As New Button()
                l_form.Text = "Select Folder"
                l_form.ClientSize = New Size(240, 170)
                l_form.StartPosition = FormStartPosition.CenterParent
                l_list.SetBounds(10, 10, 220, 115)
                l_list.DisplayMember = "Name"
                ' Only this store's four folders show, as a flat list, where Outlook's picker
                ' shows the folder tree of every open store.
                l_list.Items.AddRange(m_folders.ToArray())
                l_list.SelectedIndex = 0
                l_ok.SetBounds(70, 135, 75, 25)
                l_ok.Text = "OK"
                l_ok.DialogResult = DialogResult.OK
                l_cancel.SetBounds(155, 135, 75, 25)
                l_cancel.Text = "Cancel"
                l_cancel.DialogResult = DialogResult.Cancel
                l_form.Controls.AddRange(New Control() {l_list, l_ok, l_cancel})
                l_form.AcceptButton = l_ok
                l_form.CancelButton = l_cancel
                If l_form.ShowDialog() = DialogResult.OK Then PickFolder = l_list.SelectedItem
            End Using
        End Function

        Friend Function NewItem(ByVal itemType As OlItemType) As Object
            If itemType = OlItemType.olAppointmentItem Then
                NewItem = New AppointmentItem(Me)
            Else
                NewItem = New MailItem(Me)
            End If
        End Function
    End Class

    Public Class MAPIFolder
        Private ReadOnly m_name As String
        Private ReadOnly m_entryId As String
        Private ReadOnly m_session As [NameSpace]
        Private ReadOnly m_defaultItemType As OlItemType
        Private ReadOnly m_items As Items

        Friend Sub New(ByVal session As [NameSpace], ByVal name As String, ByVal folderType As OlDefaultFolders, ByVal defaultItemType As OlItemType)
            m_session = session
            m_name = name
            m_entryId = MakeEntryId(folderType)
            m_defaultItemType = defaultItemType
            m_items = New Items(session)
        End Sub

        Friend Shared Function MakeEntryId(ByVal folderType As OlDefaultFolders) As String
            MakeEntryId = "00000000" & CInt(folderType).ToString("X8")
        End Function

        Public ReadOnly Property Name() As String
            Get
                Name = m_name
            End Get
        End Property

        Public ReadOnly Property EntryID() As String
            Get
                EntryID = m_entryId
            End Get
        End Property

        Public ReadOnly Property StoreID() As String
            Get
                StoreID = m_session.StoreID
            End Get
        End Property

        Public ReadOnly Property DefaultItemType() As OlItemType
            Get
                DefaultItemType = m_defaultItemType
            End Get
        End Property

        Public ReadOnly Property Items() As Items
            Get
                Items = m_items
            End Get
        End Property
    End Class

    Public Class Items
        Implements IEnumerable

        Private ReadOnly m_session As [NameSpace]
        Friend ReadOnly List As New List(Of Object)

        Friend Sub New(ByVal session As [NameSpace])
            m_session = session
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Count = List.Count
            End Get
        End Property

        ''' <summary>The item at index, counted from 1.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                Item = List(index - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            GetEnumerator = List.GetEnumerator()
        End Function

        ''' <summary>A new item of the given type, kept in this collection.</summary>
        Public Function Add(ByVal itemType As OlItemType) As Object
            Add = m_session.NewItem(itemType)
            ' The new item joins the collection at once, where Outlook puts it in the folder only
            ' when it is saved.
            List.Add(Add)
        End Function

        ''' <summary>The items whose Start meets a filter such as "[Start] >= '12/20/2026'".</summary>
        Public Function Restrict(ByVal filter As String) As Items
            ' Only one [Start] condition with >= or <= is understood, and anything else throws,
            ' where Outlook accepts filters on many properties joined by And or Or.
            Dim l_match As Match = Regex.Match(filter, "^\s*\[Start\]\s*(>=|<=)\s*'([^']*)'\s*$")
            Dim l_limit As Date
            Dim l_start As Date

            If Not l_match.Success Then Throw New ArgumentException("Cannot parse the condition " & filter)
            l_limit = CDate(l_match.Groups(2).Value)
            Restrict = New Items(m_session)
            For Each l_item As Object In List
                If TypeOf l_item Is AppointmentItem Then
                    l_start = DirectCast(l_item, AppointmentItem).Start
                    If If(l_match.Groups(1).Value = ">=", l_start >= l_limit, l_start <= l_limit) Then Restrict.List.Add(l_item)
                End If
            Next
        End Function
    End Class

    Public Class MailItem
        Private ReadOnly m_session As [NameSpace]

        Friend Sub New(ByVal session As [NameSpace])
            m_session = session
        End Sub

        Public Property Subject As String = ""
        Public Property Body As String = ""
        Public Property [To] As String = ""
        ''' <summary>
        ''' SenderEmailAddress and ReceivedTime can be set here, where both are read-only in
        ''' Outlook.
        ''' </summary>
        Public Property SenderEmailAddress As String = ""
        Public Property UnRead As Boolean
        Public Property ReceivedTime As Date

        ''' <summary>A new mail to the sender that holds the original body.</summary>
        Public Function Reply() As MailItem
            Reply = New MailItem(m_session)
            Reply.To = SenderEmailAddress
            Reply.Subject = "RE: " & Subject
            ' The reply body is the original text alone, where Outlook puts a header with sender,
            ' date and subject above it.
            Reply.Body = Body
        End Function

        ''' <summary>Items live in memory only, so there is nothing to write.</summary>
        Public Sub Save()
        End Sub

        Public Sub Send()
            ' No mail leaves: it only lands in the Outbox, where Outlook would transmit it and
            ' file it in Sent Items.
            Move(m_session.GetDefaultFolder(OlDefaultFolders.olFolderOutbox))
        End Sub

        ''' <summary>Takes the mail out of whatever folder holds it and into destination.</summary>
        Public Function Move(ByVal destination As MAPIFolder) As Object
            For Each l_folder As OlDefaultFolders In [Enum].GetValues(GetType(OlDefaultFolders))
                m_session.GetDefaultFolder(l_folder).Items.List.Remove(Me)
            Next
            destination.Items.List.Add(Me)
            Move = Me
        End Function
    End Class

    Public Class AppointmentItem
        Private ReadOnly m_session As [NameSpace]

        Friend Sub New(ByVal session As [NameSpace])
            m_session = session
        End Sub

        Public Property Subject As String = ""
        Public Property Start As Date
        Public Property [End] As Date
        Public Property Location As String = ""
        Public Property Body As String = ""
        Public Property ReminderSet As Boolean

        ''' <summary>Puts the appointment into the Calendar, once.</summary>
        Public Sub Save()
            Dim l_calendar As Items = m_session.GetDefaultFolder(OlDefaultFolders.olFolderCalendar).Items
            If Not l_calendar.List.Contains(Me) Then l_calendar.List.Add(Me)
        End Sub
    End Class

    Public Class Explorer
    End Class

    Public Class Inspector
    End Class

End Namespace
