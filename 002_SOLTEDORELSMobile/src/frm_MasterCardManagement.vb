' Shows master cards in three lists: one temporarily read card, the stored multi master card slots
' 0 to 199, and the new multi master card slots 0 to 9, each paired with the devices linked to it.
' LoadForm sets the translated texts once per instance, and the first Shown event then fills the
' lists through show_MulitMasterCards. When CanMasterCardSelect is set, a double-click or Enter on
' a row reloads that card from its connector into SelectedMasterCard and ends the dialog with OK,
' while Back ends it with Cancel. Leaving through Back or by closing reloads managementF and
' mainF, and the FormShown flag keeps that reload to one per showing.
Option Explicit On

Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports SOLTEDOR.ELS.Mobile.Objects.MobileNetworkConnection
Imports System.ComponentModel
Imports SOLTEDOR.ELS.Mobile.Objects

Friend Class frm_MasterCardManagement

    ''' <summary>
    ''' Holds the last code written through MousePointer, which the getter returns.
    ''' </summary>
    Dim FrmMousePtr As Integer

    ''' <summary>
    ''' Maps the codes 0, 11 and 13 to the default, wait and app-starting cursors, and raises an
    ''' error for any other code. It then copies the cursor to each control directly in Me.Controls,
    ''' but not to controls nested inside containers.
    ''' </summary>
    Private Property MousePointer() As Integer
        Get
            MousePointer = FrmMousePtr
        End Get
        Set(ByVal Value As Integer)
            FrmMousePtr = Value
            Select Case FrmMousePtr
                Case 0 '	Default	'Standard
                    Me.Cursor = Windows.Forms.Cursors.Default
                Case 11 '	Hourglass	'Sanduhr
                    Me.Cursor = Windows.Forms.Cursors.WaitCursor
                Case 13
                    Me.Cursor = Windows.Forms.Cursors.AppStarting
                Case Else
                    ' Error 5 is the Visual Basic "invalid procedure call or argument" error.
                    Err.Raise(5)
            End Select
            Dim ctlChild As Control
            ' An exception ends the loop and is discarded, so the setter still reaches the pause.
            Try
                For Each ctlChild In Me.Controls
                    ctlChild.Cursor = Me.Cursor
                Next ctlChild
            Catch
            End Try
            FUNCTIONS1.Pause(20)
        End Set
    End Property


    Private Sub BUT_Back_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles BUT_Back.Click
        ' Cleared before DialogResult closes the form, so the Closing handler sees False and does
        ' not reload the other forms a second time.
        FormShown = False
        My.Forms.managementF.LoadForm()
        My.Forms.mainF.LoadForm()
        ' Setting DialogResult closes a modally shown form and returns Cancel to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' True from the first Shown event until Back or Closing clears it. It keeps the lists from
    ''' being rebuilt and the other forms from being reloaded twice.
    ''' </summary>
    Dim FormShown As Boolean
    Private Sub vacationsF_Shown(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If FormShown = True Then Exit Sub
        FormShown = True
        Call show_MulitMasterCards()
    End Sub

    ''' <summary>
    ''' Makes LoadForm run once per instance; the Disposed handler clears it.
    ''' </summary>
    Dim FormLoaded As Boolean
    Public Sub LoadForm()
        If FormLoaded Then Exit Sub
        FormLoaded = True
        'UPGRADE_WARNING: Die DoEvents-Anweisung könnte zum Beenden des Programms führen, wenn Befehlsschaltflächen auf einem Dialog angeklickt werden. Klicken Sie hier, um weitere Details zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        Call DoEvents()

        Me.Text = Format2(AppTitle, Translate("MasterCards"))
        ' CanMasterCardSelect is read here, so it must be set before the Load event fires or the
        ' title ignores it.
        If CanMasterCardSelect Then
            LAB_Title.Text = Translate("Please select a master card") & ":"
        Else
            LAB_Title.Text = Translate("MasterCards") & ":"
        End If

        BUT_Back.Text = Translate("Back")

        ' The counts read 0 until show_MulitMasterCards writes the real row counts.
        Label1.Text = Translate("Count:") & " " & 0
        Label2.Text = Translate("Masterkarte") & " " & Translate("(Temporär eingelesen)") & ":"
        Label3.Text = Translate("MasterCards") & ":"
        Label4.Text = Translate("Masterkarte") & " " & Translate("(Temporär eingelesen)") & " " & Translate("verwendet für Gerät") & ":"
        Label5.Text = Translate("Count:") & " " & 0
        Label6.Text = Translate("(Auswahl der Masterkarte durch Doppelklick)")

        ' Assigning the image list lets the icon index 13 used by every row resolve to an image.
        ListViewTempMasterCards.SmallImageList = ILT_Icons
        ListViewTempMasterCards.HeaderStyle = Windows.Forms.ColumnHeaderStyle.Nonclickable
        ListViewMultiMasterCards.SmallImageList = ILT_Icons
        ListViewMultiMasterCards.HeaderStyle = Windows.Forms.ColumnHeaderStyle.Nonclickable
        ListViewNewMultiMasterCards.SmallImageList = ILT_Icons
        ListViewNewMultiMasterCards.HeaderStyle = Windows.Forms.ColumnHeaderStyle.Nonclickable

    End Sub
    ''' <summary>
    ''' Each list is hidden, cleared and rebuilt, then shown again at the end, so it is safe to call
    ''' repeatedly. The multi list's selection handlers pass a row's Index straight to Load, so row n
    ''' has to stand for slot n there. The new list has a row for every device linked to a card, so
    ''' its handlers take the slot from the row's number.
    ''' </summary>
    Public Sub show_MulitMasterCards()
        ListViewTempMasterCards.Visible = False
        ListViewTempMasterCards.Items.Clear()
        ListViewTempMasterCards.Columns.Clear()
        ListViewTempMasterCards.Columns.Insert(0, Translate("txtNr"), 75, HorizontalAlignment.Center)
        ListViewTempMasterCards.Columns.Insert(1, Translate("HRNumberMID"), 100, HorizontalAlignment.Center)
        ListViewTempMasterCards.Columns.Insert(2, Translate("UID"), 100, HorizontalAlignment.Center)
        ListViewTempMasterCards.Columns.Insert(3, Translate("Description"), 220, HorizontalAlignment.Center)
        ' Both counters are Byte; the loops stop at 199 and 9, well inside its range. i is still 0
        ' when the temporary card is inserted.
        Dim i, j As Byte
        Dim mc As MasterCard = Connectors.TempMasterCardDBConnector.Load()
        If mc IsNot Nothing AndAlso mc.TransponderType <> Enums.TransponderType.NONE Then
            ' The single temporary card is numbered "[000]" and always takes row 0.
            ListViewTempMasterCards.Items.Insert(i, "[" & Microsoft.VisualBasic.Right("000" & 0, 3) & "]", 13)
            ListViewTempMasterCards.Items.Item(i).SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, mc.HRNumber))
            ListViewTempMasterCards.Items.Item(i).SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, mc.TransponderUID))
            ListViewTempMasterCards.Items.Item(i).SubItems.Insert(3, New ListViewItem.ListViewSubItem(Nothing, mc.Description))
        End If

        ListViewMultiMasterCards.Visible = False
        ListViewMultiMasterCards.Items.Clear()
        ListViewMultiMasterCards.Columns.Clear()
        ListViewMultiMasterCards.Columns.Insert(0, Translate("txtNr"), 75, HorizontalAlignment.Center)
        ListViewMultiMasterCards.Columns.Insert(1, Translate("HRNumberMID"), 100, HorizontalAlignment.Center)
        ListViewMultiMasterCards.Columns.Insert(2, Translate("UID"), 100, HorizontalAlignment.Center)
        ListViewMultiMasterCards.Columns.Insert(3, Translate("Description"), 220, HorizontalAlignment.Center)
        i = 0
        Do
            ' Each of the slots 0 to 199 is loaded in turn. An empty slot or one whose transponder
            ' type is NONE gets no row.
            mc = Connectors.MultiMasterCardDBConnector.Load(i)
            If mc IsNot Nothing AndAlso mc.TransponderType <> Enums.TransponderType.NONE Then
                ' The row is inserted at its slot number and labelled slot + 1, padded to three
                ' digits. For example, slot 4 gives "0005", which Right trims to "005".
                ListViewMultiMasterCards.Items.Insert(i, "[" & Microsoft.VisualBasic.Right("000" & i + 1, 3) & "]", 13)
                ListViewMultiMasterCards.Items.Item(i).SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, mc.HRNumber))
                ListViewMultiMasterCards.Items.Item(i).SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, mc.TransponderUID))
                ListViewMultiMasterCards.Items.Item(i).SubItems.Insert(3, New ListViewItem.ListViewSubItem(Nothing, mc.Description))
            End If
            ' After slot 199, i becomes 200 and the loop ends, before Byte could overflow at 255.
            i += CByte(1)
        Loop Until i > 199


        ListViewNewMultiMasterCards.Visible = False
        ListViewNewMultiMasterCards.Items.Clear()
        ListViewNewMultiMasterCards.Columns.Clear()
        ListViewNewMultiMasterCards.Columns.Insert(0, Translate("txtNr"), 75, HorizontalAlignment.Center)
        ListViewNewMultiMasterCards.Columns.Insert(1, Translate("HRNumberMID"), 100, HorizontalAlignment.Center)
        ListViewNewMultiMasterCards.Columns.Insert(2, Translate("UID"), 100, HorizontalAlignment.Center)
        ListViewNewMultiMasterCards.Columns.Insert(3, Translate("Description"), 220, HorizontalAlignment.Center)
        ListViewNewMultiMasterCards.Columns.Insert(4, Translate("New Device"), 220, HorizontalAlignment.Center)
        i = 0
        Do
            ' Only the new-card slots 0 to 9 are scanned.
            mc = Connectors.NewMultiMasterCardDBConnector.Load(i)
            If mc IsNot Nothing AndAlso mc.TransponderType <> Enums.TransponderType.NONE Then
                Dim found As Boolean = False
                ' Every device slot from 0 to 199 is checked, and each device linked to this card
                ' adds its own row.
                For j = 0 To 199
                    Dim d As Device = Connectors.DeviceDBConnector.Load(j)
                    If d IsNot Nothing Then
                        ' A device is linked when its extended data's MultiMasterCardIndex equals
                        ' the card's DatabaseIndex.
                        If Connectors.DeviceExtendedDataExtensionsDBConnector.Load(d).MultiMasterCardIndex = mc.DatabaseIndex Then
                            ' The device name is the first 40 characters of the description, with
                            ' trailing spaces removed.
                            Dim gd_name As String = RTrim(Mid$(d.Description, 1, 40))
                            ' If dllMID of the name's first position is not 255, the name is
                            ' shown. Otherwise the device type and serial number, passed through
                            ' hex0 with widths 2 and 8, are shown joined by a dot.
                            If dllMID(gd_name, 1) <> 255 Then
                                ' Several devices for one card all insert at index i, so each new
                                ' row lands above the earlier ones. All of them carry the same
                                ' number, and Items.Item(i) always addresses the row just
                                ' inserted.
                                ListViewNewMultiMasterCards.Items.Insert(i, "[" & Microsoft.VisualBasic.Right("000" & i + 1, 3) & "]", 13)
                                ListViewNewMultiMasterCards.Items.Item(i).SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, mc.HRNumber))
                                ListViewNewMultiMasterCards.Items.Item(i).SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, mc.TransponderUID))
                                ListViewNewMultiMasterCards.Items.Item(i).SubItems.Insert(3, New ListViewItem.ListViewSubItem(Nothing, mc.Description))
                                ListViewNewMultiMasterCards.Items.Item(i).SubItems.Insert(4, New ListViewItem.ListViewSubItem(Nothing, gd_name))
                                found = True
                            Else
                                ListViewNewMultiMasterCards.Items.Insert(i, "[" & Microsoft.VisualBasic.Right("000" & i + 1, 3) & "]", 13)
                                ListViewNewMultiMasterCards.Items.Item(i).SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, mc.HRNumber))
                                ListViewNewMultiMasterCards.Items.Item(i).SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, mc.TransponderUID))
                                ListViewNewMultiMasterCards.Items.Item(i).SubItems.Insert(3, New ListViewItem.ListViewSubItem(Nothing, mc.Description))
                                ListViewNewMultiMasterCards.Items.Item(i).SubItems.Insert(4, New ListViewItem.ListViewSubItem(Nothing, hex0(d.DeviceType, 2) & "." & hex0(d.SerialNumber, 8)))
                                found = True
                            End If

                        End If
                    End If
                Next j
                ' A card with no linked device still gets a row, but with only four cells, leaving
                ' the New Device column blank.
                If found = False Then
                    ListViewNewMultiMasterCards.Items.Insert(i, "[" & Microsoft.VisualBasic.Right("000" & i + 1, 3) & "]", 13)
                    ListViewNewMultiMasterCards.Items.Item(i).SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, mc.HRNumber))
                    ListViewNewMultiMasterCards.Items.Item(i).SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, mc.TransponderUID))
                    ListViewNewMultiMasterCards.Items.Item(i).SubItems.Insert(3, New ListViewItem.ListViewSubItem(Nothing, mc.Description))

                End If
            End If
            i += CByte(1)
        Loop Until i > 9

        ' The lists are shown only after they are filled, so partial contents are never drawn.
        ListViewTempMasterCards.Visible = True
        ListViewTempMasterCards.Enabled = True
        ListViewTempMasterCards.FullRowSelect = True
        ListViewTempMasterCards.Refresh()

        ListViewMultiMasterCards.Visible = True
        ListViewMultiMasterCards.Enabled = True
        ListViewMultiMasterCards.FullRowSelect = True
        ListViewMultiMasterCards.Refresh()
        ' Control.Focus does nothing on a hidden or disabled control. The multi list therefore
        ' keeps focus when the new list is hidden, and otherwise the later Focus call moves focus
        ' to the new list.
        ListViewMultiMasterCards.Focus()

        ' An empty new list is hidden together with its caption and count labels.
        If ListViewNewMultiMasterCards.Items.Count = 0 Then
            ListViewNewMultiMasterCards.Visible = False
            ListViewNewMultiMasterCards.Enabled = False
            Label4.Visible = False
            Label5.Visible = False
        Else
            ListViewNewMultiMasterCards.Visible = True
            ListViewNewMultiMasterCards.Enabled = True
            ListViewNewMultiMasterCards.FullRowSelect = True
            Label4.Visible = True
            Label5.Visible = True
        End If

        ' The double-click hint appears only in selection mode.
        If CanMasterCardSelect Then
            Label6.Visible = True
        Else
            Label6.Visible = False
        End If

        ListViewNewMultiMasterCards.Refresh()
        ListViewNewMultiMasterCards.Focus()

        Label1.Text = Translate("Count:") & " " & CStr(ListViewMultiMasterCards.Items.Count)
        ' This counts rows, not cards, so a card linked to two devices counts twice.
        Label5.Text = Translate("Count:") & " " & CStr(ListViewNewMultiMasterCards.Items.Count)

    End Sub


    Private Sub managementF_Load(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadForm()
    End Sub

    ''' <summary>
    ''' FormShown is False when Back has already reloaded the other forms or the form was never
    ''' shown, so the reload runs once.
    ''' </summary>
    Private Sub managementF_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If FormShown = False Then Exit Sub
        FormShown = False
        My.Forms.managementF.LoadForm()
        My.Forms.mainF.LoadForm()
    End Sub

    Private Sub managementF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Lets LoadForm run again if this instance is loaded after disposal.
        FormLoaded = False
    End Sub

    Public Overloads Sub Unload()
        Me.Close()
    End Sub

    Public IgnoreEnterKey As Boolean = False

    ''' <summary>
    ''' Written by the selection handlers just before DialogResult becomes OK, so it holds the
    ''' chosen card when the dialog ends with OK. Back leaves it unchanged.
    ''' </summary>
    Public SelectedMasterCard As MasterCard = Nothing
    ''' <summary>
    ''' Gates all six selection handlers, and also sets the title wording and the hint label.
    ''' </summary>
    Public CanMasterCardSelect As Boolean = False

    Private Sub ListViewMultiMasterCards_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListViewMultiMasterCards.DoubleClick
        If CanMasterCardSelect = False Then Exit Sub
        If ListViewMultiMasterCards.SelectedItems.Count <= 0 Then Exit Sub
        ' The row index is used directly as the slot. For example, the third row, index 2, loads
        ' slot 2.
        Dim I = CByte(ListViewMultiMasterCards.SelectedItems(0).Index)
        SelectedMasterCard = Connectors.MultiMasterCardDBConnector.Load(I)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub ListViewMultiMasterCards_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ListViewMultiMasterCards.KeyDown
        If CanMasterCardSelect = False Then Exit Sub
        ' Only Enter selects; other keys keep their usual list behaviour.
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If ListViewMultiMasterCards.SelectedItems.Count <= 0 Then Exit Sub
        Dim I = CByte(ListViewMultiMasterCards.SelectedItems(0).Index)
        SelectedMasterCard = Connectors.MultiMasterCardDBConnector.Load(I)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' The row's number "[001]" to "[010]" gives the slot, 0 to 9.
    ''' </summary>
    Private Sub ListViewNewMultiMasterCards_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListViewNewMultiMasterCards.DoubleClick
        If CanMasterCardSelect = False Then Exit Sub
        If ListViewNewMultiMasterCards.SelectedItems.Count <= 0 Then Exit Sub
        ' The slot comes from the row text. For "[003]", Mid gives "003", which becomes 3 and then
        ' slot 2. This is needed because a card's rows can sit at different indexes.
        Dim I = CByte(CInt(Mid(ListViewNewMultiMasterCards.SelectedItems(0).Text, 2, 3)) - 1)
        SelectedMasterCard = Connectors.NewMultiMasterCardDBConnector.Load(I)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub ListViewNewMultiMasterCards_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ListViewNewMultiMasterCards.KeyDown

        If CanMasterCardSelect = False Then Exit Sub
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If ListViewNewMultiMasterCards.SelectedItems.Count <= 0 Then Exit Sub
        ' Uses the same number parsing as the double-click handler, so Enter and double-click
        ' always pick the same slot.
        Dim I = CByte(CInt(Mid(ListViewNewMultiMasterCards.SelectedItems(0).Text, 2, 3)) - 1)
        SelectedMasterCard = Connectors.NewMultiMasterCardDBConnector.Load(I)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ListViewTempMasterCards_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListViewTempMasterCards.DoubleClick
        If CanMasterCardSelect = False Then Exit Sub
        ' No selection check is made, because the card is reloaded straight from the
        ' temporary-card connector and not read from the row.
        SelectedMasterCard = Connectors.TempMasterCardDBConnector.Load()
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub ListViewTempMasterCards_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ListViewTempMasterCards.KeyDown
        If CanMasterCardSelect = False Then Exit Sub
        ' As in the other lists, only Enter confirms the selection.
        If e.KeyCode <> Keys.Enter Then Exit Sub

        SelectedMasterCard = Connectors.TempMasterCardDBConnector.Load()
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
