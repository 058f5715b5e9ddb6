Imports ApptsByEmail
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>The rules by which CParse reads the body of a request mail.</summary>
Public Class CParseTests

    ''' <summary>
    ''' The parser gets this fixed time as text, so "today" and "tomorrow" in the rows below resolve
    ''' against 2026-12-20 rather than the clock; for example, "Tomorrow 14:00" gives 2026-12-21
    ''' 14:00.
    ''' </summary>
    Private ReadOnly m_received As Date = #12/20/2026 8:15:00 PM#
    Private ReadOnly m_appt As Object = CreateObject("SSOutlook.SSSafeAppointmentItem")

    Public Sub New()
        ' The wrapper reads and writes a new Outlook appointment, so the parser sets Start, End,
        ' Subject, Location and Body through it, and the tests read them back from it.
        m_appt.Item = New Outlook.Application().CreateItem(Outlook.OlItemType.olAppointmentItem)
    End Sub

    ''' <summary>
    ''' Per the tests below, the parser returns 0 when it accepts a body and -1 when it rejects one,
    ''' and it fills replyText with any reply.
    ''' </summary>
    Private Function Parse(ByVal body As String, ByRef replyText As String) As Integer
        Parse = New CParse().ParseAppointment(body, m_appt, replyText, m_received.ToString())
    End Function

    ''' <summary>
    ''' Keys match in any case and lines may end in LF alone. With no End, the end is 30 minutes
    ''' after the start. An End that is only a time takes the start's date, so "end: 16:00" after
    ''' the 14:00 start gives 2026-12-21 16:00.
    ''' </summary>
    <Theory>
    <InlineData("Start: 2026-12-24 09:30" & vbCrLf & "End: 2026-12-24 10:45", "2026-12-24 09:30", "2026-12-24 10:45")>
    <InlineData("start: today 09:00", "2026-12-20 09:00", "2026-12-20 09:30")>
    <InlineData("Hi" & vbLf & "START: Tomorrow 14:00" & vbLf & "end: 16:00", "2026-12-21 14:00", "2026-12-21 16:00")>
    <InlineData("Start: 7:00 AM", "2026-12-20 07:00", "2026-12-20 07:30")>
    Public Sub ReadsTheFormsOfStartAndEnd(ByVal body As String, ByVal expectedStart As String, ByVal expectedEnd As String)
        Dim l_reply As String = ""

        Assert.Equal(0, Parse(body, l_reply))
        Assert.Equal({expectedStart, expectedEnd}, {Written(m_appt.Start), Written(m_appt.End)})
        Assert.Equal("", l_reply)
    End Sub

    <Fact>
    Public Sub CopiesSubjectLocationAndNotesOrGivesTheDefaultSubject()
        ' The value runs from the first colon, so "Re: plans" and "Bring: the plans" stay whole,
        ' and the spaces around "Room 4" are trimmed; the reply goes to a temporary and is
        ' dropped.
        Parse("Subject: Re: plans" & vbCrLf & "LOCATION:  Room 4 " & vbCrLf & "Notes: Bring: the plans" & vbCrLf & "Start: 2026-12-24 09:30", "")
        Assert.Equal({"Re: plans", "Room 4", "Bring: the plans"}, {m_appt.Subject, m_appt.Location, m_appt.Body})

        Parse("Start: 2026-12-24 09:30", "")
        ' With no Subject line, the subject falls back to language text 24.
        Assert.Equal(Text(24), m_appt.Subject)
    End Sub

    ''' <summary>
    ''' Each row gives the expected reason text number and the value echoed after it: no Start, a
    ''' Start that is not a date, an End that cannot be read, and an End equal to the start, whose
    ''' value is empty.
    ''' </summary>
    <Theory>
    <InlineData("Subject: Lunch", 20, "")>
    <InlineData("Start: next week", 21, "next week")>
    <InlineData("Start: today 2026-12-24 10:00", 21, "today 2026-12-24 10:00")>
    <InlineData("Start: 2026-12-24 10:00" & vbCrLf & "End: later", 22, "later")>
    <InlineData("Start: 2026-12-24 10:00" & vbCrLf & "End: 10:00", 23, "")>
    Public Sub RejectsWithTheReasonAndTheUsageHelp(ByVal body As String, ByVal reason As Integer, ByVal value As String)
        Dim l_reply As String = ""

        Assert.Equal(-1, Parse(body, l_reply))
        Assert.StartsWith(Text(reason) & value & vbCrLf & vbCrLf & Text(25) & vbCrLf & Text(26), l_reply)
        ' The reply starts with the reason and value, a blank line, and texts 25 and 26. It ends
        ' with texts 32 to 37, each on its own line.
        Assert.EndsWith(vbCrLf & vbCrLf & Text(32) & vbCrLf & Text(33) & vbCrLf & Text(34) & vbCrLf & Text(35) & vbCrLf & Text(36) & vbCrLf & Text(37), l_reply)
    End Sub

End Class
