''' <summary>
''' Example: a form with a ctiConfigControl, a ctiCallControl and a list of every event that the two
''' controls raise. Its lines and calls come from the line stand-in.
''' </summary>
Public Class ExampleForm
    Inherits Form

    Private ReadOnly Config As New ctiConfigControl With {.Dock = DockStyle.Top}
    Private ReadOnly CallControl As New ctiCallControl With {.Dock = DockStyle.Top, .Height = 100}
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
        AddHandler Config.CTI_Config_Successfully, Sub(DeviceID) Log("CTI_Config_Successfully", DeviceID)
        AddHandler Config.CTI_Config_Error, Sub(ErrorText) Log("CTI_Config_Error", ErrorText)
        AddHandler CallControl.OnIncomingCall, Sub(PhoneNumber) Log("OnIncomingCall", PhoneNumber)
        AddHandler CallControl.OnCallConnected, Sub(PhoneNumber) Log("OnCallConnected", PhoneNumber)
        AddHandler CallControl.OnCallEnd, Sub(PhoneNumber) Log("OnCallEnd", PhoneNumber)
        AddHandler CallControl.MinTimeExceeded, Sub(PhoneNumber) Log("MinTimeExceeded", PhoneNumber)
        AddHandler CallControl.OnSearchByTelNumber, Sub(PhoneNumber) Log("OnSearchByTelNumber", PhoneNumber)
    End Sub

    Private Sub Log(ByVal name As String, ByVal value As Object)
        EventList.Items.Add(name & ": " & value)
    End Sub
End Class
