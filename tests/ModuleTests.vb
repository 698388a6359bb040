Imports ElnetoInterfaceEngine
Imports Engine.Program
Imports Xunit

''' <summary>An Outlook task request, which the module passes on untouched.</summary>
Public Class TaskRequestItem
    ''' <summary>
    ''' CYSUtil.OutlookTypeName returns TypeName of the item, which for this class is
    ''' "TaskRequestItem" rather than "MailItem"; Body is the only member, so a test can check after
    ''' a send that it did not change.
    ''' </summary>
    Public Property Body As String
End Class

''' <summary>
''' Each test first rewrites the TimeDateSignature settings section through Fixture.Settings,
''' because the module reads that section. The assembly attribute in Fixture keeps these tests from
''' running at the same time.
''' </summary>
Public Class ModuleTests
    ''' <summary>
    ''' The template has no tags, so a stamped subject or body can be compared as fixed text
    ''' whatever the clock reads.
    ''' </summary>
    Private Const Stamp As String = "Stamped"
    ''' <summary>
    ''' The engine hands an item only to modules that subscribed to the selector it raises.
    ''' </summary>
    Private Const Forward As EventSelectors.EventSelectorType = EventSelectors.EventSelectorType.EventSelector_MailItemForward

    <Fact>
    Public Sub StartSavesTheIdAuthorAndDefaultsAndSubscribesToForwardedMail()
        ' Called with no pairs, it empties the section, so on startup the module finds no
        ' DateFormat and writes its defaults.
        Settings()
        Dim host As New Engine.Engine
        host.LoadModule(ModuleProgId)
        ' Author is expected to be USERNAME, which Engine.New sets where it is empty, so the
        ' expectation holds on any machine.
        Assert.Equal({"7", Environ("USERNAME"), "0", "MM/dd/yyyy", "h:mm tt", "This email was sent on <date> at <time> <timezone> by <author>."},
                     {Setting("AddInId"), Setting("Author"), Setting("InsertIntoSubject"), Setting("DateFormat"), Setting("TimeFormat"), Setting("DateTimeStampText")})
        ' Raising the event on the same host shows that startup subscribed the module. Only the
        ' fixed start of the default template is compared, because the date and time in the rest
        ' vary.
        Dim item = MakeMailItem("plain", "Report", "Body")
        Capture(Sub() host.RaiseItemEvent(Forward, item))
        Assert.StartsWith("Body" & vbCrLf & vbCrLf & "This email was sent on ", item.Body)
    End Sub

    <Fact>
    Public Sub DefaultsAreWrittenOnlyWhileDateFormatIsAbsentAndWithoutATemplateNothingIsStamped()
        ' A stored DateFormat counts as an existing setup, so no other default is added. Author is
        ' still overwritten with USERNAME at each start.
        Settings("DateFormat", "yyyy", "Author", "someone else")
        Dim item = MakeMailItem("plain", "Report", "Body")
        Send(item)
        Assert.Equal({"yyyy", "absent", "absent", Environ("USERNAME")}, {Setting("DateFormat"), Setting("TimeFormat"), Setting("DateTimeStampText"), Setting("Author")})
        ' With DateTimeStampText absent there is no template, so subject and body stay as they
        ' were.
        Assert.Equal({"Report", "Body"}, {item.Subject, item.Body})
    End Sub

    ''' <summary>
    ''' In the second case, "-----Original Message" comes before "From:" in priority: the stamp goes
    ''' right before it, even though a From: line appears earlier. RTF pads with \par and appends a
    ''' closing brace where the body has none. HTML wraps the stamp in &lt;p&gt; before
    ''' &lt;/body&gt;.
    ''' </summary>
    <Theory>
    <InlineData("plain", "See the figures.", "See the figures." & vbCrLf & vbCrLf & Stamp)>
    <InlineData("plain", "Hi" & vbCrLf & "From: a" & vbCrLf & "-----Original Message-----", "Hi" & vbCrLf & "From: a" & vbCrLf & Stamp & vbCrLf & vbCrLf & "-----Original Message-----")>
    <InlineData("plain", "Hi" & vbCrLf & "From: a", "Hi" & vbCrLf & Stamp & vbCrLf & vbCrLf & "From: a")>
    <InlineData("rtf", "{\rtf1 Hi\par -----Original Message-----\par From: a}", "{\rtf1 Hi\par " & Stamp & "\par" & vbCrLf & "\par" & vbCrLf & "-----Original Message-----\par From: a}")>
    <InlineData("rtf", "{\rtf1 Hi}", "{\rtf1 Hi\par" & vbCrLf & Stamp & "\par}")>
    <InlineData("rtf", "Hi", "Hi\par" & vbCrLf & Stamp & "\par}")>
    <InlineData("html", "<html><body>Hi</body></html>", "<html><body>Hi<p>" & Stamp & "</p></body></html>")>
    Public Sub BodyIsStampedBeforeTheOriginalMessageElseAtTheEndOfItsFormat(ByVal format As String, ByVal body As String, ByVal expected As String)
        Settings("DateFormat", "yyyy", "DateTimeStampText", Stamp)
        Dim item = MakeMailItem(format, "Report", body)
        Send(item)
        ' BodyOf reads the body field that matches the item's format, so each case checks the text
        ' the module wrote for that format.
        Assert.Equal(expected, BodyOf(item))
    End Sub

    <Theory>
    <InlineData(Stamp, "0", "Report", "Report" & Stamp)>
    <InlineData(Stamp, "1", "Report", Stamp & "Report")>
    <InlineData(Stamp, "0", "Report " & Stamp, "Report " & Stamp)>
    <InlineData("", "0", "Report", "Report")>
    Public Sub SubjectIsStampedAfterOrBeforeTheSubjectAndAStampItHoldsIsNotRepeated(ByVal template As String, ByVal before As String, ByVal subject As String, ByVal expected As String)
        ' With InsertIntoSubject at 1, only the subject is stamped and the body stays as it was.
        ' InsertTimeBeforeSubject 0 appends the stamp and 1 prepends it, with no separator. A
        ' subject that already holds the stamp is left alone, and an empty template adds nothing.
        Settings("DateFormat", "yyyy", "DateTimeStampText", template, "InsertIntoSubject", "1", "InsertTimeBeforeSubject", before)
        Dim item = MakeMailItem("plain", subject, "Body")
        Send(item)
        Assert.Equal({expected, "Body"}, {item.Subject, item.Body})
    End Sub

    <Fact>
    Public Sub TagsAreFilledInWithoutRegardToCaseAndTheAuthorFallsBackToUser()
        ' The tags differ in case from the defaults. Year and AM/PM formats are used because they
        ' seldom change between the send and the building of the expected text.
        Settings("DateFormat", "yyyy", "TimeFormat", "tt", "DateTimeStampText", "<DATE>|<Time>|<AUTHOR>|<timezone>|<FullTimeZone>")
        Dim zone = TimeZone.CurrentTimeZone
        Dim fullName = If(zone.IsDaylightSavingTime(Now), zone.DaylightName, zone.StandardName)
        Dim item = MakeMailItem("plain", "Report", "")
        Send(item)
        ' For <timezone>, the expectation asks the module's zone helper for the abbreviation of an
        ' empty name, which the last test ties to the current zone.
        Dim expected = Format(Now, "yyyy") & "|" & Format(Now, "tt") & "|" & Environ("USERNAME") & "|" & CreateObject("CTimeZone_NET.CTimeZone").GetTZAbbreviation("") & "|" & fullName
        ' The body starts out empty, so what remains is the two line breaks that the plain format
        ' puts before the filled template.
        Assert.Equal(vbCrLf & vbCrLf & expected, item.Body)

        Dim host As New Engine.Engine
        host.LoadModule(ModuleProgId)
        ' Author is removed only after startup, because startup writes it again. The send that
        ' follows must then fill <author> with "user".
        RemoveSetting("Author")
        item = MakeMailItem("plain", "Report", "")
        Capture(Sub() host.RaiseItemEvent(Forward, item))
        Assert.Contains("|user|", item.Body)
    End Sub

    <Fact>
    Public Sub SubmittedItemsAndTaskRequestsAreLeftAlone()
        Settings("DateFormat", "yyyy", "DateTimeStampText", Stamp)
        Dim submitted = MakeMailItem("plain", "Report", "Body")
        submitted.Submitted = True
        Dim task As New TaskRequestItem With {.Body = "Body"}
        ' A submitted mail item and an item whose type name is not MailItem both pass through
        ' unchanged, even though a template is set.
        Send(submitted)
        Send(task)
        Assert.Equal({"Report", "Body", "Body"}, {submitted.Subject, submitted.Body, task.Body})
    End Sub

    <Fact>
    Public Sub NonNumericInsertIntoSubjectEndsInTheErrorMessageWithTheItemUnchanged()
        ' InsertIntoSubject is not a number here. The send is expected to end in the module's
        ' logged error text, and the item must keep its subject and body.
        Settings("DateFormat", "yyyy", "DateTimeStampText", Stamp, "InsertIntoSubject", "yes")
        Dim item = MakeMailItem("plain", "Report", "Body")
        Dim output = Send(item)
        Assert.Contains("TimeDateSignature.ProcessOutgoingEmail: Error occurred at line 17.", output)
        Assert.Equal({"Report", "Body"}, {item.Subject, item.Body})
    End Sub

    <Fact>
    Public Sub ShutdownLogsThatItStopsAndDropsTheEngine()
        Settings("DateFormat", "yyyy", "DateTimeStampText", Stamp)
        Dim host As New Engine.Engine
        Dim theModule = host.LoadModule(ModuleProgId)
        ' Shutdown does not remove the module from the engine's subscriber list, so the raise
        ' below still reaches it. The unchanged body shows that it no longer acts.
        Assert.Contains("TimeDateSignature.Shutdown: TimeDateSignature is stopping", Capture(Sub() theModule.YSShutdown()))
        Dim item = MakeMailItem("plain", "Report", "Body")
        Capture(Sub() host.RaiseItemEvent(Forward, item))
        Assert.Equal("Body", item.Body)
    End Sub

    <Fact>
    Public Sub TimeZoneAbbreviationForAKnownAnUnmatchedAndTheCurrentZone()
        Dim zones = CreateObject("CTimeZone_NET.CTimeZone")
        Dim zone = TimeZone.CurrentTimeZone
        ' Known Windows zone names map to abbreviations, and an unknown name comes back unchanged.
        ' An empty name means the zone in force now, daylight or standard.
        Assert.Equal("EST", zones.GetTZAbbreviation("Eastern Standard Time"))
        Assert.Equal({"ACST", "ACDT", "AEST", "AEDT"}, {zones.GetTZAbbreviation("Australian Central Standard Time"), zones.GetTZAbbreviation("Australian Central Daylight Time"),
                                                       zones.GetTZAbbreviation("Australian Eastern Standard Time"), zones.GetTZAbbreviation("Australian Eastern Daylight Time")})
        Assert.Equal("Martian Time", zones.GetTZAbbreviation("Martian Time"))
        Assert.Equal(zones.GetTZAbbreviation(If(zone.IsDaylightSavingTime(Now), zone.DaylightName, zone.StandardName)), zones.GetTZAbbreviation(""))
    End Sub
End Class
