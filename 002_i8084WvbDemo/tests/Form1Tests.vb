Imports i8084W_vbDemo.XPAC_IO
Imports i8084W_vbDemo.i8084W_vbDemo

' Mono's WinForms wants one UI thread, and the stand-in's slots are shared by every test.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form1Tests
	<Fact>
	Public Sub ShowingInitialisesSlot1AndPickingASlotInitialisesIt()
		' The signal definition is set before the form is shown, because showing the form
		' initialises slot 1, after which its channel 0 reads back 321. Slot 6 is checked first so
		' the later assertion shows that picking a slot is what initialises it.
		Environment.SetEnvironmentVariable("PAC_I8084W_INPUT", "1:0=321")
		Assert.Equal("0", i8084W.GetFirmwareVersion(6))
		Using form As New Form1()
			form.Show()
			Dim frequency As UInteger = 0
			i8084W.ReadFrequency(1, 0, frequency)
			Assert.Equal(321UI, frequency)

			' Index 5 corresponds to slot 6, the slot whose firmware version is checked next.
			CType(form.Controls("cbbSlot"), ComboBox).SelectedIndex = 5
			Assert.NotEqual("0", i8084W.GetFirmwareVersion(6))
		End Using
	End Sub

	<Fact>
	Public Sub ReadUpCountsShowsThreeSecondsOfPulsesOrOverflow()
		' At 1000 Hz, about three seconds of counting gives roughly 3000 pulses, hence the 2950 to
		' 3500 window. At 2000000000 Hz the count passes the overflow point within the same time.
		Environment.SetEnvironmentVariable("PAC_I8084W_INPUT", "3:4=1000,4:5=2000000000")
		Using form As New Form1()
			form.Show()
			Dim slot As ComboBox = CType(form.Controls("cbbSlot"), ComboBox)
			Dim channel As ComboBox = CType(form.Controls("cbbChannel"), ComboBox)
			Dim button As Button = CType(form.Controls("button1"), Button)

			' Index 2 selects slot 3 and index 4 selects channel 4, matching the first entry of
			' the input.
			slot.SelectedIndex = 2
			channel.SelectedIndex = 4
			button.PerformClick()
			Assert.InRange(Integer.Parse(form.Controls("textBox1").Text), 2950, 3500)

			slot.SelectedIndex = 3
			channel.SelectedIndex = 5
			button.PerformClick()
			Assert.Equal("Overflow !", form.Controls("textBox1").Text)
		End Using
	End Sub
End Class
