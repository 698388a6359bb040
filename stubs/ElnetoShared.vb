' Stand-in for the mail engine's shared helper library (ElnetoShared): settings title, messages,
' language strings, the log, and the body helpers that modules use on Outlook items.
Imports System.IO
Imports Microsoft.Office.Interop.Outlook

Namespace ElnetoShared

    Public Class CYSUtil

        ''' <summary>The title under which the engine and its modules keep all their settings.</summary>
        Public Shared Function YSUtil_GetAppTitle() As String
            Return "MailEngine"
        End Function

        ''' <summary>Tells the user. Written to standard error, so that no run waits on a box.</summary>
        Public Shared Sub YSUtil_MsgBox(ByVal prompt As String, Optional ByVal buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal title As String = "")
            Console.Error.WriteLine(title & ": " & prompt)
        End Sub

        ''' <summary>
        ''' A new collection with the section's strings in order, one a line of the file named after
        ''' the section (section.lng) beside the program; empty where there is no such file.
        ''' </summary>
        Public Shared Sub YSUtil_LoadLanguageStrings(ByRef strings As Collection, ByVal section As String)
            strings = New Collection
            Dim path As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, section & ".lng")
            If File.Exists(path) Then
                For Each line As String In File.ReadAllLines(path)
                    strings.Add(line)
                Next
            End If
        End Sub

        ''' <summary>The entry at a position or under a key, or "" where there is none.</summary>
        Public Shared Function YSUtil_GetHelpForControl(ByVal strings As Collection, ByVal indexOrKey As Object) As String
            If TypeOf indexOrKey Is String Then
                If strings.Contains(indexOrKey) Then Return strings(indexOrKey)
            ElseIf indexOrKey >= 1 AndAlso indexOrKey <= strings.Count Then
                Return strings(indexOrKey)
            End If
            Return ""
        End Function

        ''' <summary>The Outlook type name of an item, such as "MailItem" or "TaskRequestItem".</summary>
        Public Shared Function OutlookTypeName(ByVal item As Object) As String
            Return TypeName(item)
        End Function
    End Class

    Public Class CLog
        ''' <summary>Writes a line to the log, which here is standard output.</summary>
        Public Sub SaveMessage(ByVal section As String, ByVal functionName As String, ByVal message As String, ByVal isError As Boolean)
            Console.WriteLine(section & "." & functionName & ": " & message)
        End Sub
    End Class

    Public Class CEditorFormat
        ''' <summary>"HTML", "RTF" or "Plain", from the body format of the item that safeItem wraps.</summary>
        Public Function GetEditorFormat(ByVal safeItem As Object) As String
            Select Case safeItem.Item.BodyFormat
                Case OlBodyFormat.olFormatHTML
                    Return "HTML"
                Case OlBodyFormat.olFormatRichText
                    Return "RTF"
                Case Else
                    Return "Plain"
            End Select
        End Function
    End Class

    Public Class CInspectorText
        ''' <summary>
        ''' Puts the text, as HTML, into the item's HTML body before the quoted original's first
        ''' header ("-----Original Message", else "From:"), else before "&lt;/body&gt;", else at the end.
        ''' </summary>
        Public Sub InsertTextBeforeNextEmailHeader(ByVal mailItem As MailItem, ByVal text As String)
            Dim html As String = mailItem.HTMLBody
            Dim stamp As String = "<p>" & Replace(System.Net.WebUtility.HtmlEncode(text), vbCrLf, "<br>") & "</p>"
            Dim insertAt As Integer = InStr(1, html, "-----Original Message", CompareMethod.Binary)
            If insertAt = 0 Then insertAt = InStr(1, html, "From:", CompareMethod.Binary)
            If insertAt = 0 Then insertAt = InStr(1, html, "</body>", CompareMethod.Text)
            If insertAt = 0 Then insertAt = Len(html) + 1
            mailItem.HTMLBody = Left(html, insertAt - 1) & stamp & Mid(html, insertAt)
        End Sub
    End Class

End Namespace
