' Stand-in for the engine's API (ElnetoInterfaceEngine): the interfaces through which the engine
' and its modules call each other, with only the members the two parts use.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports HookLibrary
Imports ElnetoInterfaceEngine.EventSelectors

Namespace ElnetoInterfaceEngine

    ''' <summary>What a module offers to the engine that loads it.</summary>
    Public Interface IModuleAPI
        ReadOnly Property RegistryName() As String
        ReadOnly Property FriendlyName() As String
        ReadOnly Property Key() As String
        ReadOnly Property User() As String
        ReadOnly Property Version() As String
        Function YSStartup(ByRef Engine As Object) As Integer
        Function YSShutdown() As Integer
        Function YSSendMessage(ByRef theMessage As String) As String
        Function YSExplorerOpen(ByVal explorer As Outlook.Explorer) As Integer
        Function YSExplorerClose(ByVal explorer As Outlook.Explorer) As Integer
        Function YSExplorerActivate(ByVal explorer As Outlook.Explorer) As Integer
        Function YSExplorerDeactivate(ByVal explorer As Outlook.Explorer) As Integer
        Function YSInspectorOpen(ByVal inspector As Outlook.Inspector) As Integer
        Function YSInspectorClose(ByVal inspector As Outlook.Inspector) As Integer
        Function YSInspectorActivate(ByVal inspector As Outlook.Inspector) As Integer
        Function YSInspectorDeactivate(ByVal inspector As Outlook.Inspector) As Integer
        Function YSButtonAction(ByRef buttonId As Integer, ByRef CancelDefault As Boolean) As Integer
        Function YSMenuAction(ByRef menuId As Integer, ByRef CancelDefault As Boolean) As Integer
        Function YSHotkeyAction(ByRef theHotkey As KeyStroke) As Integer
        Function YSItemEvent(ByRef EventSelector As EventSelectorType, ByRef item As Object, ByRef Cancel As Boolean,
                             ByRef itemParentEntryId As String, ByRef itemParentFolderId As String) As Integer
    End Interface

    ''' <summary>What the engine offers to its modules.</summary>
    Public Interface IEngineAPI
        ReadOnly Property olApp() As Outlook.Application
        Sub WriteToLog(ByVal [module] As IModuleAPI, ByVal functionName As String, ByVal msg As String)
        Sub YSSubscribeToItemEvent(ByVal [module] As IModuleAPI, ByVal selector As EventSelectorType,
                                   ByVal folderEntryId As String, ByVal folderStoreId As String)
        Sub YSPressSendReceiveButton()
    End Interface

    ''' <summary>What a module's settings page offers to the engine that shows it.</summary>
    Public Interface IModulePropAPI
        ReadOnly Property Dirty() As Boolean
        WriteOnly Property Enabled() As Boolean
        Sub Apply()
        Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String
    End Interface

    Namespace EventSelectors
        Public Enum EventSelectorType
            NewMailItem = 1
        End Enum
    End Namespace

End Namespace
