Imports System.IO
Imports ElnetoShared
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>The module's jobs, each through EngineHost's engine.</summary>
Public Class ModuleTests

    ''' <summary>
    ''' Each test builds its own engine. The day is three days ahead at midnight, so requests at
    ''' that day plus some hours lie in the future and are not refused as past.
    ''' </summary>
    Private ReadOnly m_engine As New Engine()
    Private ReadOnly m_day As Date = DateAdd(DateInterval.Day, 3, Today)

    Public Sub New()
        ClearSettings()
        ' The trigger "Appointment Request" appears in the default subject "Fwd: appointment
        ' REQUEST" only when case is ignored. A passing test therefore shows that the match
        ' ignores case and where the words sit.
        SaveSetting(YSUtil_GetAppTitle(), Section, "SubjectLine", "Appointment Request")
    End Sub

    Private ReadOnly Property Calendar() As Outlook.Items
        Get
            Calendar = Folder(m_engine, Outlook.OlDefaultFolders.olFolderCalendar).Items
        End Get
    End Property

    Private ReadOnly Property Sent() As Outlook.Items
        Get
            Sent = Folder(m_engine, Outlook.OlDefaultFolders.olFolderSentMail).Items
        End Get
    End Property

    Private Function Request(ByVal body As String, Optional ByVal subject As String = "Fwd: appointment REQUEST") As Outlook.MailItem
        ' The assertions follow the call directly, so the module must handle the mail while
        ' Deliver runs.
        Request = m_engine.Deliver("alice@example.com", subject, Now, body)
    End Function

    <Fact>
    Public Sub StartsSavingItsIdAndLogsItsShutdown()
        Dim l_module = StartModule(m_engine)
        ' The log lies in local application data and is named after the application title; its
        ' last line must record the shutdown.
        Dim l_log As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), YSUtil_GetAppTitle() & ".log")

        Assert.Equal("Appointments By Email", l_module.FriendlyName)
        Assert.Equal(Section, l_module.RegistryName)
        Assert.Equal("2", GetSetting(YSUtil_GetAppTitle(), Section, "AddInId"))
        Assert.Equal(0, l_module.YSShutdown())
        Assert.EndsWith("[ApptsByEmail] Shutdown: ApptsByEmail is stopping", File.ReadAllLines(l_log).Last())
    End Sub

    <Fact>
    Public Sub WatchesTheInboxByDefaultAndTheSavedFolderOtherwise()
        Dim l_sentFolder As Outlook.MAPIFolder = Folder(m_engine, Outlook.OlDefaultFolders.olFolderSentMail)
        ' A second engine is used because the first engine's module already watches the Inbox; the
        ' saved EntryID and StoreID then pick the folder for the next start.
        Dim l_engine As New Engine()

        StartModule(m_engine)
        Assert.Equal("Inbox", m_engine.WatchedFolder.Name)
        Assert.Equal(m_engine.WatchedFolder.EntryID, GetSetting(YSUtil_GetAppTitle(), Section, "FolderEntryId"))

        SaveSetting(YSUtil_GetAppTitle(), Section, "FolderEntryId", l_sentFolder.EntryID)
        SaveSetting(YSUtil_GetAppTitle(), Section, "FolderStoreId", l_sentFolder.StoreID)
        StartModule(l_engine)
        Assert.Equal("Sent Items", l_engine.WatchedFolder.Name)
    End Sub

    <Fact>
    Public Sub AddsARequestToTheCalendarAndConfirmsItWithTheSignature()
        SaveSetting(YSUtil_GetAppTitle(), Section, "ReplySignature", "Kind regards, Carol")
        StartModule(m_engine)
        ' "End: 11:15" is only a time, so it takes the Start's date, giving the day at 11:15,
        ' which is AddHours(11.25).
        Dim l_mail = Request("Subject: Review" & vbCrLf & "Start: " & Written(m_day.AddHours(10)) & vbCrLf &
                             "End: 11:15" & vbCrLf & "Location: Room 4" & vbCrLf & "Notes: Bring the plans.")

        Dim l_appt As Outlook.AppointmentItem = Assert.Single(Calendar)
        Assert.Equal({m_day.AddHours(10), m_day.AddHours(11.25)}, {l_appt.Start, l_appt.End})
        Assert.Equal({"Review", "Room 4", "Bring the plans."}, {l_appt.Subject, l_appt.Location, l_appt.Body})
        Assert.True(l_appt.ReminderSet)
        ' The handled request is marked read.
        Assert.False(l_mail.UnRead)
        Dim l_reply As Outlook.MailItem = Assert.Single(Sent)
        Assert.Equal("alice@example.com", l_reply.To)
        ' The confirmation is text 46, a blank line, texts 47 and 49 with the start, then the
        ' signature indented by two spaces, then the request body echoed.
        Assert.StartsWith(Text(46) & vbCrLf & vbCrLf & Text(47) & Text(49) & CStr(l_appt.Start) & "." & vbCrLf & vbCrLf &
                          "  Kind regards, Carol" & vbCrLf & vbCrLf & "Subject: Review", l_reply.Body)
    End Sub

    <Fact>
    Public Sub SendsNoConfirmationWhenTheCalendarCannotTakeTheRequest()
        ' The handler closes the windows titled "ApptsByEmail.AddToSchedule" while they run their
        ' own message loop, so the failed add does not wait on a user.
        Dim l_boxes As New Timer With {.Interval = 50}

        'Close the error messages that the failed add shows
        AddHandler l_boxes.Tick,
            Sub()
                For Each l_form As Form In Application.OpenForms.OfType(Of Form)().ToArray()
                    If l_form.Text = "ApptsByEmail.AddToSchedule" Then l_form.Close()
                Next
            End Sub
        StartModule(m_engine)
        l_boxes.Start()
        'The clash search runs to the day after the Start, which the last day of the calendar has not
        Request("Start: " & Written(Date.MaxValue.Date.AddHours(10)))
        l_boxes.Stop()

        ' A failed add leaves no calendar entry and sends no confirmation.
        Assert.Empty(Calendar)
        Assert.Empty(Sent)
    End Sub

    <Theory>
    <InlineData(10, 10.5, 51)>
    <InlineData(10.5, 11.5, 52)>
    <InlineData(9, 10, 53)>
    <InlineData(11, 11.5, 54)>
    Public Sub NotesTheCalendarEntryThatARequestMeets(ByVal startHour As Double, ByVal endHour As Double, ByVal note As Integer)
        Dim l_existing As Outlook.AppointmentItem = m_engine.olApp.CreateItem(Outlook.OlItemType.olAppointmentItem)
        l_existing.Subject = "Team call"
        l_existing.Start = m_day.AddHours(10)
        l_existing.End = m_day.AddHours(11)
        l_existing.Save()
        StartModule(m_engine)

        Request("Start: " & Written(m_day.AddHours(startHour)) & vbCrLf & "End: " & Written(m_day.AddHours(endHour)))

        Assert.Equal(2, Calendar.Count)
        ' The note is text 47, a line break, text 48 and the row's text, then the entry's subject
        ' and its start and end in brackets.
        Assert.Contains(Text(47) & vbCrLf & Text(48) & Text(note) & "Team call' (" & l_existing.Start & " - " & l_existing.End & ").",
                        DirectCast(Assert.Single(Sent), Outlook.MailItem).Body)
    End Sub

    <Fact>
    Public Sub SendsUsageHelpForAnInvalidRequestOnlyWhenHelpIsWanted()
        StartModule(m_engine)
        Request("Start: someday")
        Assert.Empty(Sent)

        ' The setting is saved after the module starts, so it must be read for each mail. The
        ' second request gets reason 21 and the value.
        SaveSetting(YSUtil_GetAppTitle(), Section, "EmailHelpWanted", "1")
        Request("Start: someday")
        Assert.StartsWith(Text(21) & "someday" & vbCrLf & vbCrLf & Text(25), DirectCast(Assert.Single(Sent), Outlook.MailItem).Body)
        Assert.Empty(Calendar)
    End Sub

    <Fact>
    Public Sub RefusesARequestInThePast()
        StartModule(m_engine)
        ' A start one day back is refused: there is no calendar entry, and the reply is text 46, a
        ' blank line, and text 56.
        Request("Start: " & Written(DateAdd(DateInterval.Day, -1, Now)))

        Assert.Empty(Calendar)
        Assert.StartsWith(Text(46) & vbCrLf & vbCrLf & Text(56) & vbCrLf, DirectCast(Assert.Single(Sent), Outlook.MailItem).Body)
    End Sub

    <Fact>
    Public Sub LeavesAMailWithoutTheTriggerAlone()
        StartModule(m_engine)
        Dim l_mail = Request("Start: " & Written(m_day.AddHours(10)), "Lunch on Friday?")

        ' A subject without the trigger leaves the mail unread and the calendar and Sent folder
        ' untouched.
        Assert.True(l_mail.UnRead)
        Assert.Empty(Calendar)
        Assert.Empty(Sent)
    End Sub

End Class
