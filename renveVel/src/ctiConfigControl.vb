' Fills a combo box with the devices found by AxetLine1 at load, switches AxetLine1 to whichever
' one the user picks, and reports the outcome through either the error event or the success event.
Imports AxetTT37

Public Class ctiConfigControl

    Event CTI_Config_Successfully(ByVal DeviceID As Integer)
    Event CTI_Config_Error(ByVal ErrorText As String)

    Public Property setCTIDeviceID As Integer
        Set(ByVal value As Integer)
            AxetLine1.DeviceID = value
            ' Setting the index also fires cbLines_SelectedIndexChanged, which reassigns DeviceID
            ' and raises one of the two events.
            cbLines.SelectedIndex = value
        End Set
        Get
            setCTIDeviceID = AxetLine1.DeviceID
        End Get
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub ctiConfigControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AxetLine1.Enabled = True
        AxetLine1.DeviceID = 0

        ' Item i names device i, so the combo index always matches the device ID.
        For i = 0 To AxetLine1.DeviceCount - 1 'Handle all ports in the machine
            cbLines.Items.Add(AxetLine1.DeviceList.ControlDefault(i))
        Next i
    End Sub

    Private Sub cbLines_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLines.SelectedIndexChanged
        AxetLine1.DeviceID = cbLines.SelectedIndex

        ' Any nonzero ErrorNumber counts as failure and stops before the success event.
        If AxetLine1.ErrorNumber Then
            RaiseEvent CTI_Config_Error(AxetLine1.ErrorText)
            Exit Sub
        End If
        RaiseEvent CTI_Config_Successfully(AxetLine1.DeviceID)

    End Sub
End Class
