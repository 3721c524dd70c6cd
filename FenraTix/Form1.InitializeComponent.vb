#Region " Imports "

Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region " InitializeComponent "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DesignerRectTracker9 As DesignerRectTracker = New DesignerRectTracker()
        Dim ColorFillBlend1 As cBlendItems = New cBlendItems()
        Dim ColorFillBlendChecked1 As cBlendItems = New cBlendItems()
        Dim DesignerRectTracker10 As DesignerRectTracker = New DesignerRectTracker()
        Dim DesignerRectTracker11 As DesignerRectTracker = New DesignerRectTracker()
        Dim ColorFillBlend2 As cBlendItems = New cBlendItems()
        Dim ColorFillBlendChecked2 As cBlendItems = New cBlendItems()
        Dim DesignerRectTracker12 As DesignerRectTracker = New DesignerRectTracker()
        Dim DesignerRectTracker13 As DesignerRectTracker = New DesignerRectTracker()
        Dim ColorFillBlend3 As cBlendItems = New cBlendItems()
        Dim ColorFillBlendChecked3 As cBlendItems = New cBlendItems()
        Dim DesignerRectTracker14 As DesignerRectTracker = New DesignerRectTracker()
        Dim DesignerRectTracker15 As DesignerRectTracker = New DesignerRectTracker()
        Dim ColorFillBlend4 As cBlendItems = New cBlendItems()
        Dim ColorFillBlendChecked4 As cBlendItems = New cBlendItems()
        Dim DesignerRectTracker16 As DesignerRectTracker = New DesignerRectTracker()
        Dim DesignerRectTracker17 As DesignerRectTracker = New DesignerRectTracker()
        Dim ColorFillBlend5 As cBlendItems = New cBlendItems()
        Dim ColorFillBlendChecked5 As cBlendItems = New cBlendItems()
        Dim DesignerRectTracker18 As DesignerRectTracker = New DesignerRectTracker()
        Dim DesignerRectTracker19 As DesignerRectTracker = New DesignerRectTracker()
        Dim ColorFillBlend6 As cBlendItems = New cBlendItems()
        Dim ColorFillBlendChecked6 As cBlendItems = New cBlendItems()
        Dim DesignerRectTracker20 As DesignerRectTracker = New DesignerRectTracker()
        Dim DesignerRectTracker1 As DesignerRectTracker = New DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim ColorFillBlend7 As cBlendItems = New cBlendItems()
        Dim ColorFillBlendChecked7 As cBlendItems = New cBlendItems()
        Dim DesignerRectTracker2 As DesignerRectTracker = New DesignerRectTracker()
        Dim DesignerRectTracker3 As DesignerRectTracker = New DesignerRectTracker()
        Dim ColorFillBlend8 As cBlendItems = New cBlendItems()
        Dim ColorFillBlendChecked8 As cBlendItems = New cBlendItems()
        Dim DesignerRectTracker4 As DesignerRectTracker = New DesignerRectTracker()
        Dim DesignerRectTracker5 As DesignerRectTracker = New DesignerRectTracker()
        Dim ColorFillBlend9 As cBlendItems = New cBlendItems()
        Dim ColorFillBlendChecked9 As cBlendItems = New cBlendItems()
        Dim DesignerRectTracker6 As DesignerRectTracker = New DesignerRectTracker()
        Dim DesignerRectTracker7 As DesignerRectTracker = New DesignerRectTracker()
        Dim ColorFillBlend10 As cBlendItems = New cBlendItems()
        Dim ColorFillBlendChecked10 As cBlendItems = New cBlendItems()
        Dim DesignerRectTracker8 As DesignerRectTracker = New DesignerRectTracker()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pbox_GraphEcg = New System.Windows.Forms.PictureBox()
        Me.CTX_Edit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CTX_Edit_DeleteLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTX_Edit_DeleteRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.lbl_PulseMillisec = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbl_SlotSigOut = New System.Windows.Forms.Label()
        Me.lbl_SlotSigIn = New System.Windows.Forms.Label()
        Me.GroupBox_Waves = New System.Windows.Forms.GroupBox()
        Me.Panel_Waves = New System.Windows.Forms.Panel()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.txt_UserText = New System.Windows.Forms.TextBox()
        Me.GroupBox_Messages = New System.Windows.Forms.GroupBox()
        Me.Label_Messages = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txt_UserID = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pbox_GraphBpm = New System.Windows.Forms.PictureBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.pbox_Signal3 = New System.Windows.Forms.PictureBox()
        Me.pbox_Signal2 = New System.Windows.Forms.PictureBox()
        Me.pbox_Signal1 = New System.Windows.Forms.PictureBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_LoadData = New System.Windows.Forms.ToolStripButton()
        Me.btn_SaveData = New System.Windows.Forms.ToolStripButton()
        Me.btn_SaveRRfile = New System.Windows.Forms.ToolStripButton()
        Me.btn_SaveImage = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Run = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Trigger = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Sound = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btn_Help = New System.Windows.Forms.ToolStripButton()
        Me.btn_Print = New System.Windows.Forms.ToolStripButton()
        Me.btn_Alarms = New MyButton()
        Me.btn_EcgSpeed = New MyButton()
        Me.btn_DarkColors = New MyButton()
        Me.btn_MovingPaper = New MyButton()
        Me.btn_OutputApps = New MyButton()
        Me.BtnInputApps = New MyButton()
        Me.btn_FrequencyDomain = New MyButton()
        Me.btn_HRV_Graphs = New MyButton()
        Me.btn_EditUserData = New MyButton()
        Me.btn_ReadBarcode = New MyButton()
        Me.txt_Smoothing = New MyTextBox()
        Me.txt_MaxBpmScale = New MyTextBox()
        Me.txt_MinBpmScale = New MyTextBox()
        Me.txt_SlotSigOut = New MyTextBox()
        Me.txt_PulseMillisec = New MyTextBox()
        Me.txt_SlotSigIn = New MyTextBox()
        CType(Me.pbox_GraphEcg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CTX_Edit.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox_Waves.SuspendLayout()
        Me.Panel_Waves.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox_Messages.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.pbox_GraphBpm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.pbox_Signal3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbox_Signal2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbox_Signal1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbox_GraphEcg
        '
        Me.pbox_GraphEcg.Anchor = (CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
        Me.pbox_GraphEcg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbox_GraphEcg.ContextMenuStrip = Me.CTX_Edit
        Me.pbox_GraphEcg.Location = New System.Drawing.Point(8, 4)
        Me.pbox_GraphEcg.Name = "pbox_GraphEcg"
        Me.pbox_GraphEcg.Size = New System.Drawing.Size(807, 162)
        Me.pbox_GraphEcg.TabIndex = 1
        Me.pbox_GraphEcg.TabStop = False
        '
        'CTX_Edit
        '
        Me.CTX_Edit.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTX_Edit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTX_Edit_DeleteLeft, Me.ToolStripSeparator8, Me.CTX_Edit_DeleteRight})
        Me.CTX_Edit.Name = "ContextMenuStrip1"
        Me.CTX_Edit.Size = New System.Drawing.Size(433, 58)
        '
        'CTX_Edit_DeleteLeft
        '
        Me.CTX_Edit_DeleteLeft.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTX_Edit_DeleteLeft.Name = "CTX_Edit_DeleteLeft"
        Me.CTX_Edit_DeleteLeft.Size = New System.Drawing.Size(432, 24)
        Me.CTX_Edit_DeleteLeft.Text = "<<<  Delete all data before this window"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(429, 6)
        '
        'CTX_Edit_DeleteRight
        '
        Me.CTX_Edit_DeleteRight.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTX_Edit_DeleteRight.Name = "CTX_Edit_DeleteRight"
        Me.CTX_Edit_DeleteRight.Size = New System.Drawing.Size(432, 24)
        Me.CTX_Edit_DeleteRight.Text = "                Delete all data after this window  >>>"
        '
        'lbl_PulseMillisec
        '
        Me.lbl_PulseMillisec.BackColor = System.Drawing.Color.Transparent
        Me.lbl_PulseMillisec.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_PulseMillisec.ForeColor = System.Drawing.Color.Black
        Me.lbl_PulseMillisec.Location = New System.Drawing.Point(10, 63)
        Me.lbl_PulseMillisec.Name = "lbl_PulseMillisec"
        Me.lbl_PulseMillisec.Size = New System.Drawing.Size(71, 13)
        Me.lbl_PulseMillisec.TabIndex = 133
        Me.lbl_PulseMillisec.Text = "Pulse (ms)"
        Me.lbl_PulseMillisec.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GroupBox1.Controls.Add(Me.lbl_PulseMillisec)
        Me.GroupBox1.Controls.Add(Me.txt_SlotSigOut)
        Me.GroupBox1.Controls.Add(Me.txt_PulseMillisec)
        Me.GroupBox1.Controls.Add(Me.txt_SlotSigIn)
        Me.GroupBox1.Controls.Add(Me.lbl_SlotSigOut)
        Me.GroupBox1.Controls.Add(Me.lbl_SlotSigIn)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(6, 33)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(138, 86)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Slots"
        '
        'lbl_SlotSigOut
        '
        Me.lbl_SlotSigOut.BackColor = System.Drawing.Color.Transparent
        Me.lbl_SlotSigOut.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_SlotSigOut.ForeColor = System.Drawing.Color.Black
        Me.lbl_SlotSigOut.Location = New System.Drawing.Point(10, 43)
        Me.lbl_SlotSigOut.Name = "lbl_SlotSigOut"
        Me.lbl_SlotSigOut.Size = New System.Drawing.Size(68, 15)
        Me.lbl_SlotSigOut.TabIndex = 44
        Me.lbl_SlotSigOut.Text = "Signal out"
        '
        'lbl_SlotSigIn
        '
        Me.lbl_SlotSigIn.BackColor = System.Drawing.Color.Transparent
        Me.lbl_SlotSigIn.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_SlotSigIn.ForeColor = System.Drawing.Color.Black
        Me.lbl_SlotSigIn.Location = New System.Drawing.Point(10, 23)
        Me.lbl_SlotSigIn.Name = "lbl_SlotSigIn"
        Me.lbl_SlotSigIn.Size = New System.Drawing.Size(68, 15)
        Me.lbl_SlotSigIn.TabIndex = 42
        Me.lbl_SlotSigIn.Text = "Signal in"
        '
        'GroupBox_Waves
        '
        Me.GroupBox_Waves.Anchor = (CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
        Me.GroupBox_Waves.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GroupBox_Waves.Controls.Add(Me.Panel_Waves)
        Me.GroupBox_Waves.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Waves.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.GroupBox_Waves.Location = New System.Drawing.Point(150, 33)
        Me.GroupBox_Waves.MinimumSize = New System.Drawing.Size(227, 183)
        Me.GroupBox_Waves.Name = "GroupBox_Waves"
        Me.GroupBox_Waves.Size = New System.Drawing.Size(829, 358)
        Me.GroupBox_Waves.TabIndex = 2
        Me.GroupBox_Waves.TabStop = False
        '
        'Panel_Waves
        '
        Me.Panel_Waves.Anchor = (CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
        Me.Panel_Waves.Controls.Add(Me.GroupBox7)
        Me.Panel_Waves.Controls.Add(Me.GroupBox_Messages)
        Me.Panel_Waves.Controls.Add(Me.GroupBox5)
        Me.Panel_Waves.Controls.Add(Me.GroupBox6)
        Me.Panel_Waves.Controls.Add(Me.GroupBox4)
        Me.Panel_Waves.Controls.Add(Me.pbox_GraphBpm)
        Me.Panel_Waves.Controls.Add(Me.pbox_GraphEcg)
        Me.Panel_Waves.Location = New System.Drawing.Point(3, 10)
        Me.Panel_Waves.Name = "Panel_Waves"
        Me.Panel_Waves.Size = New System.Drawing.Size(822, 337)
        Me.Panel_Waves.TabIndex = 222
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GroupBox7.Controls.Add(Me.txt_UserText)
        Me.GroupBox7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.ForeColor = System.Drawing.Color.Black
        Me.GroupBox7.Location = New System.Drawing.Point(159, 183)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(138, 140)
        Me.GroupBox7.TabIndex = 229
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Annotations"
        '
        'txt_UserText
        '
        Me.txt_UserText.Anchor = (CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles))
        Me.txt_UserText.BackColor = System.Drawing.Color.AliceBlue
        Me.txt_UserText.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_UserText.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.txt_UserText.Location = New System.Drawing.Point(6, 19)
        Me.txt_UserText.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_UserText.MaximumSize = New System.Drawing.Size(999, 150)
        Me.txt_UserText.Multiline = True
        Me.txt_UserText.Name = "txt_UserText"
        Me.txt_UserText.Size = New System.Drawing.Size(126, 112)
        Me.txt_UserText.TabIndex = 223
        Me.txt_UserText.Text = "User text here."
        '
        'GroupBox_Messages
        '
        Me.GroupBox_Messages.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GroupBox_Messages.Controls.Add(Me.Label_Messages)
        Me.GroupBox_Messages.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Messages.ForeColor = System.Drawing.Color.Black
        Me.GroupBox_Messages.Location = New System.Drawing.Point(304, 190)
        Me.GroupBox_Messages.Name = "GroupBox_Messages"
        Me.GroupBox_Messages.Size = New System.Drawing.Size(138, 134)
        Me.GroupBox_Messages.TabIndex = 228
        Me.GroupBox_Messages.TabStop = False
        Me.GroupBox_Messages.Text = "Message"
        Me.GroupBox_Messages.Visible = False
        '
        'Label_Messages
        '
        Me.Label_Messages.Anchor = (CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
        Me.Label_Messages.BackColor = System.Drawing.Color.AliceBlue
        Me.Label_Messages.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Messages.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Label_Messages.Location = New System.Drawing.Point(6, 20)
        Me.Label_Messages.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Label_Messages.Name = "Label_Messages"
        Me.Label_Messages.Padding = New System.Windows.Forms.Padding(10, 10, 0, 0)
        Me.Label_Messages.Size = New System.Drawing.Size(128, 107)
        Me.Label_Messages.TabIndex = 223
        Me.Label_Messages.Text = "Message"
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GroupBox5.Controls.Add(Me.btn_FrequencyDomain)
        Me.GroupBox5.Controls.Add(Me.btn_HRV_Graphs)
        Me.GroupBox5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.Color.Black
        Me.GroupBox5.Location = New System.Drawing.Point(162, 42)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(138, 78)
        Me.GroupBox5.TabIndex = 227
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Analysis"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GroupBox6.Controls.Add(Me.btn_EditUserData)
        Me.GroupBox6.Controls.Add(Me.btn_ReadBarcode)
        Me.GroupBox6.Controls.Add(Me.txt_UserID)
        Me.GroupBox6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.ForeColor = System.Drawing.Color.Black
        Me.GroupBox6.Location = New System.Drawing.Point(305, 31)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(138, 105)
        Me.GroupBox6.TabIndex = 226
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "User ID and data"
        '
        'txt_UserID
        '
        Me.txt_UserID.BackColor = System.Drawing.Color.AliceBlue
        Me.txt_UserID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_UserID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.txt_UserID.Location = New System.Drawing.Point(6, 21)
        Me.txt_UserID.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_UserID.MaximumSize = New System.Drawing.Size(999, 150)
        Me.txt_UserID.MaxLength = 40
        Me.txt_UserID.Name = "txt_UserID"
        Me.txt_UserID.Size = New System.Drawing.Size(126, 21)
        Me.txt_UserID.TabIndex = 223
        Me.txt_UserID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GroupBox4.Controls.Add(Me.txt_Smoothing)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.txt_MaxBpmScale)
        Me.GroupBox4.Controls.Add(Me.txt_MinBpmScale)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.Color.Black
        Me.GroupBox4.Location = New System.Drawing.Point(18, 41)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(138, 89)
        Me.GroupBox4.TabIndex = 225
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "BPM options"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(10, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 249
        Me.Label3.Text = "Smoothing"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(10, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 244
        Me.Label1.Text = "B.P.M. max"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(10, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 246
        Me.Label2.Text = "B.P.M.  min"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbox_GraphBpm
        '
        Me.pbox_GraphBpm.Anchor = (CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
        Me.pbox_GraphBpm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbox_GraphBpm.ContextMenuStrip = Me.CTX_Edit
        Me.pbox_GraphBpm.Location = New System.Drawing.Point(7, 175)
        Me.pbox_GraphBpm.Name = "pbox_GraphBpm"
        Me.pbox_GraphBpm.Size = New System.Drawing.Size(806, 155)
        Me.pbox_GraphBpm.TabIndex = 3
        Me.pbox_GraphBpm.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GroupBox3.Controls.Add(Me.btn_Alarms)
        Me.GroupBox3.Controls.Add(Me.btn_EcgSpeed)
        Me.GroupBox3.Controls.Add(Me.btn_DarkColors)
        Me.GroupBox3.Controls.Add(Me.btn_MovingPaper)
        Me.GroupBox3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.Black
        Me.GroupBox3.Location = New System.Drawing.Point(6, 270)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(138, 128)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "ECG options"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GroupBox2.Controls.Add(Me.btn_OutputApps)
        Me.GroupBox2.Controls.Add(Me.BtnInputApps)
        Me.GroupBox2.Controls.Add(Me.pbox_Signal3)
        Me.GroupBox2.Controls.Add(Me.pbox_Signal2)
        Me.GroupBox2.Controls.Add(Me.pbox_Signal1)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(6, 124)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(138, 140)
        Me.GroupBox2.TabIndex = 224
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Input output"
        '
        'pbox_Signal3
        '
        Me.pbox_Signal3.BackColor = System.Drawing.Color.AliceBlue
        Me.pbox_Signal3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbox_Signal3.Location = New System.Drawing.Point(8, 64)
        Me.pbox_Signal3.Name = "pbox_Signal3"
        Me.pbox_Signal3.Size = New System.Drawing.Size(121, 15)
        Me.pbox_Signal3.TabIndex = 2
        Me.pbox_Signal3.TabStop = False
        '
        'pbox_Signal2
        '
        Me.pbox_Signal2.BackColor = System.Drawing.Color.AliceBlue
        Me.pbox_Signal2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbox_Signal2.Location = New System.Drawing.Point(8, 43)
        Me.pbox_Signal2.Name = "pbox_Signal2"
        Me.pbox_Signal2.Size = New System.Drawing.Size(121, 15)
        Me.pbox_Signal2.TabIndex = 1
        Me.pbox_Signal2.TabStop = False
        '
        'pbox_Signal1
        '
        Me.pbox_Signal1.BackColor = System.Drawing.Color.AliceBlue
        Me.pbox_Signal1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbox_Signal1.Location = New System.Drawing.Point(8, 22)
        Me.pbox_Signal1.Name = "pbox_Signal1"
        Me.pbox_Signal1.Size = New System.Drawing.Size(121, 15)
        Me.pbox_Signal1.TabIndex = 0
        Me.pbox_Signal1.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 394)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(983, 22)
        Me.StatusStrip1.TabIndex = 222
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.AutoSize = False
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 28)
        '
        'btn_LoadData
        '
        Me.btn_LoadData.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_LoadData.Image = CType(resources.GetObject("btn_LoadData.Image"), System.Drawing.Image)
        Me.btn_LoadData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_LoadData.Name = "btn_LoadData"
        Me.btn_LoadData.Size = New System.Drawing.Size(85, 25)
        Me.btn_LoadData.Text = "Load data"
        Me.btn_LoadData.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btn_LoadData.ToolTipText = "Load all the data from file"
        '
        'btn_SaveData
        '
        Me.btn_SaveData.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SaveData.Image = CType(resources.GetObject("btn_SaveData.Image"), System.Drawing.Image)
        Me.btn_SaveData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_SaveData.Name = "btn_SaveData"
        Me.btn_SaveData.Size = New System.Drawing.Size(85, 25)
        Me.btn_SaveData.Text = "Save data"
        Me.btn_SaveData.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btn_SaveData.ToolTipText = "Save all the data to file"
        '
        'btn_SaveRRfile
        '
        Me.btn_SaveRRfile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SaveRRfile.Image = CType(resources.GetObject("btn_SaveRRfile.Image"), System.Drawing.Image)
        Me.btn_SaveRRfile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_SaveRRfile.Name = "btn_SaveRRfile"
        Me.btn_SaveRRfile.Size = New System.Drawing.Size(98, 25)
        Me.btn_SaveRRfile.Text = "Save RR file"
        Me.btn_SaveRRfile.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btn_SaveRRfile.ToolTipText = "Save all the data to file"
        '
        'btn_SaveImage
        '
        Me.btn_SaveImage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SaveImage.Image = CType(resources.GetObject("btn_SaveImage.Image"), System.Drawing.Image)
        Me.btn_SaveImage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_SaveImage.Name = "btn_SaveImage"
        Me.btn_SaveImage.Size = New System.Drawing.Size(95, 25)
        Me.btn_SaveImage.Text = "Save image"
        Me.btn_SaveImage.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btn_SaveImage.ToolTipText = "Save this window as image"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 28)
        '
        'btn_Run
        '
        Me.btn_Run.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_Run.CheckOnClick = True
        Me.btn_Run.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Run.Image = CType(resources.GetObject("btn_Run.Image"), System.Drawing.Image)
        Me.btn_Run.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Run.Name = "btn_Run"
        Me.btn_Run.Size = New System.Drawing.Size(71, 25)
        Me.btn_Run.Text = " R U N"
        Me.btn_Run.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btn_Run.ToolTipText = "Sampling Run or Stop"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.AutoSize = False
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 28)
        '
        'btn_Trigger
        '
        Me.btn_Trigger.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_Trigger.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Trigger.Image = CType(resources.GetObject("btn_Trigger.Image"), System.Drawing.Image)
        Me.btn_Trigger.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Trigger.Name = "btn_Trigger"
        Me.btn_Trigger.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btn_Trigger.Size = New System.Drawing.Size(105, 25)
        Me.btn_Trigger.Text = "Trigger OFF"
        Me.btn_Trigger.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btn_Trigger.ToolTipText = "Trigger for the Heartbeat signal"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.AutoSize = False
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 28)
        '
        'btn_Sound
        '
        Me.btn_Sound.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_Sound.CheckOnClick = True
        Me.btn_Sound.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Sound.Image = CType(resources.GetObject("btn_Sound.Image"), System.Drawing.Image)
        Me.btn_Sound.Name = "btn_Sound"
        Me.btn_Sound.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btn_Sound.Size = New System.Drawing.Size(73, 25)
        Me.btn_Sound.Text = "Sound"
        Me.btn_Sound.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btn_Sound.ToolTipText = "Select sounds an alarms volume"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator4, Me.btn_LoadData, Me.btn_SaveData, Me.btn_SaveRRfile, Me.btn_SaveImage, Me.btn_Help, Me.ToolStripSeparator5, Me.btn_Run, Me.ToolStripSeparator1, Me.btn_Trigger, Me.ToolStripSeparator2, Me.btn_Sound, Me.btn_Print})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(983, 28)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btn_Help
        '
        Me.btn_Help.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Help.Image = CType(resources.GetObject("btn_Help.Image"), System.Drawing.Image)
        Me.btn_Help.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Help.Name = "btn_Help"
        Me.btn_Help.Size = New System.Drawing.Size(131, 25)
        Me.btn_Help.Text = "Help and Updates"
        Me.btn_Help.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btn_Help.ToolTipText = "Save this window as image"
        '
        'btn_Print
        '
        Me.btn_Print.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Print.Image = CType(resources.GetObject("btn_Print.Image"), System.Drawing.Image)
        Me.btn_Print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Print.Name = "btn_Print"
        Me.btn_Print.Size = New System.Drawing.Size(55, 25)
        Me.btn_Print.Text = "Print"
        Me.btn_Print.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btn_Print.ToolTipText = "Save this window as image"
        '
        'btn_Alarms
        '
        Me.btn_Alarms.BorderColor = System.Drawing.Color.DarkGray
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker9.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_Alarms.CenterPtTracker = DesignerRectTracker9
        ColorFillBlend1.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(240, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(150, Byte), Integer))}
        ColorFillBlend1.iPoint = New Single() {0.0!, 0.8683274!, 1.0!}
        Me.btn_Alarms.ColorFillBlend = ColorFillBlend1
        ColorFillBlendChecked1.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlendChecked1.iPoint = New Single() {0.0!, 0.5287009!, 1.0!}
        Me.btn_Alarms.ColorFillBlendChecked = ColorFillBlendChecked1
        Me.btn_Alarms.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.btn_Alarms.ColorFillSolidChecked = System.Drawing.SystemColors.Control
        Me.btn_Alarms.Corners.All = CType(6, Short)
        Me.btn_Alarms.Corners.LowerLeft = CType(6, Short)
        Me.btn_Alarms.Corners.LowerRight = CType(6, Short)
        Me.btn_Alarms.Corners.UpperLeft = CType(6, Short)
        Me.btn_Alarms.Corners.UpperRight = CType(6, Short)
        Me.btn_Alarms.DimFactorGray = CType(-18, Short)
        Me.btn_Alarms.DimFactorOver = CType(30, Short)
        Me.btn_Alarms.FillType = MyButton.eFillType.LinearVertical
        Me.btn_Alarms.FillTypeChecked = MyButton.eFillType.LinearVertical
        Me.btn_Alarms.FocalPoints.CenterPtX = 1.0!
        Me.btn_Alarms.FocalPoints.CenterPtY = 1.0!
        Me.btn_Alarms.FocalPoints.FocusPtX = 0.0!
        Me.btn_Alarms.FocalPoints.FocusPtY = 0.0!
        Me.btn_Alarms.FocalPointsChecked.CenterPtX = 0.0!
        Me.btn_Alarms.FocalPointsChecked.CenterPtY = 0.0!
        Me.btn_Alarms.FocalPointsChecked.FocusPtX = 0.0!
        Me.btn_Alarms.FocalPointsChecked.FocusPtY = 0.0!
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker10.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_Alarms.FocusPtTracker = DesignerRectTracker10
        Me.btn_Alarms.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Alarms.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.btn_Alarms.ForeColorChecked = System.Drawing.Color.MediumBlue
        Me.btn_Alarms.Image = Nothing
        Me.btn_Alarms.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_Alarms.ImageIndex = 0
        Me.btn_Alarms.ImageSize = New System.Drawing.Size(16, 16)
        Me.btn_Alarms.Location = New System.Drawing.Point(9, 46)
        Me.btn_Alarms.Name = "btn_Alarms"
        Me.btn_Alarms.Shape = MyButton.eShape.Rectangle
        Me.btn_Alarms.SideImage = Nothing
        Me.btn_Alarms.SideImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_Alarms.SideImageSize = New System.Drawing.Size(32, 32)
        Me.btn_Alarms.Size = New System.Drawing.Size(121, 23)
        Me.btn_Alarms.TabIndex = 3
        Me.btn_Alarms.Text = "Alarms"
        Me.btn_Alarms.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_Alarms.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_Alarms.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btn_Alarms.TextShadow = System.Drawing.Color.Transparent
        Me.btn_Alarms.TextShadowChecked = System.Drawing.Color.Transparent
        '
        'btn_EcgSpeed
        '
        Me.btn_EcgSpeed.BorderColor = System.Drawing.Color.DarkGray
        DesignerRectTracker11.IsActive = False
        DesignerRectTracker11.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker11.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_EcgSpeed.CenterPtTracker = DesignerRectTracker11
        ColorFillBlend2.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(240, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(150, Byte), Integer))}
        ColorFillBlend2.iPoint = New Single() {0.0!, 0.8683274!, 1.0!}
        Me.btn_EcgSpeed.ColorFillBlend = ColorFillBlend2
        ColorFillBlendChecked2.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlendChecked2.iPoint = New Single() {0.0!, 0.5287009!, 1.0!}
        Me.btn_EcgSpeed.ColorFillBlendChecked = ColorFillBlendChecked2
        Me.btn_EcgSpeed.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.btn_EcgSpeed.ColorFillSolidChecked = System.Drawing.SystemColors.Control
        Me.btn_EcgSpeed.Corners.All = CType(6, Short)
        Me.btn_EcgSpeed.Corners.LowerLeft = CType(6, Short)
        Me.btn_EcgSpeed.Corners.LowerRight = CType(6, Short)
        Me.btn_EcgSpeed.Corners.UpperLeft = CType(6, Short)
        Me.btn_EcgSpeed.Corners.UpperRight = CType(6, Short)
        Me.btn_EcgSpeed.DimFactorGray = CType(-18, Short)
        Me.btn_EcgSpeed.DimFactorOver = CType(30, Short)
        Me.btn_EcgSpeed.FillType = MyButton.eFillType.LinearVertical
        Me.btn_EcgSpeed.FillTypeChecked = MyButton.eFillType.LinearVertical
        Me.btn_EcgSpeed.FocalPoints.CenterPtX = 1.0!
        Me.btn_EcgSpeed.FocalPoints.CenterPtY = 1.0!
        Me.btn_EcgSpeed.FocalPoints.FocusPtX = 0.0!
        Me.btn_EcgSpeed.FocalPoints.FocusPtY = 0.0!
        Me.btn_EcgSpeed.FocalPointsChecked.CenterPtX = 0.0!
        Me.btn_EcgSpeed.FocalPointsChecked.CenterPtY = 0.0!
        Me.btn_EcgSpeed.FocalPointsChecked.FocusPtX = 0.0!
        Me.btn_EcgSpeed.FocalPointsChecked.FocusPtY = 0.0!
        DesignerRectTracker12.IsActive = False
        DesignerRectTracker12.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker12.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_EcgSpeed.FocusPtTracker = DesignerRectTracker12
        Me.btn_EcgSpeed.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_EcgSpeed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.btn_EcgSpeed.ForeColorChecked = System.Drawing.Color.MediumBlue
        Me.btn_EcgSpeed.Image = Nothing
        Me.btn_EcgSpeed.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_EcgSpeed.ImageIndex = 0
        Me.btn_EcgSpeed.ImageSize = New System.Drawing.Size(16, 16)
        Me.btn_EcgSpeed.Location = New System.Drawing.Point(9, 21)
        Me.btn_EcgSpeed.Name = "btn_EcgSpeed"
        Me.btn_EcgSpeed.Shape = MyButton.eShape.Rectangle
        Me.btn_EcgSpeed.SideImage = Nothing
        Me.btn_EcgSpeed.SideImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_EcgSpeed.SideImageSize = New System.Drawing.Size(32, 32)
        Me.btn_EcgSpeed.Size = New System.Drawing.Size(121, 23)
        Me.btn_EcgSpeed.TabIndex = 5
        Me.btn_EcgSpeed.Text = "Ecg speed"
        Me.btn_EcgSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_EcgSpeed.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_EcgSpeed.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btn_EcgSpeed.TextShadow = System.Drawing.Color.Transparent
        Me.btn_EcgSpeed.TextShadowChecked = System.Drawing.Color.Transparent
        '
        'btn_DarkColors
        '
        Me.btn_DarkColors.BorderColor = System.Drawing.Color.DarkGray
        DesignerRectTracker13.IsActive = False
        DesignerRectTracker13.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker13.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_DarkColors.CenterPtTracker = DesignerRectTracker13
        ColorFillBlend3.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(240, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(150, Byte), Integer))}
        ColorFillBlend3.iPoint = New Single() {0.0!, 0.8683274!, 1.0!}
        Me.btn_DarkColors.ColorFillBlend = ColorFillBlend3
        ColorFillBlendChecked3.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlendChecked3.iPoint = New Single() {0.0!, 0.5287009!, 1.0!}
        Me.btn_DarkColors.ColorFillBlendChecked = ColorFillBlendChecked3
        Me.btn_DarkColors.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.btn_DarkColors.ColorFillSolidChecked = System.Drawing.SystemColors.Control
        Me.btn_DarkColors.Corners.All = CType(6, Short)
        Me.btn_DarkColors.Corners.LowerLeft = CType(6, Short)
        Me.btn_DarkColors.Corners.LowerRight = CType(6, Short)
        Me.btn_DarkColors.Corners.UpperLeft = CType(6, Short)
        Me.btn_DarkColors.Corners.UpperRight = CType(6, Short)
        Me.btn_DarkColors.DimFactorGray = CType(-18, Short)
        Me.btn_DarkColors.DimFactorOver = CType(30, Short)
        Me.btn_DarkColors.FillType = MyButton.eFillType.LinearVertical
        Me.btn_DarkColors.FillTypeChecked = MyButton.eFillType.LinearVertical
        Me.btn_DarkColors.FocalPoints.CenterPtX = 1.0!
        Me.btn_DarkColors.FocalPoints.CenterPtY = 1.0!
        Me.btn_DarkColors.FocalPoints.FocusPtX = 0.0!
        Me.btn_DarkColors.FocalPoints.FocusPtY = 0.0!
        Me.btn_DarkColors.FocalPointsChecked.CenterPtX = 0.0!
        Me.btn_DarkColors.FocalPointsChecked.CenterPtY = 0.0!
        Me.btn_DarkColors.FocalPointsChecked.FocusPtX = 0.0!
        Me.btn_DarkColors.FocalPointsChecked.FocusPtY = 0.0!
        DesignerRectTracker14.IsActive = False
        DesignerRectTracker14.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker14.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_DarkColors.FocusPtTracker = DesignerRectTracker14
        Me.btn_DarkColors.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_DarkColors.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.btn_DarkColors.ForeColorChecked = System.Drawing.Color.MediumBlue
        Me.btn_DarkColors.Image = Nothing
        Me.btn_DarkColors.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_DarkColors.ImageIndex = 0
        Me.btn_DarkColors.ImageSize = New System.Drawing.Size(16, 16)
        Me.btn_DarkColors.Location = New System.Drawing.Point(9, 96)
        Me.btn_DarkColors.Name = "btn_DarkColors"
        Me.btn_DarkColors.Shape = MyButton.eShape.Rectangle
        Me.btn_DarkColors.SideImage = Nothing
        Me.btn_DarkColors.SideImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_DarkColors.SideImageSize = New System.Drawing.Size(32, 32)
        Me.btn_DarkColors.Size = New System.Drawing.Size(121, 23)
        Me.btn_DarkColors.TabIndex = 2
        Me.btn_DarkColors.Text = "Dark colors"
        Me.btn_DarkColors.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_DarkColors.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_DarkColors.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btn_DarkColors.TextShadow = System.Drawing.Color.Transparent
        Me.btn_DarkColors.TextShadowChecked = System.Drawing.Color.Transparent
        '
        'btn_MovingPaper
        '
        Me.btn_MovingPaper.BorderColor = System.Drawing.Color.DarkGray
        DesignerRectTracker15.IsActive = False
        DesignerRectTracker15.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker15.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_MovingPaper.CenterPtTracker = DesignerRectTracker15
        ColorFillBlend4.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(240, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(150, Byte), Integer))}
        ColorFillBlend4.iPoint = New Single() {0.0!, 0.8683274!, 1.0!}
        Me.btn_MovingPaper.ColorFillBlend = ColorFillBlend4
        ColorFillBlendChecked4.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlendChecked4.iPoint = New Single() {0.0!, 0.5075529!, 1.0!}
        Me.btn_MovingPaper.ColorFillBlendChecked = ColorFillBlendChecked4
        Me.btn_MovingPaper.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.btn_MovingPaper.ColorFillSolidChecked = System.Drawing.SystemColors.Control
        Me.btn_MovingPaper.Corners.All = CType(6, Short)
        Me.btn_MovingPaper.Corners.LowerLeft = CType(6, Short)
        Me.btn_MovingPaper.Corners.LowerRight = CType(6, Short)
        Me.btn_MovingPaper.Corners.UpperLeft = CType(6, Short)
        Me.btn_MovingPaper.Corners.UpperRight = CType(6, Short)
        Me.btn_MovingPaper.DimFactorGray = CType(-18, Short)
        Me.btn_MovingPaper.DimFactorOver = CType(30, Short)
        Me.btn_MovingPaper.FillType = MyButton.eFillType.LinearVertical
        Me.btn_MovingPaper.FillTypeChecked = MyButton.eFillType.LinearVertical
        Me.btn_MovingPaper.FocalPoints.CenterPtX = 1.0!
        Me.btn_MovingPaper.FocalPoints.CenterPtY = 1.0!
        Me.btn_MovingPaper.FocalPoints.FocusPtX = 0.0!
        Me.btn_MovingPaper.FocalPoints.FocusPtY = 0.0!
        Me.btn_MovingPaper.FocalPointsChecked.CenterPtX = 0.0!
        Me.btn_MovingPaper.FocalPointsChecked.CenterPtY = 0.0!
        Me.btn_MovingPaper.FocalPointsChecked.FocusPtX = 0.0!
        Me.btn_MovingPaper.FocalPointsChecked.FocusPtY = 0.0!
        DesignerRectTracker16.IsActive = False
        DesignerRectTracker16.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker16.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_MovingPaper.FocusPtTracker = DesignerRectTracker16
        Me.btn_MovingPaper.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_MovingPaper.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.btn_MovingPaper.ForeColorChecked = System.Drawing.Color.MediumBlue
        Me.btn_MovingPaper.Image = Nothing
        Me.btn_MovingPaper.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_MovingPaper.ImageIndex = 0
        Me.btn_MovingPaper.ImageSize = New System.Drawing.Size(16, 16)
        Me.btn_MovingPaper.Location = New System.Drawing.Point(8, 71)
        Me.btn_MovingPaper.Name = "btn_MovingPaper"
        Me.btn_MovingPaper.Shape = MyButton.eShape.Rectangle
        Me.btn_MovingPaper.SideImage = Nothing
        Me.btn_MovingPaper.SideImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_MovingPaper.SideImageSize = New System.Drawing.Size(32, 32)
        Me.btn_MovingPaper.Size = New System.Drawing.Size(121, 23)
        Me.btn_MovingPaper.TabIndex = 1
        Me.btn_MovingPaper.Text = "Moving paper"
        Me.btn_MovingPaper.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_MovingPaper.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_MovingPaper.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btn_MovingPaper.TextShadow = System.Drawing.Color.Transparent
        Me.btn_MovingPaper.TextShadowChecked = System.Drawing.Color.Transparent
        '
        'btn_OutputApps
        '
        Me.btn_OutputApps.BorderColor = System.Drawing.Color.DarkGray
        DesignerRectTracker17.IsActive = False
        DesignerRectTracker17.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker17.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_OutputApps.CenterPtTracker = DesignerRectTracker17
        ColorFillBlend5.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(240, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(150, Byte), Integer))}
        ColorFillBlend5.iPoint = New Single() {0.0!, 0.8683274!, 1.0!}
        Me.btn_OutputApps.ColorFillBlend = ColorFillBlend5
        ColorFillBlendChecked5.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlendChecked5.iPoint = New Single() {0.0!, 0.5287009!, 1.0!}
        Me.btn_OutputApps.ColorFillBlendChecked = ColorFillBlendChecked5
        Me.btn_OutputApps.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.btn_OutputApps.ColorFillSolidChecked = System.Drawing.SystemColors.Control
        Me.btn_OutputApps.Corners.All = CType(6, Short)
        Me.btn_OutputApps.Corners.LowerLeft = CType(6, Short)
        Me.btn_OutputApps.Corners.LowerRight = CType(6, Short)
        Me.btn_OutputApps.Corners.UpperLeft = CType(6, Short)
        Me.btn_OutputApps.Corners.UpperRight = CType(6, Short)
        Me.btn_OutputApps.DimFactorGray = CType(-18, Short)
        Me.btn_OutputApps.DimFactorOver = CType(30, Short)
        Me.btn_OutputApps.FillType = MyButton.eFillType.LinearVertical
        Me.btn_OutputApps.FillTypeChecked = MyButton.eFillType.LinearVertical
        Me.btn_OutputApps.FocalPoints.CenterPtX = 1.0!
        Me.btn_OutputApps.FocalPoints.CenterPtY = 1.0!
        Me.btn_OutputApps.FocalPoints.FocusPtX = 0.0!
        Me.btn_OutputApps.FocalPoints.FocusPtY = 0.0!
        Me.btn_OutputApps.FocalPointsChecked.CenterPtX = 0.0!
        Me.btn_OutputApps.FocalPointsChecked.CenterPtY = 0.0!
        Me.btn_OutputApps.FocalPointsChecked.FocusPtX = 0.0!
        Me.btn_OutputApps.FocalPointsChecked.FocusPtY = 0.0!
        DesignerRectTracker18.IsActive = False
        DesignerRectTracker18.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker18.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_OutputApps.FocusPtTracker = DesignerRectTracker18
        Me.btn_OutputApps.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_OutputApps.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.btn_OutputApps.ForeColorChecked = System.Drawing.Color.MediumBlue
        Me.btn_OutputApps.Image = Nothing
        Me.btn_OutputApps.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_OutputApps.ImageIndex = 0
        Me.btn_OutputApps.ImageSize = New System.Drawing.Size(16, 16)
        Me.btn_OutputApps.Location = New System.Drawing.Point(8, 110)
        Me.btn_OutputApps.Name = "btn_OutputApps"
        Me.btn_OutputApps.Shape = MyButton.eShape.Rectangle
        Me.btn_OutputApps.SideImage = Nothing
        Me.btn_OutputApps.SideImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_OutputApps.SideImageSize = New System.Drawing.Size(32, 32)
        Me.btn_OutputApps.Size = New System.Drawing.Size(121, 23)
        Me.btn_OutputApps.TabIndex = 7
        Me.btn_OutputApps.Text = "OUT disabled"
        Me.btn_OutputApps.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_OutputApps.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_OutputApps.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btn_OutputApps.TextShadow = System.Drawing.Color.Transparent
        Me.btn_OutputApps.TextShadowChecked = System.Drawing.Color.Transparent
        '
        'BtnInputApps
        '
        Me.BtnInputApps.BorderColor = System.Drawing.Color.DarkGray
        DesignerRectTracker19.IsActive = False
        DesignerRectTracker19.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker19.TrackerRectangle"), System.Drawing.RectangleF)
        Me.BtnInputApps.CenterPtTracker = DesignerRectTracker19
        ColorFillBlend6.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(240, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(150, Byte), Integer))}
        ColorFillBlend6.iPoint = New Single() {0.0!, 0.8683274!, 1.0!}
        Me.BtnInputApps.ColorFillBlend = ColorFillBlend6
        ColorFillBlendChecked6.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlendChecked6.iPoint = New Single() {0.0!, 0.5287009!, 1.0!}
        Me.BtnInputApps.ColorFillBlendChecked = ColorFillBlendChecked6
        Me.BtnInputApps.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.BtnInputApps.ColorFillSolidChecked = System.Drawing.SystemColors.Control
        Me.BtnInputApps.Corners.All = CType(6, Short)
        Me.BtnInputApps.Corners.LowerLeft = CType(6, Short)
        Me.BtnInputApps.Corners.LowerRight = CType(6, Short)
        Me.BtnInputApps.Corners.UpperLeft = CType(6, Short)
        Me.BtnInputApps.Corners.UpperRight = CType(6, Short)
        Me.BtnInputApps.DimFactorGray = CType(-18, Short)
        Me.BtnInputApps.DimFactorOver = CType(30, Short)
        Me.BtnInputApps.FillType = MyButton.eFillType.LinearVertical
        Me.BtnInputApps.FillTypeChecked = MyButton.eFillType.LinearVertical
        Me.BtnInputApps.FocalPoints.CenterPtX = 1.0!
        Me.BtnInputApps.FocalPoints.CenterPtY = 1.0!
        Me.BtnInputApps.FocalPoints.FocusPtX = 0.0!
        Me.BtnInputApps.FocalPoints.FocusPtY = 0.0!
        Me.BtnInputApps.FocalPointsChecked.CenterPtX = 0.0!
        Me.BtnInputApps.FocalPointsChecked.CenterPtY = 0.0!
        Me.BtnInputApps.FocalPointsChecked.FocusPtX = 0.0!
        Me.BtnInputApps.FocalPointsChecked.FocusPtY = 0.0!
        DesignerRectTracker20.IsActive = False
        DesignerRectTracker20.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker20.TrackerRectangle"), System.Drawing.RectangleF)
        Me.BtnInputApps.FocusPtTracker = DesignerRectTracker20
        Me.BtnInputApps.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnInputApps.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.BtnInputApps.ForeColorChecked = System.Drawing.Color.MediumBlue
        Me.BtnInputApps.Image = Nothing
        Me.BtnInputApps.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtnInputApps.ImageIndex = 0
        Me.BtnInputApps.ImageSize = New System.Drawing.Size(16, 16)
        Me.BtnInputApps.Location = New System.Drawing.Point(9, 85)
        Me.BtnInputApps.Name = "BtnInputApps"
        Me.BtnInputApps.Shape = MyButton.eShape.Rectangle
        Me.BtnInputApps.SideImage = Nothing
        Me.BtnInputApps.SideImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtnInputApps.SideImageSize = New System.Drawing.Size(32, 32)
        Me.BtnInputApps.Size = New System.Drawing.Size(121, 23)
        Me.BtnInputApps.TabIndex = 6
        Me.BtnInputApps.Text = "IN from ArduHAL"
        Me.BtnInputApps.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtnInputApps.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtnInputApps.TextMargin = New System.Windows.Forms.Padding(0)
        Me.BtnInputApps.TextShadow = System.Drawing.Color.Transparent
        Me.BtnInputApps.TextShadowChecked = System.Drawing.Color.Transparent
        '
        'btn_FrequencyDomain
        '
        Me.btn_FrequencyDomain.BorderColor = System.Drawing.Color.DarkGray
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_FrequencyDomain.CenterPtTracker = DesignerRectTracker1
        ColorFillBlend7.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(240, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(150, Byte), Integer))}
        ColorFillBlend7.iPoint = New Single() {0.0!, 0.8683274!, 1.0!}
        Me.btn_FrequencyDomain.ColorFillBlend = ColorFillBlend7
        ColorFillBlendChecked7.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlendChecked7.iPoint = New Single() {0.0!, 0.5287009!, 1.0!}
        Me.btn_FrequencyDomain.ColorFillBlendChecked = ColorFillBlendChecked7
        Me.btn_FrequencyDomain.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.btn_FrequencyDomain.ColorFillSolidChecked = System.Drawing.SystemColors.Control
        Me.btn_FrequencyDomain.Corners.All = CType(6, Short)
        Me.btn_FrequencyDomain.Corners.LowerLeft = CType(6, Short)
        Me.btn_FrequencyDomain.Corners.LowerRight = CType(6, Short)
        Me.btn_FrequencyDomain.Corners.UpperLeft = CType(6, Short)
        Me.btn_FrequencyDomain.Corners.UpperRight = CType(6, Short)
        Me.btn_FrequencyDomain.DimFactorGray = CType(-18, Short)
        Me.btn_FrequencyDomain.DimFactorOver = CType(30, Short)
        Me.btn_FrequencyDomain.FillType = MyButton.eFillType.LinearVertical
        Me.btn_FrequencyDomain.FillTypeChecked = MyButton.eFillType.LinearVertical
        Me.btn_FrequencyDomain.FocalPoints.CenterPtX = 1.0!
        Me.btn_FrequencyDomain.FocalPoints.CenterPtY = 1.0!
        Me.btn_FrequencyDomain.FocalPoints.FocusPtX = 0.0!
        Me.btn_FrequencyDomain.FocalPoints.FocusPtY = 0.0!
        Me.btn_FrequencyDomain.FocalPointsChecked.CenterPtX = 0.0!
        Me.btn_FrequencyDomain.FocalPointsChecked.CenterPtY = 0.0!
        Me.btn_FrequencyDomain.FocalPointsChecked.FocusPtX = 0.0!
        Me.btn_FrequencyDomain.FocalPointsChecked.FocusPtY = 0.0!
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_FrequencyDomain.FocusPtTracker = DesignerRectTracker2
        Me.btn_FrequencyDomain.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_FrequencyDomain.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.btn_FrequencyDomain.ForeColorChecked = System.Drawing.Color.MediumBlue
        Me.btn_FrequencyDomain.Image = Nothing
        Me.btn_FrequencyDomain.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_FrequencyDomain.ImageIndex = 0
        Me.btn_FrequencyDomain.ImageSize = New System.Drawing.Size(16, 16)
        Me.btn_FrequencyDomain.Location = New System.Drawing.Point(9, 47)
        Me.btn_FrequencyDomain.Name = "btn_FrequencyDomain"
        Me.btn_FrequencyDomain.Shape = MyButton.eShape.Rectangle
        Me.btn_FrequencyDomain.SideImage = Nothing
        Me.btn_FrequencyDomain.SideImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_FrequencyDomain.SideImageSize = New System.Drawing.Size(32, 32)
        Me.btn_FrequencyDomain.Size = New System.Drawing.Size(121, 23)
        Me.btn_FrequencyDomain.TabIndex = 250
        Me.btn_FrequencyDomain.Text = "Frequency domain"
        Me.btn_FrequencyDomain.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_FrequencyDomain.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_FrequencyDomain.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btn_FrequencyDomain.TextShadow = System.Drawing.Color.Transparent
        Me.btn_FrequencyDomain.TextShadowChecked = System.Drawing.Color.Transparent
        '
        'btn_HRV_Graphs
        '
        Me.btn_HRV_Graphs.BorderColor = System.Drawing.Color.DarkGray
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_HRV_Graphs.CenterPtTracker = DesignerRectTracker3
        ColorFillBlend8.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(240, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(150, Byte), Integer))}
        ColorFillBlend8.iPoint = New Single() {0.0!, 0.8683274!, 1.0!}
        Me.btn_HRV_Graphs.ColorFillBlend = ColorFillBlend8
        ColorFillBlendChecked8.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlendChecked8.iPoint = New Single() {0.0!, 0.5287009!, 1.0!}
        Me.btn_HRV_Graphs.ColorFillBlendChecked = ColorFillBlendChecked8
        Me.btn_HRV_Graphs.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.btn_HRV_Graphs.ColorFillSolidChecked = System.Drawing.SystemColors.Control
        Me.btn_HRV_Graphs.Corners.All = CType(6, Short)
        Me.btn_HRV_Graphs.Corners.LowerLeft = CType(6, Short)
        Me.btn_HRV_Graphs.Corners.LowerRight = CType(6, Short)
        Me.btn_HRV_Graphs.Corners.UpperLeft = CType(6, Short)
        Me.btn_HRV_Graphs.Corners.UpperRight = CType(6, Short)
        Me.btn_HRV_Graphs.DimFactorGray = CType(-18, Short)
        Me.btn_HRV_Graphs.DimFactorOver = CType(30, Short)
        Me.btn_HRV_Graphs.FillType = MyButton.eFillType.LinearVertical
        Me.btn_HRV_Graphs.FillTypeChecked = MyButton.eFillType.LinearVertical
        Me.btn_HRV_Graphs.FocalPoints.CenterPtX = 1.0!
        Me.btn_HRV_Graphs.FocalPoints.CenterPtY = 1.0!
        Me.btn_HRV_Graphs.FocalPoints.FocusPtX = 0.0!
        Me.btn_HRV_Graphs.FocalPoints.FocusPtY = 0.0!
        Me.btn_HRV_Graphs.FocalPointsChecked.CenterPtX = 0.0!
        Me.btn_HRV_Graphs.FocalPointsChecked.CenterPtY = 0.0!
        Me.btn_HRV_Graphs.FocalPointsChecked.FocusPtX = 0.0!
        Me.btn_HRV_Graphs.FocalPointsChecked.FocusPtY = 0.0!
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_HRV_Graphs.FocusPtTracker = DesignerRectTracker4
        Me.btn_HRV_Graphs.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_HRV_Graphs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.btn_HRV_Graphs.ForeColorChecked = System.Drawing.Color.MediumBlue
        Me.btn_HRV_Graphs.Image = Nothing
        Me.btn_HRV_Graphs.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_HRV_Graphs.ImageIndex = 0
        Me.btn_HRV_Graphs.ImageSize = New System.Drawing.Size(16, 16)
        Me.btn_HRV_Graphs.Location = New System.Drawing.Point(9, 20)
        Me.btn_HRV_Graphs.Name = "btn_HRV_Graphs"
        Me.btn_HRV_Graphs.Shape = MyButton.eShape.Rectangle
        Me.btn_HRV_Graphs.SideImage = Nothing
        Me.btn_HRV_Graphs.SideImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_HRV_Graphs.SideImageSize = New System.Drawing.Size(32, 32)
        Me.btn_HRV_Graphs.Size = New System.Drawing.Size(121, 23)
        Me.btn_HRV_Graphs.TabIndex = 247
        Me.btn_HRV_Graphs.Text = "HRV SNS PSNS"
        Me.btn_HRV_Graphs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_HRV_Graphs.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_HRV_Graphs.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btn_HRV_Graphs.TextShadow = System.Drawing.Color.Transparent
        Me.btn_HRV_Graphs.TextShadowChecked = System.Drawing.Color.Transparent
        '
        'btn_EditUserData
        '
        Me.btn_EditUserData.BorderColor = System.Drawing.Color.DarkGray
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_EditUserData.CenterPtTracker = DesignerRectTracker5
        ColorFillBlend9.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(240, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(150, Byte), Integer))}
        ColorFillBlend9.iPoint = New Single() {0.0!, 0.8683274!, 1.0!}
        Me.btn_EditUserData.ColorFillBlend = ColorFillBlend9
        ColorFillBlendChecked9.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlendChecked9.iPoint = New Single() {0.0!, 0.5287009!, 1.0!}
        Me.btn_EditUserData.ColorFillBlendChecked = ColorFillBlendChecked9
        Me.btn_EditUserData.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.btn_EditUserData.ColorFillSolidChecked = System.Drawing.SystemColors.Control
        Me.btn_EditUserData.Corners.All = CType(6, Short)
        Me.btn_EditUserData.Corners.LowerLeft = CType(6, Short)
        Me.btn_EditUserData.Corners.LowerRight = CType(6, Short)
        Me.btn_EditUserData.Corners.UpperLeft = CType(6, Short)
        Me.btn_EditUserData.Corners.UpperRight = CType(6, Short)
        Me.btn_EditUserData.DimFactorGray = CType(-18, Short)
        Me.btn_EditUserData.DimFactorOver = CType(30, Short)
        Me.btn_EditUserData.FillType = MyButton.eFillType.LinearVertical
        Me.btn_EditUserData.FillTypeChecked = MyButton.eFillType.LinearVertical
        Me.btn_EditUserData.FocalPoints.CenterPtX = 1.0!
        Me.btn_EditUserData.FocalPoints.CenterPtY = 1.0!
        Me.btn_EditUserData.FocalPoints.FocusPtX = 0.0!
        Me.btn_EditUserData.FocalPoints.FocusPtY = 0.0!
        Me.btn_EditUserData.FocalPointsChecked.CenterPtX = 0.0!
        Me.btn_EditUserData.FocalPointsChecked.CenterPtY = 0.0!
        Me.btn_EditUserData.FocalPointsChecked.FocusPtX = 0.0!
        Me.btn_EditUserData.FocalPointsChecked.FocusPtY = 0.0!
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_EditUserData.FocusPtTracker = DesignerRectTracker6
        Me.btn_EditUserData.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_EditUserData.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.btn_EditUserData.ForeColorChecked = System.Drawing.Color.MediumBlue
        Me.btn_EditUserData.Image = Nothing
        Me.btn_EditUserData.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_EditUserData.ImageIndex = 0
        Me.btn_EditUserData.ImageSize = New System.Drawing.Size(16, 16)
        Me.btn_EditUserData.Location = New System.Drawing.Point(9, 74)
        Me.btn_EditUserData.Name = "btn_EditUserData"
        Me.btn_EditUserData.Shape = MyButton.eShape.Rectangle
        Me.btn_EditUserData.SideImage = Nothing
        Me.btn_EditUserData.SideImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_EditUserData.SideImageSize = New System.Drawing.Size(32, 32)
        Me.btn_EditUserData.Size = New System.Drawing.Size(121, 23)
        Me.btn_EditUserData.TabIndex = 249
        Me.btn_EditUserData.Text = "Edit user data"
        Me.btn_EditUserData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_EditUserData.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_EditUserData.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btn_EditUserData.TextShadow = System.Drawing.Color.Transparent
        Me.btn_EditUserData.TextShadowChecked = System.Drawing.Color.Transparent
        '
        'btn_ReadBarcode
        '
        Me.btn_ReadBarcode.BorderColor = System.Drawing.Color.DarkGray
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_ReadBarcode.CenterPtTracker = DesignerRectTracker7
        ColorFillBlend10.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(240, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(150, Byte), Integer))}
        ColorFillBlend10.iPoint = New Single() {0.0!, 0.8683274!, 1.0!}
        Me.btn_ReadBarcode.ColorFillBlend = ColorFillBlend10
        ColorFillBlendChecked10.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlendChecked10.iPoint = New Single() {0.0!, 0.5287009!, 1.0!}
        Me.btn_ReadBarcode.ColorFillBlendChecked = ColorFillBlendChecked10
        Me.btn_ReadBarcode.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.btn_ReadBarcode.ColorFillSolidChecked = System.Drawing.SystemColors.Control
        Me.btn_ReadBarcode.Corners.All = CType(6, Short)
        Me.btn_ReadBarcode.Corners.LowerLeft = CType(6, Short)
        Me.btn_ReadBarcode.Corners.LowerRight = CType(6, Short)
        Me.btn_ReadBarcode.Corners.UpperLeft = CType(6, Short)
        Me.btn_ReadBarcode.Corners.UpperRight = CType(6, Short)
        Me.btn_ReadBarcode.DimFactorGray = CType(-18, Short)
        Me.btn_ReadBarcode.DimFactorOver = CType(30, Short)
        Me.btn_ReadBarcode.FillType = MyButton.eFillType.LinearVertical
        Me.btn_ReadBarcode.FillTypeChecked = MyButton.eFillType.LinearVertical
        Me.btn_ReadBarcode.FocalPoints.CenterPtX = 1.0!
        Me.btn_ReadBarcode.FocalPoints.CenterPtY = 1.0!
        Me.btn_ReadBarcode.FocalPoints.FocusPtX = 0.0!
        Me.btn_ReadBarcode.FocalPoints.FocusPtY = 0.0!
        Me.btn_ReadBarcode.FocalPointsChecked.CenterPtX = 0.0!
        Me.btn_ReadBarcode.FocalPointsChecked.CenterPtY = 0.0!
        Me.btn_ReadBarcode.FocalPointsChecked.FocusPtX = 0.0!
        Me.btn_ReadBarcode.FocalPointsChecked.FocusPtY = 0.0!
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_ReadBarcode.FocusPtTracker = DesignerRectTracker8
        Me.btn_ReadBarcode.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ReadBarcode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.btn_ReadBarcode.ForeColorChecked = System.Drawing.Color.MediumBlue
        Me.btn_ReadBarcode.Image = Nothing
        Me.btn_ReadBarcode.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_ReadBarcode.ImageIndex = 0
        Me.btn_ReadBarcode.ImageSize = New System.Drawing.Size(16, 16)
        Me.btn_ReadBarcode.Location = New System.Drawing.Point(9, 48)
        Me.btn_ReadBarcode.Name = "btn_ReadBarcode"
        Me.btn_ReadBarcode.Shape = MyButton.eShape.Rectangle
        Me.btn_ReadBarcode.SideImage = Nothing
        Me.btn_ReadBarcode.SideImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_ReadBarcode.SideImageSize = New System.Drawing.Size(32, 32)
        Me.btn_ReadBarcode.Size = New System.Drawing.Size(121, 23)
        Me.btn_ReadBarcode.TabIndex = 248
        Me.btn_ReadBarcode.Text = "Read barcode"
        Me.btn_ReadBarcode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_ReadBarcode.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_ReadBarcode.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btn_ReadBarcode.TextShadow = System.Drawing.Color.Transparent
        Me.btn_ReadBarcode.TextShadowChecked = System.Drawing.Color.Transparent
        '
        'txt_Smoothing
        '
        Me.txt_Smoothing.ArrowsIncrement = 1.0R
        Me.txt_Smoothing.BackColor = System.Drawing.Color.MintCream
        Me.txt_Smoothing.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_Smoothing.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_Smoothing.DimFactorGray = -65
        Me.txt_Smoothing.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Smoothing.ForeColor = System.Drawing.Color.Black
        Me.txt_Smoothing.Increment = 0.2R
        Me.txt_Smoothing.Location = New System.Drawing.Point(82, 63)
        Me.txt_Smoothing.MaxValue = 10.0R
        Me.txt_Smoothing.MinValue = 0.0R
        Me.txt_Smoothing.Name = "txt_Smoothing"
        Me.txt_Smoothing.NumericValue = 0.0R
        Me.txt_Smoothing.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_Smoothing.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_Smoothing.RoundingStep = 0.0R
        Me.txt_Smoothing.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_Smoothing.Size = New System.Drawing.Size(46, 16)
        Me.txt_Smoothing.TabIndex = 248
        Me.txt_Smoothing.Text = "0"
        Me.txt_Smoothing.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_MaxBpmScale
        '
        Me.txt_MaxBpmScale.ArrowsIncrement = 1.0R
        Me.txt_MaxBpmScale.BackColor = System.Drawing.Color.MintCream
        Me.txt_MaxBpmScale.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_MaxBpmScale.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_MaxBpmScale.Decimals = 1
        Me.txt_MaxBpmScale.DimFactorGray = -65
        Me.txt_MaxBpmScale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_MaxBpmScale.ForeColor = System.Drawing.Color.Black
        Me.txt_MaxBpmScale.Increment = 0.2R
        Me.txt_MaxBpmScale.Location = New System.Drawing.Point(82, 21)
        Me.txt_MaxBpmScale.MaxValue = 300.0R
        Me.txt_MaxBpmScale.MinValue = 0.0R
        Me.txt_MaxBpmScale.Name = "txt_MaxBpmScale"
        Me.txt_MaxBpmScale.NumericValue = 100.0R
        Me.txt_MaxBpmScale.NumericValueInteger = 100
        Me.txt_MaxBpmScale.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_MaxBpmScale.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_MaxBpmScale.RoundingStep = 0.0R
        Me.txt_MaxBpmScale.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_MaxBpmScale.Size = New System.Drawing.Size(46, 16)
        Me.txt_MaxBpmScale.TabIndex = 6
        Me.txt_MaxBpmScale.Text = "100"
        Me.txt_MaxBpmScale.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_MinBpmScale
        '
        Me.txt_MinBpmScale.ArrowsIncrement = 1.0R
        Me.txt_MinBpmScale.BackColor = System.Drawing.Color.MintCream
        Me.txt_MinBpmScale.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_MinBpmScale.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_MinBpmScale.Decimals = 1
        Me.txt_MinBpmScale.DimFactorGray = -65
        Me.txt_MinBpmScale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_MinBpmScale.ForeColor = System.Drawing.Color.Black
        Me.txt_MinBpmScale.Increment = 0.2R
        Me.txt_MinBpmScale.Location = New System.Drawing.Point(82, 42)
        Me.txt_MinBpmScale.MaxValue = 300.0R
        Me.txt_MinBpmScale.MinValue = 1.0R
        Me.txt_MinBpmScale.Name = "txt_MinBpmScale"
        Me.txt_MinBpmScale.NumericValue = 60.0R
        Me.txt_MinBpmScale.NumericValueInteger = 60
        Me.txt_MinBpmScale.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_MinBpmScale.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_MinBpmScale.RoundingStep = 0.0R
        Me.txt_MinBpmScale.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_MinBpmScale.Size = New System.Drawing.Size(46, 16)
        Me.txt_MinBpmScale.TabIndex = 7
        Me.txt_MinBpmScale.Text = "60"
        Me.txt_MinBpmScale.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_SlotSigOut
        '
        Me.txt_SlotSigOut.ArrowsIncrement = 1.0R
        Me.txt_SlotSigOut.BackColor = System.Drawing.Color.MintCream
        Me.txt_SlotSigOut.BackColor_Over = System.Drawing.Color.WhiteSmoke
        Me.txt_SlotSigOut.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_SlotSigOut.DimFactorGray = -65
        Me.txt_SlotSigOut.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_SlotSigOut.ForeColor = System.Drawing.Color.Black
        Me.txt_SlotSigOut.Increment = 0.2R
        Me.txt_SlotSigOut.Location = New System.Drawing.Point(84, 41)
        Me.txt_SlotSigOut.MaxValue = 999.0R
        Me.txt_SlotSigOut.MinValue = -1.0R
        Me.txt_SlotSigOut.Name = "txt_SlotSigOut"
        Me.txt_SlotSigOut.NumericValue = 50.0R
        Me.txt_SlotSigOut.NumericValueInteger = 50
        Me.txt_SlotSigOut.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_SlotSigOut.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_SlotSigOut.RoundingStep = 0.0R
        Me.txt_SlotSigOut.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_SlotSigOut.Size = New System.Drawing.Size(46, 15)
        Me.txt_SlotSigOut.TabIndex = 2
        Me.txt_SlotSigOut.Text = "50"
        Me.txt_SlotSigOut.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_PulseMillisec
        '
        Me.txt_PulseMillisec.ArrowsIncrement = 1.0R
        Me.txt_PulseMillisec.BackColor = System.Drawing.Color.MintCream
        Me.txt_PulseMillisec.BackColor_Over = System.Drawing.Color.WhiteSmoke
        Me.txt_PulseMillisec.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_PulseMillisec.DimFactorGray = -65
        Me.txt_PulseMillisec.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_PulseMillisec.ForeColor = System.Drawing.Color.Black
        Me.txt_PulseMillisec.Increment = 0.2R
        Me.txt_PulseMillisec.Location = New System.Drawing.Point(84, 61)
        Me.txt_PulseMillisec.MaxValue = 200.0R
        Me.txt_PulseMillisec.MinValue = 10.0R
        Me.txt_PulseMillisec.Name = "txt_PulseMillisec"
        Me.txt_PulseMillisec.NumericValue = 100.0R
        Me.txt_PulseMillisec.NumericValueInteger = 100
        Me.txt_PulseMillisec.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_PulseMillisec.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_PulseMillisec.RoundingStep = 0.0R
        Me.txt_PulseMillisec.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_PulseMillisec.Size = New System.Drawing.Size(46, 16)
        Me.txt_PulseMillisec.TabIndex = 5
        Me.txt_PulseMillisec.Text = "100"
        Me.txt_PulseMillisec.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_SlotSigIn
        '
        Me.txt_SlotSigIn.ArrowsIncrement = 1.0R
        Me.txt_SlotSigIn.BackColor = System.Drawing.Color.MintCream
        Me.txt_SlotSigIn.BackColor_Over = System.Drawing.Color.WhiteSmoke
        Me.txt_SlotSigIn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_SlotSigIn.DimFactorGray = -65
        Me.txt_SlotSigIn.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_SlotSigIn.ForeColor = System.Drawing.Color.Black
        Me.txt_SlotSigIn.Increment = 0.2R
        Me.txt_SlotSigIn.Location = New System.Drawing.Point(84, 21)
        Me.txt_SlotSigIn.MaxValue = 999.0R
        Me.txt_SlotSigIn.MinValue = 1.0R
        Me.txt_SlotSigIn.Name = "txt_SlotSigIn"
        Me.txt_SlotSigIn.NumericValue = 1.0R
        Me.txt_SlotSigIn.NumericValueInteger = 1
        Me.txt_SlotSigIn.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_SlotSigIn.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_SlotSigIn.RoundingStep = 0.0R
        Me.txt_SlotSigIn.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_SlotSigIn.Size = New System.Drawing.Size(46, 15)
        Me.txt_SlotSigIn.TabIndex = 1
        Me.txt_SlotSigIn.Text = "1"
        Me.txt_SlotSigIn.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(983, 416)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.GroupBox_Waves)
        Me.Controls.Add(Me.GroupBox1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(634, 455)
        Me.Name = "Form1"
        Me.Opacity = 0.0R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "FenraTix"
        CType(Me.pbox_GraphEcg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CTX_Edit.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox_Waves.ResumeLayout(False)
        Me.Panel_Waves.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox_Messages.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.pbox_GraphBpm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.pbox_Signal3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbox_Signal2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbox_Signal1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
