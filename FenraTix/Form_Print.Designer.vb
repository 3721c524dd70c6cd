Imports System

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Print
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim CenterPtTracker1 As FenraTix.DesignerRectTracker = New FenraTix.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Print))
        Dim cBlendItems1 As cBlendItems = New cBlendItems()
        Dim cBlendItems2 As cBlendItems = New cBlendItems()
        Dim FocusPtTracker1 As FenraTix.DesignerRectTracker = New FenraTix.DesignerRectTracker()
        Dim CenterPtTracker2 As FenraTix.DesignerRectTracker = New FenraTix.DesignerRectTracker()
        Dim cBlendItems3 As cBlendItems = New cBlendItems()
        Dim cBlendItems4 As cBlendItems = New cBlendItems()
        Dim FocusPtTracker2 As FenraTix.DesignerRectTracker = New FenraTix.DesignerRectTracker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmb_PaperSize = New FenraTix.MyComboBox()
        Me.cmb_Printer = New FenraTix.MyComboBox()
        Me.btn_PrintPreview = New FenraTix.MyButton()
        Me.btn_Print = New FenraTix.MyButton()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(11, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 16)
        Me.Label5.TabIndex = 151
        Me.Label5.Text = "Printer"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 16)
        Me.Label1.TabIndex = 153
        Me.Label1.Text = "Paper size"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_PaperSize
        '
        Me.cmb_PaperSize.ArrowButtonColor = System.Drawing.Color.Transparent
        Me.cmb_PaperSize.ArrowColor = System.Drawing.Color.Transparent
        Me.cmb_PaperSize.BackColor = System.Drawing.Color.MintCream
        Me.cmb_PaperSize.BackColor_Focused = System.Drawing.Color.MintCream
        Me.cmb_PaperSize.BackColor_Over = System.Drawing.Color.Moccasin
        Me.cmb_PaperSize.BorderColor = System.Drawing.Color.PowderBlue
        Me.cmb_PaperSize.BorderSize = 1
        Me.cmb_PaperSize.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmb_PaperSize.DropDown_BackColor = System.Drawing.Color.AliceBlue
        Me.cmb_PaperSize.DropDown_BackSelected = System.Drawing.Color.LightBlue
        Me.cmb_PaperSize.DropDown_BorderColor = System.Drawing.Color.Gainsboro
        Me.cmb_PaperSize.DropDown_ForeColor = System.Drawing.Color.Black
        Me.cmb_PaperSize.DropDown_ForeSelected = System.Drawing.Color.Black
        Me.cmb_PaperSize.DropDownHeight = 400
        Me.cmb_PaperSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_PaperSize.DropDownWidth = 60
        Me.cmb_PaperSize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmb_PaperSize.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_PaperSize.ForeColor = System.Drawing.Color.Black
        Me.cmb_PaperSize.IntegralHeight = False
        Me.cmb_PaperSize.ItemHeight = 16
        Me.cmb_PaperSize.Items.AddRange(New Object() {"A4 Portrait", "A4 Landscape", "A5 Portrait", "A5 Landscape", "A6 Portrait", "A6 Landscape"})
        Me.cmb_PaperSize.Location = New System.Drawing.Point(84, 57)
        Me.cmb_PaperSize.MaxDropDownItems = 99
        Me.cmb_PaperSize.Name = "cmb_PaperSize"
        Me.cmb_PaperSize.ShadowColor = System.Drawing.Color.Transparent
        Me.cmb_PaperSize.Size = New System.Drawing.Size(186, 22)
        Me.cmb_PaperSize.TabIndex = 152
        Me.cmb_PaperSize.TextPosition = 2
        '
        'cmb_Printer
        '
        Me.cmb_Printer.ArrowButtonColor = System.Drawing.Color.Transparent
        Me.cmb_Printer.ArrowColor = System.Drawing.Color.Transparent
        Me.cmb_Printer.BackColor = System.Drawing.Color.MintCream
        Me.cmb_Printer.BackColor_Focused = System.Drawing.Color.MintCream
        Me.cmb_Printer.BackColor_Over = System.Drawing.Color.Moccasin
        Me.cmb_Printer.BorderColor = System.Drawing.Color.PowderBlue
        Me.cmb_Printer.BorderSize = 1
        Me.cmb_Printer.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmb_Printer.DropDown_BackColor = System.Drawing.Color.AliceBlue
        Me.cmb_Printer.DropDown_BackSelected = System.Drawing.Color.LightBlue
        Me.cmb_Printer.DropDown_BorderColor = System.Drawing.Color.Gainsboro
        Me.cmb_Printer.DropDown_ForeColor = System.Drawing.Color.Black
        Me.cmb_Printer.DropDown_ForeSelected = System.Drawing.Color.Black
        Me.cmb_Printer.DropDownHeight = 400
        Me.cmb_Printer.DropDownWidth = 60
        Me.cmb_Printer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmb_Printer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_Printer.ForeColor = System.Drawing.Color.Black
        Me.cmb_Printer.IntegralHeight = False
        Me.cmb_Printer.ItemHeight = 16
        Me.cmb_Printer.Location = New System.Drawing.Point(84, 22)
        Me.cmb_Printer.MaxDropDownItems = 99
        Me.cmb_Printer.Name = "cmb_Printer"
        Me.cmb_Printer.ShadowColor = System.Drawing.Color.Transparent
        Me.cmb_Printer.Size = New System.Drawing.Size(186, 22)
        Me.cmb_Printer.TabIndex = 150
        Me.cmb_Printer.TextPosition = 2
        '
        'btn_PrintPreview
        '
        Me.btn_PrintPreview.BorderColor = System.Drawing.Color.DarkGray
        CenterPtTracker1.IsActive = False
        CenterPtTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_PrintPreview.CenterPtTracker = CenterPtTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(240, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(150, Byte), Integer))}
        cBlendItems1.iPoint = New Single() {0.0!, 0.8683274!, 1.0!}
        Me.btn_PrintPreview.ColorFillBlend = cBlendItems1
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))}
        cBlendItems2.iPoint = New Single() {0.0!, 0.5287009!, 1.0!}
        Me.btn_PrintPreview.ColorFillBlendChecked = cBlendItems2
        Me.btn_PrintPreview.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.btn_PrintPreview.ColorFillSolidChecked = System.Drawing.SystemColors.Control
        Me.btn_PrintPreview.Corners.All = CType(6, Short)
        Me.btn_PrintPreview.Corners.LowerLeft = CType(6, Short)
        Me.btn_PrintPreview.Corners.LowerRight = CType(6, Short)
        Me.btn_PrintPreview.Corners.UpperLeft = CType(6, Short)
        Me.btn_PrintPreview.Corners.UpperRight = CType(6, Short)
        Me.btn_PrintPreview.DimFactorGray = -18
        Me.btn_PrintPreview.DimFactorOver = 30
        Me.btn_PrintPreview.FillType = FenraTix.MyButton.eFillType.LinearVertical
        Me.btn_PrintPreview.FillTypeChecked = FenraTix.MyButton.eFillType.LinearVertical
        Me.btn_PrintPreview.FocalPoints.CenterPtX = 1.0!
        Me.btn_PrintPreview.FocalPoints.CenterPtY = 1.0!
        Me.btn_PrintPreview.FocalPoints.FocusPtX = 0.0!
        Me.btn_PrintPreview.FocalPoints.FocusPtY = 0.0!
        Me.btn_PrintPreview.FocalPointsChecked.CenterPtX = 0.0!
        Me.btn_PrintPreview.FocalPointsChecked.CenterPtY = 0.0!
        Me.btn_PrintPreview.FocalPointsChecked.FocusPtX = 0.0!
        Me.btn_PrintPreview.FocalPointsChecked.FocusPtY = 0.0!
        FocusPtTracker1.IsActive = False
        FocusPtTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_PrintPreview.FocusPtTracker = FocusPtTracker1
        Me.btn_PrintPreview.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_PrintPreview.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.btn_PrintPreview.ForeColorChecked = System.Drawing.Color.MediumBlue
        Me.btn_PrintPreview.Image = Nothing
        Me.btn_PrintPreview.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_PrintPreview.ImageIndex = 0
        Me.btn_PrintPreview.ImageSize = New System.Drawing.Size(16, 16)
        Me.btn_PrintPreview.Location = New System.Drawing.Point(143, 103)
        Me.btn_PrintPreview.Name = "btn_PrintPreview"
        Me.btn_PrintPreview.Shape = FenraTix.MyButton.eShape.Rectangle
        Me.btn_PrintPreview.SideImage = Nothing
        Me.btn_PrintPreview.SideImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_PrintPreview.SideImageSize = New System.Drawing.Size(32, 32)
        Me.btn_PrintPreview.Size = New System.Drawing.Size(109, 23)
        Me.btn_PrintPreview.TabIndex = 9
        Me.btn_PrintPreview.Text = "Print preview"
        Me.btn_PrintPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_PrintPreview.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_PrintPreview.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btn_PrintPreview.TextShadow = System.Drawing.Color.Transparent
        Me.btn_PrintPreview.TextShadowChecked = System.Drawing.Color.Transparent
        '
        'btn_Print
        '
        Me.btn_Print.BorderColor = System.Drawing.Color.DarkGray
        CenterPtTracker2.IsActive = False
        CenterPtTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_Print.CenterPtTracker = CenterPtTracker2
        cBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(240, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(150, Byte), Integer))}
        cBlendItems3.iPoint = New Single() {0.0!, 0.8683274!, 1.0!}
        Me.btn_Print.ColorFillBlend = cBlendItems3
        cBlendItems4.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))}
        cBlendItems4.iPoint = New Single() {0.0!, 0.5287009!, 1.0!}
        Me.btn_Print.ColorFillBlendChecked = cBlendItems4
        Me.btn_Print.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.btn_Print.ColorFillSolidChecked = System.Drawing.SystemColors.Control
        Me.btn_Print.Corners.All = CType(6, Short)
        Me.btn_Print.Corners.LowerLeft = CType(6, Short)
        Me.btn_Print.Corners.LowerRight = CType(6, Short)
        Me.btn_Print.Corners.UpperLeft = CType(6, Short)
        Me.btn_Print.Corners.UpperRight = CType(6, Short)
        Me.btn_Print.DimFactorGray = -18
        Me.btn_Print.DimFactorOver = 30
        Me.btn_Print.FillType = FenraTix.MyButton.eFillType.LinearVertical
        Me.btn_Print.FillTypeChecked = FenraTix.MyButton.eFillType.LinearVertical
        Me.btn_Print.FocalPoints.CenterPtX = 1.0!
        Me.btn_Print.FocalPoints.CenterPtY = 1.0!
        Me.btn_Print.FocalPoints.FocusPtX = 0.0!
        Me.btn_Print.FocalPoints.FocusPtY = 0.0!
        Me.btn_Print.FocalPointsChecked.CenterPtX = 0.0!
        Me.btn_Print.FocalPointsChecked.CenterPtY = 0.0!
        Me.btn_Print.FocalPointsChecked.FocusPtX = 0.0!
        Me.btn_Print.FocalPointsChecked.FocusPtY = 0.0!
        FocusPtTracker2.IsActive = False
        FocusPtTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btn_Print.FocusPtTracker = FocusPtTracker2
        Me.btn_Print.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Print.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.btn_Print.ForeColorChecked = System.Drawing.Color.MediumBlue
        Me.btn_Print.Image = Nothing
        Me.btn_Print.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_Print.ImageIndex = 0
        Me.btn_Print.ImageSize = New System.Drawing.Size(16, 16)
        Me.btn_Print.Location = New System.Drawing.Point(26, 103)
        Me.btn_Print.Name = "btn_Print"
        Me.btn_Print.Shape = FenraTix.MyButton.eShape.Rectangle
        Me.btn_Print.SideImage = Nothing
        Me.btn_Print.SideImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_Print.SideImageSize = New System.Drawing.Size(32, 32)
        Me.btn_Print.Size = New System.Drawing.Size(101, 23)
        Me.btn_Print.TabIndex = 8
        Me.btn_Print.Text = "PRINT"
        Me.btn_Print.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn_Print.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_Print.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btn_Print.TextShadow = System.Drawing.Color.Transparent
        Me.btn_Print.TextShadowChecked = System.Drawing.Color.Transparent
        '
        'Form_Print
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(284, 139)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmb_PaperSize)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmb_Printer)
        Me.Controls.Add(Me.btn_PrintPreview)
        Me.Controls.Add(Me.btn_Print)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Print"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form Print"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_Print As FenraTix.MyButton
    Friend WithEvents btn_PrintPreview As FenraTix.MyButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmb_Printer As FenraTix.MyComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmb_PaperSize As FenraTix.MyComboBox
End Class
