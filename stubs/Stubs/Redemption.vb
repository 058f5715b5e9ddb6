' Stand-in for the Redemption library: safe wrappers around Outlook items, whose Item takes the
' Outlook item and whose other members read or write that item. The ProgIds let the parts'
' CreateObject calls make them.
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace Redemption

    <ProgId("SSOutlook.SSMAPIUtils")>
    Public Class MAPIUtils
        ''' <summary>The in-memory Outlook holds no session open, so there is nothing to release.</summary>
        Public Sub Cleanup()
        End Sub
    End Class

    ''' <summary>
    ''' Only the members below reach the wrapped item, so a late-bound call to any other MailItem
    ''' member fails on this object, whereas Redemption's SafeMailItem passes members it does not
    ''' wrap on to the Outlook item.
    ''' </summary>
    <ProgId("SSOutlook.SSSafeMailItem")>
    Public Class SafeMailItem
        Private m_item As Outlook.MailItem

        Public Property Item() As Object
            Get
                Item = m_item
            End Get
            Set(ByVal value As Object)
                m_item = value
            End Set
        End Property

        Public Property Subject() As String
            Get
                Subject = m_item.Subject
            End Get
            Set(ByVal value As String)
                m_item.Subject = value
            End Set
        End Property

        Public Property Body() As String
            Get
                Body = m_item.Body
            End Get
            Set(ByVal value As String)
                m_item.Body = value
            End Set
        End Property

        Public Property UnRead() As Boolean
            Get
                UnRead = m_item.UnRead
            End Get
            Set(ByVal value As Boolean)
                m_item.UnRead = value
            End Set
        End Property

        Public ReadOnly Property ReceivedTime() As Date
            Get
                ReceivedTime = m_item.ReceivedTime
            End Get
        End Property

        Public Function Reply() As Outlook.MailItem
            Reply = m_item.Reply()
        End Function

        Public Sub Save()
            m_item.Save()
        End Sub

        Public Sub Send()
            m_item.Send()
        End Sub
    End Class

    ''' <summary>
    ''' As with SafeMailItem here, only these members reach the appointment; Redemption would pass
    ''' any other AppointmentItem member through to it.
    ''' </summary>
    <ProgId("SSOutlook.SSSafeAppointmentItem")>
    Public Class SafeAppointmentItem
        Private m_item As Outlook.AppointmentItem

        Public Property Item() As Object
            Get
                Item = m_item
            End Get
            Set(ByVal value As Object)
                m_item = value
            End Set
        End Property

        Public Property Subject() As String
            Get
                Subject = m_item.Subject
            End Get
            Set(ByVal value As String)
                m_item.Subject = value
            End Set
        End Property

        Public Property Start() As Date
            Get
                Start = m_item.Start
            End Get
            Set(ByVal value As Date)
                m_item.Start = value
            End Set
        End Property

        Public Property [End]() As Date
            Get
                [End] = m_item.End
            End Get
            Set(ByVal value As Date)
                m_item.End = value
            End Set
        End Property

        Public Property Location() As String
            Get
                Location = m_item.Location
            End Get
            Set(ByVal value As String)
                m_item.Location = value
            End Set
        End Property

        Public Property Body() As String
            Get
                Body = m_item.Body
            End Get
            Set(ByVal value As String)
                m_item.Body = value
            End Set
        End Property

        Public Property ReminderSet() As Boolean
            Get
                ReminderSet = m_item.ReminderSet
            End Get
            Set(ByVal value As Boolean)
                m_item.ReminderSet = value
            End Set
        End Property

        Public Sub Save()
            m_item.Save()
        End Sub
    End Class

End Namespace
