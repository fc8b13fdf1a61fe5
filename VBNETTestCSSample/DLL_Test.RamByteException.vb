' Validates a RAM byte count typed into a text box, reads or writes one RAM byte on a device
' through AN21XX, and shows exception-based error reporting for an EEPROM read. The read and write
' handlers parse a decimal address, check AN21XX.I_Error to colour TxtRAMDByte, then pass the code
' to ShowError. Button1 turns AN21XX.ThrowException on only around its call.
Imports USB
Partial Public Class DLL_Test
    Inherits System.Windows.Forms.Form


    Private Sub TxtRAMByteCnt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRAMByteCnt.TextChanged
        Dim IVal1 As Integer
        Dim ISelPos As Integer = 0
        Dim C_Char As Char
        Dim IChar As Integer
        IVal1 = 0
        ' Any character outside codes 48..57 ('0'..'9'), including '-', selects all the text for
        ' overwriting and skips the range check, so "12a" stays as typed.
        Do While ISelPos < TxtRAMByteCnt.TextLength
            C_Char = Convert.ToChar(TxtRAMByteCnt.Text.Substring(ISelPos, 1))
            IChar = Convert.ToInt32(C_Char)
            If IChar < 48 Or IChar > 57 Then
                TxtRAMByteCnt.SelectionStart = 0
                TxtRAMByteCnt.SelectionLength = TxtRAMByteCnt.TextLength
                Exit Sub
            End If
            ISelPos += 1
        Loop
        Try
            IVal1 = Convert.ToInt32(TxtRAMByteCnt.Text, 10)
        Catch
            ' A digit string too long for Int32 lands here as 0, which passes the range check.
            IVal1 = 0
        End Try
        ' For example "9000" shows the message and is cleared, and the cleared text raises this
        ' handler again and ends up as 0 with no second message.
        If (0 > IVal1 Or IVal1 > 8192) Then
            MessageBox.Show("Zulssiger Wert : 0 .. 8192", "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information)
            TxtRAMByteCnt.Text = ""
        End If

    End Sub


    Private Sub BtnRAMReadByte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRAMReadByte.Click
        Dim BVal As Byte
        Dim IAddr As Integer = 0
        CmbRAMBlock.Items.Clear()
        Try
            IAddr = Convert.ToInt32(TxtRAMAddr.Text, 10)
        Catch
            IAddr = 0
            TxtRAMAddr.Text = "0"
        End Try
        ' An unparsable address has already been reset to 0, so the read still runs at address 0.
        BVal = AN21XX.RAM_Read(0, IAddr)
        If AN21XX.I_Error = 0 Then
            TxtRAMDByte.Text = BVal.ToString
            TxtRAMDByte.ForeColor = Color.Blue
        Else
            TxtRAMDByte.Text = ""
            TxtRAMDByte.ForeColor = Color.Black
        End If
        ShowError(AN21XX.I_Error)
    End Sub

    Private Sub BtnRAMWriteByte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRAMWriteByte.Click
        Dim BVal As Byte
        Dim IAddr As Integer = 0
        CmbRAMBlock.Items.Clear()
        Try
            IAddr = Convert.ToInt32(TxtRAMAddr.Text, 10)
        Catch
            IAddr = 0
            TxtRAMAddr.Text = "0"
        End Try
        Try
            ' Values above 255 fail Convert.ToByte, so 0 is written and shown instead.
            BVal = Convert.ToByte(TxtRAMDByte.Text, 10)
        Catch
            BVal = 0
            TxtRAMDByte.Text = "0"
        End Try
        AN21XX.RAM_Write(0, IAddr, BVal)
        ' I_Error 0 marks success: green here, blue after a read.
        If AN21XX.I_Error = 0 Then
            TxtRAMDByte.ForeColor = Color.Green
        Else
            TxtRAMDByte.ForeColor = Color.Black
        End If
        ShowError(AN21XX.I_Error)
    End Sub


    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Ret As Object
        AN21XX.ThrowException = True
        Try
            Ret = AN21XX.EEP_Read(&H4E, EEPType.C64, &HA0, 0)
        Catch exc As DeviceException
            With exc
                ' Each Chr(10) + Chr(13) pair breaks the line, so the device number appears after
                ' a blank line.
                System.Windows.Forms.MessageBox.Show(.ErrorMessage + Chr(10) + Chr(13) _
                + Chr(10) + Chr(13) + ("Device-Nummer = " + .DeviceNumber.ToString), _
                "  Exception")
            End With

        End Try
        AN21XX.ThrowException = False
    End Sub
End Class
