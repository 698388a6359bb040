' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook). Outlook is the host
' program; this keeps a mail item's fields in memory, with the members that this project calls.
Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlBodyFormat
        olFormatPlain = 1
        olFormatHTML = 2
        olFormatRichText = 3
    End Enum

    Public Class Explorer
    End Class

    Public Class Inspector
    End Class

    Public Class MailItem
        Public Property Subject As String = ""
        Public Property Body As String = ""
        Public Property HTMLBody As String = ""
        Public Property RTFBody As String = ""
        Public Property BodyFormat As OlBodyFormat = OlBodyFormat.olFormatPlain
        Public Property Submitted As Boolean

        ''' <summary>The stand-in keeps its items in memory, so there is nothing to write.</summary>
        Public Sub Save()
        End Sub
    End Class

End Namespace
