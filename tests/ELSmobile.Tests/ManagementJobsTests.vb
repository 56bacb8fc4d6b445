Imports System.Reflection
Imports System.Windows.Forms
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Objects

' Management jobs on the soltedorComDll32 replacement, through the program's own forms.
<Collection("soltedorComDll32 database")>
Public Class ManagementJobsTests
    Private Shared ReadOnly App As Assembly = GetType(Device).Assembly

    ' After a device is edited or deleted the list is built anew; the device selected before must be
    ' selected again (Enter edits and Delete deletes the selected row) also when an earlier slot is empty.
    <Fact>
    Public Sub DeviceListKeepsTheSelectedDeviceAfterAnEmptySlot()
        OpenNewDatabase("mgmtjobs")
        Dim devs As New List(Of Device)
        For i As Integer = 0 To 2
            devs.Add(Device.Create(21, &H100 + i, "Door " & i, Nothing))
        Next
        DeviceDBConnector.Delete(devs(0))

        Dim f As Object = Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.devicesF"), True)
        f.Show()
        Try
            Dim lv As ListView = DirectCast(f, Form).Controls.Find("lvDevices", True)(0)
            Assert.Equal(2, lv.Items.Count)
            lv.Items(0).Selected = True
            f.show_Devices()
            Assert.Equal("DBID" & devs(1).ID.ToString("000"), lv.SelectedItems(0).Name)
        Finally
            f.Dispose()
        End Try
    End Sub
End Class
