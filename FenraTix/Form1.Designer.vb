<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pbox_GraphEcg As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox_Waves As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents txt_PulseMillisec As MyTextBox
	Friend WithEvents lbl_PulseMillisec As System.Windows.Forms.Label
	Friend WithEvents btn_DarkColors As MyButton
	Friend WithEvents btn_MovingPaper As MyButton
	Friend WithEvents lbl_SlotSigIn As System.Windows.Forms.Label
	Friend WithEvents lbl_SlotSigOut As System.Windows.Forms.Label
	Friend WithEvents txt_SlotSigOut As MyTextBox
	Friend WithEvents txt_SlotSigIn As MyTextBox
    Friend WithEvents pbox_GraphBpm As System.Windows.Forms.PictureBox
	Friend WithEvents Panel_Waves As System.Windows.Forms.Panel
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents txt_MinBpmScale As MyTextBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents txt_MaxBpmScale As MyTextBox
	Friend WithEvents btn_EcgSpeed As MyButton
	Friend WithEvents btn_Alarms As MyButton
	Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
	Friend WithEvents Timer2 As System.Windows.Forms.Timer
	Friend WithEvents CTX_Edit As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents CTX_Edit_DeleteLeft As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents CTX_Edit_DeleteRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txt_UserText As System.Windows.Forms.TextBox
	Friend WithEvents btn_HRV_Graphs As MyButton
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents pbox_Signal1 As System.Windows.Forms.PictureBox
    Friend WithEvents pbox_Signal3 As System.Windows.Forms.PictureBox
    Friend WithEvents pbox_Signal2 As System.Windows.Forms.PictureBox
	Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
	Friend WithEvents txt_Smoothing As MyTextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents btn_FrequencyDomain As MyButton
	Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox_Messages As System.Windows.Forms.GroupBox
	Friend WithEvents Label_Messages As System.Windows.Forms.Label
	Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_UserID As System.Windows.Forms.TextBox
    Friend WithEvents btn_EditUserData As FenraTix.MyButton
    Friend WithEvents btn_ReadBarcode As FenraTix.MyButton
	Friend WithEvents btn_OutputApps As MyButton
    Friend WithEvents BtnInputApps As FenraTix.MyButton
	Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents btn_LoadData As System.Windows.Forms.ToolStripButton
	Friend WithEvents btn_SaveData As System.Windows.Forms.ToolStripButton
	Friend WithEvents btn_SaveRRfile As System.Windows.Forms.ToolStripButton
	Friend WithEvents btn_SaveImage As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents btn_Run As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents btn_Trigger As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents btn_Sound As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
	Friend WithEvents btn_Help As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
	Friend WithEvents btn_Print As System.Windows.Forms.ToolStripButton

End Class
