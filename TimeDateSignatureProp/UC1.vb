' Provides a settings page for a time and date stamp. It loads five values from the application's
' stored settings into two format combo boxes, a text box and two check boxes, and writes them
' back in Apply. User edits go through SetDirty, which raises the dirty flag and calls the host's
' OnStatusChange, while the m_initializing flag set during Load keeps the page's own assignments
' from counting as edits. The host is given by SetHost and receives help text through SetHotHelp
' as the mouse moves over controls or focus enters a frame. That text comes from a collection
' keyed by control name, which LoadHelpText builds from the language strings.
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Resources
Imports ElnetoShared.CYSUtil

<System.Runtime.InteropServices.ProgId("UC1_NET.UC1")> Public Class UC1
    Implements ElnetoInterfaceEngine.IModulePropAPI

    ''' <summary>
    ''' Section under the application title for every setting read and written here, and also the
    ''' section passed when language strings are loaded.
    ''' </summary>
    Private Const m_section As String = "TimeDateSignature"
    Private Const m_friendlyName As String = "Time Date Signature"

    ''' <summary>
    ''' Late-bound host set by SetHost; every call to it is skipped while it is Nothing, so the page
    ''' runs before a host is attached but sends no status or help.
    ''' </summary>
    Private m_host As Object
    Private m_isDirty As Boolean
    Private m_isEnabled As Boolean

    ''' <summary>
    ''' True only while the Load handler runs, so control events raised by LoadValues neither mark
    ''' the page dirty nor notify the host.
    ''' </summary>
    Private m_initializing As Boolean
    ''' <summary>
    ''' Name of the control whose help was last sent to the host; an empty string means the next
    ''' named control will always be sent.
    ''' </summary>
    Private m_lastHotHelp As String
    ''' <summary>
    ''' Always reset to empty by RefreshErrorState, and passed as the second argument of every
    ''' SetHotHelp call.
    ''' </summary>
    Private m_errorState As String

    ' Help text.
    Private m_helpTexts As Collection

    ' Local language strings.
    Private m_langStrings As Collection

    ''' <summary>
    ''' Called from every edit handler. RefreshErrorState runs even during initialization, but the
    ''' flag and OnStatusChange are held back then. An error from the late-bound host call is shown
    ''' in a message box instead of being raised into the control event.
    ''' </summary>
    Private Sub SetDirty()
        On Error GoTo SetDirty_ERR
        If Not m_initializing Then
            m_isDirty = True
            If Not m_host Is Nothing Then m_host.OnStatusChange()
        End If

        RefreshErrorState()

        Exit Sub
SetDirty_ERR:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "TimeDateSignature.SetDirty")
    End Sub

    ''' <summary>
    ''' Marks the page dirty only when the text differs from the stored value, or from the default
    ''' that LoadValues shows when none is stored. Cancel is never set, so focus can always leave.
    ''' </summary>
    Private Sub cboDateFormat_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles cboDateFormat.Validating
        Dim sOldValue As String

        sOldValue = GetSetting(YSUtil_GetAppTitle, m_section, "DateFormat", "MM/dd/yyyy")
        If sOldValue <> cboDateFormat.Text Then
            SetDirty()
        End If
    End Sub

    Private Sub cboTimeFormat_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles cboTimeFormat.Validating
        Dim sOldValue As String

        ' Uses the same default as LoadValues for the time format, so a page showing the unstored
        ' default h:mm tt compares equal here.
        sOldValue = GetSetting(YSUtil_GetAppTitle, m_section, "TimeFormat", "h:mm tt")
        If sOldValue <> cboTimeFormat.Text Then
            SetDirty()
        End If
    End Sub

    Private Sub chkInsertIntoSubject_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkInsertIntoSubject.CheckStateChanged
        SetDirty()
        ' Time-before-subject only matters when inserting into the subject, so it is enabled only
        ' while this box is Checked; Unchecked and Indeterminate both disable it.
        If chkInsertIntoSubject.CheckState = CheckState.Checked Then
            chkInsertTimeBeforeSubject.Enabled = True
        Else
            chkInsertTimeBeforeSubject.Enabled = False
        End If
    End Sub

    Private Sub chkInsertTimeBeforeSubject_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInsertTimeBeforeSubject.CheckedChanged
        SetDirty()
    End Sub

    Private Sub txtDateTimeStampText_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDateTimeStampText.TextChanged
        SetDirty()
    End Sub

    Private Sub cboDateFormat_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDateFormat.TextChanged
        SetDirty()
    End Sub

    Private Sub cboTimeFormat_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTimeFormat.TextChanged
        SetDirty()
    End Sub

    Private Sub cboTimeFormat_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTimeFormat.DropDown
        SetDirty()
    End Sub

    Private Sub cboDateFormat_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDateFormat.DropDown
        SetDirty()
    End Sub

    ''' <summary>
    ''' Order matters: language strings must be loaded before LoadHelpText reads them, and
    ''' LoadValues must run while m_initializing is True so its assignments are not counted as
    ''' edits. m_isDirty is cleared afterwards so the page starts clean whatever the events did.
    ''' </summary>
    Private Sub UserControl_Show() Handles MyBase.Load
        m_initializing = True

        YSUtil_LoadLanguageStrings(m_langStrings, m_section)
        LoadHelpText()
        SetControlsWithLocalStrings()
        LoadValues()
        RefreshErrorState()

        m_isDirty = False
        m_initializing = False

    End Sub

    Private Sub UserControl_Terminate()
        m_helpTexts = Nothing
        m_host = Nothing
    End Sub

    Public ReadOnly Property Dirty() As Boolean Implements ElnetoInterfaceEngine.IModulePropAPI.Dirty
        Get
            Dirty = m_isDirty
        End Get
    End Property

    ''' <summary>
    ''' Sets Enabled on each direct child through late binding; nested controls follow their
    ''' container's enabled state. Nothing is stored, so there is no getter.
    ''' </summary>
    Public WriteOnly Property Enabled() As Boolean Implements ElnetoInterfaceEngine.IModulePropAPI.Enabled
        Set(ByVal Value As Boolean)
            Dim ctrl As Object
            For Each ctrl In Me.Controls
                ctrl.Enabled = Value
            Next
        End Set
    End Property

    Public Sub SetHost(ByRef theHost As Object) Implements ElnetoInterfaceEngine.IModulePropAPI.SetHost
        m_host = theHost
    End Sub

    Public Sub Apply() Implements ElnetoInterfaceEngine.IModulePropAPI.Apply
        ' Check states are saved as their integer values (Unchecked 0, Checked 1, Indeterminate 2)
        ' so LoadValues can turn them back with CShort; a checked box stores 1 and reloads as
        ' Checked.
        SaveSetting(YSUtil_GetAppTitle, m_section, "InsertIntoSubject", chkInsertIntoSubject.CheckState)
        SaveSetting(YSUtil_GetAppTitle, m_section, "InsertTimeBeforeSubject", chkInsertTimeBeforeSubject.CheckState)
        SaveSetting(YSUtil_GetAppTitle, m_section, "DateFormat", cboDateFormat.Text)
        SaveSetting(YSUtil_GetAppTitle, m_section, "TimeFormat", cboTimeFormat.Text)
        SaveSetting(YSUtil_GetAppTitle, m_section, "DateTimeStampText", txtDateTimeStampText.Text)
        ' Only the dirty flag is cleared here; the host is not notified.
        m_isDirty = False
    End Sub

    Public Sub LoadValues() Implements ElnetoInterfaceEngine.IModulePropAPI.LoadValues
        On Error GoTo LoadValues_ERR

        ' Progress marker (2, 4, 6 or 8) that the error handler reports to show which group of
        ' assignments failed; an error also skips every later group.
        Dim curStep As Integer
        curStep = 2

        cboDateFormat.Items.Add("M/d/yy")
        cboDateFormat.Items.Add("d/M/yy")
        cboDateFormat.Items.Add("MM/dd/yy")
        cboDateFormat.Items.Add("dd/MM/yy")

        cboDateFormat.Items.Add("MMM dd, yyyy")
        cboDateFormat.Items.Add("dd MMM, yyyy")
        cboDateFormat.Items.Add("ddd, MMM dd, yyyy")
        cboDateFormat.Items.Add("ddd, dd MMM, yyyy")

        cboDateFormat.Items.Add("M/d/yyyy")
        cboDateFormat.Items.Add("d/M/yyyy")
        cboDateFormat.Items.Add("MM/dd/yyyy")
        cboDateFormat.Items.Add("dd/MM/yyyy")
        ' Text is set rather than a selected item, so a stored format missing from the list is
        ' still shown as typed; MM/dd/yyyy is used when nothing is stored.
        cboDateFormat.Text = GetSetting(YSUtil_GetAppTitle, m_section, "DateFormat", "MM/dd/yyyy")

        curStep = 4
        cboTimeFormat.Items.Add("h:mm:ss tt")
        cboTimeFormat.Items.Add("hh:mm:ss tt")
        cboTimeFormat.Items.Add("h:mm tt")
        cboTimeFormat.Items.Add("hh:mm tt")
        cboTimeFormat.Items.Add("H:mm:ss")
        cboTimeFormat.Items.Add("HH:mm:ss")
        cboTimeFormat.Items.Add("H:mm")
        cboTimeFormat.Items.Add("HH:mm")
        cboTimeFormat.Text = GetSetting(YSUtil_GetAppTitle, m_section, "TimeFormat", "h:mm tt")

        curStep = 6
        txtDateTimeStampText.Text = GetSetting(YSUtil_GetAppTitle, m_section, "DateTimeStampText", "This email was sent on <date> at <time>.")

        curStep = 8
        ' The stored text must be numeric; otherwise CShort fails and control jumps to the handler
        ' with curStep 8, leaving both boxes as they were.
        chkInsertIntoSubject.CheckState = CShort(GetSetting(YSUtil_GetAppTitle, m_section, "InsertIntoSubject", CStr(CheckState.Unchecked)))
        chkInsertTimeBeforeSubject.CheckState = CShort(GetSetting(YSUtil_GetAppTitle, m_section, "InsertTimeBeforeSubject", CStr(CheckState.Unchecked)))

        ' Repeats the rule from the CheckStateChanged handler because that event does not fire
        ' when the loaded state equals the current one, such as an unchecked box staying
        ' unchecked.
        If chkInsertIntoSubject.CheckState = CheckState.Checked Then
            chkInsertTimeBeforeSubject.Enabled = True
        Else
            chkInsertTimeBeforeSubject.Enabled = False
        End If

        Exit Sub

