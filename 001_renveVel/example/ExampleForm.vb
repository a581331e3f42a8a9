''' <summary>
''' Example: a form with a ctiConfigControl, a ctiCallControl and a list of every event that the two
''' controls raise. Its lines and calls come from the line stand-in.
''' </summary>
Public Class ExampleForm
    Inherits Form

    Private WithEvents Config As New ctiConfigControl With {.Dock = DockStyle.Top}
    Private WithEvents CallControl As New ctiCallControl With {.Dock = DockStyle.Top, .Height = 100}
    Private ReadOnly EventList As New ListBox With {.Dock = DockStyle.Fill}

    <STAThread>
    Public Shared Sub Main()
        Application.Run(New ExampleForm)
    End Sub

    Public Sub New()
        Text = "CTI controls"
        Controls.Add(EventList)
        Controls.Add(CallControl)
        Controls.Add(Config)
    End Sub

    Private Sub Log(ByVal name As String, ByVal value As Object)
        EventList.Items.Add(name & ": " & value)
    End Sub

    Private Sub Config_Successfully(ByVal DeviceID As Integer) Handles Config.CTI_Config_Successfully
        Log("CTI_Config_Successfully", DeviceID)
    End Sub

    Private Sub Config_Error(ByVal ErrorText As String) Handles Config.CTI_Config_Error
        Log("CTI_Config_Error", ErrorText)
    End Sub

    Private Sub CallControl_OnIncomingCall(ByVal PhoneNumber As String) Handles CallControl.OnIncomingCall
        Log("OnIncomingCall", PhoneNumber)
    End Sub

    Private Sub CallControl_OnCallConnected(ByVal PhoneNumber As String) Handles CallControl.OnCallConnected
        Log("OnCallConnected", PhoneNumber)
    End Sub

    Private Sub CallControl_OnCallEnd(ByVal PhoneNumber As String) Handles CallControl.OnCallEnd
        Log("OnCallEnd", PhoneNumber)
    End Sub

    Private Sub CallControl_MinTimeExceeded(ByVal PhoneNumber As String) Handles CallControl.MinTimeExceeded
        Log("MinTimeExceeded", PhoneNumber)
    End Sub

    Private Sub CallControl_OnSearchByTelNumber(ByVal PhoneNumber As String) Handles CallControl.OnSearchByTelNumber
        Log("OnSearchByTelNumber", PhoneNumber)
    End Sub
End Class
