' Property page that edits four saved settings: a stamp text, a date format, a time format and an
' insert-into-subject check box. It reads them with GetSetting and writes them with SaveSetting,
' under the application title and the m_section key. A host hands itself in through SetHost, then
' reads Dirty and calls Apply or LoadValues through the property interface. Loading runs from the
' Load event with m_initializing set, so control events raised while values are filled in do not
' mark the page dirty. Mouse moves and frame entries push help text, looked up by control name, to
' the host.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ElnetoShared.CYSUtil
Partial Public Class UC2
	Implements ElnetoInterfaceEngine.IModulePropAPI

	' ------------------------------------------------------------------------------------------
	' UC1 - A User Control container used to provide default functionality for a theme module
	'  properties page (also UC1).
	' ------------------------------------------------------------------------------------------

	Const m_section As String = "TimeDateSignature"
	''' <summary>
	''' Shown nowhere in this page's code; m_section names both the settings section and the
	''' language string section.
	''' </summary>
	Const m_friendlyName As String = "Time Date Signature"

	' *********************************************************
	' PROPERTIES/VARIABLES
	' *********************************************************

	Dim m_host As Object
	''' <summary>
	''' True once any edit is seen outside initialization; cleared by Apply and at the end of
	''' UserControl_Show.
	''' </summary>
	Dim m_isDirty As Boolean
	Dim m_isEnabled As Boolean
	''' <summary>
	''' Set for the whole of UserControl_Show so that the TextChanged and CheckStateChanged events
	''' raised by LoadValues do not count as user edits.
	''' </summary>
	Dim m_initializing As Boolean
	''' <summary>
	''' Name of the control whose help was last sent to the host, so repeated mouse moves over one
	''' control send it only once.
	''' </summary>
	Dim m_lastHotHelp As String
	''' <summary>
	''' Passed to the host with every help update; as shown it is only ever set to an empty string.
	''' </summary>
	Dim m_errorState As String

	' Strings
	Dim m_helpTexts As VB.Collection
	''' <summary>
	''' Filled by YSUtil_LoadLanguageStrings and read by LoadHelpText, so it must be loaded first.
	''' </summary>
	Dim m_langStrings As VB.Collection

	' *********************************************************
	' EVENT HANDLERS
	' *********************************************************

	Private Sub SetDirty()
		' Any failure in the host callback is reported in a message box rather than raised to the
		' control event that called this.
		On Error GoTo SetDirtyError

		If Not m_initializing Then
			m_isDirty = True
			If Not m_host Is Nothing Then
				m_host.OnStatusChange()
			End If
		End If
		' The error and help refresh runs even during initialization, when the dirty flag is left
		' alone.
		RefreshErrorState()
		Return

