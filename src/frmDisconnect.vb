''' <summary>
''' Lets the user pick or type a four-hex-digit connection handle and send a disconnect command
''' through frmTerminal. Loading fills the combo box from frmTerminal.collConnections and preselects
''' lastConnection. Keys other than hex digits and control keys are dropped, leaving the box
''' zero-pads and uppercases the text, and OK stays enabled only while the text is exactly four
''' characters.
''' </summary>
Public Class frmDisconnect
    Private Function NoAscii(ByVal key As Char) As Boolean
        ' True means the key is rejected.
        Return Not (Char.IsControl(key) Or Char.IsDigit(key) Or (key >= "A"c AndAlso key <= "F"c) Or (key >= "a"c AndAlso key <= "f"c))
    End Function

    Private Function RestoreValueHex(ByVal text As String) As String
        ' Example: "1a" becomes "001A", and empty text becomes "0000".
        Do Until Len(text) >= 4
            text = "0" & text
        Loop
        Return text.ToUpper
    End Function


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim strCommand As String
        ' The handle's two bytes are swapped: "0A12" yields "01060403120A16". Substring needs at
        ' least four characters, which the OK enable rule ensures.
        strCommand = "01060403" & cmbHandle.Text.Substring(2, 2) & cmbHandle.Text.Substring(0, 2) & "16"
        ' The "<CR>" suffix goes only into the logged text.
        frmTerminal.AddToList("Disconnect", strCommand & "<CR>")
        frmTerminal.SendCommand(strCommand)
        Me.Close()
    End Sub

    Private Sub cmbHandle_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbHandle.KeyPress
        e.Handled = NoAscii(e.KeyChar)
    End Sub

    Private Sub cmbHandle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbHandle.LostFocus
        cmbHandle.Text = RestoreValueHex(cmbHandle.Text)
    End Sub

    Private Sub frmDisconnect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim i As Integer

        For i = 1 To frmTerminal.collConnections.Count
            cmbHandle.Items.Add(frmTerminal.collConnections.Item(i))
        Next i

        cmbHandle.Text = frmTerminal.lastConnection

        If Len(cmbHandle.Text) = 4 Then
            btnOk.Enabled = True
        Else
            btnOk.Enabled = False
        End If
    End Sub

    Private Sub cmbHandle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbHandle.TextChanged
        If Len(cmbHandle.Text) = 4 Then
            btnOk.Enabled = True
        Else
            btnOk.Enabled = False
        End If
    End Sub
End Class
