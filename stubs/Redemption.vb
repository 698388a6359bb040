' Stand-in for Redemption, the third-party MAPI library that the module creates by its ProgIds:
' a safe wrapper that passes reads and writes through to the Outlook item it wraps.
Imports System.Runtime.InteropServices

Namespace Redemption

    <ProgId("SSOutlook.SSSafeMailItem")> Public Class SafeMailItem
        Public Property Item As Object

        Public Sub Save()
            Item.Save()
        End Sub

        Public Property Subject As String
            Get
                Return Item.Subject
            End Get
            Set(ByVal value As String)
                Item.Subject = value
            End Set
        End Property

        Public Property Body As String
            Get
                Return Item.Body
            End Get
            Set(ByVal value As String)
                Item.Body = value
            End Set
        End Property

        Public Property RTFBody As String
            Get
                Return Item.RTFBody
            End Get
            Set(ByVal value As String)
                Item.RTFBody = value
            End Set
        End Property
    End Class

    <ProgId("SSOutlook.SSMAPIUtils")> Public Class MAPIUtils
        ''' <summary>The stand-in opens no MAPI session, so there is nothing to release.</summary>
        Public Sub Cleanup()
        End Sub
    End Class

End Namespace
