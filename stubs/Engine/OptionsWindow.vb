' Stand-in for the mail engine's options window: it shows one module's settings page with a hot
' help line and Apply, OK and Cancel, and is the page's host for OnStatusChange and SetHotHelp.
Imports ElnetoInterfaceEngine

Public Class OptionsWindow
    Inherits Form

    Public ReadOnly Page As IModulePropAPI
    Private ReadOnly m_hotHelp As New Label With {.Name = "hotHelp", .Dock = DockStyle.Bottom, .Height = 40}
    Private ReadOnly m_buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
    Private WithEvents m_cancel As New Button With {.Name = "cancel", .Text = "Cancel"}
    Private WithEvents m_ok As New Button With {.Name = "ok", .Text = "OK"}
    Private WithEvents m_apply As New Button With {.Name = "apply", .Text = "Apply", .Enabled = False}

    Public Sub New(ByVal progId As String)
        Text = "Options"
        Page = CreateObject(progId)
        Page.SetHost(Me)
        Dim pageControl As Control = Page
        ClientSize = New Drawing.Size(pageControl.Width, pageControl.Height + m_hotHelp.Height + m_buttons.Height)
        pageControl.Dock = DockStyle.Fill
        m_buttons.Controls.AddRange({m_cancel, m_ok, m_apply})
        Controls.AddRange({pageControl, m_hotHelp, m_buttons})
    End Sub

    ''' <summary>Called by the page when it changes: Apply is enabled while the page is dirty.</summary>
    Public Sub OnStatusChange()
        m_apply.Enabled = Page.Dirty
    End Sub

    ''' <summary>Called by the page with the help for the control under the mouse, or its error.</summary>
    Public Sub SetHotHelp(ByVal help As String, ByVal errorState As String)
        m_hotHelp.Text = If(errorState <> "", errorState, help)
    End Sub

    Private Sub m_apply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_apply.Click
        Page.Apply()
        OnStatusChange()
    End Sub

    Private Sub m_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_ok.Click
        Page.Apply()
        Close()
    End Sub

    Private Sub m_cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_cancel.Click
        Close()
    End Sub
End Class
