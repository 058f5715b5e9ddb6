' Stand-in for the engine's options window, which shows a module's settings page and is its host.
Imports ElnetoInterfaceEngine
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class OptionsForm
    Inherits Form

    Private ReadOnly m_engine As Engine
    Private ReadOnly m_page As IModulePropAPI
    Private WithEvents m_pageControl As Control
    Private WithEvents cmdOK As New Button()
    Private WithEvents cmdApply As New Button()
    Private WithEvents cmdCancel As New Button()
    Private WithEvents chkEnabled As New CheckBox()
    Private ReadOnly lblHotHelp As New Label()

    Public Sub New(ByVal engine As Engine)
        Dim l_page As Object = CreateObject("UC1_NET.UC1")

        m_engine = engine
        l_page.SetHost(Me)
        m_page = l_page
        m_pageControl = l_page
        Text = "Options"
        ClientSize = New Size(m_pageControl.Width + 20, m_pageControl.Height + 110)
        m_pageControl.Location = New Point(10, 10)
        chkEnabled.SetBounds(10, m_pageControl.Bottom + 5, 200, 20)
        chkEnabled.Text = "Module enabled"
        chkEnabled.Checked = True
        lblHotHelp.SetBounds(10, chkEnabled.Bottom + 5, m_pageControl.Width, 40)
        cmdOK.SetBounds(ClientSize.Width - 255, ClientSize.Height - 35, 75, 25)
        cmdOK.Text = "OK"
        cmdCancel.SetBounds(ClientSize.Width - 170, ClientSize.Height - 35, 75, 25)
        cmdCancel.Text = "Cancel"
        cmdApply.SetBounds(ClientSize.Width - 85, ClientSize.Height - 35, 75, 25)
        cmdApply.Text = "Apply"
        cmdApply.Enabled = False
        cmdOK.Name = "cmdOK"
        cmdApply.Name = "cmdApply"
        chkEnabled.Name = "chkEnabled"
        lblHotHelp.Name = "lblHotHelp"
        Controls.AddRange(New Control() {m_pageControl, chkEnabled, lblHotHelp, cmdOK, cmdCancel, cmdApply})
    End Sub

#Region "What the page calls on its host"

    Public Sub OnStatusChange()
        cmdApply.Enabled = m_page.Dirty
    End Sub

    Public Sub SetHotHelp(ByVal help As String, ByVal errorState As String)
        lblHotHelp.Text = Trim(help & " " & errorState)
    End Sub

    Public ReadOnly Property OutlookApplication() As Outlook.Application
        Get
            OutlookApplication = m_engine.olApp
        End Get
    End Property

#End Region

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        m_page.Apply()
        Close()
    End Sub

    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdApply.Click
        m_page.Apply()
        OnStatusChange()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

    Private Sub chkEnabled_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkEnabled.CheckedChanged
        m_page.Enabled = chkEnabled.Checked
    End Sub

    Private Sub m_pageControl_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles m_pageControl.MouseLeave
        m_page.SendPropMessage("ResetHelpText", "")
    End Sub

End Class
