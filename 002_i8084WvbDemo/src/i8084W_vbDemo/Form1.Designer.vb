Imports System
Imports i8084W_vbDemo.XPAC_IO.i8084W

Namespace i8084W_vbDemo
Partial Public Class Form1
  Inherits System.Windows.Forms.Form
  ''' <summary>
  ''' Required designer variable.
  ''' </summary>
  Private components As System.ComponentModel.IContainer = Nothing

  ''' <summary>
  ''' Clean up any resources being used.
  ''' </summary>
  ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
  Protected Overloads Overrides Sub Dispose(disposing As Boolean)
    If disposing AndAlso (Not components Is Nothing) Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

#Region "Windows Form Designer generated code"

  ''' <summary>
  ''' Required method for Designer support - do not modify
  ''' the contents of this method with the code editor.
  ''' </summary>
  Private Sub InitializeComponent()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.textBox1 = New System.Windows.Forms.TextBox()
    Me.label1 = New System.Windows.Forms.Label()
    Me.label2 = New System.Windows.Forms.Label()
    Me.cbbSlot = New System.Windows.Forms.ComboBox()
    Me.cbbChannel = New System.Windows.Forms.ComboBox()
    Me.SuspendLayout()
    ' 
    ' button1
    ' 
    Me.Button1.Font = New System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular)
    Me.Button1.Location = New System.Drawing.Point(177, 57)
    Me.Button1.Name = "button1"
    Me.Button1.Size = New System.Drawing.Size(158, 49)
    Me.Button1.TabIndex = 0
    Me.Button1.Text = "Read Up Counts"
    ' 
    ' textBox1
    ' 
    Me.textBox1.Font = New System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular)
    Me.textBox1.Location = New System.Drawing.Point(19, 67)
    Me.textBox1.Name = "textBox1"
    Me.textBox1.Size = New System.Drawing.Size(152, 25)
    Me.textBox1.TabIndex = 1
    ' 
    ' label1
    ' 
    Me.label1.Font = New System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular)
    Me.label1.Location = New System.Drawing.Point(19, 21)
    Me.label1.Name = "label1"
    Me.label1.Size = New System.Drawing.Size(49, 20)
    Me.label1.Text = "Slot"
    ' 
    ' label2
    ' 
    Me.label2.Font = New System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular)
    Me.label2.Location = New System.Drawing.Point(179, 21)
    Me.label2.Name = "label2"
    Me.label2.Size = New System.Drawing.Size(72, 20)
    Me.label2.Text = "Channel"
    ' 
    ' cbbSlot
    ' 
    Me.cbbSlot.Font = New System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular)
    Me.cbbSlot.Items.Add("1")
    Me.cbbSlot.Items.Add("2")
    Me.cbbSlot.Items.Add("3")
    Me.cbbSlot.Items.Add("4")
    Me.cbbSlot.Items.Add("5")
    Me.cbbSlot.Items.Add("6")
    Me.cbbSlot.Items.Add("7")
    Me.cbbSlot.Location = New System.Drawing.Point(74, 16)
    Me.cbbSlot.Name = "cbbSlot"
    Me.cbbSlot.Size = New System.Drawing.Size(78, 25)
    Me.cbbSlot.TabIndex = 5
    ' 
    ' cbbChannel
    ' 
    Me.cbbChannel.Font = New System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular)
    Me.cbbChannel.Items.Add("0")
    Me.cbbChannel.Items.Add("1")
    Me.cbbChannel.Items.Add("2")
    Me.cbbChannel.Items.Add("3")
    Me.cbbChannel.Items.Add("4")
    Me.cbbChannel.Items.Add("5")
    Me.cbbChannel.Items.Add("6")
    Me.cbbChannel.Items.Add("7")
    Me.cbbChannel.Location = New System.Drawing.Point(257, 16)
    Me.cbbChannel.Name = "cbbChannel"
    Me.cbbChannel.Size = New System.Drawing.Size(78, 25)
    Me.cbbChannel.TabIndex = 6
    ' 
    ' Form1
    ' 
    Me.AutoScaleDimensions = New System.Drawing.SizeF(96F, 96F)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.AutoScroll = True
    Me.ClientSize = New System.Drawing.Size(364, 130)
    Me.Controls.Add(Me.cbbChannel)
    Me.Controls.Add(Me.cbbSlot)
    Me.Controls.Add(Me.label2)
    Me.Controls.Add(Me.label1)
    Me.Controls.Add(Me.textBox1)
    Me.Controls.Add(Me.Button1)
    Me.Font = New System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular)
    Me.Name = "Form1"
    Me.Text = "i8084W VB.NET Demo"
    Me.ResumeLayout(False)
  End Sub

#End Region
  Private textBox1 As System.Windows.Forms.TextBox
  Private label1 As System.Windows.Forms.Label
  Private label2 As System.Windows.Forms.Label
  Private cbbChannel As System.Windows.Forms.ComboBox
  Friend WithEvents cbbSlot As System.Windows.Forms.ComboBox
  Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
End Namespace
