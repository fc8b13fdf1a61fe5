' A Windows Forms test panel for an AN21XX USB device. It enables and disables device 0, reads and
' writes single bytes and byte blocks over a byte port and an I2C bus, and counts the two external
' interrupts. Load sets AN21XX.ThrowException to False, so failures never surface as exceptions;
' each hardware call is followed by reading AN21XX.I_Error and passing it to ShowError. ShowError
' mirrors each flag into a checkbox, whose CheckedChanged handler turns it red. Text boxes are
' checked on every edit, and the buttons parse them again, falling back to 0. Block transfers
' resize and reuse the shared OutArray and InArray fields.
Option Strict On
Option Explicit On
Imports USB

Partial Public Class DLL_Test
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Windows Forms needs the UI thread in a single-threaded apartment, so the entry point carries
	''' STAThread before it starts the message loop with a new form.
	''' </summary>
	<STAThread()> _
	Public Shared Sub Main()
		Application.Run(New DLL_Test())
	End Sub

	''' <summary>
	''' Sets the starting state of the controls, switches the library to error codes instead of
	''' exceptions, and hooks both external interrupt events to their counting handlers.
	''' </summary>
	Private Sub DLL_Test_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'Load-Anweisungen

		OptAN2131.Checked = True			'IMode_2 default
		' The enum's numeric value is used directly as a list index, so the item order in
		' CBoxDevType must match the order of the EEPType members.
		CBoxDevType.SelectedIndex = EEPType.C64		'USB4 default
		CBoxPin.SelectedIndex = 0			'A0 default

		'wenn ThrowException = True, dann werden im Fehlerfall Exceptions geworfen,
		'andernfalls wird kein Fehler behandelt und Rückkehr aus den Methoden mit Fehlerrückgabe
		AN21XX.ThrowException = False

		' Associates the interrupt event with the methods in the main form.
		AddHandler AN21XX.InterruptEX0, AddressOf Interrupt_Ext0 'external interrupt 0
		AddHandler AN21XX.InterruptEX1, AddressOf Interrupt_Ext1 'external interrupt 1
	End Sub

       ''' <summary>
       ''' Counts interrupt 0 events in Int0_Counter and shows the count in LblInt0Cnt. The count
       ''' runs 1, 2, ... 255, and after 255 is shown the next event shows 1 again. The DevNum
       ''' argument is not read, so events from any device number share one counter.
       ''' </summary>
       Private Sub Interrupt_Ext0(ByVal DevNum As Byte)
           ' Print a message indicating that the interrupt has occurred.
           Int0_Counter = Int0_Counter + 1  'counter
           LblInt0Cnt.ForeColor = System.Drawing.Color.Blue 'counter color blue
           LblInt0Cnt.Text = Int0_Counter.ToString + "  "    'counter show 
           ' The reset comes after the label update, so 255 is displayed once before the counter
           ' restarts from 0.
           If Int0_Counter = 255 Then
               Int0_Counter = 0
           End If

       End Sub

	''' <summary>
	''' Same counting scheme as Interrupt_Ext0, kept separately for interrupt 1 in Int1_Counter and
	''' LblInt1Cnt.
	''' </summary>
	Private Sub Interrupt_Ext1(ByVal DevNum As Byte)
		' Print a message indicating that the interrupt has occurred.
		Int1_Counter = Int1_Counter + 1  'counter
		LblInt1Cnt.ForeColor = System.Drawing.Color.Blue  'counter color blue
		LblInt1Cnt.Text = Int1_Counter.ToString + "  "   'counter show 
		If Int1_Counter = 255 Then
			Int1_Counter = 0
		End If
	End Sub

	''' <summary>
	''' Shortens a path by folding directories into " ... " until it fits MaxDirLen or no cut is
	''' left. Example with MaxDirLen 10: "C:\a\bb\ccc\file.txt" becomes "C:\a\bb\ ... \file.txt",
	''' then "C:\a\ ... \file.txt", then "C:\ ... \file.txt". The loop stops there because only "\
	''' ... " lies between the last two backslashes. The result is " C:\ ... \file.txt", which can
	''' still be longer than MaxDirLen.
	''' </summary>
	Public Function CutPath(ByVal OldPath As String, ByVal MaxDirLen As Integer) As String
		'Pathstring kürzen
		Dim Temp As String
		Dim NewPath As String
		Dim PathLen As Integer
		Dim FirstLevel As Boolean
		Dim MaxLen As Integer

		NewPath = OldPath
		' FirstLevel is True only on the first pass. That pass replaces just the folder holding
		' the last part. Every later pass removes the folder to the left of the existing " ... "
		' as well.
		FirstLevel = True
		MaxLen = MaxDirLen

		While NewPath.Length > MaxDirLen
			Dim Pos1 As Integer = 0
			Dim Pos2 As Integer = 0
			Dim LastPos As Integer = 0
			' Scans right to left, and index 2 is the lowest position checked. A backslash at
			' index 0 or 1 is never found, while the root backslash of "C:\" at index 2 is.
			For PathLen = NewPath.Length - 1 To 2 Step -1
				Temp = NewPath.Substring(PathLen, 1)
				If Temp = "\" Then
					If LastPos = 0 Then
						LastPos = PathLen
					Else
						If FirstLevel Then
							Pos2 = PathLen
							FirstLevel = False
							Exit For
						Else
							If Pos2 = 0 Then
								Pos2 = PathLen
							Else
								Pos1 = PathLen
								Exit For
							End If
						End If
					End If
				End If
			Next
			' When only two backslashes were found, Pos1 takes the same position as Pos2, so the
			' cut replaces the single folder between them.
			If Pos1 = 0 Then
				Pos1 = Pos2
			End If
			' With fewer than two backslashes, or only " ... " left between the last two, no
			' cut can shorten the path any more, and it is shown as it stands.
			If Pos2 = 0 OrElse NewPath.Substring(Pos1, LastPos - Pos1) = "\ ... " Then
				Exit While
			End If
			' Keeps everything up to and including the backslash at Pos1, inserts " ... ", then
			' appends from the last backslash onward. Each pass therefore keeps both the drive
			' part and the file name.
			NewPath = NewPath.Substring(0, Pos1 + 1) + " ... " + NewPath.Substring(LastPos, NewPath.Length - LastPos)
		End While
		' A space is always prefixed, even when the path needed no cut.
		Return (" " & NewPath)

	End Function

	''' <summary>
	''' Toggles device 0. If it is disabled, it is enabled in the interface mode picked by the
	''' option buttons, with driver name "EZUSB". If it is enabled, it is disabled. The indicator
	''' LED, the button caption and the mode options are updated to match.
	''' </summary>
	Private Sub BtnEnabled_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnEnabled.Click
		'Test für Device enabled/disabled
		Dim DevNum As Byte = 0			'DevNum
		Dim IsEnabled As Byte = 0	 	'Rückgabe Enable-Zustand

		' GetDeviceEnabled returns True for an enabled device; its answer alone decides whether
		' this click enables or disables.
		If Not AN21XX.GetDeviceEnabled(0, IsEnabled) Then
			'Device ist disabled -> erstmal enablen
			If OptAN2131.Checked Then	'IMode_2
				' If none of the three mode options is checked, no enable call is made, and the
				' re-check below then takes the failure branch.
				AN21XX.SetDeviceEnabled(DevNum, "EZUSB", MC_Modi.IMode_2, "HD", "")
			Else
				If OptAN2135.Checked Then 'IMode_4
					AN21XX.SetDeviceEnabled(DevNum, "EZUSB", MC_Modi.IMode_4, "HD", "")
				Else
					If OptAN21XX.Checked Then	'IMode_0
						AN21XX.SetDeviceEnabled(DevNum, "EZUSB", MC_Modi.CommonMode, "HD", "")
					End If
				End If
			End If

			' Shows the error flags left by the enable attempt before the device state is queried
			' again.
			Call ShowError(AN21XX.I_Error)

			' Enabling is not trusted from the call alone; the device state is read back, and that
			' result decides what the display shows.
			If AN21XX.GetDeviceEnabled(DevNum, IsEnabled) Then
				'enable erfolgreich
				BtnEnabled.Text = "Disable"
				LED.BackColor = System.Drawing.Color.Green		'Aktive
				' While the device runs, the IMode_2 and IMode_4 options are locked, so the shown
				' mode stays the one it was enabled with.
				OptAN2131.Enabled = False		     	 'Interfacemode nicht wechseln
				OptAN2135.Enabled = False			'Interfacemode nicht wechseln

			Else
				'enable nicht erfolgreich
				'Display rücksetzen
				BtnEnabled.Text = "Enable"
				LED.BackColor = System.Drawing.Color.Gray	      'Faulty			 
				TxtPinValue.Text = ""
				TxtPinValue.BackColor = System.Drawing.Color.White	'reset hell
				TxtPort.Text = ""
				OptAN2131.Enabled = True	      	 'Interfacemode wechseln
				OptAN2135.Enabled = True	      	 'Interfacemode wechseln

			End If
		Else
			'Device ist enabled -> erstmal disablen
			AN21XX.SetDeviceDisabled(DevNum)
			' After disabling, the same reset of the display is done as after a failed enable, and
			' the mode options are unlocked.
			BtnEnabled.Text = "Enable"
			LED.BackColor = System.Drawing.Color.Gray			'Faulty			
			TxtPinValue.Text = ""
			TxtPinValue.BackColor = System.Drawing.Color.White	'reset hell
			TxtPort.Text = ""
			OptAN2131.Enabled = True	         	 'Interfacemode wechseln
			OptAN2135.Enabled = True	         	 'Interfacemode wechseln
			Call ShowError(AN21XX.I_Error)
		End If
	End Sub

	Private Sub BtnEnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnEnd.Click
		'beenden des Testes
		' Devices are disabled only once the confirmation in DLL_Test_Closing has let the form
		' close. Answering No there keeps the form open with its devices on.
		Me.Close()
		If Me.IsDisposed Then AN21XX.SetAllDisabled()
	End Sub

	''' <summary>
	''' This handler and the ones below only recolor their checkbox, red when checked and black when
	''' not. ShowError is what checks them, so the colors follow each error report.
	''' </summary>
	Private Sub Chck_Err_DeviceHandle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_DeviceHandle.CheckedChanged
		If Chck_Err_DeviceHandle.Checked = True Then
			Chck_Err_DeviceHandle.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_DeviceHandle.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	Private Sub Chck_Err_DeviceNumber_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_DeviceNumber.CheckedChanged
		If Chck_Err_DeviceNumber.Checked = True Then
			Chck_Err_DeviceNumber.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_DeviceNumber.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	Private Sub Chck_Err_DriverName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_DriverName.CheckedChanged
		If Chck_Err_DriverName.Checked = True Then
			Chck_Err_DriverName.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_DriverName.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	Private Sub Chck_Err_IsDisabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_IsDisabled.CheckedChanged
		If Chck_Err_IsDisabled.Checked = True Then
			Chck_Err_IsDisabled.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_IsDisabled.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	Private Sub Chck_Err_DeviceIOCtl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_DeviceIOCtl.CheckedChanged
		If Chck_Err_DeviceIOCtl.Checked = True Then
			Chck_Err_DeviceIOCtl.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_DeviceIOCtl.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	Private Sub Chck_Err_AI2CNotAck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_AI2CNotAck.CheckedChanged
		If Chck_Err_AI2CNotAck.Checked = True Then
			Chck_Err_AI2CNotAck.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_AI2CNotAck.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	Private Sub Chck_Err_DI2CNotAck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_DI2CNotAck.CheckedChanged
		If Chck_Err_DI2CNotAck.Checked = True Then
			Chck_Err_DI2CNotAck.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_DI2CNotAck.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	Private Sub Chck_Err_I2CBus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_I2CBus.CheckedChanged
		If Chck_Err_I2CBus.Checked = True Then
			Chck_Err_I2CBus.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_I2CBus.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	Private Sub Chck_Err_Array_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_Array.CheckedChanged
		If Chck_Err_Array.Checked = True Then
			Chck_Err_Array.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_Array.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	Private Sub Chck_Err_McMode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_McMode.CheckedChanged
		If Chck_Err_McMode.Checked = True Then
			Chck_Err_McMode.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_McMode.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	Private Sub Chck_Err_Pointer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_Pointer.CheckedChanged
		If Chck_Err_Pointer.Checked = True Then
			Chck_Err_Pointer.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_Pointer.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	Private Sub Chck_Err_DownLoadFile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_DownLoadFile.CheckedChanged
		If Chck_Err_DownLoadFile.Checked = True Then
			Chck_Err_DownLoadFile.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_DownLoadFile.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	Private Sub Chck_Err_PinNumber_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_PinNumber.CheckedChanged
		If Chck_Err_PinNumber.Checked = True Then
			Chck_Err_PinNumber.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_PinNumber.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	Private Sub Chck_Err_EEPType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_EEPType.CheckedChanged
		If Chck_Err_EEPType.Checked = True Then
			Chck_Err_EEPType.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_EEPType.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	Private Sub Chck_Err_ClockDelay_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chck_Err_ClockDelay.CheckedChanged
		If Chck_Err_ClockDelay.Checked = True Then
			Chck_Err_ClockDelay.ForeColor = System.Drawing.Color.Red
		Else
			Chck_Err_ClockDelay.ForeColor = System.Drawing.Color.Black
		End If
	End Sub

	''' <summary>
	''' Tests each IError flag in err with And and compares the result to the flag itself, so a flag
	''' counts only if all of its bits are set. Every checkbox is set or cleared on each call, so an
	''' err of 0 unchecks them all and clears the previous report.
	''' </summary>
	Private Sub ShowError(ByVal err As Integer)

		'DeviceHandle
		If (err And IError.Err_DeviceHandle) = IError.Err_DeviceHandle Then
			Chck_Err_DeviceHandle.Checked = True
		Else
			Chck_Err_DeviceHandle.Checked = False
		End If

		'DeviceNumber
		If (err And IError.Err_DeviceNumber) = IError.Err_DeviceNumber Then
			Chck_Err_DeviceNumber.Checked = True
		Else
			Chck_Err_DeviceNumber.Checked = False
		End If

		'DriverName
		If (err And IError.Err_DriverName) = IError.Err_DriverName Then
			Chck_Err_DriverName.Checked = True
		Else
			Chck_Err_DriverName.Checked = False
		End If

		'Device is disabled
		If (err And IError.Err_IsDisabled) = IError.Err_IsDisabled Then
			Chck_Err_IsDisabled.Checked = True
		Else
			Chck_Err_IsDisabled.Checked = False
		End If

		'DeviceIOCtl
		If (err And IError.Err_DeviceIOCtl) = IError.Err_DeviceIOCtl Then
			Chck_Err_DeviceIOCtl.Checked = True
		Else
			Chck_Err_DeviceIOCtl.Checked = False
		End If

		'I2CNotAck when reading
		If (err And IError.Err_AI2CNotAck) = IError.Err_AI2CNotAck Then
			Chck_Err_AI2CNotAck.Checked = True
		Else
			Chck_Err_AI2CNotAck.Checked = False
		End If

		'I2CNotAck when writing
		If (err And IError.Err_DI2CNotAck) = IError.Err_DI2CNotAck Then
			Chck_Err_DI2CNotAck.Checked = True
		Else
			Chck_Err_DI2CNotAck.Checked = False
		End If

		'I2CBusError
		If (err And IError.Err_I2CBus) = IError.Err_I2CBus Then
			Chck_Err_I2CBus.Checked = True
		Else
			Chck_Err_I2CBus.Checked = False
		End If

		'Array out of range
		If (err And IError.Err_Array) = IError.Err_Array Then
			Chck_Err_Array.Checked = True
		Else
			Chck_Err_Array.Checked = False
		End If

		'mcMode out of range
		If (err And IError.Err_McMode) = IError.Err_McMode Then
			Chck_Err_McMode.Checked = True
		Else
			Chck_Err_McMode.Checked = False
		End If

		'Pointer error 
		If (err And IError.Err_Pointer) = IError.Err_Pointer Then
			Chck_Err_Pointer.Checked = True
		Else
			Chck_Err_Pointer.Checked = False
		End If

		'Download File error 
		If (err And IError.Err_DownLoadFile) = IError.Err_DownLoadFile Then
			Chck_Err_DownLoadFile.Checked = True
		Else
			Chck_Err_DownLoadFile.Checked = False
		End If

		'Pin number
		If (err And IError.Err_PinNumber) = IError.Err_PinNumber Then
			Chck_Err_PinNumber.Checked = True
		Else
			Chck_Err_PinNumber.Checked = False
		End If

		'EEPromType out of range
		If (err And IError.Err_EEPType) = IError.Err_EEPType Then
			Chck_Err_EEPType.Checked = True
		Else
			Chck_Err_EEPType.Checked = False
		End If

		'DelayCount out of range
		If (err And IError.Err_ClockDelay) = IError.Err_ClockDelay Then
			Chck_Err_ClockDelay.Checked = True
		Else
			Chck_Err_ClockDelay.Checked = False
		End If

		'interrupt number
		If (err And IError.Err_InterruptNumber) = IError.Err_InterruptNumber Then
			Chck_Err_InterruptNumber.Checked = True
		Else
			Chck_Err_InterruptNumber.Checked = False
		End If

		'interrupt handling
		If (err And IError.Err_InterruptHandling) = IError.Err_InterruptHandling Then
			Chck_Err_InterruptHandling.Checked = True
		Else
			Chck_Err_InterruptHandling.Checked = False
		End If

	End Sub

	''' <summary>
	''' Validates TxtPBDByte after each edit: digits only, value 0 to 255.
	''' </summary>
	Private Sub TxtPBDByte_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPBDByte.TextChanged
		'Eingabe auf Zahlen und 0..255 überprüfen

		Dim i As Integer = 0
		For i = 0 To TxtPBDByte.TextLength - 1
			Dim c As Char = Convert.ToChar(TxtPBDByte.Text.Substring(i, 1))
			Dim n As Integer = Convert.ToInt32(c)

			' Character codes 48 to 57 are the digits '0' to '9'. Any other character ends the
			' check at once.
			If n < 48 Or n > 57 Then
				' On a non-digit the whole text is selected but left in place, so the next
				' keystroke replaces it.
				TxtPBDByte.SelectionStart = 0
				TxtPBDByte.SelectionLength = TxtPBDByte.TextLength
				Exit Sub
			End If
		Next

		Dim I_Value As Integer
		Try
			' Empty text fails to parse and is taken as 0, which passes the range check without a
			' message.
			I_Value = Convert.ToInt32(TxtPBDByte.Text, 10)
		Catch ex As Exception
			I_Value = 0
		End Try

		If (0 > I_Value) Or (255 < I_Value) Then
			MessageBox.Show("Zulssiger Wert : 0 .. 255", "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information)
			' Clearing the text raises TextChanged again. The empty text then parses as 0, so no
			' second message appears.
			TxtPBDByte.Text = ""
		End If
	End Sub

	''' <summary>
	''' Same digit and range check as TxtPBDByte_TextChanged, with an upper limit of 1,000,000 for
	''' the block byte count.
	''' </summary>
	Private Sub TxtPBByteCnt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPBByteCnt.TextChanged
		'Eingabe auf Zahlen und 0..1000000 überprüfen

		Dim i As Integer = 0
		For i = 0 To TxtPBByteCnt.TextLength - 1
			Dim c As Char = Convert.ToChar(TxtPBByteCnt.Text.Substring(i, 1))
			Dim n As Integer = Convert.ToInt32(c)

			If n < 48 Or n > 57 Then
				TxtPBByteCnt.SelectionStart = 0
				TxtPBByteCnt.SelectionLength = TxtPBByteCnt.TextLength
				Exit Sub
			End If
		Next

		Dim I_Value As Integer
		Try
			I_Value = Convert.ToInt32(TxtPBByteCnt.Text, 10)
		Catch ex As Exception
			I_Value = 0
		End Try

		If (0 > I_Value) Or (1000000 < I_Value) Then
			MessageBox.Show("Zulssiger Wert : 0 .. 1000000", "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information)
			TxtPBByteCnt.Text = ""
		End If
	End Sub

	''' <summary>
	''' Reads one byte from port 0 through PB_Read. The return value is shown only if I_Error is 0
	''' afterwards, in red as a marker for freshly read data.
	''' </summary>
	Private Sub BtnPBReadByte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPBReadByte.Click
		'ein Byte über die Byte-Port-Schnittstelle lesen und anzeigen
		Dim TempByte As Byte
		TxtPBByteCnt.Text = ""

		TempByte = AN21XX.PB_Read(CByte(0))

		If AN21XX.I_Error = 0 Then
			TxtPBDByte.Text = TempByte.ToString
			TxtPBDByte.ForeColor = System.Drawing.Color.Red
		Else
			TxtPBDByte.Text = ""
			TxtPBDByte.ForeColor = System.Drawing.Color.Black
		End If
		Call ShowError(AN21XX.I_Error)
	End Sub

	''' <summary>
	''' Writes the byte typed in TxtPBDByte to port 0 and clears the block list and byte count.
	''' </summary>
	Private Sub BtnPBWriteByte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPBWriteByte.Click
		'Ein Byte über die Byte-Port-Schnittstelle ausgeben
		Dim TempByte As Byte

		CmbPBBlock.Items.Clear()
		TxtPBByteCnt.Text = ""

		Try
			' Text that is empty or does not parse is written as 0, and the box is set to "0" so
			' it shows what was sent.
			TempByte = Convert.ToByte(TxtPBDByte.Text, 10)
		Catch ex As Exception
			TempByte = 0
			TxtPBDByte.Text = "0"
		End Try

		AN21XX.PB_Write(CByte(0), TempByte)

		If AN21XX.I_Error = 0 Then
			TxtPBDByte.ForeColor = System.Drawing.Color.Red
			TxtPBDByte.Text = TempByte.ToString
		Else
			TxtPBDByte.ForeColor = System.Drawing.Color.Black
		End If
		Call ShowError(AN21XX.I_Error)
	End Sub

	''' <summary>
	''' Fills OutArray with ByteCount bytes and writes them to port 0 as one block. CmbPBBlock is
	''' cleared but not refilled by a write.
	''' </summary>
	Public Sub BtnPBWriteBlock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPBWriteBlock.Click
		'Schreibt einen Block über die Port-Byte-Schnittstelle und zeigt die 
		'ersten 256 Elemente in einer Combobox an

		Dim ByteCount As Integer = 256
		Dim i As Integer
		Dim ByteValue As Byte = CByte(0)

		CmbPBBlock.Items.Clear()

		Try
			ByteCount = Convert.ToInt32(TxtPBByteCnt.Text, 10)
		Catch ex As Exception
			TxtPBByteCnt.Text = "0"
			ByteCount = 0
		End Try

		' A count of 0, either typed or the result of a failed parse, is refused before any array
		' is sized.
		If ByteCount = 0 Then
			MessageBox.Show("Array mit 0 Elementen unzulssig !", "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information)
		Else
			' OutArray is sized to exactly ByteCount elements and filled with a rising ramp that
			' restarts at 0. For ByteCount 300, elements 0 to 255 hold 0 to 255 and elements 256
			' to 299 hold 0 to 43.
			ReDim OutArray(ByteCount - 1)
			For i = 0 To ByteCount - 1
				OutArray(i) = ByteValue
				' ByteValue + 1 is computed as Integer, and CByte(256) would throw an
				' OverflowException. The wrap to 0 is therefore tested before the increment.
				If ByteValue = 255 Then
					ByteValue = 0
				Else
					ByteValue = CByte(ByteValue + 1)
				End If
			Next
			AN21XX.PB_Write(CByte(0), OutArray)
			Call ShowError(AN21XX.I_Error)
		End If
	End Sub

	''' <summary>
	''' Reads ByteCount bytes from port 0 into InArray and lists at most the first 256 of them in
	''' CmbPBBlock.
	''' </summary>
	Private Sub BtnPBReadBlock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPBReadBlock.Click
		'Liest 'ByteCount' Elemente über die Byte-Port-Schnittstelle 
		'und zeigt die ersten 256 Elemente in einer Combobox an

		Dim ByteCount As Integer = 0

		CmbPBBlock.Items.Clear()

		Try
			ByteCount = Convert.ToInt32(TxtPBByteCnt.Text, 10)
		Catch ex As Exception
			TxtPBByteCnt.Text = "0"
			ByteCount = 0
		End Try

		If ByteCount = 0 Then
			MessageBox.Show("Array mit 0 Elementen unzulssig !", "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information)
		Else
			ReDim InArray(ByteCount - 1)
			' PB_Read fills the array in place, so InArray must be sized to the requested count
			' before the call.
			AN21XX.PB_Read(CByte(0), InArray)
			Call ShowError(AN21XX.I_Error)
			' On any error the method stops here, leaving the list empty rather than showing stale
			' or partial data.
			If AN21XX.I_Error <> 0 Then Exit Sub

			Dim i As Integer
			Dim m As Integer = 255  'maximale Anzeige
			' m is the last index to list. For 10 bytes m is 9 and all 10 are listed. For 1000
			' bytes m stays 255 and only the first 256 are listed. SelectedIndex 0 below is valid
			' because ByteCount is at least 1.
			If InArray.Length < 256 Then
				m = InArray.Length - 1
			End If

			For i = 0 To m
				Dim Temp As String = "InArray[" & i.ToString & "] = " & InArray(i).ToString
				CmbPBBlock.Items.Add(Temp)
			Next

			'erstes Element in der Combobox anzeigen
			CmbPBBlock.SelectedIndex = 0
		End If
	End Sub

	''' <summary>
	''' Same digit and 0 to 255 check as for the port data byte, applied to the I2C slave address.
	''' </summary>
	Private Sub TxtI2CSlaveAddr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtI2CSlaveAddr.TextChanged
		' Eingabe auf Zahlen und 0..255 überprüfen

		Dim i As Integer = 0
		For i = 0 To TxtI2CSlaveAddr.TextLength - 1
			Dim c As Char = Convert.ToChar(TxtI2CSlaveAddr.Text.Substring(i, 1))
			Dim n As Integer = Convert.ToInt32(c)

			If n < 48 Or n > 57 Then
				TxtI2CSlaveAddr.SelectionStart = 0
				TxtI2CSlaveAddr.SelectionLength = TxtI2CSlaveAddr.TextLength
				Exit Sub
			End If
		Next

		Dim I_Value As Integer
		Try
			I_Value = Convert.ToInt32(TxtI2CSlaveAddr.Text, 10)
		Catch ex As Exception
			I_Value = 0
		End Try

		If (0 > I_Value) Or (255 < I_Value) Then
			MessageBox.Show("Zulssiger Wert : 0 .. 255", "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information)
			TxtI2CSlaveAddr.Text = ""
		End If

	End Sub

	''' <summary>
	''' Same digit check, limiting the I2C block byte count to 0 to 65535.
	''' </summary>
	Private Sub TxtI2CByteCnt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtI2CByteCnt.TextChanged
		'Eingabe auf Zahlen und 0..65535 überprüfen

		Dim i As Integer = 0
		For i = 0 To TxtI2CByteCnt.TextLength - 1
			Dim c As Char = Convert.ToChar(TxtI2CByteCnt.Text.Substring(i, 1))
			Dim n As Integer = Convert.ToInt32(c)

			If n < 48 Or n > 57 Then
				TxtI2CByteCnt.SelectionStart = 0
				TxtI2CByteCnt.SelectionLength = TxtI2CByteCnt.TextLength
				Exit Sub
			End If
		Next

		Dim I_Value As Integer
		Try
			I_Value = Convert.ToInt32(TxtI2CByteCnt.Text, 10)
		Catch ex As Exception
			I_Value = 0
		End Try

		If (0 > I_Value) Or (65535 < I_Value) Then
			MessageBox.Show("Zulssiger Wert : 0 .. 65535", "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information)
			TxtI2CByteCnt.Text = ""
		End If

	End Sub

	''' <summary>
	''' Same digit and 0 to 255 check for the I2C data byte. It first resets the text color to
	''' black, so any edit removes the read or write result color set by the I2C buttons.
	''' </summary>
	Private Sub TxtI2CDByte_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtI2CDByte.TextChanged
		'Eingabe auf Zahlen und 0..255 überprüfen

		TxtI2CDByte.ForeColor = System.Drawing.Color.Black
		Dim i As Integer = 0
		For i = 0 To TxtI2CDByte.TextLength - 1
			Dim c As Char = Convert.ToChar(TxtI2CDByte.Text.Substring(i, 1))
			Dim n As Integer = Convert.ToInt32(c)

			If n < 48 Or n > 57 Then
				TxtI2CDByte.SelectionStart = 0
				TxtI2CDByte.SelectionLength = TxtI2CDByte.TextLength
				Exit Sub
			End If
		Next

		Dim I_Value As Integer
		Try
			I_Value = Convert.ToInt32(TxtI2CDByte.Text, 10)
		Catch ex As Exception
			I_Value = 0
		End Try

		If (0 > I_Value) Or (255 < I_Value) Then
			MessageBox.Show("Zulssiger Wert : 0 .. 255", "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information)
			TxtI2CDByte.Text = ""
		End If
	End Sub

	''' <summary>
	''' Reads one byte from the I2C slave whose address is typed in TxtI2CSlaveAddr. A missing or
	''' unparseable address is used as 0 and shown as "0".
	''' </summary>
	Private Sub BtnI2C_ReadByte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnI2C_ReadByte.Click
		'ein Byte über die I2C-Schnittstelle lesen und anzeigen
		Dim TempByte As Byte
		Dim SlaveAddr As Byte = 0

		CmbI2CBlock.Items.Clear()
		Try
			SlaveAddr = Convert.ToByte(TxtI2CSlaveAddr.Text, 10)
		Catch ex As Exception
			SlaveAddr = 0
			TxtI2CSlaveAddr.Text = "0"
		End Try

		TempByte = AN21XX.I2C_Read(CByte(0), SlaveAddr)

		If AN21XX.I_Error = 0 Then
			TxtI2CDByte.Text = TempByte.ToString
			' The color is set after the text, because setting Text raises
			' TxtI2CDByte_TextChanged, which resets the color to black.
			TxtI2CDByte.ForeColor = System.Drawing.Color.Blue
		Else
			TxtI2CDByte.Text = ""
			TxtI2CDByte.ForeColor = System.Drawing.Color.Black
		End If
		Call ShowError(AN21XX.I_Error)
	End Sub

	''' <summary>
	''' Writes the typed data byte to the typed slave address. Either value falls back to 0 when it
	''' cannot be parsed, and the box is updated to show that 0.
	''' </summary>
	Private Sub BtnI2C_WriteByte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnI2C_WriteByte.Click
		'Ein Byte über die I2C-Schnittstelle ausgeben
		Dim TempByte As Byte
		Dim SlaveAddr As Byte = 0

		CmbI2CBlock.Items.Clear()
		Try
			SlaveAddr = Convert.ToByte(TxtI2CSlaveAddr.Text, 10)
		Catch ex As Exception
			SlaveAddr = 0
			TxtI2CSlaveAddr.Text = "0"
		End Try

		Try
			TempByte = Convert.ToByte(TxtI2CDByte.Text, 10)
		Catch ex As Exception
			TempByte = 0
			TxtI2CDByte.Text = "0"
		End Try

		' Green marks a successful write. A failed write leaves the color black and keeps the
		' typed value.
		AN21XX.I2C_Write(CByte(0), SlaveAddr, TempByte)

		If AN21XX.I_Error = 0 Then
			TxtI2CDByte.ForeColor = System.Drawing.Color.Green
		Else
			TxtI2CDByte.ForeColor = System.Drawing.Color.Black
		End If
		Call ShowError(AN21XX.I_Error)
	End Sub

	''' <summary>
	''' Writes a ramp of ByteCount bytes to the typed I2C slave in one call. The ramp is built the
	''' same way as for the port block write.
	''' </summary>
	Private Sub BtnI2C_WriteBlock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnI2C_WriteBlock.Click
		'Schreibt einen Block über die I2C-Schnittstelle und zeigt die 
		'ersten 256 Elemente in einer Combobox an
		Dim ByteValue As Byte = 0
		Dim SlaveAddr As Byte = 0
		Dim ByteCount As Integer = 256
		Dim i As Integer

		CmbI2CBlock.Items.Clear()
		' Clearing the data byte box also raises its TextChanged handler, which resets that box's
		' color to black.
		TxtI2CDByte.Text = ""

		Try
			SlaveAddr = Convert.ToByte(TxtI2CSlaveAddr.Text, 10)
		Catch ex As Exception
			SlaveAddr = 0
			TxtI2CSlaveAddr.Text = "0"
		End Try

		Try
			ByteCount = Convert.ToInt32(TxtI2CByteCnt.Text, 10)
		Catch ex As Exception
			TxtI2CByteCnt.Text = "0"
			ByteCount = 0
		End Try

		If ByteCount = 0 Then
			MessageBox.Show("Array mit 0 Elementen unzulssig !", "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information)
		Else
			ReDim OutArray(ByteCount - 1)
			For i = 0 To ByteCount - 1
				OutArray(i) = ByteValue
				' Wraps at 255 for the same reason as in the port block write: CByte(256) would
				' overflow.
				If ByteValue = 255 Then
					ByteValue = 0
				Else
					ByteValue = CByte(ByteValue + 1)
				End If
			Next
			AN21XX.I2C_Write(CByte(0), SlaveAddr, OutArray)
			Call ShowError(AN21XX.I_Error)
		End If
	End Sub

	''' <summary>
	''' Reads ByteCount bytes from the typed I2C slave into InArray and lists at most the first 256
	''' in CmbI2CBlock, exactly as the port block read does.
	''' </summary>
	Private Sub BtnI2C_ReadBlock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnI2C_ReadBlock.Click
		'Liest 'ByteCount' Elemente über die I2C-Schnittstelle 
		'und zeigt die ersten 256 Elemente in einer Combobox an
		Dim i As Integer
		Dim m As Integer
		Dim ByteCount As Integer
		Dim SlaveAddr As Byte = 0

		CmbI2CBlock.Items.Clear()
		TxtI2CDByte.Text = ""

		Try
			SlaveAddr = Convert.ToByte(TxtI2CSlaveAddr.Text, 10)
		Catch ex As Exception
			SlaveAddr = 0
			TxtI2CSlaveAddr.Text = "0"
		End Try

		Try
			ByteCount = Convert.ToInt32(TxtI2CByteCnt.Text, 10)
		Catch ex As Exception
			TxtI2CByteCnt.Text = "0"
			ByteCount = 0
		End Try

		If ByteCount = 0 Then
			MessageBox.Show("Array mit 0 Elementen unzulssig !", "Hinweis !", MessageBoxButtons.OK, MessageBoxIcon.Information)
		Else
			ReDim InArray(ByteCount - 1)
			' InArray was resized just above, so the read fills exactly ByteCount elements.
			AN21XX.I2C_Read(CByte(0), SlaveAddr, InArray)

			Call ShowError(AN21XX.I_Error)
			If AN21XX.I_Error <> 0 Then Exit Sub

			m = 255  'maximale Anzeige
			' Caps the list at index 255. Shorter reads list every byte, and at least one entry
			' exists for SelectedIndex 0 below.
			If InArray.Length < 256 Then
				m = InArray.Length - 1
			End If

			For i = 0 To m
				Dim Temp As String = "InArray[" & i.ToString & "] = " & InArray(i).ToString
				CmbI2CBlock.Items.Add(Temp)
			Next

			'erstes Element in der Combobox anzeigen
			CmbI2CBlock.SelectedIndex = 0
		End If

	End Sub

	''' <summary>
	''' Runs on every change of Checked, including being unchecked, and sets the window title
	''' without looking at the new state.
	''' </summary>
	Private Sub OptAN2135_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptAN2135.CheckedChanged
		Me.Text = "  AN21XX - Testprogramm - Interfacemode = IMode_4"
	End Sub

	''' <summary>
	''' Counterpart for the IMode_2 option, with the same behavior on check and uncheck.
	''' </summary>
	Private Sub OptAN2131_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptAN2131.CheckedChanged
		Me.Text = "  AN21XX - Testprogramm - Interfacemode = IMode_2"
	End Sub

End Class