LoadValues_ERR:

        YSUtil_MsgBox("Error occurred at line " & CStr(curStep) & ".  Reason: " & Err.Description, , _
                      "TimeDateSignature.LoadValues")
    End Sub

    ''' <summary>
    ''' Only ResetHelpText has an effect: clearing m_lastHotHelp makes the next HandleMouseMove
    ''' resend help even for the same control. Every message, known or not, gets the reply ok.
    ''' </summary>
    Public Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String Implements ElnetoInterfaceEngine.IModulePropAPI.SendPropMessage
        If (theMessage = "ResetHelpText") Then
            m_lastHotHelp = ""
        End If
        SendPropMessage = "ok"
    End Function

    ''' <summary>
    ''' Clears the error text, then sends the host an empty help string along with it.
    ''' </summary>
    Private Sub RefreshErrorState()
        m_errorState = ""

        HandleMouseMove("")
    End Sub

    ''' <summary>
    ''' An empty name clears the remembered control and always pushes empty help. A named control
    ''' pushes its help only when it differs from the last one, so repeated MouseMove events over
    ''' one control produce a single SetHotHelp call. Nothing happens while no host is set.
    ''' </summary>
    Private Sub HandleMouseMove(ByRef theControlName As String)

        Dim HotHelp As String

        HotHelp = ""
        If Not (m_host Is Nothing) Then
            If theControlName = "" Then
                m_lastHotHelp = ""
                m_host.SetHotHelp(HotHelp, m_errorState)
            Else
                If Not (m_lastHotHelp = theControlName) Then
                    m_lastHotHelp = theControlName

                    HotHelp = YSUtil_GetHelpForControl(m_helpTexts, theControlName)
                    m_host.SetHotHelp(HotHelp, m_errorState)
                End If
            End If
        End If

    End Sub

    Private Sub SetControlsWithLocalStrings()

    End Sub

    ''' <summary>
    ''' Rebuilds the collection on each call, keyed by control name so HandleMouseMove can look help
    ''' up by name. Texts come from the language strings at odd indexes 1 through 19, ten in all;
    ''' keys must be unique or Collection.Add raises an error.
    ''' </summary>
    Private Sub LoadHelpText()
        m_helpTexts = New Collection

        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 1), frameTimeDateSignatureText.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 3), lblTimeDateSignatureText.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 5), txtDateTimeStampText.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 7), FrameDateTimeFormat.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 9), lblDateFormat.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 11), cboDateFormat.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 13), lblTimeFormat.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 15), cboTimeFormat.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 17), frameOptions.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 19), chkInsertIntoSubject.Name)
    End Sub

    ''' <summary>
    ''' Frames get no MouseMove handler here; their help is sent when focus enters them instead.
    ''' </summary>
    Private Sub frameTimeDateSignatureText_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frameTimeDateSignatureText.Enter
        HandleMouseMove(frameTimeDateSignatureText.Name)
    End Sub

    Private Sub lblTimeDateSignatureText_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblTimeDateSignatureText.MouseMove
        HandleMouseMove(lblTimeDateSignatureText.Name)
    End Sub

    Private Sub txtDateTimeStampText_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtDateTimeStampText.MouseMove
        HandleMouseMove(txtDateTimeStampText.Name)
    End Sub

    Private Sub FrameDateTimeFormat_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrameDateTimeFormat.Enter
        HandleMouseMove(FrameDateTimeFormat.Name)
    End Sub

    Private Sub lblDateFormat_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblDateFormat.MouseMove
        HandleMouseMove(lblDateFormat.Name)
    End Sub

    Private Sub cboDateFormat_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cboDateFormat.MouseMove
        HandleMouseMove(cboDateFormat.Name)
    End Sub

    Private Sub lblTimeFormat_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblTimeFormat.MouseMove
        HandleMouseMove(lblTimeFormat.Name)
    End Sub

    Private Sub cboTimeFormat_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cboTimeFormat.MouseMove
        HandleMouseMove(cboTimeFormat.Name)
    End Sub

    Private Sub FrameOptions_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frameOptions.Enter
        HandleMouseMove(frameOptions.Name)
    End Sub

    Private Sub chkInsertIntoSubject_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkInsertIntoSubject.MouseMove
        HandleMouseMove(chkInsertIntoSubject.Name)
    End Sub
End Class
