Imports AxetTT37
Imports System.Text.RegularExpressions


''' <summary>
''' User control that wraps one telephony line: it dials and hangs up through a single button whose
''' Tag ("CALL", "HANGUP" or "ERROR") holds the state, and it lists ended calls for redial, search
''' or delete.
''' </summary>
Public Class ctiCallControl
    Inherits UserControl
    ''' <summary>
    ''' Handle of the outgoing call, so that OnCallEnd can tell the control's own call apart from
    ''' other calls.
    ''' </summary>
    Private _OutCallHandle As Integer
    Public Property DeviceID() As Integer
        Get
            Return _DeviceID
        End Get
        Set(ByVal value As Integer)
            ' The line reads this only in Load, so a value set after Load does not reach the line.
            _DeviceID = value
        End Set
    End Property
    Private _DeviceID As Integer
    Public Property DeviceName() As String
        Get
            Return _DeviceName
        End Get
        Set(ByVal value As String)
            _DeviceName = value
        End Set
    End Property
    Private _DeviceName As String

    Public Property Amtskennziffer() As String
        Get
            Return _Amtskennziffer
        End Get
        Set(ByVal value As String)
            _Amtskennziffer = value
        End Set
    End Property
    ''' <summary>
    ''' Prepended to every number that is not exactly three characters long.
    ''' </summary>
    Dim _Amtskennziffer As String = "0"
    ''' <summary>
    ''' Minimum time after that the MinTimeExceeded event is executed
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private WithEvents CallTimer As New System.Windows.Forms.Timer
    Public Property TimerInterval() As Integer
        Get
            Return _TimerInterval
        End Get
        Set(ByVal value As Integer)
            _TimerInterval = value
        End Set
    End Property
    Private _TimerInterval As Integer = 5000
    Const sPattern As String = "[^0-9+]"
    ''' <summary>
    ''' Keeps only digits and '+'. With prefix "0", "089 / 123" becomes "0089123", and "110" stays
    ''' "110".
    ''' </summary>
    Private Function CleanNumber(ByVal sNumber As String) As String
        ' The length is taken before cleaning, so "1 2" also counts as three characters and gets
        ' no prefix.
        If sNumber.Length = 3 Then
            Return Regex.Replace(sNumber, sPattern, [String].Empty)
        Else

            Return Regex.Replace(_Amtskennziffer + sNumber, sPattern, [String].Empty)

        End If
    End Function


    ''' <summary>
    ''' Main constructor
    ''' </summary>
    ''' <remarks></remarks>

    Sub New()
        _DeviceID = 0
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungscode nach dem InitializeComponent()-Aufruf ein.

    End Sub
    ''' <summary>
    ''' Alternative constructor
    ''' </summary>
    ''' <param name="DeviceID">Device ID of the Line the user control binded to</param>
    ''' <param name="TimerMS">Milliseconds before the Call Timer elapsed</param>
    ''' <remarks></remarks>
    Sub New(ByVal DeviceID As Integer, ByVal TimerMS As Integer)
        _DeviceID = DeviceID
        _TimerInterval = TimerMS
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungscode nach dem InitializeComponent()-Aufruf ein.

    End Sub

    ''' <summary>
    ''' Load event, checks the device availability, activate the line instance
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ctiCallControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The line is opened unless it is already open; the Tag is set in both cases.
        AxetLine1.Enabled = True

        AxetLine1.DeviceID = _DeviceID

        AxetLine1.PrivilegeMonitor = True
        AxetLine1.PrivilegeOwner = True
        If Not AxetLine1.DeviceActive Then
            AxetLine1.DeviceActive = True
        End If
        If AxetLine1.DeviceActive Then
            pbDialHangUp.Image = My.Resources.PhoneGreen32
            pbDialHangUp.Tag = "CALL"
            _DeviceName = AxetLine1.DeviceName
        Else
            pbDialHangUp.Image = My.Resources.PhoneGrey32
            pbDialHangUp.Tag = "ERROR"
            ' AddStatus drops entries with a blank number, so this error is not listed.
            AddStatus(AxetLine1.ErrorText, "")
        End If
       
    End Sub
    Private Sub TextPhoneNumber_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextPhoneNumber.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Runs the same path as a click, so Enter during a call hangs up.
            pbDialHangUp_Click(TextPhoneNumber, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' handles the click event of the dial/hangup button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pbDialHangUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbDialHangUp.Click
        ' The MouseEnter and MouseLeave handlers switch on the same Tag values, so keep all three
        ' in step.
        Select Case pbDialHangUp.Tag
            Case "CALL"

                Dim sNumber As String = CleanNumber(TextPhoneNumber.Text)
                ' This is empty only when neither the prefix nor the text has a digit or '+'.
                If sNumber = "" Then
                    Exit Sub
                End If
                AxetLine1.CallPhoneNumber = sNumber

                If AxetLine1.CallDial() Then
                    pbDialHangUp.Image = My.Resources.PhoneRed32
                    pbDialHangUp.Tag = "HANGUP"
                    ' Saved so that ending this call resets the button instead of adding a list
                    ' entry.
                    _OutCallHandle = AxetLine1.CallHandle
                Else

                    ' Silence monitoring is switched off before hanging up, and again when the
                    ' user hangs up.
                    AxetLine1.CallMonitorSilenceActive = False
                    AxetLine1.CallHangup()
                    pbDialHangUp.Image = My.Resources.PhoneGreen32
                    pbDialHangUp.Tag = "CALL"
                End If
            Case "HANGUP"
                ' Other calls' events make their call current, so the own call is selected first.
                AxetLine1.CallHandle = _OutCallHandle
                AxetLine1.CallMonitorSilenceActive = False
                ' If the hangup fails, the button stays in the HANGUP state.
                If AxetLine1.CallHangup() Then
                    pbDialHangUp.Image = My.Resources.PhoneGreen32
                    pbDialHangUp.Tag = "CALL"
                End If
            Case "ERROR"
                MessageBox.Show("Leitung ist inaktiv", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Case Else
                Exit Sub
        End Select


    End Sub
    ''' <summary>
    ''' handles the mouseenter event to get over-image
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pbDialHangUp_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDialHangUp.MouseEnter
        Select Case pbDialHangUp.Tag
            Case "CALL"
                pbDialHangUp.Image = My.Resources.PhoneGreen32Over
            Case "HANGUP"
                pbDialHangUp.Image = My.Resources.PhoneRed32Over
            Case Else
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    '''  handles the mouseleave event to get default image 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pbDialHangUp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDialHangUp.MouseLeave
        Select Case pbDialHangUp.Tag
            Case "CALL"
                pbDialHangUp.Image = My.Resources.PhoneGreen32
            Case "HANGUP"
                pbDialHangUp.Image = My.Resources.PhoneRed32
            Case Else
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Selects the listbox's item before the context menu handling
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lbStatus_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbStatus.MouseDown
        ' A click on empty space gives -1, which clears the selection, so the menu actions then do
        ' nothing.
        lbStatus.SelectedIndex = lbStatus.IndexFromPoint(New Point(e.X, e.Y))
    End Sub
    Private Sub lbStatus_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lbStatus.DrawItem

        ' Wenn es keine Listeneinträge gibt, Ereignis abbrechen.
        If e.Index = -1 Then
            Exit Sub
        End If

        ' Den Hintergrund zeichnen.
        e.DrawBackground()

        ' Wenn der Listeneintrag das momentan ausgewählte Element ist, den Hintergrund einfärben.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            Using br As New SolidBrush(Color.FromArgb(157, 235, 124))
                e.Graphics.FillRectangle(br, e.Bounds)
            End Using
        End If

        ' Den Text des Listeneintrags zeichnen.
        Using br As New SolidBrush(Color.Black)
            e.Graphics.DrawString(lbStatus.GetItemText(lbStatus.Items.Item(e.Index)), e.Font, br, e.Bounds)
        End Using

        ' Das Rechteck zeichnen, das anzeigt, dass der Listeneintrag den Fokus hat.
        e.DrawFocusRectangle()
    End Sub

    Private Sub lbStatus_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lbStatus.KeyDown
        If lbStatus.SelectedIndex <> -1 And e.KeyCode = Keys.Delete Then
            lbStatus.Items.RemoveAt(lbStatus.SelectedIndex)
        End If
    End Sub
    ''' <summary>
    ''' handles the click dial event for the selected item
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmCall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCall.Click

        If IsNothing(lbStatus.SelectedItem) Then
            Exit Sub
        End If
        ' Every item is a ListBoxCallItem, because AddStatus is the only place that adds items.
        Dim objListBoxItem As ListBoxCallItem = DirectCast(lbStatus.SelectedItem, ListBoxCallItem)
        If objListBoxItem.PhoneNumber <> "" Then
            TextPhoneNumber.Text = objListBoxItem.PhoneNumber
            pbDialHangUp_Click(tsmCall, Nothing)
        End If
    End Sub

    Public Event OnSearchByTelNumber(ByVal PhoneNumber As String)

    ''' <summary>
    ''' handes the search button clicked for the selected item
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSearch.Click
        If IsNothing(lbStatus.SelectedItem) Then
            Exit Sub
        End If

        Dim objListBoxItem As ListBoxCallItem = DirectCast(lbStatus.SelectedItem, ListBoxCallItem)
        If objListBoxItem.PhoneNumber <> "" Then
            RaiseEvent OnSearchByTelNumber(objListBoxItem.PhoneNumber)
        End If
    End Sub
    ''' <summary>
    ''' handles the Delete menu item of the context menu strip
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmDelete.Click
        If IsNothing(lbStatus.SelectedItem) Then
            Exit Sub
        End If
        lbStatus.Items.RemoveAt(lbStatus.SelectedIndex)
    End Sub

    Private Sub AddStatus(ByVal StatusText As String, ByVal PhoneNumber As String)
        ' Entries without a number are never listed, because the Call and Search actions need one.
        If PhoneNumber.Trim() = String.Empty Then
            Exit Sub
        End If

        Dim lbi As New ListBoxCallItem
        ' The time stamp uses the current culture's format.
        lbi.Text = String.Format("{0} | {1}", Now.ToString, StatusText)
        lbi.PhoneNumber = PhoneNumber
        lbStatus.Items.Add(lbi)
        ' Selects the newest entry.
        lbStatus.SelectedIndex = lbStatus.Items.Count - 1
    End Sub

    Public Sub FocusTextPhoneNumber()
        TextPhoneNumber.Focus()
    End Sub


    ''' <summary>
    ''' Call the number with call/hangup focus 
    ''' </summary>
    ''' <param name="sNumber">Target number</param>
    ''' <remarks></remarks>
    Public Sub CallNumber(ByVal sNumber As String)
        TextPhoneNumber.Text = sNumber
        pbDialHangUp_Click(TextPhoneNumber, Nothing)
    End Sub
    ''' <summary>
    ''' MinTimeExceeded event fired after TimerInterval milliseconds from the call being connected
    ''' </summary>
    ''' <param name="PhoneNumber">Connected number, "0" if no call is active</param>
    ''' <remarks></remarks>
    Public Event MinTimeExceeded(ByVal PhoneNumber As String)
    ''' <summary>
    ''' Handles the elapsed timer
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CallTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CallTimer.Tick
        CallTimer.Stop()
        ' "0" tells listeners that no call with a connected ID is active.
        If Not IsNothing(AxetLine1.CallConnectedIDNumber) AndAlso AxetLine1.CallActive Then
            RaiseEvent MinTimeExceeded(AxetLine1.CallConnectedIDNumber)

        Else
            RaiseEvent MinTimeExceeded("0")
        End If
    End Sub
    Public Event OnIncomingCall(ByVal PhoneNumber As String)
    Public Event OnCallConnected(ByVal PhoneNumber As String)
    Public Event OnCallEnd(ByVal PhoneNumber As String)
    Private _connectedHandle As Integer
    Private _offeringHandle As Integer
    Private Sub AxetLine1_OnOffering(ByVal sender As Object, ByVal e As AxetTT37.IetLineEvents_OnOfferingEvent) Handles AxetLine1.OnOffering
        ' Keeps the handle that was current before the offer, then switches the line to the
        ' offered call so that CallCallerIDNumber refers to it.
        _connectedHandle = AxetLine1.CallHandle
        _offeringHandle = e.callHandle
        AxetLine1.CallHandle = e.callHandle
        RaiseEvent OnIncomingCall(AxetLine1.CallCallerIDNumber.Trim)
    End Sub

    Private Sub AxetLine1_OnConnected(ByVal Sender As Object, ByVal e As AxetTT37.IetLineEvents_OnConnectedEvent) Handles AxetLine1.OnConnected

        ' Silence monitoring is set only when both the edition check and the feature-bit test
        ' pass. Reading the property back shows whether the control accepted it.
        If AxetLine1.AboutLevel = "Standard" Or AxetLine1.AboutLevel = "Professional" Or AxetLine1.AboutLevel = "Enterprise" Then
            If AxetLine1.CallOrigin = 1 And (AxetLine1.AddressCapabilitiesCallFeatures And 16384) <> 0 Then
                AxetLine1.CallMonitorSilenceDuration = 1500
                AxetLine1.CallMonitorSilenceActive = True
                If Not AxetLine1.CallMonitorSilenceActive Then
                    AddStatus("Error = " + AxetLine1.ErrorText, "")
                End If
            End If

        End If
        ' Case-insensitive search for "Modem" in the provider name. Modem lines enable digit
        ' monitoring unless the line has no privileges, and other lines depend on the feature bit.
        If InStr(1, AxetLine1.TAPITSP, "Modem", CompareMethod.Text) > 0 Then
            If Not AxetLine1.PrivilegeNone Then
                AxetLine1.CallMonitorDigitsActive = True
            End If
        Else
            If (AxetLine1.AddressCapabilitiesCallFeatures And 4096) <> 0 Then
                AxetLine1.CallMonitorDigitsActive = True
            End If
        End If
    End Sub

    Private Sub AxetLine1_OnConnectedID(ByVal Sender As Object, ByVal e As AxetTT37.IetLineEvents_OnConnectedIDEvent) Handles AxetLine1.OnConnectedID
        ' Both handles start at 0, so this test passes before any offering. The timer is one-shot
        ' because Tick stops it.
        If _connectedHandle = _offeringHandle Then
            AxetLine1.CallHandle = e.callHandle
            RaiseEvent OnCallConnected(AxetLine1.CallConnectedIDNumber)
            ' The interval is read at connect time, so a changed TimerInterval applies from the
            ' next connected call.
            CallTimer.Interval = _TimerInterval
            CallTimer.Start()
        End If

    End Sub

    Private Sub AxetLine1_OnCallEnd(ByVal Sender As Object, ByVal e As AxetTT37.IetLineEvents_OnCallEndEvent) Handles AxetLine1.OnCallEnd
        ' The timer stops only for the call whose handle was saved at offering.
        If _connectedHandle = e.callHandle Then
            CallTimer.Stop()
        End If

        ' For other calls, the line switches to the ended call to read its caller ID, and the
        ' number is stored so the entry can be redialed.
        If e.callHandle <> _OutCallHandle Then
            AxetLine1.CallHandle = e.callHandle
            RaiseEvent OnCallEnd(AxetLine1.CallCallerIDNumber)
            AddStatus(AxetLine1.CallCallerIDNumber.Trim + " Anruf beendet", AxetLine1.CallCallerIDNumber)

        Else
            pbDialHangUp.Image = My.Resources.PhoneGreen32
            pbDialHangUp.Tag = "CALL"
        End If
    End Sub

End Class
