<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' ctiConfigControl on a shown form, over the stand-in's lines.
''' </summary>
Public Class ConfigControlTests
    Implements IDisposable

    Private ReadOnly form As New Form
    Private ReadOnly config As New ctiConfigControl
    Private ReadOnly heard As New List(Of String)

    Public Sub New()
        ' Handlers go on before the form is shown, and Load fills the line list.
        AddHandler config.CTI_Config_Successfully, Sub(id) heard.Add("ok " & id)
        AddHandler config.CTI_Config_Error, Sub(text) heard.Add("error " & text)
        form.Controls.Add(config)
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    <Fact>
    Public Sub LoadListsTheLines()
        Assert.Equal(AxetLine.Lines.Select(Function(l) l.Name), config.cbLines.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub ChoosingALineRaisesSuccessWithItsNumber()
        ' Setting the index raises success with the chosen line's number, here 1.
        config.cbLines.SelectedIndex = 1
        Assert.Equal({"ok 1"}, heard)
    End Sub

    <Fact>
    Public Sub ANumberWithNoLineRaisesTheLinesError()
        config.cbLines.SelectedIndex = 1
        ' Cleared so that only the error from the next step remains.
        heard.Clear()
        ' No line has number -1, so the control reports the line's own error text.
        config.setCTIDeviceID = -1
        Assert.NotEqual(0, config.AxetLine1.ErrorNumber)
        Assert.Equal({"error " & config.AxetLine1.ErrorText}, heard)
    End Sub
End Class
