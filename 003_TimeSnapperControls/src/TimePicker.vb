' A ComboBox that lists every half hour of the day and accepts typed times, rewriting them in
' short time format when focus leaves. ParseTime is the single parser behind OnLeave, Hour and
' Minutes: it splits the text into hour and minute digits, expands compact forms, applies AM/PM
' markers and range checks. Hour and Minutes throw when the text does not parse, so
' GetTimeAsInteger throws too. SetTime and SetTimeFromInteger build the text from today's date
' plus an offset.
Imports System.ComponentModel

Public Class TimePicker
	Inherits ComboBox

	Public Sub New()
		MyBase.New()
		CreateHandle()

		' The list is filled and the first entry selected, then the text is cleared so the box
		' starts blank.
		FillTime()
		SelectedIndex = 0
		Text = ""
	End Sub

	Private Sub FillTime()
		Dim l As New ArrayList
		Dim d As Date = Today

		Dim i As Integer
		' Two entries per pass give 48 times, from midnight to 23:30, in the current culture's
		' short time format.
		For i = 0 To 23
			l.Add(d.ToShortTimeString)
			l.Add(d.AddHours(0.5).ToShortTimeString)
			d = d.AddHours(1.0)
		Next

		MyBase.Items.Clear()
		MyBase.Items.AddRange(l.ToArray)
	End Sub


	Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
		Dim hourText As String = ""
		Dim minutesText As String = ""
		If ParseTime(Text, hourText, minutesText) Then
			' Typed "930pm" parses to 21 and 30 and is rewritten as that time's short form.
			SetTime(CInt(hourText), CInt(minutesText))
		End If

		MyBase.OnLeave(e)
	End Sub

	Public ReadOnly Property Hour() As Integer
		Get
			Dim hourText As String = ""
			Dim minutesText As String = Nothing
			If ParseTime(Text, hourText, minutesText) Then
				Return CInt(hourText)
			Else
				ThrowInvalidTimeFormat()
			End If
		End Get
	End Property

	Public ReadOnly Property Minutes() As Integer
		Get
			Dim minutesText As String = ""
			Dim hourText As String = Nothing
			If ParseTime(Text, hourText, minutesText) Then
				Return CInt(minutesText)
			Else
				ThrowInvalidTimeFormat()
			End If
		End Get
	End Property

	Public Sub SetTime(ByVal hour As Integer, ByVal minutes As Integer)
		Dim d As Date = Today
		' Offsets past 23 hours roll into the next day, so SetTime(25, 0) shows 01:00.
		d = d.AddHours(hour)
		d = d.AddMinutes(minutes)

		Text = d.ToShortTimeString
	End Sub


	''' <summary>
	''' Sets the time from a number of minutes since midnight.
	''' </summary>
	Public Sub SetTimeFromInteger(ByVal timeAsInteger As Integer)
		' For example, 570 gives 9 and 30.
		Dim hh As Integer = timeAsInteger \ 60
		Dim mm As Integer = timeAsInteger Mod 60
		SetTime(hh, mm)
	End Sub

	''' <summary>
	''' Returns the time as a number of minutes since midnight.
	''' </summary>
	Public Function GetTimeAsInteger() As Integer
		Return (Me.Hour * 60) + Me.Minutes
	End Function

	Private Function ParseTime(ByVal time As String, ByRef hourText As String, ByRef minutesText As String) As Boolean
		Dim hh As String = ""
		Dim mm As String = ""
		Dim c As Integer

		' For "9:30 PM", the loops collect hh "9", skip ":", and collect mm "30".
		Do While c < time.Length AndAlso Char.IsDigit(time.Chars(c))
			hh = hh & time.Chars(c)
			c = c + 1
		Loop

		Do While c < time.Length AndAlso Not Char.IsDigit(time.Chars(c))
			c = c + 1
		Loop

		Do While c < time.Length AndAlso Char.IsDigit(time.Chars(c))
			mm = mm & time.Chars(c)
			c = c + 1
		Loop

		If hh = "" Then
			Return False
		Else

			' Digits without a separator are split: "930" gives 9 and 30, "1430" gives 14 and 30.
			' Three or more hour digits followed by minutes fail, and so do five or more digits
			' alone.
			If hh.Length < 3 AndAlso mm = "" Then
				mm = "00"
			ElseIf hh.Length = 3 AndAlso mm = "" Then
				mm = hh.Substring(1, 2)
				hh = hh.Substring(0, 1)
			ElseIf hh.Length = 4 AndAlso mm = "" Then
				mm = hh.Substring(2, 2)
				hh = hh.Substring(0, 2)
			ElseIf hh.Length > 2 AndAlso mm <> "" Then
				Return False
			ElseIf hh.Length > 4 AndAlso mm = "" Then
				Return False
			End If


			If (InStr(time, "PM", CompareMethod.Text) > 0 _
			OrElse InStr(time, "μμ", CompareMethod.Text) > 0 _
			OrElse InStr(time, "P.M", CompareMethod.Text) > 0) _
			AndAlso CInt(hh) < 12 Then

				hh = CStr(CInt(hh) + 12)

			ElseIf InStr(time, "AM", CompareMethod.Text) > 0 _
			OrElse InStr(time, "πμ", CompareMethod.Text) > 0 _
			OrElse InStr(time, "A.M", CompareMethod.Text) > 0 Then

				' 12 AM becomes hour 0, while PM adds 12 only to hours below 12.
				If CInt(hh) = 12 Then
					hh = CStr(CInt(hh) - 12)
				End If
			End If

			' Hour 24 becomes "00" and single digits are padded, so the results are always two
			' characters.
			If CInt(hh) > 24 Then
				Return False
			ElseIf CInt(hh) = 24 Then
				hh = "00"
			ElseIf hh.Length = 1 Then
				hh = "0" & hh
			End If

			If CInt(mm) >= 60 Then
				Return False
			ElseIf mm.Length = 1 Then
				mm = "0" & mm
			End If

			hourText = hh
			minutesText = mm

			Return True
		End If
	End Function

	Private Sub ThrowInvalidTimeFormat()
		Throw New Exception("The time box contains invalid time")
	End Sub

	''' <summary>
	''' Hidden keeps the designer from serializing the items filled in the constructor.
	''' </summary>
	<DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public Shadows ReadOnly Property Items() As ComboBox.ObjectCollection
		Get
			Return MyBase.Items
		End Get
	End Property


End Class
