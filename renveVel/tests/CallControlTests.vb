Imports System.Reflection

''' <summary>
''' ctiCallControl on a shown form; the tests play the far end through the stand-in.
''' </summary>
Public Class CallControlTests
    Implements IDisposable

    ''' <summary>
    ''' Load opens the line and sets the button Tag once the control is on this shown form.
    ''' </summary>
    Private ReadOnly form As New Form
    Private ReadOnly heard As New List(Of String)
    ''' <summary>
    ''' Show replaces this, so Line, State and Entries always follow the most recently shown
    ''' control.
    ''' </summary>
    Private ctl As ctiCallControl

    Private ReadOnly Property Line As AxetLine
        Get
            Return ctl.AxetLine1
        End Get
    End Property

    Private ReadOnly Property State As String
        Get
            Return ctl.pbDialHangUp.Tag
        End Get
    End Property

    ''' <summary>
    ''' Handlers go on before the form is shown, so no event is missed.
    ''' </summary>
    Private Sub Show(ByVal control As ctiCallControl)
        ctl = control
        AddHandler ctl.OnIncomingCall, Sub(n) heard.Add("incoming " & n)
        AddHandler ctl.OnCallConnected, Sub(n) heard.Add("connected " & n)
        AddHandler ctl.OnCallEnd, Sub(n) heard.Add("end " & n)
        AddHandler ctl.MinTimeExceeded, Sub(n) heard.Add("min time " & n)
        AddHandler ctl.OnSearchByTelNumber, Sub(n) heard.Add("search " & n)
        form.Controls.Add(ctl)
        form.Show()
    End Sub

    ''' <summary>
    ''' xUnit makes a new instance for each Fact, so each test gets a fresh form and control.
    ''' </summary>
    Public Sub New()
        Show(New ctiCallControl)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ''' <summary>Raises a control's protected On… method, as a click or a key press does.</summary>
    Private Shared Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        ' Invokes the protected method found by name on Control, so the control's Handles clauses
        ' run as for real input.
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    Private Function Entries() As String()
        ' Every text starts with a time stamp, so tests match entries with EndsWith.
        Return ctl.lbStatus.Items.Cast(Of ListBoxCallItem)().Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>An incoming call that the far end hangs up, which leaves one entry in the list.</summary>
    Private Sub MissedCall(ByVal number As String)
        ' The call is offered and ended under a handle other than the dialed one, so incoming and
        ' end events and a list entry follow.
        Line.FarEndHangsUp(Line.FarEndCalls(number))
    End Sub

    <Fact>
    Public Sub ALineThatOpensShowsCallAndGivesItsName()
        Assert.Equal("CALL", State)
        Assert.Equal(AxetLine.Lines(0).Name, ctl.DeviceName)

        ' A line that is already open when the control loads.
        form.Controls.Clear()
        ' DeviceActive is set before Load, so Load skips opening the line but still sets the Tag
        ' and name.
        Dim opened As New ctiCallControl
        opened.AxetLine1.DeviceActive = True
        Show(opened)
        Assert.Equal("CALL", State)
        Assert.Equal(AxetLine.Lines(0).Name, ctl.DeviceName)
        ctl.CallNumber("0301234")
        Assert.Equal("HANGUP", State)
    End Sub

    <Fact>
    Public Sub ADeviceWithNoLineShowsError()
        form.Controls.Clear()
        ' Device 5 has no line here, so Load sets ERROR, and its error entry has a blank number
        ' and is dropped.
        Show(New ctiCallControl(5, 5000))
        Assert.Equal("ERROR", State)
        Assert.Empty(Entries())
    End Sub

    <Fact>
    Public Sub DiallingKeepsDigitsAndPutsThePrefixBeforeAllButThreeCharacterNumbers()
        ' "089 / 123" has nine characters, so the prefix "0" goes in front and cleaning leaves
        ' "0089123".
        ctl.CallNumber("089 / 123")
        Assert.Equal("0089123", Line.CallPhoneNumber)
        Assert.Equal("HANGUP", State)
        Assert.Equal(1, Line.CallOrigin)

        Raise(ctl.pbDialHangUp, "OnClick", EventArgs.Empty)
        Assert.Equal("CALL", State)
        ' A second hangup returns False, showing that the click already ended the call.
        Assert.False(Line.CallHangup())

        ctl.CallNumber("110")
        Assert.Equal("110", Line.CallPhoneNumber)
    End Sub

    <Fact>
    Public Sub HangingUpEndsTheOwnCallAfterAnotherCallCameIn()
        ctl.CallNumber("0301234")
        Dim own = Line.CallHandle
        ' Offering and ending the other call make its handle current, so the hangup must reselect
        ' the own handle first.
        MissedCall("0897777")
        Raise(ctl.pbDialHangUp, "OnClick", EventArgs.Empty)
        Assert.Equal("CALL", State)
        Assert.Equal(own, Line.CallHandle)
        Assert.False(Line.CallHangup())
    End Sub

    <Fact>
    Public Sub ATextWithNoDigitAndNoPrefixDialsNothing()
        ctl.Amtskennziffer = ""
        ' With an empty prefix the cleaned text is empty, so the click exits before dialing and
        ' the call handle stays 0.
        ctl.CallNumber("abc / def")
        Assert.Equal("CALL", State)
        Assert.Equal(0, Line.CallHandle)
    End Sub

    <Fact>
    Public Sub EnterInTheNumberBoxDials()
        ctl.TextPhoneNumber.Text = "+49 30 1234"
        Raise(ctl.TextPhoneNumber, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        ' The text has eleven characters, so the prefix is added; spaces go and "+" stays.
        Assert.Equal("0+49301234", Line.CallPhoneNumber)
        Assert.Equal("HANGUP", State)
    End Sub

    <Fact>
    Public Sub AnIncomingCallThatEndsIsListed()
        Dim handle = Line.FarEndCalls("0301234")
        Assert.Equal({"incoming 0301234"}, heard)
        Line.FarEndHangsUp(handle)
        Assert.Equal({"incoming 0301234", "end 0301234"}, heard)
        Assert.Single(Entries())
        Assert.EndsWith("0301234 Anruf beendet", Entries()(0))
    End Sub

    <Fact>
    Public Sub TheFarEndHangingUpTheOwnCallResetsTheButtonAndListsNothing()
        ctl.CallNumber("0301234")
        ' The ended handle is the dialed one, so the button resets and neither an entry nor an
        ' OnCallEnd event appears.
        Line.FarEndHangsUp(Line.CallHandle)
        Assert.Equal("CALL", State)
        Assert.Empty(Entries())
        Assert.Empty(heard)
    End Sub

    <Fact>
    Public Sub AnAnsweredCallRaisesConnectedAndMinTimeExceededAfterTheInterval()
        ctl.TimerInterval = 200
        ctl.CallNumber("0301234")
        Line.FarEndAnswers(Line.CallHandle)
        Assert.Equal({"connected 00301234"}, heard)
        Dim watch = Stopwatch.StartNew()
        ' The Windows Forms timer ticks only through the message loop, so messages are pumped
        ' until the second event arrives or five seconds pass.
        While heard.Count = 1 And watch.ElapsedMilliseconds < 5000
            Application.DoEvents()
        End While
        Assert.InRange(watch.ElapsedMilliseconds, 150, 5000)
        Assert.Equal({"connected 00301234", "min time 00301234"}, heard)
    End Sub

    <Fact>
    Public Sub AnAnsweredIncomingCallAndTheCallsAfterItRaiseConnected()
        Dim handle = Line.FarEndCalls("0897777")
        Line.FarEndAnswers(handle)
        Line.FarEndHangsUp(handle)
        ctl.CallNumber("0301234")
        Line.FarEndAnswers(Line.CallHandle)
        ' The sequence shows that an answered incoming call still lets a later own call raise
        ' connected.
        Assert.Equal({"incoming 0897777", "connected 0897777", "end 0897777", "connected 00301234"}, heard)
    End Sub

    <Fact>
    Public Sub TheListMenuRedialsSearchesAndDeletes()
        MissedCall("0301234")
        MissedCall("0405678")
        heard.Clear()
        ' AddStatus selected the newest entry, index 1, so the older one is chosen here.
        ctl.lbStatus.SelectedIndex = 0
        ctl.tsmSearch.PerformClick()
        Assert.Equal({"search 0301234"}, heard)

        ctl.tsmCall.PerformClick()
        ' Search passes the stored number unchanged, while redial cleans it and adds the prefix.
        Assert.Equal("00301234", Line.CallPhoneNumber)
        Assert.Equal("HANGUP", State)

        ctl.tsmDelete.PerformClick()
        Assert.Single(Entries())
        Assert.EndsWith("0405678 Anruf beendet", Entries()(0))
        ctl.lbStatus.SelectedIndex = 0
        Raise(ctl.lbStatus, "OnKeyDown", New KeyEventArgs(Keys.Delete))
        Assert.Empty(Entries())
    End Sub

    ''' <summary>Dials, lets the far end answer, and tells whether digit monitoring went on.</summary>
    Private Function DigitsMonitoredOn(ByVal tsp As String, ByVal features As Integer) As Boolean
        ' Lines is shared by all tests, so its provider name and feature bits are put back in
        ' Finally.
        Dim simulated = AxetLine.Lines(0)
        Dim oldTsp = simulated.TAPITSP
        Try
            simulated.TAPITSP = tsp
            simulated.AddressCapabilitiesCallFeatures = features
            Line.CallMonitorDigitsActive = False
            ctl.CallNumber("0301234")
            Line.FarEndAnswers(Line.CallHandle)
            Line.CallHangup()
            ' Silence monitoring is for licensed editions only, and the stand-in reports none.
            Assert.False(Line.CallMonitorSilenceActive)
            Return Line.CallMonitorDigitsActive
        Finally
            simulated.TAPITSP = oldTsp
            simulated.AddressCapabilitiesCallFeatures = 0
        End Try
    End Function

    <Fact>
    Public Sub OnConnectDigitMonitoringGoesOnForModemsAndLinesWithFeatureBit4096()
        ' "Unimodem" contains "modem" under the text compare, so the modem branch ignores
        ' features; for other providers only bit 4096 counts, not 16384.
        Assert.True(DigitsMonitoredOn("Unimodem 5 Service Provider", 0))
        Assert.True(DigitsMonitoredOn("ISDN Service Provider", 4096 Or 16384))
        Assert.False(DigitsMonitoredOn("ISDN Service Provider", 16384))
    End Sub
End Class
