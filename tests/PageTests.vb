Imports System.IO
Imports System.Reflection
Imports Engine
Imports Xunit

''' <summary>
''' Each test opens a settings page by ProgId in the engine's options window. It finds controls by
''' name anywhere in the tree, and raises their events through the protected On... methods, so the
''' page's handlers run without user input.
''' </summary>
Public Class PageTests
    Private Const Stamp As String = "Stamped"

    ''' <summary>
    ''' The window is shown before a test drives it, and each caller disposes it with Using.
    ''' </summary>
    Private Shared Function Open(ByVal progId As String) As OptionsWindow
        Dim window As New OptionsWindow(progId)
        window.Show()
        Return window
    End Function

    Private Shared Function Find(Of T As Control)(ByVal window As OptionsWindow, ByVal name As String) As T
        ' Find searches nested controls as well. Where no control has the name, indexing the empty
        ' result throws, which fails the test.
        Return CType(window.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Raises a control's event as Windows Forms does, through its On... method.</summary>
    Private Shared Sub Raise(ByVal control As Control, ByVal onEvent As String, ByVal e As EventArgs)
        ' The method is looked up on Control itself, so only On... methods declared there with one
        ' argument fit. Invoke then calls them on the given control.
        GetType(Control).GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    <Fact>
    Public Sub Uc1ShowsTheStoredValuesAndApplySavesThemForTheNextSend()
        ' Only DateFormat is stored, so the page shows that value and its own defaults for the
        ' time format and template. Those defaults differ from the template the module writes at
        ' startup.
        Settings("DateFormat", "yyyy")
        Using window = Open("UC1_NET.UC1")
            Dim dateFormat = Find(Of ComboBox)(window, "cboDateFormat")
            Assert.Equal({"yyyy", "h:mm tt", "This email was sent on <date> at <time>."}, {dateFormat.Text, Find(Of ComboBox)(window, "cboTimeFormat").Text, Find(Of TextBox)(window, "txtDateTimeStampText").Text})
            Assert.Equal(12, dateFormat.Items.Count)
            Find(Of TextBox)(window, "txtDateTimeStampText").Text = Stamp
            ' Absent keys load the check boxes unchecked, so one click on each turns it on. Apply
            ' then saves each as "1".
            Raise(Find(Of CheckBox)(window, "chkInsertIntoSubject"), "OnClick", EventArgs.Empty)
            Raise(Find(Of CheckBox)(window, "chkInsertTimeBeforeSubject"), "OnClick", EventArgs.Empty)
            Find(Of Button)(window, "apply").PerformClick()
        End Using
        Assert.Equal({"1", "1", "yyyy", "h:mm tt", Stamp}, {Setting("InsertIntoSubject"), Setting("InsertTimeBeforeSubject"), Setting("DateFormat"), Setting("TimeFormat"), Setting("DateTimeStampText")})
        ' A page opened again reads back what Apply saved, which shows the values round-trip
        ' through the settings.
        Using window = Open("UC1_NET.UC1")
            Assert.Equal({Stamp, "True", "True"}, {Find(Of TextBox)(window, "txtDateTimeStampText").Text, CStr(Find(Of CheckBox)(window, "chkInsertIntoSubject").Checked), CStr(Find(Of CheckBox)(window, "chkInsertTimeBeforeSubject").Checked)})
        End Using
        Dim item = Program.MakeMailItem("plain", "Report", "Body")
        Send(item)
        ' With the before box checked, the send puts the stamp ahead of the subject and leaves the
        ' body unchanged.
        Assert.Equal({Stamp & "Report", "Body"}, {item.Subject, item.Body})
    End Sub

    <Fact>
    Public Sub Uc2ShowsItsDefaultsAndApplySavesItsFourKeys()
        Settings()
        Using window = Open("UC1_NET.UC2")
            Dim dateFormat = Find(Of ComboBox)(window, "cboDateFormat")
            ' UC2 has its own defaults and a shorter date list than UC1.
            Assert.Equal({"m/d/yy", "h:nn AMPM"}, {dateFormat.Text, Find(Of ComboBox)(window, "cboTimeFormat").Text})
            Assert.Equal(8, dateFormat.Items.Count)
            dateFormat.Text = "yyyy"
            Raise(Find(Of CheckBox)(window, "chkInsertIntoSubject"), "OnClick", EventArgs.Empty)
            ' OK applies and then closes the window. UC2 never writes InsertTimeBeforeSubject, so
            ' that key stays absent while the other four are saved.
            Find(Of Button)(window, "ok").PerformClick()
        End Using
        Assert.Equal({"1", "absent", "yyyy", "h:nn AMPM", "This email was sent on <date> at <time>."}, {Setting("InsertIntoSubject"), Setting("InsertTimeBeforeSubject"), Setting("DateFormat"), Setting("TimeFormat"), Setting("DateTimeStampText")})
    End Sub

    <Theory>
    <InlineData("UC1_NET.UC1")>
    <InlineData("UC1_NET.UC2")>
    Public Sub LoadingAndLeavingAnUnchangedFormatLeaveThePageCleanAndAnEditTellsTheHostUntilApply(ByVal progId As String)
        Settings()
        Using window = Open(progId)
            Dim apply = Find(Of Button)(window, "apply")
            ' Validating a combo whose text did not change must not mark the page dirty.
            Raise(Find(Of ComboBox)(window, "cboDateFormat"), "OnValidating", New ComponentModel.CancelEventArgs)
            Raise(Find(Of ComboBox)(window, "cboTimeFormat"), "OnValidating", New ComponentModel.CancelEventArgs)
            Assert.False(window.Page.Dirty Or apply.Enabled)
            Find(Of ComboBox)(window, "cboTimeFormat").Text = "HH:mm"
            ' Editing the time format must make the page tell its host. OnStatusChange then reads
            ' Dirty and enables Apply, and a later Apply clears both.
            Assert.True(window.Page.Dirty And apply.Enabled)
            apply.PerformClick()
            Assert.False(window.Page.Dirty Or apply.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub BeforeSubjectBoxIsEnabledOnlyWhileInsertIntoSubjectIsChecked()
        ' A stored InsertIntoSubject of 1 starts the before box enabled. Each click on the subject
        ' box toggles it, and the before box's enabled state follows.
        Settings("InsertIntoSubject", "1")
        Using window = Open("UC1_NET.UC1")
            Dim subject = Find(Of CheckBox)(window, "chkInsertIntoSubject"), before = Find(Of CheckBox)(window, "chkInsertTimeBeforeSubject")
            Assert.True(before.Enabled)
            Raise(subject, "OnClick", EventArgs.Empty)
            Assert.False(before.Enabled)
            Raise(subject, "OnClick", EventArgs.Empty)
            Assert.True(before.Enabled)
        End Using
    End Sub

    <Theory>
    <InlineData("UC1_NET.UC1")>
    <InlineData("UC1_NET.UC2")>
    Public Sub HotHelpIsSentOncePerControlAgainAfterResetAndEnabledSwitchesTheControls(ByVal progId As String)
        Settings()
        ' The lines of the language file, indexed from zero, are the expected help texts.
        Dim help = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TimeDateSignature.lng"))
        Using window = Open(progId)
            Dim hotHelp = Find(Of Label)(window, "hotHelp")
            Dim label = Find(Of Label)(window, "lblTimeDateSignatureText")
            Dim moved As New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0)
            Raise(label, "OnMouseMove", moved)
            Assert.Equal(help(2), hotHelp.Text)
            hotHelp.Text = ""
            ' The page sends help only once per control, so a second move over the same label
            ' leaves the cleared line empty. The ResetHelpText message below lets it send again.
            Raise(label, "OnMouseMove", moved)
            Assert.Equal("", hotHelp.Text)
            Assert.Equal("ok", window.Page.SendPropMessage("ResetHelpText", ""))
            Raise(label, "OnMouseMove", moved)
            Assert.Equal(help(2), hotHelp.Text)
            Raise(Find(Of ComboBox)(window, "cboDateFormat"), "OnMouseMove", moved)
            Assert.Equal(help(10), hotHelp.Text)
            ' Entering the group box sends help as well, not just mouse moves.
            Raise(Find(Of GroupBox)(window, "frameTimeDateSignatureText"), "OnEnter", EventArgs.Empty)
            Assert.Equal(help(0), hotHelp.Text)

            ' Cast is deferred, so each assertion below reads the direct children's Enabled state
            ' afresh after the write-only Enabled is set.
            Dim pageControls = CType(window.Page, Control).Controls.Cast(Of Control)()
            window.Page.Enabled = False
            Assert.DoesNotContain(pageControls, Function(c) c.Enabled)
            window.Page.Enabled = True
            Assert.All(pageControls, Sub(c) Assert.True(c.Enabled))
        End Using
    End Sub
End Class
