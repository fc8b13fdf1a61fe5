''' <summary>
''' Drives the VB test program's form as a user does, by the names of its controls: it types into
''' text boxes, clicks buttons on their tab and ticks check boxes, while a timer on this thread
''' answers what opens: it clicks the first button (OK, Yes) of a message box, and types the file
''' name into a file dialog and clicks Open.
''' </summary>
Public Class Screen
	Private ReadOnly Form As Form

	Public Sub New(ByVal Form As Form)
		Me.Form = Form
		Form.Show()
	End Sub

	Public Function [Get](Of T As Control)(ByVal Name As String) As T
		Return CType(Form.Controls.Find(Name, True).Single(), T)
	End Function

	Public Function Text(ByVal Name As String) As String
		Return [Get](Of Control)(Name).Text
	End Function

	Public Function Type(ByVal Name As String, ByVal Value As String) As List(Of String)
		Return Answer(Sub() [Get](Of TextBox)(Name).Text = Value, Nothing)
	End Function

	Public Function Click(ByVal Name As String, Optional ByVal FileName As String = Nothing) As List(Of String)
		Dim Button As ButtonBase = [Get](Of ButtonBase)(Name)
		Dim Page As TabPage = TryCast(Button.Parent, TabPage)
		If Page IsNot Nothing Then CType(Page.Parent, TabControl).SelectedTab = Page
		' a check box has no PerformClick: a user's click toggles it and raises Click
		Dim OnClick = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
		Return Answer(Sub()
						  If TypeOf Button Is Button Then
							  CType(Button, Button).PerformClick()
						  Else
							  OnClick.Invoke(Button, New Object() {EventArgs.Empty})
						  End If
					  End Sub, FileName)
	End Function

	''' <summary>Waits up to five seconds for a text that the interrupt events show.</summary>
	Public Function Shows(ByVal Name As String, ByVal Value As String) As String
		For I As Integer = 1 To 100
			If Text(Name).Trim() = Value Then Exit For
			Application.DoEvents()
			Threading.Thread.Sleep(50)
		Next
		Return Text(Name).Trim()
	End Function

	''' <returns>Title and text of each message box answered, in order.</returns>
	Private Shared Function Answer(ByVal Action As Action, ByVal FileName As String) As List(Of String)
		Dim Shown As New List(Of String)
		Dim Answered As New HashSet(Of Form)
		Using Timer As New Timer With {.Interval = 50}
			AddHandler Timer.Tick,
				Sub()
					For Each Box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
						If Not Box.Modal OrElse Not Answered.Add(Box) Then Continue For
						Dim Name As ComboBox = Box.Controls.OfType(Of ComboBox)().FirstOrDefault(
							Function(C) C.GetType() Is GetType(ComboBox) AndAlso C.DropDownStyle = ComboBoxStyle.DropDown)
						Dim Buttons As List(Of Button) = Box.Controls.OfType(Of Button)().ToList()
						If Name Is Nothing Then
							Dim Field = Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
							Shown.Add(Box.Text.Trim() & ": " & If(Field Is Nothing, "", CStr(Field.GetValue(Box))))
							Buttons(0).PerformClick()
						Else
							Name.Text = If(FileName, "")
							Buttons.First(Function(B) B.Text = If(FileName Is Nothing, "Cancel", "Open")).PerformClick()
						End If
					Next
				End Sub
			Timer.Start()
			Action()
		End Using
		Return Shown
	End Function
End Class