SetDirtyError: 
		YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, vbOKOnly, "TimeDateSignature.SetDirty")
	End Sub

	''' <summary>
	''' Fires when focus leaves the combo; it marks the page dirty only if the text differs from
	''' what is stored.
	''' </summary>
	Private Sub cboDateFormat_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles cboDateFormat.Validating
		Dim sVal As String

		' The saved value is compared with the edited text. With nothing saved the default is
		' the one LoadValues shows.
		sVal = GetSetting(YSUtil_GetAppTitle(), m_section, "DateFormat", "m/d/yy")
		If sVal <> Me.cboDateFormat.Text Then
			SetDirty()
		End If
		' Cancel is never set, so this check never keeps focus in the combo box.
	End Sub

	Private Sub cboTimeFormat_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles cboTimeFormat.Validating
		Dim sVal As String

		' Same comparison as the date combo, against the time format default that LoadValues also
		' uses.
		sVal = GetSetting(YSUtil_GetAppTitle(), m_section, "TimeFormat", "h:nn AMPM")
		If sVal <> Me.cboTimeFormat.Text Then
			SetDirty()
		End If
	End Sub

	Private Sub chkInsertIntoSubject_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkInsertIntoSubject.CheckStateChanged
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

	''' <summary>
	''' Opening either list marks the page dirty even if no new entry is then picked.
	''' </summary>
	Private Sub cboTimeFormat_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTimeFormat.DropDown
		SetDirty()
	End Sub

	Private Sub cboDateFormat_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDateFormat.DropDown
		SetDirty()
	End Sub

	''' <summary>
	''' The order matters: language strings, then help text built from them, then values, all while
	''' m_initializing suppresses SetDirty.
	''' </summary>
	Private Sub UserControl_Show()
		m_initializing = True

		YSUtil_LoadLanguageStrings(m_langStrings, m_section)
		LoadHelpText()
		SetControlsWithLocalStrings()

		LoadValues()
		RefreshErrorState()

		' Set the control's initial state
		m_isDirty = False

		m_initializing = False
	End Sub

	Private Sub UserControl_Terminate()
		' Release all the collections
		m_helpTexts = Nothing

		' Release any host object
		m_host = Nothing
	End Sub

	' *********************************************************
	' PROPERTIES
	' *********************************************************

	ReadOnly Property Dirty() As Boolean Implements ElnetoInterfaceEngine.IModulePropAPI.Dirty
		Get
			Dirty = m_isDirty
		End Get
	End Property

	''' <summary>
	''' Sets Enabled late-bound on each direct child control; controls inside a container child
	''' follow that container's Enabled state.
	''' </summary>
	WriteOnly Property Enabled() As Boolean Implements ElnetoInterfaceEngine.IModulePropAPI.Enabled
		Set(ByVal Value As Boolean)
			Dim ctl As Object
			For	Each ctl In Me.Controls
				ctl.Enabled = Value
			Next ctl
		End Set
	End Property

	' *********************************************************
	' ROUTINES
	' *********************************************************

	Sub SetHost(ByRef theHost As Object) Implements ElnetoInterfaceEngine.IModulePropAPI.SetHost
		' Until this is called, HandleMouseMove and SetDirty do not reach any host.
		m_host = theHost
	End Sub

	Sub Apply() Implements ElnetoInterfaceEngine.IModulePropAPI.Apply
		' CheckState is saved as its number, so Checked is stored as "1" and Unchecked as "0";
		' LoadValues reads it back with CShort.
		SaveSetting(YSUtil_GetAppTitle(), m_section, "InsertIntoSubject", CStr(chkInsertIntoSubject.CheckState))
		SaveSetting(YSUtil_GetAppTitle(), m_section, "DateFormat", cboDateFormat.Text)
		SaveSetting(YSUtil_GetAppTitle(), m_section, "TimeFormat", cboTimeFormat.Text)
		SaveSetting(YSUtil_GetAppTitle(), m_section, "DateTimeStampText", txtDateTimeStampText.Text)
		' The host is not told of this change; it reads Dirty when it needs it.
		m_isDirty = False
	End Sub

	Sub LoadValues() Implements ElnetoInterfaceEngine.IModulePropAPI.LoadValues
		On Error GoTo LoadValuesError

		' Records the step reached, so the error message tells which group failed: 2 date, 4 time,
		' 6 stamp text, 8 check box.
		Dim LineNum As Integer

		LineNum = 2
		cboDateFormat.Items.Add("m/d/yy")
		cboDateFormat.Items.Add("d/m/yy")
		cboDateFormat.Items.Add("mm/dd/yy")
		cboDateFormat.Items.Add("dd/mm/yy")
		cboDateFormat.Items.Add("mmm dd, yyyy")
		cboDateFormat.Items.Add("dd mmm, yyyy")
		cboDateFormat.Items.Add("DDD, mmm dd, yyyy")
		cboDateFormat.Items.Add("DDD, dd mmm, yyyy")
		' The stored text is shown as is, whether or not it matches one of the listed entries.
		cboDateFormat.Text = GetSetting(YSUtil_GetAppTitle(), m_section, "DateFormat", "m/d/yy")
		LineNum = 4
		cboTimeFormat.Items.Add("h:nn:ss AMPM")
		cboTimeFormat.Items.Add("hh:nn:ss AMPM")
		cboTimeFormat.Items.Add("h:nn AMPM")
		cboTimeFormat.Items.Add("hh:nn AMPM")
		cboTimeFormat.Items.Add("h:nn:ss")
		cboTimeFormat.Items.Add("hh:nn:ss")
		cboTimeFormat.Items.Add("h:nn")
		cboTimeFormat.Items.Add("hh:nn")
		cboTimeFormat.Text = GetSetting(YSUtil_GetAppTitle(), m_section, "TimeFormat", "h:nn AMPM")

		LineNum = 6
		txtDateTimeStampText.Text = GetSetting(YSUtil_GetAppTitle(), m_section, "DateTimeStampText", "This email was sent on <date> at <time>.")

		LineNum = 8
		chkInsertIntoSubject.CheckState = CShort(GetSetting(YSUtil_GetAppTitle(), m_section, "InsertIntoSubject", CStr(CheckState.Unchecked)))

		Exit Sub

LoadValuesError: 
		YSUtil_MsgBox("Error occurred at line " & CStr(LineNum) & ".  Reason: " & Err.Description, vbOKOnly, "TimeDateSignature.LoadValues")
	End Sub

	Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String Implements ElnetoInterfaceEngine.IModulePropAPI.SendPropMessage
		'******************************************************************************
		'Description:  Used for receiving and sending messages.
		'Parameters:   theMessage - The sent message
		'              theData - Message dependant information
		'Returns:      Dependant upon the message
		'******************************************************************************

		If theMessage = "ResetHelpText" Then
			' Clearing the cache makes the next move over the same control send its help to the
			' host again.
			m_lastHotHelp = ""
		End If
		' Every message gets "ok"; theData is not read.
		SendPropMessage = "ok"
	End Function

	Private Sub RefreshErrorState()
		' This routine invalidates the error string and then calls the handle
		'  mouse move to force a refresh of the error description
		m_errorState = ""
		' An empty name clears the help cache and sends empty help together with the current error
		' text.
		HandleMouseMove("")
	End Sub

	Private Sub HandleMouseMove(ByRef theControlName As String)
		Dim hotHelp As String
		hotHelp = ""

		' With no host nothing is sent and m_lastHotHelp keeps its value.
		If Not (m_host Is Nothing) Then
			If theControlName = "" Then
				m_lastHotHelp = ""
				m_host.SetHotHelp(hotHelp, m_errorState)
			Else
				' Example: two moves over cboDateFormat send help once; a move over lblDateFormat
				' and then back sends it twice more.
				If m_lastHotHelp <> theControlName Then
					m_lastHotHelp = theControlName
					hotHelp = YSUtil_GetHelpForControl(m_helpTexts, theControlName)
					m_host.SetHotHelp(hotHelp, m_errorState)
				End If
			End If
		End If
	End Sub

	Private Sub SetControlsWithLocalStrings()
		' This routine sets the control values that come from strings held in the
		'  local language string table.

	End Sub

	Private Sub LoadHelpText()
		' Initialize the help collection and add the help strings for its controls
		m_helpTexts = New VB.Collection
		' Keys are control names and must match the names the mouse and Enter handlers pass in; a
		' repeated key would make Collection.Add fail.
		m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 1), frameTimeDateSignatureText.Name)
		m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 3), lblTimeDateSignatureText.Name)
		m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 5), txtDateTimeStampText.Name)
		m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 7), FrameDateTimeFormat.Name)
		m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 9), lblDateFormat.Name)
		m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 11), cboDateFormat.Name)
		m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 13), lblTimeFormat.Name)
		m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 15), cboTimeFormat.Name)
		m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 17), FrameOptions.Name)
		m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 19), chkInsertIntoSubject.Name)

	End Sub

	''' <summary>
	''' Frames report through Enter, when focus moves inside them, while labels, text box, combos
	''' and check box report on mouse movement.
	''' </summary>
	Private Sub frameTimeDateSignatureText_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles frameTimeDateSignatureText.Enter
		HandleMouseMove(frameTimeDateSignatureText.Name)
	End Sub

	Private Sub lblTimeDateSignatureText_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblTimeDateSignatureText.MouseMove
		HandleMouseMove(lblTimeDateSignatureText.Name)
	End Sub

	Private Sub txtDateTimeStampText_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtDateTimeStampText.MouseMove
		HandleMouseMove(txtDateTimeStampText.Name)
	End Sub

	Private Sub FrameDateTimeFormat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrameDateTimeFormat.Enter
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

	Private Sub FrameOptions_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrameOptions.Enter
		HandleMouseMove(FrameOptions.Name)
	End Sub

	Private Sub chkInsertIntoSubject_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkInsertIntoSubject.MouseMove
		HandleMouseMove(chkInsertIntoSubject.Name)
	End Sub

	Private Sub UC2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' All page setup runs from the Load event.
		UserControl_Show()
	End Sub

End Class
