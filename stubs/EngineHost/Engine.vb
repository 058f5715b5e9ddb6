' Stand-in for the engine inside Outlook that loads the modules: its part towards a module, over
' one in-memory Outlook.
Imports ElnetoInterfaceEngine
Imports ElnetoInterfaceEngine.EventSelectors
Imports ElnetoShared
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class Engine
    Implements IEngineAPI

    Private ReadOnly m_olApp As New Outlook.Application
    Private m_module As IModuleAPI
    Private m_watchedFolder As Outlook.MAPIFolder

    Public ReadOnly Property olApp() As Outlook.Application Implements IEngineAPI.olApp
        Get
            olApp = m_olApp
        End Get
    End Property

    ''' <summary>The folder a module subscribed to, Nothing before that.</summary>
    Public ReadOnly Property WatchedFolder() As Outlook.MAPIFolder
        Get
            WatchedFolder = m_watchedFolder
        End Get
    End Property

    Public Sub WriteToLog(ByVal [module] As IModuleAPI, ByVal functionName As String, ByVal msg As String) Implements IEngineAPI.WriteToLog
        Dim l_log As New CLog

        Console.WriteLine("[" & [module].RegistryName & "] " & functionName & ": " & msg)
        l_log.SaveMessage([module].RegistryName, functionName, msg)
    End Sub

    Public Sub YSSubscribeToItemEvent(ByVal [module] As IModuleAPI, ByVal selector As EventSelectorType,
                                      ByVal folderEntryId As String, ByVal folderStoreId As String) Implements IEngineAPI.YSSubscribeToItemEvent
        m_module = [module]
        m_watchedFolder = m_olApp.GetNamespace("MAPI").GetFolderFromID(folderEntryId, folderStoreId)
    End Sub

    Public Sub YSPressSendReceiveButton() Implements IEngineAPI.YSPressSendReceiveButton
        Dim l_ns As Outlook.NameSpace = m_olApp.GetNamespace("MAPI")
        Dim l_outbox As Outlook.Items = l_ns.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderOutbox).Items

        Do While l_outbox.Count > 0
            l_outbox.Item(1).Move(l_ns.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail))
        Loop
    End Sub

    ''' <summary>Puts a new unread mail into the watched folder and tells the module that subscribed to it.</summary>
    Public Function Deliver(ByVal from As String, ByVal subject As String, ByVal received As Date, ByVal body As String) As Outlook.MailItem
        Deliver = m_watchedFolder.Items.Add(Outlook.OlItemType.olMailItem)
        Deliver.SenderEmailAddress = from
        Deliver.Subject = subject
        Deliver.ReceivedTime = received
        Deliver.Body = body
        Deliver.UnRead = True
        m_module.YSItemEvent(EventSelectorType.NewMailItem, Deliver, False, m_watchedFolder.EntryID, m_watchedFolder.StoreID)
    End Function

End Class
