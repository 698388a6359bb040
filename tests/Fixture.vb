Imports System.IO
Imports Xunit

' The tests share the settings section and the console.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Fixture
    Private Const Section As String = "TimeDateSignature"
    Private ReadOnly Title As String = ElnetoShared.CYSUtil.YSUtil_GetAppTitle()

    ''' <summary>Clears the section, then saves the given key and value pairs.</summary>
    Public Sub Settings(ByVal ParamArray keysAndValues As String())
        Try
            DeleteSetting(Title, Section)
        Catch ex As ArgumentException
        End Try
        For i = 0 To keysAndValues.Length - 1 Step 2
            SaveSetting(Title, Section, keysAndValues(i), keysAndValues(i + 1))
        Next
    End Sub

    Public Function Setting(ByVal key As String) As String
        Return GetSetting(Title, Section, key, "absent")
    End Function

    Public Sub RemoveSetting(ByVal key As String)
        DeleteSetting(Title, Section, key)
    End Sub

    ''' <summary>What the action writes to standard output and standard error.</summary>
    Public Function Capture(ByVal action As Action) As String
        Dim output As New StringWriter
        Dim out As TextWriter = Console.Out, err As TextWriter = Console.Error
        Console.SetOut(output)
        Console.SetError(output)
        Try
            action()
        Finally
            Console.SetOut(out)
            Console.SetError(err)
        End Try
        Return output.ToString()
    End Function

    ''' <summary>Sends the item through the engine stand-in, as its send command does.</summary>
    Public Function Send(ByVal item As Object) As String
        Return Capture(Sub() Engine.Program.Send(item))
    End Function
End Module
