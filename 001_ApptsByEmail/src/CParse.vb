Imports ElnetoShared

''' <summary>
''' Reads the body of a request mail as an appointment: one line "Keyword: value" each for
''' Subject, Start, End, Location and Notes, in any order and any case; other lines are ignored.
''' </summary>
Public Class CParse

    Const m_section As String = "ApptsByEmail"
    Const m_defaultMinutes As Integer = 30
    Private m_langStrings As Collection

    Public Sub New()

        YSUtil_LoadLanguageStrings(m_langStrings, m_section)

    End Sub

    ''' <summary>
    ''' Fills the appointment from body and returns 0; or returns -1 when body is no valid
    ''' appointment, with the reason and the usage help in replyText. sentOn is the mail's
    ''' ReceivedTime, the day that "today" and a time alone stand for.
    ''' </summary>
    Public Function ParseAppointment(ByRef body As String, ByRef appt As Object, ByRef replyText As String, ByRef sentOn As String) As Integer
        Dim l_subject As String = YSUtil_GetHelpForControl(m_langStrings, 24)
        Dim l_start As String = ""
        Dim l_end As String = ""
        Dim l_location As String = ""
        Dim l_notes As String = ""
        Dim l_startDate As Date
        Dim l_endDate As Date
        Dim l_value As String
        Dim l_pos As Integer

        For Each l_line As String In Split(Replace(Replace(body, vbCrLf, vbLf), vbCr, vbLf), vbLf)
            l_pos = InStr(l_line, ":")
            If l_pos > 1 Then
                l_value = Trim(Mid(l_line, l_pos + 1))
                Select Case LCase(Trim(Left(l_line, l_pos - 1)))
                    Case "subject"
                        l_subject = l_value
                    Case "start"
                        l_start = l_value
                    Case "end"
                        l_end = l_value
                    Case "location"
                        l_location = l_value
                    Case "notes"
                        l_notes = l_value
                End Select
            End If
        Next

        replyText = ""
        If l_start = "" Then
            replyText = YSUtil_GetHelpForControl(m_langStrings, 20)
        ElseIf Not ReadStart(l_start, CDate(sentOn), l_startDate) Then
            replyText = YSUtil_GetHelpForControl(m_langStrings, 21) & l_start
        ElseIf l_end = "" Then
            l_endDate = DateAdd(DateInterval.Minute, m_defaultMinutes, l_startDate)
        ElseIf Not ReadDate(l_end, l_startDate, False, l_endDate) Then
            replyText = YSUtil_GetHelpForControl(m_langStrings, 22) & l_end
        ElseIf l_endDate <= l_startDate Then
            replyText = YSUtil_GetHelpForControl(m_langStrings, 23)
        End If
        If replyText <> "" Then
            replyText = replyText & vbCrLf & vbCrLf & UsageHelp()
            ParseAppointment = -1
            Exit Function
        End If

        appt.Subject = l_subject
        appt.Start = l_startDate
        appt.End = l_endDate
        appt.Location = l_location
        appt.Body = l_notes
        ParseAppointment = 0

    End Function

    ''' <summary>"today" or "tomorrow" and a time, or what ReadDate reads on the day received.</summary>
    Private Function ReadStart(ByVal text As String, ByVal received As Date, ByRef result As Date) As Boolean
        Dim l_words() As String = Split(text, " ", 2)

        Select Case LCase(l_words(0))
            Case "today"
                ReadStart = UBound(l_words) = 1 AndAlso ReadDate(Trim(l_words(1)), received, True, result)
            Case "tomorrow"
                ReadStart = UBound(l_words) = 1 AndAlso ReadDate(Trim(l_words(1)), DateAdd(DateInterval.Day, 1, received), True, result)
            Case Else
                ReadStart = ReadDate(text, received, False, result)
        End Select

    End Function

    ''' <summary>A date and time as VB reads it, or a time alone taken on day.</summary>
    Private Function ReadDate(ByVal text As String, ByVal day As Date, ByVal timeOnly As Boolean, ByRef result As Date) As Boolean

        ReadDate = IsDate(text)
        If ReadDate Then
            result = CDate(text)
            If result.Date = Date.MinValue Then
                result = day.Date.Add(result.TimeOfDay)
            ElseIf timeOnly Then
                ReadDate = False
            End If
        End If

    End Function

    ''' <summary>The keywords and one example, texts 25 to 37 of the language file.</summary>
    Private Function UsageHelp() As String
        Dim l_index As Integer

        UsageHelp = YSUtil_GetHelpForControl(m_langStrings, 25)
        For l_index = 26 To 37
            'A blank line sets the example (from text 32 on) apart
            If l_index = 32 Then UsageHelp = UsageHelp & vbCrLf
            UsageHelp = UsageHelp & vbCrLf & YSUtil_GetHelpForControl(m_langStrings, l_index)
        Next

    End Function

End Class
