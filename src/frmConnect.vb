''' <summary>
''' Collects connection parameters as four-digit hex text fields plus a colon-separated device
''' address, builds a single hex command string from them, and passes it to frmTerminal to be logged
''' and sent. Each field's key handler accepts only hex digits and control keys, and its LostFocus
''' handler pads the value to four upper-case digits, which is the form SetHex needs when the
''' command is built. On load, the fields come from My.Settings and the address list from
''' frmTerminal.collAddr. They are written back to settings only after a command has been sent.
''' </summary>
Public Class frmConnect

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A full address is six two-digit groups with five separators, such as
        ' "00:1A:7D:DA:71:13". Only the length is checked here, and SetAddr reads characters by
        ' fixed position.
        If Len(cmbAddr.Text) <> 17 Then
            MsgBox("Bad device address !", MsgBoxStyle.Critical)
            Exit Sub
        End If

        Dim Command As String

        ' After the fixed prefix, each 16-bit field goes through SetHex to swap its bytes, so
        ' "0258" becomes "5802", and the address is reversed by SetAddr. A field shorter than four
        ' characters makes Substring throw, and only the first four characters of a longer one are
        ' used.
        Command = "010D2019" + SetHex(txtScanInterval.Text) + SetHex(txtScanWindow.Text) + "0000" + SetAddr() + "00" + SetHex(txtIntrevalMin.Text) + SetHex(txtIntervalMax.Text) + SetHex(txtLatency.Text) + SetHex(txtTimeout.Text) + SetHex(txtMinLength.Text) + SetHex(txtMaxLength.Text)

        ' The logged copy gets a "<CR>" marker that the string passed to SendCommand does not
        ' include here.
        frmTerminal.AddToList("Create connection", Command + "<CR>")
        frmTerminal.SendCommand(Command)

        ' Settings are saved only on this path, so Cancel or a rejected address leaves the
        ' previously stored values unchanged.
        My.Settings.ConnectScanInterval = txtScanInterval.Text
        My.Settings.ConnectScanWindow = txtScanWindow.Text

        My.Settings.ConnectIntrevalMin = txtIntrevalMin.Text
        My.Settings.ConnectIntervalMax = txtIntervalMax.Text

        My.Settings.ConnectLatency = txtLatency.Text
        My.Settings.ConnectTimeout = txtTimeout.Text

        My.Settings.ConnectMinLength = txtMinLength.Text
        My.Settings.ConnectMaxLength = txtMaxLength.Text

        My.Settings.ConnectAddr = cmbAddr.Text

        My.Settings.Save()

        Me.Close()
    End Sub

    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        ' Defaults use the same four-digit form SetHex expects. They stay on screen only and are
        ' not saved unless OK is pressed.
        txtScanInterval.Text = "0258"
        txtScanWindow.Text = "0190"
        txtIntrevalMin.Text = "0006"
        txtIntervalMax.Text = "0006"
        txtLatency.Text = "0001"
        txtTimeout.Text = "003C"
        txtMinLength.Text = "0000"
        txtMaxLength.Text = "0000"
    End Sub

    ''' <summary>
    ''' Swaps the two bytes of a four-digit hex value. For example, "003C" becomes "3C00".
    ''' </summary>
    Private Function SetHex(ByVal text As String) As String
        Return text.Substring(2, 2) + text.Substring(0, 2)
    End Function

    Private Function SetAddr() As String
        ' Takes the pairs at offsets 15, 12, 9, 6, 3 and 0, which skips the separators at 2, 5, 8,
        ' 11 and 14 and reverses the byte order. For example, "00:1A:7D:DA:71:13" becomes
        ' "1371DA7D1A00". The separator characters themselves are never examined.
        Return cmbAddr.Text.Substring(15, 2) + cmbAddr.Text.Substring(12, 2) + cmbAddr.Text.Substring(9, 2) + cmbAddr.Text.Substring(6, 2) + cmbAddr.Text.Substring(3, 2) + cmbAddr.Text.Substring(0, 2)
    End Function


    ''' <summary>
    ''' Returns True for a key to reject, because callers assign the result to e.Handled. Control
    ''' keys such as backspace are allowed, as are 0-9, A-F and a-f.
    ''' </summary>
    Private Function NoAscii(ByVal key As Char) As Boolean
        If Char.IsControl(key) Then
            Return False
        End If
        If Char.IsDigit(key) Then
            Return False
        End If

        Select Case key
            Case "A"c To "F"c
                Return False
            Case "a"c To "f"c
                Return False
            Case Else
                Return True
        End Select
    End Function

    Private Function RestoreValueHex(ByVal Text As String) As String
        ' Left-pads to four characters, so "3c" becomes "003C" and empty text becomes "0000". Text
        ' already four or more characters long is only upper-cased.
        While Len(Text) < 4
            Text = "0" & Text
        End While
        Return Text.ToUpper
    End Function

    Private Sub txtScanInterval_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtScanInterval.KeyPress
        e.Handled = NoAscii(e.KeyChar)
    End Sub

    Private Sub txtScanInterval_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtScanInterval.LostFocus
        txtScanInterval.Text = RestoreValueHex(txtScanInterval.Text)
    End Sub

    Private Sub txtScanWindow_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtScanWindow.KeyPress
        e.Handled = NoAscii(e.KeyChar)
    End Sub

    Private Sub txtScanWindow_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtScanWindow.LostFocus
        txtScanWindow.Text = RestoreValueHex(txtScanWindow.Text)
    End Sub
    
    Private Sub txtIntrevalMin_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIntrevalMin.KeyPress
        e.Handled = NoAscii(e.KeyChar)
    End Sub

    Private Sub txtIntrevalMin_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIntrevalMin.LostFocus
        txtIntrevalMin.Text = RestoreValueHex(txtIntrevalMin.Text)
    End Sub

    Private Sub txtIntervalMax_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIntervalMax.KeyPress
        e.Handled = NoAscii(e.KeyChar)
    End Sub

    Private Sub txtIntervalMax_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIntervalMax.LostFocus
        txtIntervalMax.Text = RestoreValueHex(txtIntervalMax.Text)
    End Sub
    
    Private Sub txtLatency_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLatency.KeyPress
        e.Handled = NoAscii(e.KeyChar)
    End Sub

    Private Sub txtLatency_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLatency.LostFocus
        txtLatency.Text = RestoreValueHex(txtLatency.Text)
    End Sub
    
    Private Sub txtTimeout_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTimeout.KeyPress
        e.Handled = NoAscii(e.KeyChar)
    End Sub

    Private Sub txtTimeout_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimeout.LostFocus
        txtTimeout.Text = RestoreValueHex(txtTimeout.Text)
    End Sub
    
    Private Sub txtMaxLength_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMaxLength.KeyPress
        e.Handled = NoAscii(e.KeyChar)
    End Sub

    Private Sub txtMaxLength_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxLength.LostFocus
        txtMaxLength.Text = RestoreValueHex(txtMaxLength.Text)
    End Sub

    ''' <summary>
    ''' Key presses and focus loss on GroupBox7 are also routed here, and both act on txtMinLength.
    ''' </summary>
    Private Sub txtMinLength_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMinLength.KeyPress, GroupBox7.KeyPress
        e.Handled = NoAscii(e.KeyChar)
    End Sub

    Private Sub txtMinLength_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinLength.LostFocus, GroupBox7.LostFocus
        txtMinLength.Text = RestoreValueHex(txtMinLength.Text)
    End Sub
    
    Private Sub cmbAddr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbAddr.KeyPress
        ' The rule depends on the current text length, not the caret position, so it assumes
        ' typing at the end. Lengths 2, 5, 8, 11 and 14 accept only ':' or a control key, other
        ' positions up to 16 accept hex digits, 17 accepts only control keys, and any longer text
        ' blocks every key.
        Select Case Len(cmbAddr.Text)
            Case 2, 5, 8, 11, 14
                e.Handled = ((e.KeyChar <> ":") And Char.IsControl(e.KeyChar) = False)
            Case 0, 1, 3, 4, 6, 7, 9, 10, 12, 13, 15, 16
                e.Handled = NoAscii(e.KeyChar)
            Case 17
                e.Handled = Char.IsControl(e.KeyChar) = False
            Case Else
                e.Handled = True
        End Select
    End Sub

    Private Sub cmbAddr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAddr.LostFocus
        ' Lower-case hex letters allowed by NoAscii are normalised here, because SetAddr copies
        ' address characters unchanged.
        cmbAddr.Text = cmbAddr.Text.ToUpper
    End Sub

    Private Sub frmConnect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtScanInterval.Text = My.Settings.ConnectScanInterval
        txtScanWindow.Text = My.Settings.ConnectScanWindow

        txtIntrevalMin.Text = My.Settings.ConnectIntrevalMin
        txtIntervalMax.Text = My.Settings.ConnectIntervalMax

        txtLatency.Text = My.Settings.ConnectLatency
        txtTimeout.Text = My.Settings.ConnectTimeout

        txtMinLength.Text = My.Settings.ConnectMinLength
        txtMaxLength.Text = My.Settings.ConnectMaxLength

        cmbAddr.Text = My.Settings.ConnectAddr

        ' Indexes frmTerminal.collAddr from 1 through Count and appends each entry as a drop-down
        ' choice. The address text loaded from settings is kept as it is.
        For i As Integer = 1 To frmTerminal.collAddr.Count
            cmbAddr.Items.Add(frmTerminal.collAddr(i))
        Next
    End Sub

End Class
