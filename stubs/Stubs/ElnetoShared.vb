' Stand-in for the engine's shared library (ElnetoShared): the utility functions and the log
' that the modules share, with only the members the two parts use.
Imports System.IO

Namespace ElnetoShared

    Public Module CYSUtil

        Private Const m_appTitle As String = "Elneto"
        Private Const m_languageFile As String = "English.lng"

        ''' <summary>The one application name under which every module keeps its settings.</summary>
        Public Function YSUtil_GetAppTitle() As String
            YSUtil_GetAppTitle = m_appTitle
        End Function

        ''' <summary>
        ''' Fills strings with the texts of one [section] of the language file beside the program,
        ''' keyed by their number as text.
        ''' </summary>
        Public Sub YSUtil_LoadLanguageStrings(ByRef strings As Collection, ByVal section As String)
            Dim l_inSection As Boolean = False
            Dim l_pos As Integer

            strings = New Collection
            For Each l_line As String In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, m_languageFile))
                If l_line.StartsWith("[") Then
                    l_inSection = (Trim(l_line) = "[" & section & "]")
                ElseIf l_inSection Then
                    l_pos = InStr(l_line, "=")
                    If l_pos > 1 Then strings.Add(Mid(l_line, l_pos + 1), Trim(Left(l_line, l_pos - 1)))
                End If
            Next
        End Sub

        ''' <summary>The text under key, or "" where there is none.</summary>
        Public Function YSUtil_GetHelpForControl(ByVal strings As Collection, ByVal key As String) As String
            YSUtil_GetHelpForControl = ""
            If Not strings Is Nothing AndAlso strings.Contains(key) Then
                YSUtil_GetHelpForControl = strings(key)
            End If
        End Function

        Public Function YSUtil_MsgBox(ByVal prompt As String, Optional ByVal buttons As MsgBoxStyle = MsgBoxStyle.OkOnly,
                                      Optional ByVal title As String = "") As MsgBoxResult
            YSUtil_MsgBox = MsgBox(prompt, buttons, title)
        End Function

        ''' <summary>The 1-based position of find in text, 0 when it is absent.</summary>
        Public Function YSUtil_Compare(ByVal text As String, ByVal find As String) As Integer
            YSUtil_Compare = InStr(text, find)
        End Function

        ''' <summary>The Outlook class name of an item, such as "MailItem" or "AppointmentItem".</summary>
        Public Function OutlookTypeName(ByVal item As Object) As String
            OutlookTypeName = TypeName(item)
        End Function

    End Module

    ''' <summary>Appends dated lines to the log file, Elneto.log in the user's local application data.</summary>
    Public Class CLog

        Public Sub SaveMessage(ByVal section As String, ByVal functionName As String, ByVal message As String)
            Dim l_folder As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)

            Directory.CreateDirectory(l_folder)
            File.AppendAllText(Path.Combine(l_folder, YSUtil_GetAppTitle() & ".log"),
                               Format(Now, "yyyy-MM-dd HH:mm:ss") & " [" & section & "] " & functionName & ": " & message & vbCrLf)
        End Sub

    End Class

End Namespace
