<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.sysExGroupBox = New System.Windows.Forms.GroupBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.stopButton = New System.Windows.Forms.Button()
        Me.startButton = New System.Windows.Forms.Button()
        Me.channelMessageGroupBox = New System.Windows.Forms.GroupBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmb_InputDevice = New WeltaRo.MyComboBox()
        Me.sysExGroupBox.SuspendLayout()
        Me.channelMessageGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'sysExGroupBox
        '
        Me.sysExGroupBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sysExGroupBox.BackColor = System.Drawing.Color.LemonChiffon
        Me.sysExGroupBox.Controls.Add(Me.ListBox2)
        Me.sysExGroupBox.Location = New System.Drawing.Point(295, 37)
        Me.sysExGroupBox.Name = "sysExGroupBox"
        Me.sysExGroupBox.Size = New System.Drawing.Size(439, 251)
        Me.sysExGroupBox.TabIndex = 10
        Me.sysExGroupBox.TabStop = False
        Me.sysExGroupBox.Text = "Controllers, PitchWheel,  ChlPress., PolyPress., ProgChange"
        '
        'ListBox2
        '
        Me.ListBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.IntegralHeight = False
        Me.ListBox2.Location = New System.Drawing.Point(6, 20)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(427, 226)
        Me.ListBox2.TabIndex = 1
        '
        'stopButton
        '
        Me.stopButton.Location = New System.Drawing.Point(9, 7)
        Me.stopButton.Name = "stopButton"
        Me.stopButton.Size = New System.Drawing.Size(103, 23)
        Me.stopButton.TabIndex = 9
        Me.stopButton.Text = "Stop"
        Me.stopButton.UseVisualStyleBackColor = True
        '
        'startButton
        '
        Me.startButton.Location = New System.Drawing.Point(116, 7)
        Me.startButton.Name = "startButton"
        Me.startButton.Size = New System.Drawing.Size(103, 23)
        Me.startButton.TabIndex = 8
        Me.startButton.Text = "Start"
        Me.startButton.UseVisualStyleBackColor = True
        '
        'channelMessageGroupBox
        '
        Me.channelMessageGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.channelMessageGroupBox.BackColor = System.Drawing.Color.LemonChiffon
        Me.channelMessageGroupBox.Controls.Add(Me.ListBox1)
        Me.channelMessageGroupBox.Location = New System.Drawing.Point(6, 37)
        Me.channelMessageGroupBox.Name = "channelMessageGroupBox"
        Me.channelMessageGroupBox.Size = New System.Drawing.Size(284, 251)
        Me.channelMessageGroupBox.TabIndex = 7
        Me.channelMessageGroupBox.TabStop = False
        Me.channelMessageGroupBox.Text = "NoteOn, NoteOff"
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.IntegralHeight = False
        Me.ListBox1.Location = New System.Drawing.Point(6, 19)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(272, 226)
        Me.ListBox1.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(428, 11)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(102, 14)
        Me.Label7.TabIndex = 206
        Me.Label7.Text = "Input midi device"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_InputDevice
        '
        Me.cmb_InputDevice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_InputDevice.ArrowButtonColor = System.Drawing.Color.Transparent
        Me.cmb_InputDevice.ArrowColor = System.Drawing.Color.Transparent
        Me.cmb_InputDevice.BackColor = System.Drawing.Color.AliceBlue
        Me.cmb_InputDevice.BackColor_Focused = System.Drawing.Color.MintCream
        Me.cmb_InputDevice.BackColor_Over = System.Drawing.Color.Moccasin
        Me.cmb_InputDevice.BorderColor = System.Drawing.Color.PowderBlue
        Me.cmb_InputDevice.BorderSize = 1
        Me.cmb_InputDevice.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmb_InputDevice.DropDown_BackColor = System.Drawing.Color.AliceBlue
        Me.cmb_InputDevice.DropDown_BackSelected = System.Drawing.Color.LightBlue
        Me.cmb_InputDevice.DropDown_BorderColor = System.Drawing.Color.Gainsboro
        Me.cmb_InputDevice.DropDown_ForeColor = System.Drawing.Color.Black
        Me.cmb_InputDevice.DropDown_ForeSelected = System.Drawing.Color.Black
        Me.cmb_InputDevice.DropDownHeight = 500
        Me.cmb_InputDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_InputDevice.DropDownWidth = 99
        Me.cmb_InputDevice.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmb_InputDevice.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_InputDevice.ForeColor = System.Drawing.Color.Black
        Me.cmb_InputDevice.IntegralHeight = False
        Me.cmb_InputDevice.ItemHeight = 10
        Me.cmb_InputDevice.Location = New System.Drawing.Point(533, 11)
        Me.cmb_InputDevice.MaxDropDownItems = 99
        Me.cmb_InputDevice.Name = "cmb_InputDevice"
        Me.cmb_InputDevice.ShadowColor = System.Drawing.Color.Transparent
        Me.cmb_InputDevice.Size = New System.Drawing.Size(200, 16)
        Me.cmb_InputDevice.TabIndex = 207
        Me.cmb_InputDevice.TabStop = False
        Me.cmb_InputDevice.TextPosition = 1
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(740, 291)
        Me.Controls.Add(Me.sysExGroupBox)
        Me.Controls.Add(Me.channelMessageGroupBox)
        Me.Controls.Add(Me.cmb_InputDevice)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.stopButton)
        Me.Controls.Add(Me.startButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(660, 323)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Midi Watcher"
        Me.sysExGroupBox.ResumeLayout(False)
        Me.channelMessageGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents sysExGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents stopButton As System.Windows.Forms.Button
    Private WithEvents startButton As System.Windows.Forms.Button
    Private WithEvents channelMessageGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmb_InputDevice As WeltaRo.MyComboBox
    Private WithEvents ListBox2 As System.Windows.Forms.ListBox

End Class
