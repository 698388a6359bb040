' Adds a configurable time and date stamp to outgoing Outlook mail, as a module plugged into a
' host engine through IModuleAPI. Startup keeps the engine reference and records the module id in
' the registry. Opening an explorer seeds default settings and subscribes to the engine's
' MailItemForward item event, so YSItemEvent is reached only after an explorer has opened.
' YSItemEvent filters the item and hands it to ProcessOutgoingEmail. That method expands the
' stored template's placeholders and writes the result into the subject or the body, depending on
' settings and editor format. All settings live in one registry section, read and written through
' GetSetting and SaveSetting.
Option Explicit On
Option Strict Off

Imports ElnetoInterfaceEngine
Imports ElnetoShared
Imports System.Runtime.InteropServices
Imports HookLibrary
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook


''' <summary>
''' COM ProgId under which the host can create this class.
''' </summary>
<ProgId("CTimeDateSignature_NET.CTimeDateSignature")> _
Public Class CTimeDateSignature
    
    Implements IModuleAPI

    ''' <summary>
    ''' Module id written to the registry at startup and returned as the Key string, so Key is "7".
    ''' </summary>
    Private Const m_addInId As Integer = 7
    ''' <summary>
    ''' Registry section holding every setting of this module; it is also exposed as RegistryName.
    ''' </summary>
    Private Const m_section As String = "TimeDateSignature"
    Private Const m_friendlyName As String = "Time Date Signature"
    ''' <summary>
    ''' Engine reference set at startup and released at shutdown. WriteToLog and the item-event
    ''' subscription depend on it.
    ''' </summary>
    Private m_engine As IEngineAPI

    Private Function IModuleAPI_YSStartup(ByRef Engine As System.Object) As Integer Implements IModuleAPI.YSStartup
        On Error GoTo ErrorHandler
        ' Only the first engine passed in is kept. TryCast leaves the field Nothing when the
        ' object does not implement IEngineAPI, and YSExplorerOpen then skips the subscription.
        If m_engine Is Nothing Then
            m_engine = TryCast(Engine, IEngineAPI)
        End If

        ' Runs on every startup, so the AddInId value is rewritten each time.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "AddInId", m_addInId)
        Exit Function

ErrorHandler:
        Dim msg As String
        msg = "Error occurred.  Reason: " & Err.Description
        CYSUtil.YSUtil_MsgBox(msg, vbOKOnly, "TimeDateSignature.Startup")
        Err.Clear()
    End Function

    Private Sub Class_Terminate_Renamed()
        m_engine = Nothing
    End Sub

    Private Function IModuleAPI_YSShutdown() As Integer Implements IModuleAPI.YSShutdown
        On Error GoTo ErrorHandler
        ' Cleanup goes through a COM object created by ProgID before the stop is logged. A failure
        ' here jumps to the handler, which skips the log entry and the engine release.
        Dim mapiUtils As Redemption.MAPIUtils = CreateObject("SSOutlook.SSMAPIUtils")
        mapiUtils.Cleanup()
        mapiUtils = Nothing
        Dim log As New CLog
        log.SaveMessage(m_section, "Shutdown", "TimeDateSignature is stopping", False)
        log = Nothing
        Me.m_engine = Nothing
        Exit Function

ErrorHandler:
        Dim msg As String
        msg = "Error ocurred during shutdown.  Reason: " & Err.Description
        CYSUtil.YSUtil_MsgBox(msg, MsgBoxResult.Ok, "TimeDateSignature.YSShutdown")
    End Function

    Private ReadOnly Property IModuleAPI_Key() As String Implements IModuleAPI.Key
        Get
            Return CStr(m_addInId)
        End Get

    End Property

    Private ReadOnly Property IModuleAPI_RegistryName() As String Implements IModuleAPI.RegistryName
        Get
            Return m_section
        End Get
    End Property

    Private ReadOnly Property IModuleAPI_FriendlyName() As String Implements IModuleAPI.FriendlyName
        Get
            Return m_friendlyName
        End Get
    End Property

    Private ReadOnly Property IModuleAPI_User() As String Implements IModuleAPI.User
        Get
            ' Returns an empty string when no UserName value has been stored.
            Return GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "UserName", "")
        End Get
    End Property

    Private ReadOnly Property IModuleAPI_Version() As String Implements IModuleAPI.Version
        Get
            ' Reports the assembly version of this module.
            Return My.Application.Info.Version.ToString
        End Get
    End Property

    'Test function 06-03-2013
    Public Function GetLoginName() As String
        Dim loginName As String
        loginName = My.User.Name
        ' Falls back to the USERNAME environment variable only when My.User.Name is empty.
        If loginName = "" Then
            loginName = Environ("USERNAME")
        End If
        GetLoginName = loginName
    End Function

    ''' <summary>
    ''' Called on every explorer open. Author is overwritten each time with the current login, while
    ''' the other defaults are written only when DateFormat has never been stored.
    ''' </summary>
    Private Sub EnsureDefaultSettings()
        Dim author As String
        Dim storedDateFormat As String
        On Error GoTo ErrorHandler

        'Test function 06-03-2013
        author = GetLoginName()
        WriteToLog("EnsureDefaultSettings", "Author: " & author)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "Author", author)

        storedDateFormat = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "DateFormat", "Not Found")
        ' "Not Found" is a sentinel default. Any stored DateFormat leaves InsertIntoSubject,
        ' TimeFormat and the template untouched.
        If storedDateFormat = "Not Found" Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "InsertIntoSubject", "0")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "DateFormat", "MM/dd/yyyy")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "TimeFormat", "h:mm tt")
            ' ProcessOutgoingEmail expands these placeholders: date and time use the two formats
            ' above, and timezone becomes the abbreviation from CTimeZone. InsertTimeBeforeSubject
            ' is not seeded here and reads as 0 when absent.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "DateTimeStampText", "This email was sent on <date> at <time> <timezone> by <author>.")
        End If

        Exit Sub

ErrorHandler:
        Dim msg As String
        msg = "Error occurred.  Reason:" & Err.Description
        CYSUtil.YSUtil_MsgBox(msg, vbOKOnly, "TimeDateSignature.EnsureDefaultSettings")
        Err.Clear()
    End Sub

    Private Function IModuleAPI_YSSendMessage(ByRef theMessage As String) As String Implements IModuleAPI.YSSendMessage
        On Error GoTo ErrorHandler

        ' Returns "noerror" without inspecting the message.
        Return "noerror"

ErrorHandler:
        Dim msg As String
        msg = "Error occurred.  Reason: " & Err.Description
        CYSUtil.YSUtil_MsgBox(msg, MsgBoxResult.Ok, "TimeDateSignature.SendMessage")
    End Function

    ''' <summary>
    ''' This and the other empty explorer, inspector, button, menu and hotkey callbacks do nothing
    ''' and return the Integer default 0.
    ''' </summary>
    Private Function IModuleAPI_YSExplorerActivate(ByVal explorer As Outlook.Explorer) As Integer Implements IModuleAPI.YSExplorerActivate

    End Function

    Private Function IModuleAPI_YSExplorerClose(ByVal explorer As Outlook.Explorer) As Integer Implements IModuleAPI.YSExplorerClose

    End Function

    Private Function IModuleAPI_YSExplorerDeactivate(ByVal explorer As Outlook.Explorer) As Integer Implements IModuleAPI.YSExplorerDeactivate

    End Function

    Private Function YSInspectorDeactivate(ByVal inspector As Outlook.Inspector) As Integer

    End Function

    Private Function IModuleAPI_YSExplorerOpen(ByVal explorer As Outlook.Explorer) As Integer Implements IModuleAPI.YSExplorerOpen
        ' Defaults are written before subscribing, so the first forwarded item already finds a
        ' template in the registry.
        EnsureDefaultSettings()
        If Not (m_engine Is Nothing) Then
            ' After this subscription the engine calls YSItemEvent, which acts only on the
            ' MailItemForward selector.
            m_engine.YSSubscribeToItemEvent(Me, EventSelectors.EventSelectorType.EventSelector_MailItemForward, "", "")
        End If
    End Function


    Private Function IModuleAPI_YSInspectorActivate(ByVal inspector As Outlook.Inspector) As Integer Implements IModuleAPI.YSInspectorActivate

    End Function

    Private Function IModuleAPI_YSInspectorClose(ByVal inspector As Outlook.Inspector) As Integer Implements IModuleAPI.YSInspectorClose

    End Function

    Private Function IModuleAPI_YSInspectorDeactivate(ByVal inspector As Outlook.Inspector) As Integer Implements IModuleAPI.YSInspectorDeactivate

    End Function

    Private Function IModuleAPI_YSInspectorOpen(ByVal inspector As Outlook.Inspector) As Integer Implements IModuleAPI.YSInspectorOpen

    End Function

    Private Function IModuleAPI_YSButtonAction(ByRef buttonId As Integer, ByRef CancelDefault As Boolean) As Integer Implements IModuleAPI.YSButtonAction

    End Function

    Private Function IModuleAPI_YSMenuAction(ByRef menuId As Integer, ByRef CancelDefault As Boolean) As Integer Implements IModuleAPI.YSMenuAction

    End Function

    Private Function IModuleAPI_YSHotkeyAction(ByRef theHotkey As HookLibrary.KeyStroke) As Integer Implements IModuleAPI.YSHotkeyAction

    End Function


    Private Function IModuleAPI_YSItemEvent(ByRef EventSelector As ElnetoInterfaceEngine.EventSelectors.EventSelectorType, ByRef item As Object, ByRef Cancel As Boolean, ByRef folderEntryId As String, ByRef folderStoreId As String) As Integer Implements IModuleAPI.YSItemEvent
        ' The task request types fall through to ProcessOutgoingEmail, which leaves them untouched
        ' because it acts only on items whose type name is MailItem. The Submitted check applies
        ' only to the other types.
        If EventSelector = EventSelectors.EventSelectorType.EventSelector_MailItemForward Then
            ' only handle email
            If CYSUtil.OutlookTypeName(item) = "TaskRequestAcceptItem" Or _
               CYSUtil.OutlookTypeName(item) = "TaskRequestDeclineItem" Or _
               CYSUtil.OutlookTypeName(item) = "TaskRequestItem" Or _
               CYSUtil.OutlookTypeName(item) = "TaskRequestUpdateItem" Then

                'skip

            ElseIf item.Submitted = True Then
                ' we've already processed this item
                ' sometimes outlook calls the New Mail event twice when the Subject changes significantly
                Exit Function
            End If
            ' Cancel is cleared so the event proceeds whatever happens inside
            ' ProcessOutgoingEmail, which handles its own errors.
            ProcessOutgoingEmail(item)
            Cancel = False
        End If
    End Function

    ''' <summary>
    ''' Writes to the engine log with this module as the source. It needs m_engine to have been set
    ''' at startup.
    ''' </summary>
    Private Sub WriteToLog(ByRef functionName As String, ByRef msg As String)
        m_engine.WriteToLog(Me, functionName, msg)
    End Sub

    ''' <summary>
    ''' Expands the template in a fixed order and writes it to one place: the subject when
    ''' InsertIntoSubject is nonzero, otherwise the body, with the strategy chosen by editor format.
    ''' </summary>
    Private Function ProcessOutgoingEmail(ByRef item As Object) As Integer
        Dim dateFormatText As String
        Dim dateText As String
        Dim timeFormat As String
        Dim timeText As String
        Dim timeStamp As String
        Dim author As String
        Dim insertAt As Integer
        Dim stampTemplate As String
        Dim safeItem As Object
        Dim originalSubject As String
        Dim stringStart As String
        Dim stringEnd As String
        ' Progress marker reported by the error handler. The values only show how far the method
        ' got and are not positions.
        Dim line As Integer = 2

        On Error GoTo ErrorHandler

        If CYSUtil.OutlookTypeName(item) = "MailItem" Then
            line = 8
            ' The item is wrapped in a safe mail item created by ProgID and saved before any field
            ' is read. All later reads and writes go through this wrapper.
            safeItem = CreateObject("SSoutlook.SSSafeMailItem")
            safeItem.item = item
            safeItem.Save()
            dateFormatText = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "DateFormat", "MM/dd/yyyy")
            timeFormat = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "TimeFormat", "h:mm tt")
            ' With the default "h:mm tt", five past nine in the evening becomes "9:05 PM". Now()
            ' is read separately for the date and the time.
            dateText = Format(Now(), dateFormatText)
            timeText = Format(Now(), timeFormat)
            line = 12
            stampTemplate = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "DateTimeStampText", "Not Found")
            line = 14
            ' If no template was ever stored, nothing is added and the item is only saved.
            If stampTemplate <> "Not Found" Then
                timeStamp = stampTemplate
                ' Detection is case-insensitive, so any casing of the author placeholder triggers
                ' the lookup. Replace with CompareMethod.Text then replaces every occurrence, and
                ' Author defaults to "user".
                insertAt = InStr(1, timeStamp, "<Author>", CompareMethod.Text)
                If insertAt > 0 Then
                    author = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "Author", "user")
                    timeStamp = Replace(timeStamp, "<author>", author, 1, -1, CompareMethod.Text)
                End If

                line = 16
                WriteToLog("ProcessOutgoingEmail", "Preparing to add Time Date Signature to email with Subject: '" & safeItem.Subject & "'")
                line = 160
                WriteToLog("ProcessOutgoingEmail", "Raw Time/Date Signature text: " & timeStamp)

                line = 162
                ' A count of -1 replaces every occurrence, ignoring case.
                timeStamp = Replace(timeStamp, "<date>", dateText, 1, -1, CompareMethod.Text)
                line = 164
                timeStamp = Replace(timeStamp, "<time>", timeText, 1, -1, CompareMethod.Text)

                line = 165
                ' The presence test looks for the bare word, but only the bracketed fulltimezone
                ' placeholder is replaced. The name chosen depends on whether daylight saving is
                ' in effect now.
                insertAt = InStr(1, timeStamp, "fulltimezone", CompareMethod.Text)
                ' Errors in the time zone lookups are ignored until error handling is restored
                ' below. A failure therefore leaves the placeholder in place instead of aborting
                ' the stamp.
                On Error Resume Next

                If insertAt > 0 Then
                    line = 166
                    Dim whichTimeZone As String
                    If System.TimeZone.CurrentTimeZone.IsDaylightSavingTime(Now) Then
                        whichTimeZone = System.TimeZone.CurrentTimeZone.DaylightName
                    Else
                        whichTimeZone = System.TimeZone.CurrentTimeZone.StandardName
                    End If
                    timeStamp = Replace(timeStamp, "<fulltimezone>", whichTimeZone, 1, -1, CompareMethod.Text)
                End If

                line = 167
                ' This test also matches leftover fulltimezone text, but only the bracketed
                ' timezone placeholder is replaced with the CTimeZone abbreviation.
                insertAt = InStr(1, timeStamp, "timezone", CompareMethod.Text)
                If insertAt > 0 Then
                    Dim zone As New CTimeZone
                    line = 168
                    Dim shortTz As String
                    shortTz = zone.GetTZAbbreviation("")
                    timeStamp = Replace(timeStamp, "<timezone>", shortTz, 1, -1, CompareMethod.Text)
                    zone = Nothing
                End If

                line = 169
                ' Clears any ignored error and restores the handler before the item is touched
                ' again.
                Err.Clear()
                On Error GoTo ErrorHandler
                WriteToLog("ProcessOutgoingEmail", "Preparing to add Time Date Signature to email with Subject: '" & safeItem.Subject & "'")

                line = 17
                Dim insertIntoSubject As Integer
                ' A non-numeric stored value makes CInt fail, which ends in the handler.
                insertIntoSubject = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "InsertIntoSubject", "0"))
                line = 18
                If insertIntoSubject <> 0 Then
                    ' The search uses the unexpanded template, case-insensitively, and anything
                    ' from its first match onward is dropped. For example, subject "Hi" with no
                    ' match keeps "Hi", which becomes "Hi" followed by the stamp unless
                    ' InsertTimeBeforeSubject is nonzero.
                    insertAt = InStr(1, safeItem.Subject, stampTemplate, CompareMethod.Text)
                    ' InStr finds an empty template at 1, which would cut the whole subject.
                    If insertAt > 0 And stampTemplate <> "" Then
                        originalSubject = Left(safeItem.Subject, insertAt - 1)
                    Else
                        originalSubject = safeItem.Subject
                    End If
                    Dim insertBeforeSubject As Integer
                    insertBeforeSubject = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "InsertTimeBeforeSubject", "0"))

                    If insertBeforeSubject <> 0 Then
                        safeItem.Subject = timeStamp & originalSubject
                    Else
                        safeItem.Subject = originalSubject & timeStamp
                    End If
                Else
                    line = 18
                    Dim fmt As New CEditorFormat
                    Dim editor As String
                    ' The editor format selects one of three strategies: HTML, RTF, or anything
                    ' else treated as plain text.
                    editor = fmt.GetEditorFormat(safeItem)
                    fmt = Nothing

                    If editor = "HTML" Then
                        line = 20
                        Dim inspText As New CInspectorText
                        ' HTML bodies are passed to CInspectorText on the underlying MailItem,
                        ' which places the stamp before the next email header.
                        inspText.InsertTextBeforeNextEmailHeader(CType(safeItem.Item, MailItem), timeStamp)
                        inspText = Nothing
                    Else
                        line = 30
                        If editor = "RTF" Then
                            line = 34
                            ' Binary compare makes both markers case-sensitive. "From:" is tried
                            ' only when no "-----Original Message" marker exists.
                            insertAt = InStr(1, safeItem.RTFBody, "-----Original Message", CompareMethod.Binary)
                            If insertAt = 0 Then
                                insertAt = InStr(1, safeItem.RTFBody, "From:", CompareMethod.Binary)
                            End If
                            If insertAt > 0 Then
                                ' Found original text in a reply or forward
                                stringStart = Left(safeItem.RTFBody, insertAt - 1)
                                ' For a body "abc-----Original Message..." insertAt is 4,
                                ' stringStart is "abc", and stringEnd keeps everything from
                                ' position 4 on. The marker therefore stays, and the stamp plus
                                ' two RTF paragraph breaks sit just before it.
                                stringEnd = Right(safeItem.RTFBody, Len(safeItem.RTFBody) - insertAt + 1)

                                WriteToLog("ProcessOutgoingEmail", "Adding to RTF body: '" & timeStamp & "'")
                                line = 36
                                safeItem.RTFBody = stringStart & timeStamp & "\par" & vbCrLf & "\par" & vbCrLf & stringEnd
                            Else
                                ' This is not a reply or forward. Look for the last curly brace, if present.
                                line = 38
                                ' InStrRev with a start of -1 searches from the end, so it finds
                                ' the final closing brace of the RTF group.
                                insertAt = InStrRev(safeItem.RTFBody, "}", -1, CompareMethod.Binary)
                                If insertAt > 0 Then
                                    ' Found last curly brace. Insert timestamp just before the last one.
                                    stringStart = Left(safeItem.RTFBody, insertAt - 1)
                                    WriteToLog("ProcessOutgoingEmail", "Adding '" & timeStamp & "' at the end of the RTF message")
                                    ' RTF requires 'new line' characters to be '\par' (note leading '\', not '/')
                                    line = 40
                                    ' The brace dropped by Left is restored after the stamp so the
                                    ' RTF group stays closed.
                                    safeItem.RTFBody = stringStart & "\par" & vbCrLf & timeStamp & "\par}"
                                Else
                                    ' Probably a blank message. Just append it at the end.
                                    stringStart = safeItem.RTFBody
                                    WriteToLog("ProcessOutgoingEmail", "Adding '" & timeStamp & "' at the end of a blank RTF message")
                                    ' RTF requires 'new line' characters to be '\par' (note leading '\', not '/')
                                    line = 42
                                    ' With no brace present, the stamp and a closing brace are
                                    ' appended to whatever text exists.
                                    safeItem.RTFBody = stringStart & "\par" & vbCrLf & timeStamp & "\par}"
                                End If
                                ' Not a reply or forward
                            End If
                            ' It is RTF format
                        Else
                            line = 44
                            ' Plain text uses the same two case-sensitive markers as the RTF
                            ' branch.
                            insertAt = InStr(1, safeItem.Body, "-----Original Message", CompareMethod.Binary)
                            If insertAt = 0 Then
                                insertAt = InStr(1, safeItem.Body, "From:", CompareMethod.Binary)
                            End If
                            If insertAt > 0 Then
                                stringStart = Left(safeItem.Body, insertAt - 1)
                                stringEnd = Right(safeItem.Body, Len(safeItem.Body) - insertAt + 1)
                                WriteToLog("ProcessOutgoingEmail", "Adding to plain text body: '" & timeStamp & "'")
                                line = 46
                                ' Two line breaks separate the stamp from the quoted text that
                                ' follows it.
                                safeItem.Body = stringStart & timeStamp & vbCrLf & vbCrLf & stringEnd
                            Else

                                line = 48
                                WriteToLog("ProcessOutgoingEmail", "Adding '" & timeStamp & "' at the end of the plain text message")
                                line = 50
                                ' Without quoted text, the stamp follows the existing body after a
                                ' blank line.
                                safeItem.Body = safeItem.Body & vbCrLf & vbCrLf & timeStamp
                            End If
                        End If
                        line = 52
                    End If
                End If
                WriteToLog("ProcessOutgoingEmail", "Exiting")
            End If
            ' Releases the wrapper once the item has been handled.
            safeItem = Nothing
        End If
        Exit Function

' Reports the last progress marker together with the error text. The function then returns 0, and
' the item keeps whatever had already been written to it.
ErrorHandler:
        Dim msg As String
        msg = "Error occurred at line " & CStr(line) & ".  Reason: " & Err.Description
        CYSUtil.YSUtil_MsgBox(msg, vbOKOnly, "TimeDateSignature.ProcessOutgoingEmail")
        Err.Clear()
    End Function
End Class
