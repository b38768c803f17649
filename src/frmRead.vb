''' <summary>
''' A dialog that builds a hex "read by type" command string and hands it to frmTerminal. Load fills
''' the connection list from frmTerminal.collConnections and pairs each cmbUuid entry with a hex
''' string in Uuid at the same index. OK then joins a fixed prefix, the connection, the start and
''' stop handles and the chosen UUID, each with its byte order reversed. The command is logged with
''' AddToList, sent with SendCommand, and the dialog closes. OK is enabled only while the connection
''' text has exactly four characters.
''' </summary>
Public Class frmRead
    ''' <summary>
    ''' Holds hex UUID strings at the same index as their names in cmbUuid, so SelectedIndex picks
    ''' both. Only slots 0 to 17 are filled.
    ''' </summary>
    Dim Uuid(30) As String
    Private Sub frmRead_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' The loop starts at 1 because the collection is read as one-based.
        For i = 1 To frmTerminal.collConnections.Count
            cmbConnection.Items.Add(frmTerminal.collConnections.Item(i))
        Next
        cmbConnection.Text = frmTerminal.lastConnection
        ' Same four-character rule as cmbConnection_TextChanged, applied here because the preset
        ' text may already be complete.
        If Len(cmbConnection.Text) = 4 Then
            btnOk.Enabled = True
        Else
            btnOk.Enabled = False
        End If

        ' Fills the list only while slot 0 is empty, so a second Load on the same instance does
        ' not add duplicate items or reset the handle fields.
        If Uuid(0) = "" Then
            cmbUuid.Items.Add("UUID_LOGIN_FEATURES")
            Uuid(0) = "A477E47494DF4E22A81BCF8A6748898C"
            cmbUuid.Items.Add("UUID_LOGIN_PASSWORD")
            Uuid(1) = "A477E47594DF4E22A81BCF8A6748898C"
            cmbUuid.Items.Add("UUID_EEPROM_PAGE")
            Uuid(2) = "0000CB4D5EFD45BEB5BE158DF376D8AD"
            cmbUuid.Items.Add("UUID_EEPROM_CONTROL")
            Uuid(3) = "0000CB4C5EFD45BEB5BE158DF376D8AD"
            cmbUuid.Items.Add("UUID_ACC_CONTROL")
            Uuid(4) = "04710C434C624DE89C1BC439689D1886"
            cmbUuid.Items.Add("UUID_FIRMWARE_REVISION")
            Uuid(5) = "2A26"
            cmbUuid.Items.Add("UUID_REMOTE_SETUP")
            Uuid(6) = "56D9E5C1A5F811E3A5E20800200C9A66"
            cmbUuid.Items.Add("UUID_REMOTE_SETUP_CFG")
            Uuid(7) = "56D9E5C2A5F811E3A5E20800200C9A66"
            cmbUuid.Items.Add("UUID_UUID_CHARACTERISTIC")
            Uuid(8) = "E6F132C1A9D211E3A5E20800200C9A66"
            cmbUuid.Items.Add("UUID_OUTPUT_CONTROL_CHARACTERISTIC")
            Uuid(9) = "1C84B8BF98434BEF94ED0A0F9F8F518A"
            cmbUuid.Items.Add("UUID_DEVICE_MODEL_NUMBER")
            Uuid(10) = "2A24"
            cmbUuid.Items.Add("UUID_SENSOR_CHARACTERISTIC")
            Uuid(11) = "D3D48371BB0411E3A5E20800200C9A66"
            cmbUuid.Items.Add("UUID_DEVICE_NAME")
            Uuid(12) = "2A00"
            cmbUuid.Items.Add("UUID_TX_POWER_LEVEL")
            Uuid(13) = "2A07"
            cmbUuid.Items.Add("UUID_BATT")
            Uuid(14) = "2A19"
            cmbUuid.Items.Add("UUID_FIRMWARE")
            Uuid(15) = "2A28"
            cmbUuid.Items.Add("UUID_UART_DATA_CHARACTERISTIC")
            Uuid(16) = "C47F18CD8F71452EBCE5893097437909"
            cmbUuid.Items.Add("UUID_UART_CONTROL_CHARACTERISTIC")
            Uuid(17) = "C47F18CE8F71452EBCE5893097437909"
            ' These defaults are set only with the first fill of the list.
            txtStopHandle.Text = "FFFF"
            txtStartHandle.Text = "0001"
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' A list item must be selected: with none (SelectedIndex -1) OK sends nothing.
        If cmbUuid.SelectedIndex < 0 Then Exit Sub
        ' Writes the index and its UUID to the debug output only. The command does not depend on
        ' it.
        Debug.Print(cmbUuid.SelectedIndex)
        Debug.Print(Uuid(cmbUuid.SelectedIndex))
        Dim Command As String
        Command = "02"
        ' The two byte pairs of the connection are swapped. For example, "0102" is appended as
        ' "0201".
        Command = Command & cmbConnection.Text.Substring(2, 2) & cmbConnection.Text.Substring(0, 2)
        ' Shorter handles are padded to four digits, as the other dialogs pad their fields.
        txtStartHandle.Text = txtStartHandle.Text.PadLeft(4, "0"c)
        txtStopHandle.Text = txtStopHandle.Text.PadLeft(4, "0"c)

        ' Four-character UUIDs take the short form with "0700" and two bytes. All other entries
        ' are 32 characters and take "1500" with sixteen bytes. With connection "0102", the
        ' default handles and "2A00", the result is "0202010700080100FFFF002A".
        If Len(Uuid(cmbUuid.SelectedIndex)) = 4 Then
            Command = Command & "0700"
            Command = Command & "08"

            Command = Command & txtStartHandle.Text.Substring(2, 2) & txtStartHandle.Text.Substring(0, 2)
            Command = Command & txtStopHandle.Text.Substring(2, 2) & txtStopHandle.Text.Substring(0, 2)
            ' "2A00" is appended as "002A".
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(2, 2) & Uuid(cmbUuid.SelectedIndex).Substring(0, 2)
        Else
            Command = Command & "1500"
            Command = Command & "08"

            Command = Command & txtStartHandle.Text.Substring(2, 2) & txtStartHandle.Text.Substring(0, 2)
            Command = Command & txtStopHandle.Text.Substring(2, 2) & txtStopHandle.Text.Substring(0, 2)
            ' These steps walk the 32-character string from its last byte pair to its first, so
            ' the whole UUID goes out in reversed byte order.
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(30, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(28, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(26, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(24, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(22, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(20, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(18, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(16, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(14, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(12, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(10, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(8, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(6, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(4, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(2, 2)
            Command = Command & Uuid(cmbUuid.SelectedIndex).Substring(0, 2)

        End If
        ' The command is logged with a "<CR>" marker, but SendCommand receives it without that
        ' marker.
        frmTerminal.AddToList("Read by type", Command & "<CR>")
        frmTerminal.SendCommand(Command)
        Me.Close()
    End Sub

    Private Sub cmbUuid_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUuid.TextChanged
        ' With no list item chosen, for example while typing free text, the UUID box is cleared
        ' instead of indexing Uuid with -1.
        If cmbUuid.SelectedIndex >= 0 Then
            txtUuid.Text = Uuid(cmbUuid.SelectedIndex)
        Else
            txtUuid.Text = ""
        End If
    End Sub


    Private Sub cmbConnection_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbConnection.TextChanged
        ' Keeps OK disabled until the connection has four characters, because btnOk_Click reads
        ' both two-character halves.
        If Len(cmbConnection.Text) = 4 Then
            btnOk.Enabled = True
        Else
            btnOk.Enabled = False
        End If
    End Sub

    Private Sub frmRead_Shown(sender As Object, e As EventArgs) Handles Me.Shown

    End Sub
End Class
