' Stand-in for the mail engine's interface library (ElnetoInterfaceEngine): the contracts between
' the engine, its modules and their settings pages, with the members that this project calls.
Imports Microsoft.Office.Interop

Namespace ElnetoInterfaceEngine

    Public Class EventSelectors
        Public Enum EventSelectorType
            EventSelector_MailItemForward
        End Enum
    End Class

    ''' <summary>A module that the engine loads and drives.</summary>
    Public Interface IModuleAPI
        Function YSStartup(ByRef Engine As Object) As Integer
        Function YSShutdown() As Integer
        ReadOnly Property Key() As String
        ReadOnly Property RegistryName() As String
        ReadOnly Property FriendlyName() As String
        ReadOnly Property User() As String
        ReadOnly Property Version() As String
        Function YSSendMessage(ByRef theMessage As String) As String
        Function YSExplorerActivate(ByVal explorer As Outlook.Explorer) As Integer
        Function YSExplorerClose(ByVal explorer As Outlook.Explorer) As Integer
        Function YSExplorerDeactivate(ByVal explorer As Outlook.Explorer) As Integer
        Function YSExplorerOpen(ByVal explorer As Outlook.Explorer) As Integer
        Function YSInspectorActivate(ByVal inspector As Outlook.Inspector) As Integer
        Function YSInspectorClose(ByVal inspector As Outlook.Inspector) As Integer
        Function YSInspectorDeactivate(ByVal inspector As Outlook.Inspector) As Integer
        Function YSInspectorOpen(ByVal inspector As Outlook.Inspector) As Integer
        Function YSButtonAction(ByRef buttonId As Integer, ByRef CancelDefault As Boolean) As Integer
        Function YSMenuAction(ByRef menuId As Integer, ByRef CancelDefault As Boolean) As Integer
        Function YSHotkeyAction(ByRef theHotkey As HookLibrary.KeyStroke) As Integer
        Function YSItemEvent(ByRef EventSelector As EventSelectors.EventSelectorType, ByRef item As Object, ByRef Cancel As Boolean, ByRef folderEntryId As String, ByRef folderStoreId As String) As Integer
    End Interface

    ''' <summary>The engine as its modules see it.</summary>
    Public Interface IEngineAPI
        Sub YSSubscribeToItemEvent(ByVal theModule As IModuleAPI, ByVal EventSelector As EventSelectors.EventSelectorType, ByVal folderEntryId As String, ByVal folderStoreId As String)
        Sub WriteToLog(ByVal theModule As IModuleAPI, ByVal functionName As String, ByVal message As String)
    End Interface

    ''' <summary>A module's settings page, shown by the engine in its options window.</summary>
    Public Interface IModulePropAPI
        ReadOnly Property Dirty() As Boolean
        WriteOnly Property Enabled() As Boolean
        Sub SetHost(ByRef theHost As Object)
        Sub Apply()
        Sub LoadValues()
        Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String
    End Interface

End Namespace
