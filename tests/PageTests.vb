Imports ElnetoShared
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>The settings page's jobs, each with EngineHost's options window as its host.</summary>
Public Class PageTests
    Implements IDisposable

    Private ReadOnly m_engine As New Engine()
    ''' <summary>
    ''' Open sets the window, and Dispose uses it, so every test must call Open.
    ''' </summary>
    Private m_window As OptionsForm

    Public Sub New()
        ' Clearing the settings lets the first Open show the defaults.
        ClearSettings()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_window.Dispose()
    End Sub

    Private Sub Open()
        ' Disposing the old window lets a new one load the settings afresh. DoEvents lets the
        ' window's load handlers run before any control is read.
        If Not m_window Is Nothing Then m_window.Dispose()
        m_window = New OptionsForm(m_engine)
        m_window.Show()
        Application.DoEvents()
    End Sub

    Private Function Find(ByVal name As String) As Control
        ' The search goes through nested controls; Single throws if the name is missing or found
        ' twice.
        Find = m_window.Controls.Find(name, True).Single()
    End Function

    <Fact>
    Public Sub ShowsDefaultsOnAFirstRunAndSavedValuesAfter()
        Open()
        Assert.Equal({Text(5), "Inbox", Text(50)}, {Find("txtSubjectLine").Text, Find("txtFolderName").Text, Find("txtReplySignature").Text})
        Assert.Equal({True, False}, {DirectCast(Find("chkRepliesWanted"), CheckBox).Checked, DirectCast(Find("chkEmailHelpWanted"), CheckBox).Checked})
        ' Opening the page already writes the default subject line to the settings; Apply stays
        ' disabled because nothing was edited.
        Assert.Equal(Text(5), GetSetting(YSUtil_GetAppTitle(), Section, "SubjectLine"))
        Assert.False(Find("cmdApply").Enabled)

        SaveSetting(YSUtil_GetAppTitle(), Section, "SubjectLine", "Meet me")
        SaveSetting(YSUtil_GetAppTitle(), Section, "EmailHelpWanted", "1")
        Open()
        Assert.Equal("Meet me", Find("txtSubjectLine").Text)
        Assert.True(DirectCast(Find("chkEmailHelpWanted"), CheckBox).Checked)
    End Sub

    <Fact>
    Public Sub AnEditMarksThePageDirtyAndApplySavesWhatTheModuleReads()
        Open()
        ' Editing text enables Apply; clicking it saves the change and disables it again.
        Find("txtSubjectLine").Text = "Meet me"
        Assert.True(Find("cmdApply").Enabled)
        DirectCast(Find("cmdApply"), Button).PerformClick()
        Assert.False(Find("cmdApply").Enabled)

        StartModule(m_engine)
        ' "Can we meet me?" holds the saved "Meet me" only when case is ignored. The single
        ' calendar entry shows the module reads the value Apply saved.
        m_engine.Deliver("bob@example.com", "Can we meet me?", Now, "Start: " & Written(DateAdd(DateInterval.Day, 2, Today)))
        Assert.Equal(1, Folder(m_engine, Outlook.OlDefaultFolders.olFolderCalendar).Items.Count)
    End Sub

    <Fact>
    Public Sub ChooseTakesAMailFolderWhoseIdReachesTheSettings()
        Dim l_sentFolder As Outlook.MAPIFolder = Folder(m_engine, Outlook.OlDefaultFolders.olFolderSentMail)
        ' The Choose click waits until the picker closes. The timer fires inside the picker's loop
        ' and stops first, so the handler answers only once.
        Dim l_picker As New Timer With {.Interval = 50}

        'Answer the folder picker once it is open
        AddHandler l_picker.Tick,
            Sub()
                For Each l_form As Form In Application.OpenForms
                    If l_form.Text = "Select Folder" Then
                        l_picker.Stop()
                        Dim l_list As ListBox = l_form.Controls.OfType(Of ListBox)().Single()
                        l_list.SelectedIndex = l_list.FindStringExact("Sent Items")
                        l_form.AcceptButton.PerformClick()
                        Exit For
                    End If
                Next
            End Sub
        Open()
        l_picker.Start()
        DirectCast(Find("cmdChooseFolder"), Button).PerformClick()

        Assert.Equal("Sent Items", Find("txtFolderName").Text)
        ' OK saves the chosen folder's EntryID. A module started later watches that same folder
        ' object.
        DirectCast(Find("cmdOK"), Button).PerformClick()
        Assert.Equal(l_sentFolder.EntryID, GetSetting(YSUtil_GetAppTitle(), Section, "FolderEntryId"))
        StartModule(m_engine)
        Assert.Same(l_sentFolder, m_engine.WatchedFolder)
    End Sub

End Class
