Imports System.Reflection
Imports System.Windows.Forms
Imports SOLTEDOR.ELS.Mobile
Imports SOLTEDOR.ELS.Mobile.Connectors

' Tests of the forms 002 opens through the program's own code: the management login with
' frm_Password, and the holidays kept with holidaysF/editholidaysF on the soltedorComDll32 replacement.
<Collection("soltedorComDll32 database")>
Public Class FormsTests
    Private Shared ReadOnly App As Assembly = GetType(frm_Password).Assembly

    Private Shared Sub Answer(ByVal password As String, ByVal button As String)
        OnDialog("frm_Password", Sub(f)
                                     Ctl(f, "TXT_Password").Text = password
                                     DirectCast(Ctl(f, button), Button).PerformClick()
                                 End Sub)
    End Sub

    <Fact>
    Public Sub ManagementLoginAcceptsOnlyTheStoredPassword()
        OpenNewDatabase("formstests")
        Dim fns As Type = App.GetType("SOLTEDOR.ELS.Mobile.DLL_FUNCTIONS")
        Dim checkPassword As Func(Of Boolean) = Function() CBool(fns.GetMethod("checkPassword").Invoke(Nothing, Nothing))
        fns.GetMethod("setPassword").Invoke(Nothing, New Object() {"geheim"})

        Answer("geheim", "BUT_OK")
        Assert.True(checkPassword())
        Answer("falsch", "BUT_OK")
        Assert.False(checkPassword())
        Answer("geheim", "BUT_Cancel")
        Assert.False(checkPassword())
    End Sub

    <Fact>
    Public Sub HolidaysAreListedAddedChangedAndDeleted()
        OpenNewDatabase("formstests")
        Dim h As Object = Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.holidaysF"), True)
        h.Show()
        Try
            Dim lst As ListView = h.LST_Holidays
            Assert.Equal(32, lst.Items.Count)
            Assert.Equal("[03]", lst.Items(2).Text)
            Assert.Equal(1, lst.Items(2).SubItems.Count)

            ' Add in slot 2, then change it: the editor opens on the stored date.
            Dim shown As Date
            For Each day As Date In {New Date(2024, 12, 25), New Date(2031, 1, 6)}
                Dim d As Date = day
                lst.Items(2).Selected = True
                OnDialog("editholidaysF", Sub(f)
                                              Dim picker As DateTimePicker = Ctl(f, "DateTimePicker1")
                                              shown = picker.Value.Date
                                              picker.Value = d
                                              DirectCast(Ctl(f, "BUT_Set"), Button).PerformClick()
                                          End Sub)
                Handler(h, "LST_Holidays_DoubleClick", EventArgs.Empty, lst)
            Next
            Assert.Equal(New Date(2024, 12, 25), shown)
            Assert.Equal("06.01.31", lst.Items(2).SubItems(1).Text)
            Dim stored = HolidayDBConnector.Load(2)
            Assert.Equal({6, 1, 20, 31}, {CInt(stored.Day.Day), stored.Day.Month, stored.Day.Century, stored.Day.Year})

            lst.Items(2).Selected = True
            Handler(h, "LST_Holidays_KeyDown", New KeyEventArgs(Keys.Delete), lst)
            Assert.Equal(1, lst.Items(2).SubItems.Count)
            Assert.Null(HolidayDBConnector.Load(2))
        Finally
            h.Dispose()
        End Try
    End Sub
End Class
