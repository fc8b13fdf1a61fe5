Imports VBNET_Test.CS_Sample

''' <summary>The VB test program, one test per tab, driven through its form.</summary>
Public Class VBSampleTests
	Implements IDisposable

	''' <summary>
	''' xUnit builds a new instance of this class for each test, so each test gets a fresh program
	''' form, which Screen shows at once.
	''' </summary>
	Private ReadOnly Program As New DLL_Test()
	Private ReadOnly Screen As New Screen(Program)

	''' <summary>
	''' Dispose runs after each test, so each test ends by clicking End. Click returns the title and
	''' text of each message box it answered, and the confirmation must be among them.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		' End disables every device and asks before it closes
		Assert.Contains("Bestätigung: Möchten Sie das Testprogramm wirklich beenden ?", Screen.Click("BtnEnd"))
		' Answering the confirmation with its first button lets the form close, which leaves it
		' disposed.
		Assert.True(Program.IsDisposed)
	End Sub

	''' <summary>
	''' Picks a mode option, then enables the device. Exactly one message box, the shareware notice,
	''' must answer the click, and the LED panel then turns green.
	''' </summary>
	Private Sub Enable(ByVal OptionName As String)
		Screen.Click(OptionName)
		Assert.Contains("Shareware-Version", Assert.Single(Screen.Click("BtnEnabled")))
		Assert.Equal(Color.Green, Screen.Get(Of Panel)("LED").BackColor)
	End Sub

	<Fact>
	Public Sub EnableAndDisable_InEachMode()
		' Each of the three mode options must enable and then disable again, with the button
		' caption flipping back to Enable and the LED returning to gray.
		For Each OptionName As String In {"OptAN21XX", "OptAN2131", "OptAN2135"}
			Enable(OptionName)
			Assert.Equal("Disable", Screen.Text("BtnEnabled"))
			Screen.Click("BtnEnabled")
			Assert.Equal(Color.Gray, Screen.Get(Of Panel)("LED").BackColor)
			Assert.Equal("Enable", Screen.Text("BtnEnabled"))
		Next
	End Sub

	<Fact>
	Public Sub CommonMode_RamAndHexDownload()
		Enable("OptAN21XX")
		Screen.Type("TxtRAMAddr", "400")
		Screen.Type("TxtRAMDByte", "88")
		Screen.Click("BtnRAMWriteByte")
		' The box is cleared first, so the 88 shown after the read must come from the device and
		' not from the earlier typing.
		Screen.Type("TxtRAMDByte", "")
		Screen.Click("BtnRAMReadByte")
		Assert.Equal("88", Screen.Text("TxtRAMDByte"))

		' Writes and reads a five-byte block at the same address, and the read lists one item per
		' byte.
		Screen.Type("TxtRAMByteCnt", "5")
		Screen.Click("BtnRAMWriteBlock")
		Screen.Click("BtnRAMReadBlock")
		Dim Block As ComboBox = Screen.Get(Of ComboBox)("CmbRAMBlock")
		Assert.Equal(5, Block.Items.Count)

		' two records of an Intel HEX file and its end record
		Dim HexFile As String = IO.Path.GetTempFileName()
		IO.File.WriteAllLines(HexFile, {":0301900003020166", ":02019400050460", ":00000001FF"})
		' Click hands the path to the answering timer, which types it into the file dialog and
		' clicks Open.
		Screen.Click("BtnDownLoad", HexFile)
		Assert.Equal(" " & HexFile, Screen.Text("LblFileName"))
		Screen.Click("BtnRAMReadBlock")
		' Reading the same five bytes from address 400 now shows what the file put there, in place
		' of the block written above.
		Assert.Equal(New Object() {"RAM[400] = 3", "RAM[401] = 2", "RAM[402] = 1", "RAM[403] = 0", "RAM[404] = 5"}, Block.Items.Cast(Of Object)())
		Assert.False(Screen.Get(Of CheckBox)("Chck_Err_DownLoadFile").Checked)
	End Sub

	<Fact>
	Public Sub Parallelbus_ByteAndBlock()
		Enable("OptAN2135")
		Screen.Type("TxtPBDByte", "123")
		Screen.Click("BtnPBWriteByte")
		' As in the RAM test, the box is cleared before the read, so the 123 that comes back must
		' come from the parallel bus.
		Screen.Type("TxtPBDByte", "")
		Screen.Click("BtnPBReadByte")
		Assert.Equal("123", Screen.Text("TxtPBDByte"))
		Screen.Type("TxtPBByteCnt", "4")
		Screen.Click("BtnPBWriteBlock")
		Screen.Click("BtnPBReadBlock")
		Assert.Equal(New Object() {"InArray[0] = 3", "InArray[1] = 3", "InArray[2] = 3", "InArray[3] = 3"}, Screen.Get(Of ComboBox)("CmbPBBlock").Items.Cast(Of Object)())
	End Sub

	<Fact>
	Public Sub CommonI2C_ByteBlockAndMissingSlave()
		Enable("OptAN2131")
		Screen.Type("TxtI2CSlaveAddr", "66")
		Screen.Type("TxtI2CDByte", "44")
		Screen.Click("BtnI2C_WriteByte")
		Screen.Click("BtnI2C_ReadByte")
		Assert.Equal("44", Screen.Text("TxtI2CDByte"))
		Screen.Type("TxtI2CByteCnt", "12")
		Screen.Click("BtnI2C_WriteBlock")
		Screen.Click("BtnI2C_ReadBlock")
		' Twelve bytes are read back, so index 11 holds the last item.
		Assert.Equal("InArray[11] = 11", Screen.Get(Of ComboBox)("CmbI2CBlock").Items(11))

		Screen.Type("TxtI2CSlaveAddr", "0")
		Screen.Click("BtnI2C_ReadByte")
		Assert.True(Screen.Get(Of CheckBox)("Chck_Err_AI2CNotAck").Checked)
	End Sub

	<Fact>
	Public Sub Eeprom_ByteAndBlock()
		Enable("OptAN2131")
		' C16: one pointer byte, its high bits in the slave address
		Screen.Get(Of ComboBox)("CBoxDevType").SelectedIndex = 5
		Screen.Type("TxtEEPSlaveAddr", "160")
		' With pointer 1000 and 40 bytes, the items run from EEP[1000] at index 0 to EEP[1039] at
		' index 39.
		Screen.Type("TxtEEPPointer", "1000")
		Screen.Type("TxtEEPByteCnt", "40")
		Screen.Click("BtnEEP_WriteBlock")
		Screen.Click("BtnEEP_ReadBlock")
		Dim Block As ComboBox = Screen.Get(Of ComboBox)("CmbEEPBlock")
		Assert.Equal(40, Block.Items.Count)
		Assert.Equal("EEP[1039] = 39", Block.Items(39))
		Screen.Type("TxtEEPDByte", "202")
		Screen.Click("BtnEEP_WriteByte")
		Screen.Type("TxtEEPDByte", "")
		Screen.Click("BtnEEP_ReadByte")
		Assert.Equal("202", Screen.Text("TxtEEPDByte"))
	End Sub

	<Fact>
	Public Sub PortC_ValuePinsAndInterruptCount()
		Enable("OptAN2131")
		' all pins inputs first: the board keeps its ports across an enable
		Screen.Type("TxtPort", "0")
		Screen.Click("BtnSetPortDir")
		Screen.Click("ChkInt0")
		Assert.Equal("0", Screen.Text("LblInt0Cnt"))
		' pin 2 (INT0#) becomes an output at 0: the first falling edge
		Screen.Type("TxtPort", "4")
		' A direction of 4 sets only bit 2, since 2^2 = 4.
		Screen.Click("BtnSetPortDir")
		' Shows polls for up to five seconds, because the count is updated by interrupt events
		' rather than by the click itself.
		Assert.Equal("1", Screen.Shows("LblInt0Cnt", "1"))
		' Index 2 selects the same pin 2 that was made an output above.
		Screen.Get(Of ComboBox)("CBoxPin").SelectedIndex = 2
		Screen.Click("BtnSetPortPin")
		Screen.Click("BtnReadPortPin")
		Assert.Equal("High", Screen.Text("TxtPinValue"))
		Screen.Click("BtnClearPortPin")
		Assert.Equal("2", Screen.Shows("LblInt0Cnt", "2"))
		Screen.Click("BtnReadPort")
		' 251 is 255 minus 4: every bit reads 1 except bit 2, the pin just cleared.
		Assert.Equal("251", Screen.Text("TxtPort"))
	End Sub

	<Fact>
	Public Sub ExceptionTest_ShowsTheDeviceExceptionsMessage()
		' The box title and its text, line breaks included, are joined by Answer as "title: text".
		Assert.Equal("Exception: Es wurde eine unzulässige Device-Nummer übergeben ! (zulässig 0 .. 31)" & vbLf & vbCr & vbLf & vbCr & "Device-Nummer = 78",
			Assert.Single(Screen.Click("Button1")))
	End Sub

	<Fact>
	Public Sub CutPath_CutsOneMoreDirectoryEachPass()
		' At 30, Firmware and Release are cut, giving 27 characters. At 20 that is still too long,
		' so Projekte goes too, leaving 18.
		Assert.Equal(" C:\Projekte\ ... \test.hex", Program.CutPath("C:\Projekte\Firmware\Release\test.hex", 30))
		Assert.Equal(" C:\ ... \test.hex", Program.CutPath("C:\Projekte\Firmware\Release\test.hex", 20))
		' a name too long by itself ends the cutting
		Dim Name As String = New String("x"c, 45) & ".hex"
		' CutPath runs on a task with a five-second wait, so a cut that never ends fails the test
		' instead of hanging it.
		Dim Cut As Func(Of String, String) = Function(Path As String)
			Dim Job As Threading.Tasks.Task(Of String) = Threading.Tasks.Task.Run(Function() Program.CutPath(Path, 40))
			Assert.True(Job.Wait(5000))
			Return Job.Result
		End Function
		' Name is 49 characters long, and with no directory to cut the path comes back unchanged.
		Assert.Equal(" C:\" & Name, Cut("C:\" & Name))
		' Projekte is replaced even though the result, 59 characters, still exceeds 40.
		Assert.Equal(" C:\ ... \" & Name, Cut("C:\Projekte\" & Name))
	End Sub

	<Fact>
	Public Sub RamCount_RefusesMoreThan8192()
		' 8193 is one above the maximum, so exactly one notice box answers the typing.
		Assert.Equal("Hinweis !: Zulssiger Wert : 0 .. 8192", Assert.Single(Screen.Type("TxtRAMByteCnt", "8193")))
		Assert.Equal("", Screen.Text("TxtRAMByteCnt"))
	End Sub
End Class
