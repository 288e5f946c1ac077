' Demo form that initialises the i8084W driver for the chosen slot. On a button click it puts the
' chosen channel in up-counter mode, waits three seconds, then shows the up count or an overflow
' message.
Imports System.Threading
Namespace i8084W_vbDemo
Partial Public Class Form1
	Const UP_COUNTER_MODE As Integer = 3

	Public Sub New()
		InitializeComponent()
	End Sub
	''' <summary>
	''' The main entry point for the application.
	''' </summary>
	<STAThread()> _
	Public Shared Sub Main()
		Application.Run(My.Forms.Form1)
	End Sub

	Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
		cbbSlot.SelectedIndex = 0
		cbbChannel.SelectedIndex = 0
		XPAC_IO.i8084W.Initial(1)
	End Sub


	Private Sub cbbSlot_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbbSlot.SelectedIndexChanged
		XPAC_IO.i8084W.Initial(cbbSlot.SelectedIndex + 1)
	End Sub


	Private Sub button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click

		Dim cSlot As Integer
		Dim cChnnel As Integer
		Dim cLowCnt, cHighCnt As System.UInt32
		' Slots are 1-based and channels 0-based, so index 0 means slot 1, channel 0.
		cSlot = cbbSlot.SelectedIndex + 1
		cChnnel = cbbChannel.SelectedIndex
		cLowCnt = 0
		cHighCnt = 0

		XPAC_IO.i8084W.SetChannelMode(cSlot, cChnnel, UP_COUNTER_MODE)

		' Blocks the UI thread for 3 s while pulses are counted.
		Thread.Sleep(3000)
		XPAC_IO.i8084W.ReadCountUp(cSlot, cChnnel, cLowCnt, cHighCnt)

		If cHighCnt = 1 Then
			textBox1.Text = "Overflow !"
		Else
			textBox1.Text = cLowCnt.ToString()
		End If

	End Sub
End Class
End Namespace
