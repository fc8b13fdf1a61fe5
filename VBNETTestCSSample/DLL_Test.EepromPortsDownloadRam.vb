' Form event handlers that drive an AN21XX device through the AN21XX object. They validate numeric
' text boxes, read and write single bytes and blocks of EEPROM and RAM, set, clear and read pins
' and the whole PortC byte, switch two external interrupts and download a hex or binary file. Each
' hardware action follows the same path: parse the text boxes (falling back to 0 when conversion
' fails), call the AN21XX method, then read AN21XX.I_Error to pick display colours and pass it to
' ShowError. Block reads fill the shared InArray and list at most 256 entries in a combo box;
' block writes fill OutArray with a counting pattern. A text box turns green after a successful
' write, blue after a read and black once edited; this works because the TextChanged handlers
' reset the colour before the button handlers set it.
Partial Public Class DLL_Test
    Inherits System.Windows.Forms.Form

    ' ------------------------------------------------------------------------------------------
    ' RAM Array

    ' EEP Bereich
    ' -------------------------------------------------------------

    ' Port 2 Bereich

    ' Interrupt-Bereich

    ' Download-Bereich

#Region ";             - EEPROM-Methoden Bereich -"
    ' -------------------------------------------------------------
    Private Sub TxtEEPSlaveAddr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtEEPSlaveAddr.TextChanged
        ' Validates the slave address as it is typed. A non-digit selects the whole text so the
        ' next keystroke replaces it, and no message is shown. An all-digit value above 255 shows
        ' a message and empties the box.
        Dim ln As Integer = 0
        Dim chr As Char
        Dim I As Integer

        ' With empty text the loop does not run and the value goes straight to the conversion
        ' below.
        For ln = 0 To TxtEEPSlaveAddr.TextLength - 1

            chr = Convert.ToChar(TxtEEPSlaveAddr.Text.Substring(ln, 1))              ' akt. Stelle herauslösen
            I = Convert.ToInt32(chr)            ' --> ASCII Wert
            If I < 48 Or I > 57 Then            ' erlaubt sind nur die Zeichen '0' ... '9' (48 ... 57)
                TxtEEPSlaveAddr.SelectionStart = 0
                TxtEEPSlaveAddr.SelectionLength = TxtEEPSlaveAddr.TextLength
                Exit Sub
            End If
        Next
        Try                                     ' in INTEGER umwandeln
            I = Convert.ToInt32(TxtEEPSlaveAddr.Text, 10)
        Catch
            I = 0
        End Try
        If (0 > I) Or (255 < I) Then
            MessageBox.Show("Zulssiger Wert : 0 .. 255", "Hinweis !", MessageBoxButtons.OK, _
                    MessageBoxIcon.Information)
            ' Emptying the box raises TextChanged again; the empty text passes both checks, so the
            ' handler does not repeat the message.
            TxtEEPSlaveAddr.Text = ""
        End If
    End Sub

    ' -------------------------------------------------------------
    Private Sub TxtEEPPointer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtEEPPointer.TextChanged
        ' Same digit-only check as the slave address, but the range is 0..65535; for example
        ' "70000" shows the message and clears the box.
        Dim ln As Integer = 0
        Dim chr As Char
        Dim I As Integer

        For ln = 0 To TxtEEPPointer.TextLength - 1

            chr = Convert.ToChar(TxtEEPPointer.Text.Substring(ln, 1))              ' akt. Stelle herauslösen
            I = Convert.ToInt32(chr)            ' --> ASCII Wert
            If I < 48 Or I > 57 Then            ' erlaubt sind nur die Zeichen '0' ... '9' (48 ... 57)
                TxtEEPPointer.SelectionStart = 0
                TxtEEPPointer.SelectionLength = TxtEEPPointer.TextLength
                Exit Sub
            End If
        Next
        Try                                     ' in INTEGER umwandeln
            I = Convert.ToInt32(TxtEEPPointer.Text, 10)
        Catch
            I = 0
        End Try
        If (0 > I) Or (65535 < I) Then
            MessageBox.Show("Zulssiger Wert : 0 .. 65535", "Hinweis !", MessageBoxButtons.OK, _
                    MessageBoxIcon.Information)
            TxtEEPPointer.Text = ""
        End If
    End Sub

    ' -------------------------------------------------------------
    Private Sub TxtEEPByteCnt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtEEPByteCnt.TextChanged
        ' The byte count box uses the same check and 0..65535 range as the pointer box; the block
        ' handlers read it later and refuse a count of 0.
        Dim ln As Integer = 0
        Dim chr As Char
        Dim I As Integer

        For ln = 0 To TxtEEPByteCnt.TextLength - 1

            chr = Convert.ToChar(TxtEEPByteCnt.Text.Substring(ln, 1))              ' akt. Stelle herauslösen
            I = Convert.ToInt32(chr)            ' --> ASCII Wert
            If I < 48 Or I > 57 Then            ' erlaubt sind nur die Zeichen '0' ... '9' (48 ... 57)
                TxtEEPByteCnt.SelectionStart = 0
                TxtEEPByteCnt.SelectionLength = TxtEEPByteCnt.TextLength
                Exit Sub
            End If
        Next
        Try                                     ' in INTEGER umwandeln
            I = Convert.ToInt32(TxtEEPByteCnt.Text, 10)
        Catch
            I = 0
        End Try
        If (0 > I) Or (65535 < I) Then
            MessageBox.Show("Zulssiger Wert : 0 .. 65535", "Hinweis !", MessageBoxButtons.OK, _
                    MessageBoxIcon.Information)
            TxtEEPByteCnt.Text = ""
        End If
    End Sub

    ' -------------------------------------------------------------
    Private Sub TxtEEPDByte_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtEEPDByte.TextChanged
        Dim ln As Integer = 0
        Dim chr As Char
        Dim I As Integer

        ' The colour is reset on every edit, so the green (written) or blue (read) marker
        ' disappears once the shown value no longer comes from the device.
        TxtEEPDByte.ForeColor = Color.Black
        For ln = 0 To TxtEEPDByte.TextLength - 1

            chr = Convert.ToChar(TxtEEPDByte.Text.Substring(ln, 1))              ' akt. Stelle herauslösen
            I = Convert.ToInt32(chr)            ' --> ASCII Wert
            If I < 48 Or I > 57 Then            ' erlaubt sind nur die Zeichen '0' ... '9' (48 ... 57)
                TxtEEPDByte.SelectionStart = 0
                TxtEEPDByte.SelectionLength = TxtEEPDByte.TextLength
                Exit Sub
            End If
        Next
        Try                                     ' in INTEGER umwandeln
            I = Convert.ToInt32(TxtEEPDByte.Text, 10)
        Catch ex As OverflowException           ' too many digits: out of range as well
            I = -1
        Catch
            I = 0
        End Try
        If (0 > I) Or (255 < I) Then
            MessageBox.Show("Zulssiger Wert : 0 .. 255", "Hinweis !", MessageBoxButtons.OK, _
                    MessageBoxIcon.Information)
            TxtEEPDByte.Text = ""
        End If
    End Sub

    ' -------------------------------------------------------------
    Private Sub BtnEEP_WriteByte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEEP_WriteByte.Click
        ' Writes one byte. Pointer, slave address and data byte come from their boxes, are
        ' replaced by 0 when they do not convert, and are sent through EEP_Write together with the
        ' selected device type.
        Dim DByte, SlaveAddr, DevType As Byte
        Dim Pointer As Integer

        DByte = 0
        Pointer = 0
        DevType = 0

        ' Clearing the block list and byte count keeps a stale block result from standing beside
        ' the single-byte result.
        CmbEEPBlock.Items.Clear()                   ' Combobox mit dem EEPROM-Inhalt leeren
        TxtEEPByteCnt.Text = ""                     ' Anzeige für Anzahl EEPROM-Bytes leeren

        ' The combo position itself is the device type code that is sent, so the item order in
        ' CBoxDevType decides which code is used.
        DevType = CType(CBoxDevType.SelectedIndex, Byte)           ' Size = number of EEPROM bytes

        Try                                         ' in INTEGER umwandeln
            Pointer = Convert.ToInt32(TxtEEPPointer.Text, 10)
        Catch
            Pointer = 0
            TxtEEPPointer.Text = ""
        End Try

        Try                                         ' in INTEGER umwandeln
            SlaveAddr = Convert.ToByte(TxtEEPSlaveAddr.Text, 10)
        Catch
            SlaveAddr = 0
            ' Writing "0" back shows the value actually used; "0" passes the TextChanged
            ' validation.
            TxtEEPSlaveAddr.Text = "0"
        End Try

        Try                                         ' in INTEGER umwandeln
            ' Convert.ToByte throws for values above 255, so such input is written as 0 and the
            ' box shows "0".
            DByte = Convert.ToByte(TxtEEPDByte.Text, 10)
        Catch                            ' Fehler beim Typkonvertieren( eingegebene Zahl zu gross)
            DByte = 0
            TxtEEPDByte.Text = "0"
        End Try

        AN21XX.EEP_Write(CByte(0), DevType, SlaveAddr, Pointer, DByte)
        If AN21XX.I_Error = 0 Then
            ' Setting the text first matters. It rewrites the box in normalised form (e.g. "007"
            ' becomes "7") and raises TextChanged, which turns the colour black. The green set
            ' afterwards therefore survives.
            TxtEEPDByte.Text = DByte.ToString
            TxtEEPDByte.ForeColor = Color.Green
        Else
            TxtEEPDByte.ForeColor = Color.Black
        End If
        ' ShowError receives the error code on success as well as on failure.
        ShowError(AN21XX.I_Error)
    End Sub

    ''' <summary>
    ''' Reads one byte at Pointer, using the same parsing and fallbacks as the single write; the
    ''' data box is filled only when I_Error is 0.
    ''' </summary>
    Private Sub BtnEEP_ReadByte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEEP_ReadByte.Click
        Dim ReadByte, SlaveAddr, DevType As Byte
        Dim Pointer As Integer

        ReadByte = 0
        Pointer = 0
        DevType = 0

        CmbEEPBlock.Items.Clear()                   ' Combobox mit dem EEPROM-Inhalt leeren
        TxtEEPByteCnt.Text = ""                     ' Anzeige für Anzahl EEPROM-Bytes leeren

        DevType = CType(CBoxDevType.SelectedIndex, Byte)           ' Size = number of EEPROM bytes

        Try                                         ' in INTEGER umwandeln
            Pointer = Convert.ToInt32(TxtEEPPointer.Text, 10)
        Catch
            Pointer = 0
            TxtEEPPointer.Text = ""
        End Try

        Try                                         ' in INTEGER umwandeln
            SlaveAddr = Convert.ToByte(TxtEEPSlaveAddr.Text, 10)
        Catch
            SlaveAddr = 0
            TxtEEPSlaveAddr.Text = "0"
        End Try

        ReadByte = AN21XX.EEP_Read(CByte(0), DevType, SlaveAddr, Pointer)
        If AN21XX.I_Error = 0 Then
            ' Same order as the write: the text comes first because TextChanged turns the colour
            ' black, then blue marks a value read from the device.
            TxtEEPDByte.Text = ReadByte.ToString
            TxtEEPDByte.ForeColor = Color.Blue
        Else
            TxtEEPDByte.Text = ""
            TxtEEPDByte.ForeColor = Color.Black
        End If
        ShowError(AN21XX.I_Error)
    End Sub

    ''' <summary>
    ''' Reads ByteCnt bytes starting at Pointer into InArray and lists them as "EEP[address] =
    ''' value".
    ''' </summary>
    Private Sub BtnEEP_ReadBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEEP_ReadBlock.Click
        Dim I, Counter As Integer
        Dim SlaveAddr, DevType As Byte
        Dim ByteCnt, Pointer As Integer
        Dim s As String

        ByteCnt = 0
        Pointer = 0
        DevType = 0

        CmbEEPBlock.Items.Clear()                   ' Combobox mit dem EEPROM-Inhalt leeren
        TxtEEPDByte.Text = ""                       ' Anzeige für EEPROM-Byte leeren

        DevType = CType(CBoxDevType.SelectedIndex, Byte)           ' Size = number of EEPROM bytes

        Try                                         ' in INTEGER umwandeln
            Pointer = Convert.ToInt32(TxtEEPPointer.Text, 10)
        Catch
            Pointer = 0
            TxtEEPPointer.Text = ""
        End Try

        Try                                         ' in INTEGER umwandeln
            SlaveAddr = Convert.ToByte(TxtEEPSlaveAddr.Text, 10)
        Catch
            SlaveAddr = 0
            TxtEEPSlaveAddr.Text = "0"
        End Try

        Try                                         ' in INTEGER umwandeln
            ByteCnt = Convert.ToInt32(TxtEEPByteCnt.Text, 10)
        Catch
            ByteCnt = 0
            TxtEEPByteCnt.Text = ""
        End Try
        ' A count of 0, which is also what an empty or unconvertible box yields, stops here with a
        ' message before any device call.
        If (ByteCnt = 0) Then
            MessageBox.Show("Array mit 0 Elementen unzulssig !", "Hinweis !", MessageBoxButtons.OK, _
                    MessageBoxIcon.Information)
            Return
        End If

        ' ReDim without Preserve discards the previous contents and sizes InArray to exactly
        ' ByteCnt elements before it is handed to EEP_Read as the destination.
        ReDim InArray(0 To ByteCnt - 1)
        AN21XX.EEP_Read(CByte(0), DevType, SlaveAddr, Pointer, InArray)
        ShowError(AN21XX.I_Error)
        ' On error nothing is listed; the combo box stays empty from the clear above.
        If AN21XX.I_Error <> 0 Then
            Return
        End If
        If InArray.Length() < 256 Then
            I = InArray.Length() - 1
        Else
            I = 255
        End If

        For Counter = 0 To I       ' ListBox mit Werten füllen
            ' Pointer is advanced for each entry so each label carries its own address; a start of
            ' 100 gives EEP[100], EEP[101] and so on.
            s = "EEP[" & Pointer.ToString & "] = " & InArray(Counter).ToString
            CmbEEPBlock.Items.Add(s)
            Pointer = Pointer + 1
        Next
        ' Selecting index 0 makes the closed combo box show the first value.
        CmbEEPBlock.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Writes ByteCnt bytes starting at Pointer. The data are not taken from the data box but
    ''' generated as a counting pattern starting at 0.
    ''' </summary>
    Private Sub BtnEEP_WriteBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEEP_WriteBlock.Click
        Dim I As Integer
        Dim SlaveAddr, DevType, DByte As Byte
        Dim ByteCnt, Pointer As Integer

        ByteCnt = 0
        DByte = 0
        Pointer = 0
        DevType = 0

        CmbEEPBlock.Items.Clear()                   ' Combobox mit dem EEPROM-Inhalt leeren
        TxtEEPDByte.Text = ""                       ' Anzeige für EEPROM-Byte leeren

        DevType = CType(CBoxDevType.SelectedIndex, Byte)

        Try                                         ' in INTEGER umwandeln
            Pointer = Convert.ToInt32(TxtEEPPointer.Text, 10)
        Catch
            Pointer = 0
            TxtEEPPointer.Text = ""
        End Try

        Try                                         ' in INTEGER umwandeln
            SlaveAddr = Convert.ToByte(TxtEEPSlaveAddr.Text, 10)
        Catch
            SlaveAddr = 0
            TxtEEPSlaveAddr.Text = "0"
        End Try

        Try                                         ' in INTEGER umwandeln
            ByteCnt = Convert.ToInt32(TxtEEPByteCnt.Text, 10)
        Catch
            ByteCnt = 0
            TxtEEPByteCnt.Text = ""
        End Try

        If (ByteCnt = 0) Then
            MessageBox.Show("Array mit 0 Elementen unzulssig !", "Hinweis !", MessageBoxButtons.OK, _
                    MessageBoxIcon.Information)
            Return
        End If

        ' The pattern runs 0, 1, ..., 255 and then wraps to 0, so 300 bytes hold 0..255 followed
        ' by 0..43. The explicit wrap is needed because assigning DByte + 1 = 256 back to a Byte
        ' would throw OverflowException.
        ReDim OutArray(0 To ByteCnt - 1)
        For I = 0 To (ByteCnt - 1)
            OutArray(I) = CByte(DByte)
            If (DByte = 255) Then
                DByte = 0
            Else
                DByte = DByte + 1
            End If
        Next

        ' Only the error code is reported; nothing is read back or listed after the write.
        AN21XX.EEP_Write(CByte(0), DevType, SlaveAddr, Pointer, OutArray)
        ShowError(AN21XX.I_Error)
    End Sub
