Imports System.Text.RegularExpressions
Imports i8084W_vbDemo.XPAC_IO

' Slot 7 is the wrapper's own; slot 0 is never initialised by any test.
Public Class i8084WTests
	''' <summary>
	''' All tests share this one slot's state, so each test calls Initial again to start from a
	''' fresh signal definition.
	''' </summary>
	Const SLOT As Integer = 7

	''' <summary>
	''' The variable must be set before the call, because initialising the slot is what reads the
	''' signal definition. A nonzero return fails the test here.
	''' </summary>
	Private Shared Sub Initial(input As String)
		Environment.SetEnvironmentVariable("PAC_I8084W_INPUT", input)
		Assert.Equal(0, i8084W.Initial(SLOT))
	End Sub

	<Fact>
	Public Sub ChannelModeIsKeptUntilDefaultsAreRecovered()
		Initial("")
		Dim mode As Integer = -1
		Assert.Equal(0, i8084W.SetChannelMode(SLOT, 2, 3))
		Assert.Equal(0, i8084W.ReadChannelMode(SLOT, 2, mode))
		Assert.Equal(3, mode)

		' Recovering defaults puts the channel mode back to 0.
		i8084W.RecoverDefaultSetting(SLOT)
		i8084W.ReadChannelMode(SLOT, 2, mode)
		Assert.Equal(0, mode)
	End Sub

	<Fact>
	Public Sub CountersFollowTheSignalAndClear()
		' At 100000 Hz, 500 ms gives about 50000 pulses, and the upper bound allows for a late
		' wake-up. Each later read sees a count at least as large as the one before and at most
		' 20000 higher.
		Initial("7:1=100000")
		Thread.Sleep(500)
		Dim up As UInteger = 0, upOverflow As UInteger = 1
		Dim upDown, abPhase, pulseDir As Integer, overflow As Integer = 1
		Assert.Equal(0, i8084W.ReadCountUp(SLOT, 1, up, upOverflow))
		Assert.Equal(0, i8084W.ReadCountUpDown(SLOT, 1, upDown, overflow))
		Assert.Equal(0, i8084W.ReadCountABPhase(SLOT, 1, abPhase, overflow))
		Assert.Equal(0, i8084W.ReadCountPulseDirection(SLOT, 1, pulseDir, overflow))
		Assert.InRange(up, 50000UI, 250000UI)
		Assert.Equal(0UI, upOverflow)
		Assert.Equal(0, overflow)
		Assert.InRange(upDown, CInt(up), CInt(up) + 20000)
		Assert.InRange(abPhase, upDown, upDown + 20000)
		Assert.InRange(pulseDir, abPhase, abPhase + 20000)

		' After clearing, the count restarts from near zero. The 20000 margin covers pulses that
		' arrive before the next read.
		Assert.Equal(0, i8084W.ClearCount(SLOT, 1))
		i8084W.ReadCountUp(SLOT, 1, up, upOverflow)
		Assert.InRange(up, 0UI, 20000UI)

		Thread.Sleep(500)
		Assert.Equal(0, i8084W.ClearAllCounts(SLOT))
		i8084W.ReadCountUp(SLOT, 1, up, upOverflow)
		Assert.InRange(up, 0UI, 20000UI)
	End Sub

	<Fact>
	Public Sub FrequencyFollowsTheSignalAndItsSettingsAreKept()
		' The integer read rounds 1234.6 to 1235, while the float read returns 1234.6 exactly.
		Initial("7:3=1234.6")
		Dim frequency As UInteger = 0
		Dim frequencyInFloat As Single = 0
		Dim mode As Integer = -1
		Assert.Equal(0, i8084W.ReadFrequency(SLOT, 3, frequency))
		Assert.Equal(1235UI, frequency)
		Assert.Equal(0, i8084W.ReadFrequencyInFloat(SLOT, 3, frequencyInFloat))
		Assert.Equal(1234.6F, frequencyInFloat)

		i8084W.SetFrequencyMode(SLOT, 3, 1)
		i8084W.ReadFrequencyMode(SLOT, 3, mode)
		Assert.Equal(1, mode)
		i8084W.SetFrequencyTimeoutValue(SLOT, 3, 500US)
		Assert.Equal(500US, i8084W.ReadFrequencyTimeoutValue(SLOT, 3))
	End Sub

	<Fact>
	Public Sub LowPassFilterSettingsAreKept()
		Initial("")
		Dim us As UInteger = 0
		Dim status As Integer = 0
		Assert.Equal(0, i8084W.SetLowPassFilterInUs(SLOT, 4, 1500UI))
		Assert.Equal(0, i8084W.ReadLowPassFilterInUs(SLOT, 4, us))
		Assert.Equal(1500UI, us)
		Assert.Equal(0, i8084W.SetLowPassFilterStatus(SLOT, 4, 1))
		Assert.Equal(0, i8084W.ReadLowPassFilterStatus(SLOT, 4, status))
		Assert.Equal(1, status)
	End Sub

	<Fact>
	Public Sub InputsFollowTheSignalTheXorRegisterAndTheFilter()
		' 0.01 Hz is high for the first 50 s after Initial.
		Initial("7:0=0.01,7:1=0.01")
		Dim xorRegister As Integer = 0, inputs As Integer = 0
		' Channels 0 and 1 are both high, so bits 0 and 1 are set, giving &H3.
		Assert.Equal(0, i8084W.ReadDIXor(SLOT, inputs))
		Assert.Equal(&H3, inputs)

		' Setting the XOR register to 1 inverts channel 2's low input, which adds bit 2 and gives
		' &H7.
		Assert.Equal(0, i8084W.SetXorRegister(SLOT, 2, 1))
		Assert.Equal(0, i8084W.ReadXorRegister(SLOT, 2, xorRegister))
		Assert.Equal(1, xorRegister)
		i8084W.ReadDIXor(SLOT, inputs)
		Assert.Equal(&H7, inputs)

		' A 60-second filter, longer than the test runs, stops channel 1 from reading high. The
		' filtered result is &H5: channel 0 plus the inverted channel 2.
		i8084W.SetLowPassFilterInUs(SLOT, 1, 60000000UI)
		i8084W.SetLowPassFilterStatus(SLOT, 1, 1)
		Assert.Equal(0, i8084W.ReadDIXorLPF(SLOT, inputs))
		Assert.Equal(&H5, inputs)
	End Sub

	<Fact>
	Public Sub VersionsAreFormattedFromTheDriver()
		Initial("")
		Assert.Equal("102", i8084W.GetFirmwareVersion(SLOT))
		Assert.Equal("10000", i8084W.GetLibraryVersion())
		Dim libDate As String = i8084W.GetLibraryDate()
		' The date has the form "Mmm dd yyyy", with a single-digit day padded by a space.
		Assert.Matches(New Regex("^[A-Z][a-z]{2} [ \d]\d \d{4}$"), libDate)
	End Sub

	<Fact>
	Public Sub CountAbove2147483647StaysPositiveOnlyInReadCountUp()
		' At 1000000000 Hz, 2.5 seconds gives about 2.5 billion pulses. That is above 2147483647
		' but within UInteger, so only the signed up/down read wraps negative, and overflow stays
		' 0.
		Initial("7:5=1000000000")
		Thread.Sleep(2500)
		Dim up As UInteger = 0, upOverflow As UInteger = 1
		Dim upDown As Integer = 0, overflow As Integer = 1
		i8084W.ReadCountUp(SLOT, 5, up, upOverflow)
		i8084W.ReadCountUpDown(SLOT, 5, upDown, overflow)
		Assert.InRange(up, 2147483648UI, UInteger.MaxValue)
		Assert.True(upDown < 0)
		Assert.Equal(0UI, upOverflow)
	End Sub

	<Fact>
	Public Sub SlotNeverInitialisedReadsNothing()
		' Slot 0 reports firmware "0". Its reads return nonzero and leave every output at its
		' preset 7.
		Assert.Equal("0", i8084W.GetFirmwareVersion(0))
		Dim count As UInteger = 7, overflow As UInteger = 7, us As UInteger = 7
		Assert.NotEqual(0, i8084W.ReadCountUp(0, 0, count, overflow))
		Assert.NotEqual(0, i8084W.ReadLowPassFilterInUs(0, 0, us))
		Assert.Equal(New UInteger() {7, 7, 7}, New UInteger() {count, overflow, us})
	End Sub
End Class
