' Stand-in for the engine inside Outlook: starts the module with mail files, or shows its settings page.
Imports System.IO
Imports ElnetoInterfaceEngine
Imports Outlook = Microsoft.Office.Interop.Outlook

Module Program

    <STAThread>
    Function Main(ByVal args() As String) As Integer
        If args.Length > 1 AndAlso args(0) = "mail" Then
            RunMail(args.Skip(1))
        ElseIf args.Length = 1 AndAlso args(0) = "options" Then
            Application.Run(New OptionsForm(New Engine()))
        Else
            Console.Error.WriteLine("usage: EngineHost mail FILE... | EngineHost options")
            Return 2
        End If
        Return 0
    End Function

    ''' <summary>Starts the module, hands it each mail file as a new mail, then shows what it did.</summary>
    Private Sub RunMail(ByVal files As IEnumerable(Of String))
        Dim l_engine As New Engine()
        Dim l_module As IModuleAPI = CreateObject("CApptsByEmail_NET.CApptsByEmail")
        Dim l_ns As Outlook.NameSpace = l_engine.olApp.GetNamespace("MAPI")

        Console.WriteLine(l_module.FriendlyName & " " & l_module.Version)
        l_module.YSStartup(l_engine)
        l_module.YSExplorerOpen(New Outlook.Explorer())
        For Each l_file As String In files
            DeliverFile(l_engine, l_file)
        Next

        Console.WriteLine("Calendar:")
        For Each l_appt As Outlook.AppointmentItem In l_ns.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar).Items
            Console.WriteLine("  " & l_appt.Start & " - " & l_appt.End & "  " & l_appt.Subject & " (" & l_appt.Location & ")")
        Next
        Console.WriteLine("Sent Items:")
        For Each l_mail As Outlook.MailItem In l_ns.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail).Items
            Console.WriteLine("  To: " & l_mail.To & vbCrLf & "  Subject: " & l_mail.Subject & vbCrLf & l_mail.Body & vbCrLf)
        Next
        l_module.YSShutdown()
    End Sub

    ''' <summary>A mail file: From:, Subject: and an optional Received: line, a blank line, then the body.</summary>
    Private Sub DeliverFile(ByVal engine As Engine, ByVal fileName As String)
        Dim l_lines() As String = File.ReadAllLines(fileName)
        Dim l_from As String = ""
        Dim l_subject As String = ""
        Dim l_received As Date = Now
        Dim l_index As Integer = 0

        Do While l_index < l_lines.Length AndAlso l_lines(l_index) <> ""
            Dim l_pos As Integer = InStr(l_lines(l_index), ":")
            Dim l_value As String = Trim(Mid(l_lines(l_index), l_pos + 1))
            Select Case LCase(Left(l_lines(l_index), l_pos))
                Case "from:"
                    l_from = l_value
                Case "subject:"
                    l_subject = l_value
                Case "received:"
                    l_received = CDate(l_value)
            End Select
            l_index += 1
        Loop
        engine.Deliver(l_from, l_subject, l_received, Join(l_lines.Skip(l_index + 1).ToArray(), vbCrLf))
    End Sub

End Module