#End Region

#Region ";             - Ports und Pins Bereich ( Port2 ) -"
    ' -------------------------------------------------------------
    Private Sub TxtPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPort.TextChanged

        ' Black on every edit removes the green (applied) or blue (read) marker once the user
        ' changes the value.
        TxtPort.ForeColor = Color.Black

        ' Werteeingabe begrenzen --> Eingabereihenfolge beachten !
        Dim ln As Integer = 0
        Dim chr As Char
        Dim I As Integer

        ' Same digit-only rule as the EEPROM boxes: a non-digit selects all text and leaves the
        ' handler without a message.
        For ln = 0 To TxtPort.TextLength - 1    ' Stringverarbeitung auf ASCII-Zeichenebene

            chr = Convert.ToChar(TxtPort.Text.Substring(ln, 1))              ' akt. Stelle herauslösen
            I = Convert.ToInt32(chr)                ' --> ASCII Wert
            If I < 48 Or I > 57 Then                ' erlaubt sind nur die Zeichen '0' ... '9' (48 ... 57)
                TxtPort.SelectionStart = 0
                TxtPort.SelectionLength = TxtPort.TextLength
                Exit Sub
            End If
        Next
        Try                                         ' in INTEGER umwandeln
            I = Convert.ToInt32(TxtPort.Text, 10)
        Catch
            I = 0
        End Try
        ' A value above 255 is cleared after the message; any conversion failure counts as 0 and
        ' is accepted.
        If (0 > I) Or (255 < I) Then                ' max 8 Bit in Port
            MessageBox.Show("Zulssiger Wert : 0 .. 255", "Hinweis !", MessageBoxButtons.OK, _
            MessageBoxIcon.Information)
            TxtPort.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Sets one pin of PortC. The pin index from CBoxPin becomes a single-bit mask; for example
    ''' index 3 gives 2^3 = 8 (00001000b).
    ''' </summary>
    Private Sub BtnSetPortPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetPortPin.Click
        Dim Index As Byte
        TxtPinValue.Text = ""                           ' Anzeige für Pin leeren
        TxtPinValue.BackColor = Color.White
        ' Emptying TxtPort raises its TextChanged, which sets the colour black, so no earlier port
        ' value stays beside the pin action.
        TxtPort.Text = ""                              ' Anzeige für Port leeren

        ' The ^ operator yields a Double; CByte turns the exact power of two back into a byte.
        Index = CByte(2 ^ CBoxPin.SelectedIndex)        ' Bitmaske: 00000001b, 00000010b, 00000100b ...
        AN21XX.SetPortPin(CByte(0), USB.Ports.PortC, Index)
        ShowError(AN21XX.I_Error)
    End Sub

    ''' <summary>
    ''' Clears one PortC pin using the same single-bit mask as BtnSetPortPin.
    ''' </summary>
    Private Sub BtnClearPortPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClearPortPin.Click
        Dim Index As Byte

        TxtPinValue.Text = ""                           ' Anzeige für Pin leeren
        TxtPinValue.BackColor = Color.White
        TxtPort.Text = ""                              ' Anzeige für Port leeren

        Index = CByte(2 ^ CBoxPin.SelectedIndex)        ' Bitmaske: 00000001b, 00000010b, 00000100b ...
        AN21XX.ClearPortPin(CByte(0), USB.Ports.PortC, Index)
        ShowError(AN21XX.I_Error)
    End Sub

    ''' <summary>
    ''' Reads one pin with the same mask; a returned 1 is shown as "High" and any other value as
    ''' "Low".
    ''' </summary>
    Private Sub BtnReadPortPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReadPortPin.Click
        Dim PinValue, Index As Byte

        TxtPinValue.Text = ""                           ' Anzeige für Pin leeren
        TxtPinValue.BackColor = Color.White
        TxtPort.Text = ""                              ' Anzeige für Port leeren

        Index = CByte(2 ^ CBoxPin.SelectedIndex)        ' Bitmaske: 00000001b, 00000010b, 00000100b ...
        PinValue = AN21XX.ReadPortPin(CByte(0), USB.Ports.PortC, Index)
        If AN21XX.I_Error = 0 Then   ' fehlerfreie Ausführung ?
            If PinValue = 1 Then
                TxtPinValue.BackColor = Color.DarkRed   ' Text 'High'
                TxtPinValue.ForeColor = Color.OrangeRed
                TxtPinValue.Text = "High"
            Else
                TxtPinValue.BackColor = Color.DarkBlue  ' Text 'Low'
                TxtPinValue.ForeColor = Color.Cyan
                TxtPinValue.Text = "Low"
            End If
        Else
            ' On error the pin box stays white and empty.
            TxtPinValue.Text = ""
        End If
        ShowError(AN21XX.I_Error)
    End Sub

    ''' <summary>
    ''' Sends the TxtPort byte to SetPortDir for PortC. Text that is unconvertible or above 255 is
    ''' replaced by 0 and shown as "0".
    ''' </summary>
    Private Sub BtnSetPortDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetPortDir.Click
        Dim PValue As Byte

        TxtPinValue.Text = ""                           ' Anzeige für Pin leeren
        TxtPinValue.BackColor = Color.White

        Try                                         ' in INTEGER umwandeln
            PValue = Convert.ToByte(TxtPort.Text, 10)
        Catch
            PValue = 0
            TxtPort.Text = "0"
        End Try
        AN21XX.SetPortDir(CByte(0), USB.Ports.PortC, PValue)
        ' Green is set after the catch has possibly rewritten the text, whose TextChanged would
        ' otherwise reset the colour to black.
        If AN21XX.I_Error = 0 Then
            TxtPort.ForeColor = Color.Green
        Else
            TxtPort.ForeColor = Color.Black
        End If
        ShowError(AN21XX.I_Error)
    End Sub

    ''' <summary>
    ''' Parses the value as BtnSetPortDir does, but sends the byte to SetPort; the box turns green
    ''' only when I_Error is 0.
    ''' </summary>
    Private Sub BtnSetPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetPort.Click
        Dim PValue As Byte

        TxtPinValue.Text = ""                           ' Anzeige für Pin leeren
        TxtPinValue.BackColor = Color.White

        Try                                         ' in INTEGER umwandeln
            PValue = Convert.ToByte(TxtPort.Text, 10)
        Catch
            PValue = 0
            TxtPort.Text = "0"
        End Try
        AN21XX.SetPort(CByte(0), USB.Ports.PortC, PValue)
        If AN21XX.I_Error = 0 Then
            TxtPort.ForeColor = Color.Green
        Else
            TxtPort.ForeColor = Color.Black
        End If
        ShowError(AN21XX.I_Error)
    End Sub

    ''' <summary>
    ''' Reads the whole PortC byte into TxtPort. The text is set before the blue colour because
    ''' TxtPort_TextChanged resets the colour to black.
    ''' </summary>
    Private Sub BtnReadPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReadPort.Click
        Dim PValue As Byte

        TxtPinValue.Text = ""                           ' Anzeige für Pin leeren
        TxtPinValue.BackColor = Color.White

        PValue = AN21XX.ReadPort(CByte(0), USB.Ports.PortC)
        If AN21XX.I_Error = 0 Then
            TxtPort.Text = PValue.ToString
            TxtPort.ForeColor = Color.Blue
        Else
            TxtPort.Text = ""
            TxtPort.ForeColor = Color.Black
        End If
        ShowError(AN21XX.I_Error)
    End Sub
#End Region

    ' ------------------------------------------------------------------------------------------
    Private Sub DLL_Test_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Asks before the form closes: answering No sets e.Cancel and keeps the form open, while
        ' Yes lets the close continue.
        Dim Answer As DialogResult

        Answer = MessageBox.Show("Möchten Sie das Testprogramm wirklich beenden ?", "Bestätigung", _
                 MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        e.Cancel = (Answer = Windows.Forms.DialogResult.No)
    End Sub

    ' ----------------------   ComboBox CBoxPin    --------------------------------------------
    Private Sub CBoxPin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBoxPin.SelectedIndexChanged
        ' A new pin selection makes the last "High"/"Low" display meaningless, so the pin box is
        ' reset to empty and white.
        TxtPinValue.Text = ""                           ' Anzeige für Pin leeren
        TxtPinValue.BackColor = Color.White
    End Sub

    ' ----------------------   CheckBox ChkInt0    --------------------------------------------
    Private Sub ChkInt0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkInt0.Click

        ' Click is raised after the CheckBox has toggled, so Checked already holds the state the
        ' user just chose.
        If ChkInt0.Checked Then
            AN21XX.SetInterrupt(CByte(0), USB.Interrupt.EX0, True)
            ShowError(AN21XX.I_Error)
            If AN21XX.I_Error = 0 Then   ' fehlerfreie Ausführung ?
                LblInt0Cnt.Text = "0"
                LblInt0Cnt.ForeColor = Color.Black
                ' Both the label and Int0_Counter restart at 0 each time the interrupt is enabled
                ' successfully.
                Int0_Counter = 0
            Else
                ' Unchecking in code raises CheckedChanged but not Click, so this handler is not
                ' entered again; the box goes back to unchecked because enabling failed.
                ChkInt0.Checked = False
                LblInt0Cnt.Text = ""
            End If
        Else
            ' Disabling clears the counter label whatever the result, and the error is still
            ' passed to ShowError.
            AN21XX.SetInterrupt(CByte(0), USB.Interrupt.EX0, False)
            LblInt0Cnt.Text = ""
            ShowError(AN21XX.I_Error)
        End If
    End Sub

    ' ----------------------   CheckBox ChkInt1    --------------------------------------------
    Private Sub ChkInt1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkInt1.Click

        ' Same handling as ChkInt0, but for EX1 with its own label and Int1_Counter.
        If ChkInt1.Checked Then
            AN21XX.SetInterrupt(CByte(0), USB.Interrupt.EX1, True)
            ShowError(AN21XX.I_Error)
            If AN21XX.I_Error = 0 Then
                LblInt1Cnt.Text = "0"
                LblInt1Cnt.ForeColor = Color.Black
                Int1_Counter = 0
            Else
                ChkInt1.Checked = False
                LblInt1Cnt.Text = ""
            End If
        Else
            AN21XX.SetInterrupt(CByte(0), USB.Interrupt.EX1, False)
            LblInt1Cnt.Text = ""
            ShowError(AN21XX.I_Error)
        End If
    End Sub

    ' ----------------------   CheckBoxes für ErrorTest    -----------------------------------
    Private Sub Chck_Err_InterruptNumber_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_InterruptNumber.CheckedChanged
        ' The red colour only marks that this error-test option is checked.
        If Chck_Err_InterruptNumber.Checked Then
            Chck_Err_InterruptNumber.ForeColor = Color.Red
        Else
            Chck_Err_InterruptNumber.ForeColor = Color.Black
        End If
    End Sub
    Private Sub Chck_Err_InterruptHandling_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_InterruptHandling.CheckedChanged
        ' Same red/black marking for the interrupt-handling error-test option.
        If Chck_Err_InterruptHandling.Checked Then
            Chck_Err_InterruptHandling.ForeColor = Color.Red
        Else
            Chck_Err_InterruptHandling.ForeColor = Color.Black
        End If
    End Sub

    ' ----------------------   OptHexFile --  OptBinFile   -----------------------------------
    Private Sub OptAN21XX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptAN21XX.CheckedChanged
        ' Only the form title changes here.
        Text = "  AN21XX - Testprogramm - Interfacemode = CommonMode"
    End Sub
    Private Sub OptHexFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptHexFile.CheckedChanged
        ' Only the caption follows the option; BtnDownLoad_Click checks OptHexFile.Checked itself
        ' when it chooses the download method.
        BtnDownLoad.Text = "DownLoadHexFile ()"
    End Sub
    Private Sub OptBinFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptBinFile.CheckedChanged
        BtnDownLoad.Text = "DownLoadBinFile ()"
    End Sub

    'Bereich Download  ------------------------------------------------
    Private Sub BtnDownLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDownLoad.Click
        ' Lets the user pick a file, then downloads it as a hex or binary file depending on
        ' OptHexFile.
        Dim OpenFileDialog As New OpenFileDialog()
        Dim FileName As String

        ' FileName stays empty when the dialog is cancelled, and that case is handled below.
        FileName = ""
        LblFileName.Text = ""
        LblFileName.ForeColor = Color.Yellow
        LblFileName.TextAlign = ContentAlignment.MiddleLeft

        If OptHexFile.Checked Then
            OpenFileDialog.Title = "Öffnen einer Datei im Hexadezimal-Modus ..."
        Else
            OpenFileDialog.Title = "Öffnen einer Datei im Binär-Modus ..."
        End If
        If OpenFileDialog.ShowDialog() = DialogResult.OK Then
            FileName = OpenFileDialog.FileName
        End If
        ' The dialog is disposed right after its FileName has been read.
        OpenFileDialog.Dispose()

        ' The label shows the path through CutPath with 40 as its length argument; in the empty
        ' case below this text is replaced at once.
        LblFileName.Text = CutPath(FileName, 40)
        ' An empty or whitespace-only name shows a red placeholder, starts no download and passes
        ' 0 to ShowError.
        If FileName.Trim = "" Then
            LblFileName.ForeColor = Color.Red
            LblFileName.TextAlign = ContentAlignment.MiddleCenter
            LblFileName.Text = "   ??? FileName ???"
            ShowError(0)
        Else
            ' The radio buttons choose between DownLoadHexFile and DownLoadBinFile for the same
            ' file name.
            If OptHexFile.Checked Then
                AN21XX.DownLoadHexFile(CByte(0), FileName)
            Else
                AN21XX.DownLoadBinFile(CByte(0), FileName)
            End If
            ShowError(AN21XX.I_Error)
        End If
    End Sub

#Region ";             - RAM-Methoden Bereich -"
    ' ------------------------------------------------------------------------------------------
    Private Sub BtnRAMReadBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRAMReadBlock.Click
        ' Reads RAM like the EEPROM block read. Counter first holds the byte count from
        ' TxtRAMByteCnt and, after the ReDim, is reused as the loop index.
        Dim I, Counter, Pointer As Integer
        Dim s As String

        CmbRAMBlock.Items.Clear()

        Try                                         ' in INTEGER umwandeln
            Pointer = Convert.ToInt32(TxtRAMAddr.Text, 10)
        Catch
            Pointer = 0
            TxtRAMAddr.Text = ""
        End Try

        Try                                         ' in INTEGER umwandeln
            Counter = Convert.ToInt32(TxtRAMByteCnt.Text, 10)
        Catch
            Counter = 0
            TxtRAMByteCnt.Text = ""
        End Try
        If (Counter = 0) Then
            MessageBox.Show("Array mit 0 Elementen unzulssig !", "Hinweis !", MessageBoxButtons.OK, _
                    MessageBoxIcon.Information)
            Return
        End If

        ' ReDim discards InArray's old contents and sizes it to the requested count before it goes
        ' to RAM_Read as the destination.
        ReDim InArray(0 To Counter - 1)
        AN21XX.RAM_Read(CByte(0), Pointer, InArray)
        ShowError(AN21XX.I_Error)
        If AN21XX.I_Error <> 0 Then
            Return
        End If

        ' The display has the same 256-entry cap; 300 bytes read at Pointer list RAM[Pointer]
        ' through RAM[Pointer + 255].
        If InArray.Length() < 256 Then
            I = InArray.Length() - 1
        Else
            I = 255
        End If
        For Counter = 0 To I       ' ListBox mit Werten füllen
            s = "RAM[" & Pointer.ToString & "] = " & InArray(Counter).ToString
            CmbRAMBlock.Items.Add(s)
            Pointer = Pointer + 1
        Next
        CmbRAMBlock.SelectedIndex = 0
    End Sub

    ' ------------------------------------------------------------------------------------------
    Private Sub BtnRAMWriteBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRAMWriteBlock.Click
        ' Writes a counting pattern to RAM starting at Pointer, built as in the EEPROM block write
        ' and starting at 0.
        Dim I As Integer
        Dim ByteCnt, Pointer As Integer
        Dim DByte As Byte = 0

        CmbRAMBlock.Items.Clear()

        Try                                         ' in INTEGER umwandeln
            Pointer = Convert.ToInt32(TxtRAMAddr.Text, 10)
        Catch
            Pointer = 0
            TxtRAMAddr.Text = ""
        End Try

        Try                                         ' in INTEGER umwandeln
            ByteCnt = Convert.ToInt32(TxtRAMByteCnt.Text, 10)
        Catch
            ByteCnt = 0
            TxtRAMByteCnt.Text = ""
        End Try
        If (ByteCnt = 0) Then
            MessageBox.Show("Array mit 0 Elementen unzulssig !", "Hinweis !", MessageBoxButtons.OK, _
                    MessageBoxIcon.Information)
            Return
        End If

        ReDim OutArray(0 To ByteCnt - 1)       ' OutArray-Array mit Daten füllen
        For I = 0 To (ByteCnt - 1)
            OutArray(I) = CByte(DByte)
            ' The wrap to 0 after 255 keeps the Byte from overflowing, so 260 bytes hold 0..255
            ' followed by 0..3.
            If DByte = 255 Then
                DByte = 0
            Else
                DByte = DByte + 1
            End If
        Next
        AN21XX.RAM_Write(CByte(0), Pointer, OutArray)
        ShowError(AN21XX.I_Error)
    End Sub

    ' -------------------------------------------------------------
    Private Sub TxtRAMAddr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRAMAddr.TextChanged
        ' Applies the same digit-only check and 0..65535 range as the EEPROM pointer box.
        Dim ln As Integer = 0
        Dim chr As Char
        Dim I As Integer

        For ln = 0 To TxtRAMAddr.TextLength - 1

            chr = Convert.ToChar(TxtRAMAddr.Text.Substring(ln, 1))              ' akt. Stelle herauslösen
            I = Convert.ToInt32(chr)            ' --> ASCII Wert
            If I < 48 Or I > 57 Then            ' erlaubt sind nur die Zeichen '0' ... '9' (48 ... 57)
                TxtRAMAddr.SelectionStart = 0
                TxtRAMAddr.SelectionLength = TxtRAMAddr.TextLength
                Exit Sub
            End If
        Next
        Try                                     ' in INTEGER umwandeln
            I = Convert.ToInt32(TxtRAMAddr.Text, 10)
        Catch
            I = 0
        End Try
        If (0 > I) Or (65535 < I) Then
            MessageBox.Show("Zulssiger Wert : 0 .. 65535", "Hinweis !", MessageBoxButtons.OK, _
                    MessageBoxIcon.Information)
            TxtRAMAddr.Text = ""
        End If
    End Sub

    ' -------------------------------------------------------------
    Private Sub TxtRAMDByte_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRAMDByte.TextChanged
        ' Limits the RAM data byte box to digits and to 0..255, with the same select-all reaction
        ' to non-digits.
        Dim ln As Integer
        Dim chr As Char
        Dim I As Integer

        For ln = 0 To TxtRAMDByte.TextLength - 1
            chr = Convert.ToChar(TxtRAMDByte.Text.Substring(ln, 1))              ' akt. Stelle herauslösen
            I = Convert.ToInt32(chr)            ' --> ASCII Wert
            If I < 48 Or I > 57 Then            ' erlaubt sind nur die Zeichen '0' ... '9' (48 ... 57)
                TxtRAMDByte.SelectionStart = 0
                TxtRAMDByte.SelectionLength = TxtRAMDByte.TextLength
                Exit Sub
            End If
        Next
        Try                                     ' in INTEGER umwandeln
            I = Convert.ToInt32(TxtRAMDByte.Text, 10)
        Catch
            I = 0
        End Try
        If (0 > I) Or (255 < I) Then
            MessageBox.Show("Zulssiger Wert : 0 .. 255", "Hinweis !", MessageBoxButtons.OK, _
                    MessageBoxIcon.Information)
            TxtRAMDByte.Text = ""
        End If
    End Sub
#End Region
End Class
