' Stand-in for the mail engine that runs inside Outlook. It does the engine's part and no more: it
' loads a module by its ProgId, raises an outgoing mail item to the modules that subscribed to the
' event, writes their log lines, and shows a module's settings page in its options window.
Imports ElnetoInterfaceEngine
Imports Microsoft.Office.Interop.Outlook

Public Class Engine
    Implements IEngineAPI

    Private ReadOnly m_subscribers As New List(Of KeyValuePair(Of EventSelectors.EventSelectorType, IModuleAPI))

    ''' <summary>
    ''' Outlook runs in a Windows session, which always has USERNAME set for the logged-on user; the
    ''' stand-in gives it the same where this machine has none.
    ''' </summary>
    Public Sub New()
        If Environ("USERNAME") = "" Then Environment.SetEnvironmentVariable("USERNAME", Environment.UserName)
    End Sub

    Public Sub YSSubscribeToItemEvent(ByVal theModule As IModuleAPI, ByVal EventSelector As EventSelectors.EventSelectorType, ByVal folderEntryId As String, ByVal folderStoreId As String) Implements IEngineAPI.YSSubscribeToItemEvent
        m_subscribers.Add(New KeyValuePair(Of EventSelectors.EventSelectorType, IModuleAPI)(EventSelector, theModule))
    End Sub

    Public Sub WriteToLog(ByVal theModule As IModuleAPI, ByVal functionName As String, ByVal message As String) Implements IEngineAPI.WriteToLog
        Console.WriteLine(functionName & ": " & message)
    End Sub

    ''' <summary>Creates the module by its ProgId, starts it and opens an explorer for it.</summary>
    Public Function LoadModule(ByVal progId As String) As IModuleAPI
        Dim theModule As IModuleAPI = CreateObject(progId)
        theModule.YSStartup(Me)
        theModule.YSExplorerOpen(New Explorer)
        Return theModule
    End Function

    ''' <summary>Hands the item to each module that subscribed to the event.</summary>
    Public Sub RaiseItemEvent(ByVal EventSelector As EventSelectors.EventSelectorType, ByVal item As Object)
        Dim cancel As Boolean = False
        For Each subscriber In m_subscribers
            If subscriber.Key = EventSelector Then subscriber.Value.YSItemEvent(EventSelector, item, cancel, "", "")
        Next
    End Sub
End Class

Public Module Program
    Public Const ModuleProgId As String = "CTimeDateSignature_NET.CTimeDateSignature"
    Private Const Usage As String = "usage: Engine send plain|rtf|html SUBJECT BODY" & vbLf & "       Engine options [PROGID]"

    Public Function Main(ByVal args As String()) As Integer
        If args.Length = 4 AndAlso args(0) = "send" Then
            Dim item As MailItem = MakeMailItem(args(1), args(2), args(3))
            If item IsNot Nothing Then
                Send(item)
                Console.WriteLine("Subject: " & item.Subject)
                Console.WriteLine(BodyOf(item))
                Return 0
            End If
        ElseIf args.Length >= 1 AndAlso args.Length <= 2 AndAlso args(0) = "options" Then
            Application.Run(New OptionsWindow(If(args.Length = 2, args(1), "UC1_NET.UC1")))
            Return 0
        End If
        Console.Error.WriteLine(Usage)
        Return 2
    End Function

    ''' <summary>Sends one outgoing mail item through the module, from its start to its shutdown.</summary>
    Public Sub Send(ByVal item As Object)
        Dim engine As New Engine
        Dim theModule As IModuleAPI = engine.LoadModule(ModuleProgId)
        engine.RaiseItemEvent(EventSelectors.EventSelectorType.EventSelector_MailItemForward, item)
        theModule.YSShutdown()
    End Sub

    ''' <summary>A mail item with the body in the given format (plain, rtf or html); Nothing for another.</summary>
    Public Function MakeMailItem(ByVal format As String, ByVal subject As String, ByVal body As String) As MailItem
        Dim item As New MailItem With {.Subject = subject}
        Select Case LCase(format)
            Case "plain"
                item.BodyFormat = OlBodyFormat.olFormatPlain
                item.Body = body
            Case "rtf"
                item.BodyFormat = OlBodyFormat.olFormatRichText
                item.RTFBody = body
            Case "html"
                item.BodyFormat = OlBodyFormat.olFormatHTML
                item.HTMLBody = body
            Case Else
                Return Nothing
        End Select
        Return item
    End Function

    Public Function BodyOf(ByVal item As MailItem) As String
        Select Case item.BodyFormat
            Case OlBodyFormat.olFormatRichText
                Return item.RTFBody
            Case OlBodyFormat.olFormatHTML
                Return item.HTMLBody
            Case Else
                Return item.Body
        End Select
    End Function
End Module
