''' <summary>
''' Builds a write-by-handle command from a connection, an attribute handle and a hex value, then
''' passes it to frmTerminal to log and send. On load it lists frmTerminal's connections, preselects
''' the last one and restores the saved handle and value. OK stays enabled only while the connection
''' text is four characters, because the command takes two two-digit bytes from it.
''' </summary>
Public Class frmWrite
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' A shorter handle is padded to four digits, as the other dialogs pad their fields.
        txtHandle.Text = txtHandle.Text.PadLeft(4, "0"c)
        My.Settings.CharacteristicHandle = txtHandle.Text
        My.Settings.CharacteristicValue = txtValue.Text
        ' Connection "1234" is written low byte first as "3412", after the leading "02".
        Dim command As String = "02" + cmbConnection.Text.Substring(2, 2) + cmbConnection.Text.Substring(0, 2)
        ' Length is the value bytes plus three for the opcode and handle, two hex digits low byte
        ' first: "0102" gives 5, written "0500"; eight bytes give 11, written "0B00".
        command = command + CInt((Len(txtValue.Text) / 2) + 3).ToString("X2") + "00"
        command = command + "12"
        ' Handle "0025" becomes "2500", low byte first like the connection.
        command = command + txtHandle.Text.Substring(2, 2) + txtHandle.Text.Substring(0, 2)
        command = command + txtValue.Text
        ' Only the logged copy carries "<CR>"; SendCommand gets the bare command.
        frmTerminal.AddToList("Write by handle", command + "<CR>")
        frmTerminal.SendCommand(command)
        Me.Close()

    End Sub

    Private Sub frmWrite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For i As Integer = 1 To frmTerminal.collConnections.Count
            cmbConnection.Items.Add(frmTerminal.collConnections.Item(i))
        Next i
        cmbConnection.Text = frmTerminal.lastConnection
        ' Same four-character rule as cmbConnection_TextChanged, applied to the preselected
        ' connection.
        If Len(cmbConnection.Text) = 4 Then btnOk.Enabled = True Else btnOk.Enabled = False
        txtHandle.Text = My.Settings.CharacteristicHandle
        txtValue.Text = My.Settings.CharacteristicValue
    End Sub

    Private Sub cmbConnection_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbConnection.TextChanged
        If Len(cmbConnection.Text) = 4 Then btnOk.Enabled = True Else btnOk.Enabled = False
    End Sub
    ''' <summary>
    ''' Returns True for keys to reject, which are all but control keys, digits and A-F in either
    ''' case; letting control keys through keeps Backspace working.
    ''' </summary>
    Private Function NoAscii(ByVal key As Char) As Boolean
        If Char.IsControl(key) Then
            NoAscii = False
        ElseIf Char.IsDigit(key) Then
            NoAscii = False
        Else
            Select Case key
                Case "A"c To "F"c, "a"c To "f"c
                    NoAscii = False
                Case Else
                    NoAscii = True
            End Select
        End If
    End Function

    Private Sub txtValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtValue.KeyPress
        ' Setting Handled to True drops the key before it reaches the box.
        e.Handled = NoAscii(e.KeyChar)
    End Sub
End Class
