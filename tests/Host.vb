Imports ElnetoInterfaceEngine
Imports ElnetoShared
Imports Outlook = Microsoft.Office.Interop.Outlook

' The tests share the settings, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Joins the parts to EngineHost's engine as the host program does, over cleared settings.</summary>
Module Host

    Public Const Section As String = "ApptsByEmail"

    Public Sub ClearSettings()
        Try
            DeleteSetting(YSUtil_GetAppTitle(), Section)
        Catch ex As ArgumentException
            'Nothing was saved yet
        End Try
    End Sub

    Public Function StartModule(ByVal engine As Engine) As IModuleAPI
        StartModule = CreateObject("CApptsByEmail_NET.CApptsByEmail")
        Assert.Equal(0, StartModule.YSStartup(engine))
        StartModule.YSExplorerOpen(New Outlook.Explorer())
    End Function

    Public Function Folder(ByVal engine As Engine, ByVal folderType As Outlook.OlDefaultFolders) As Outlook.MAPIFolder
        Folder = engine.olApp.GetNamespace("MAPI").GetDefaultFolder(folderType)
    End Function

    ''' <summary>A text of the language file's [ApptsByEmail] section.</summary>
    Public Function Text(ByVal number As Integer) As String
        Dim l_strings As Collection = Nothing
        YSUtil_LoadLanguageStrings(l_strings, Section)
        Text = YSUtil_GetHelpForControl(l_strings, number)
    End Function

    ''' <summary>A date as a request mail writes it.</summary>
    Public Function Written(ByVal value As Date) As String
        Written = Format(value, "yyyy-MM-dd HH:mm")
    End Function

End Module
