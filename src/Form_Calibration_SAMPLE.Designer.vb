<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Calibration_SAMPLE
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim CFviDisplay1 As FVIL.GDI.CFviDisplay = New FVIL.GDI.CFviDisplay()
        Dim CFviDrawAscopeFilm1 As FVIL.GDI.CFviDrawAscope = New FVIL.GDI.CFviDrawAscope()
        Dim CFviDrawGrid1 As FVIL.GDI.CFviDrawGrid = New FVIL.GDI.CFviDrawGrid()
        Dim CFviDrawPatternModify1 As FVIL.GDI.CFviDrawPatternModify = New FVIL.GDI.CFviDrawPatternModify()
        Dim CFviDrawPatternRegist1 As FVIL.GDI.CFviDrawPatternRegist = New FVIL.GDI.CFviDrawPatternRegist()
        Dim CFviGdiBrush10 As FVIL.GDI.CFviGdiBrush = New FVIL.GDI.CFviGdiBrush()
        Dim CFviGdiBrush9 As FVIL.GDI.CFviGdiBrush = New FVIL.GDI.CFviGdiBrush()
        Dim CFviGdiPen5 As FVIL.GDI.CFviGdiPen = New FVIL.GDI.CFviGdiPen()
        Dim CFviGdiPoint1 As FVIL.GDI.CFviGdiPoint = New FVIL.GDI.CFviGdiPoint()
        Dim CFviDrawPatternRegist1Regist As FVIL.GDI.CFviGdiRectangle = New FVIL.GDI.CFviGdiRectangle()
        Dim CFviGdiBrush8 As FVIL.GDI.CFviGdiBrush = New FVIL.GDI.CFviGdiBrush()
        Dim CFviGdiPen4 As FVIL.GDI.CFviGdiPen = New FVIL.GDI.CFviGdiPen()
        Dim CFviDrawProcarea1 As FVIL.GDI.CFviDrawProcarea = New FVIL.GDI.CFviDrawProcarea()
        Me.CFviImageView1 = New FVIL.Forms.CFviImageView()
        Me.TextBoxTime = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonGrabOne = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ButtonMinus = New System.Windows.Forms.Button()
        Me.ButtonPlus = New System.Windows.Forms.Button()
        Me.ButtonFit = New System.Windows.Forms.Button()
        Me.ButtonMag1 = New System.Windows.Forms.Button()
        Me.CheckBoxAscope = New System.Windows.Forms.CheckBox()
        Me.ButtonSaveImage = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxSamplingMode = New System.Windows.Forms.ComboBox()
        Me.label8 = New System.Windows.Forms.Label()
        Me.TextBoxOffsetY = New System.Windows.Forms.TextBox()
        Me.TextBoxOffsetX = New System.Windows.Forms.TextBox()
        Me.TextBoxLength = New System.Windows.Forms.TextBox()
        Me.NumericUpDownNumber = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownTimes = New System.Windows.Forms.NumericUpDown()
        Me.ComboBoxModelType = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonLoadFile = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NumericUpDownExposure = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ComboBoxTrigger = New System.Windows.Forms.ComboBox()
        Me.ButtonAutoExecute = New System.Windows.Forms.Button()
        Me.ButtonRegistration = New System.Windows.Forms.Button()
        Me.ButtonExecute = New System.Windows.Forms.Button()
        Me.GroupBox3.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDownNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownTimes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericUpDownExposure, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CFviImageView1
        '
        Me.CFviImageView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        CFviDisplay1.BackBufferMode = FVIL.GDI.BackBufferMode.Software
        CFviDisplay1.BackBufferSize = New System.Drawing.Size(0, 0)
        CFviGdiBrush10.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CFviGdiBrush10.Hatch = FVIL.GDI.HatchStyle.Horizontal
        CFviGdiBrush10.Style = FVIL.GDI.BrushStyle.Transparent
        CFviDisplay1.Background = CFviGdiBrush10
        CFviDisplay1.BkColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CFviDisplay1.BkMode = FVIL.GDI.BkMode.Opaque
        CFviDisplay1.DisplayChannel = 0
        CFviDisplay1.DisplayRect = New System.Drawing.Rectangle(0, 0, 624, 572)
        CFviDisplay1.EssentialMaskColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        CFviDisplay1.EssentialMaskEnable = False
        CFviDisplay1.HalftoneMode = False
        CFviDisplay1.ImageSize = New System.Drawing.Size(640, 480)
        CFviDisplay1.Magnification = 1.0R
        CFviDisplay1.MaskAlpha = CType(127, Byte)
        CFviDisplay1.MaskColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CFviDisplay1.MaskEnable = False
        CFviDrawAscopeFilm1.Active = False
        CFviDrawAscopeFilm1.Enable = False
        CFviDrawAscopeFilm1.Scaling = False
        CFviDrawAscopeFilm1.ScalingMode = FVIL.GDI.ScalingMode.BoxBottomRight
        CFviDisplay1.OverlayAscope = CFviDrawAscopeFilm1
        CFviDrawGrid1.Active = False
        CFviDrawGrid1.Enable = False
        CFviDrawGrid1.Scaling = False
        CFviDrawGrid1.ScalingMode = FVIL.GDI.ScalingMode.Magnification
        CFviDisplay1.OverlayGrid = CFviDrawGrid1
        CFviDrawPatternModify1.Active = False
        CFviDrawPatternModify1.ColorEssential = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        CFviDrawPatternModify1.ColorMask = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CFviDrawPatternModify1.Enable = False
        CFviDrawPatternModify1.MaskBit = FVIL.Data.Pattern.MaskBit.MSB
        CFviDrawPatternModify1.MaskCursorMode = FVIL.GDI.MaskCursorMode.Document
        CFviDrawPatternModify1.MaskCursorSize = New System.Drawing.Size(1, 1)
        CFviDrawPatternModify1.Scaling = True
        CFviDrawPatternModify1.ScalingMode = FVIL.GDI.ScalingMode.Magnification
        CFviDisplay1.OverlayPatternModify = CFviDrawPatternModify1
        CFviDrawPatternRegist1.Active = False
        CFviGdiPoint1.BkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CFviGdiPoint1.BkMode = FVIL.GDI.BkMode.Transparent
        CFviGdiBrush9.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CFviGdiBrush9.Hatch = FVIL.GDI.HatchStyle.Horizontal
        CFviGdiBrush9.Style = FVIL.GDI.BrushStyle.Transparent
        CFviGdiPoint1.Brush = CFviGdiBrush9
        CFviGdiPoint1.Enable = True
        CFviGdiPen5.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CFviGdiPen5.Style = FVIL.GDI.PenStyle.Solid
        CFviGdiPen5.Width = CType(1UI, UInteger)
        CFviGdiPoint1.Pen = CFviGdiPen5
        CFviGdiPoint1.Select = False
        CFviGdiPoint1.Size = New System.Drawing.Size(10, 10)
        CFviGdiPoint1.Style = FVIL.GDI.FigureStyle.Cross
        CFviGdiPoint1.X = 10.0R
        CFviGdiPoint1.Y = 10.0R
        CFviDrawPatternRegist1.CenterMark = CFviGdiPoint1
        CFviDrawPatternRegist1.Enable = False
        CFviDrawPatternRegist1Regist.BkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CFviDrawPatternRegist1Regist.BkMode = FVIL.GDI.BkMode.Transparent
        CFviDrawPatternRegist1Regist.Bottom = 100.0R
        CFviGdiBrush8.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CFviGdiBrush8.Hatch = FVIL.GDI.HatchStyle.Horizontal
        CFviGdiBrush8.Style = FVIL.GDI.BrushStyle.Transparent
        CFviDrawPatternRegist1Regist.Brush = CFviGdiBrush8
        CFviDrawPatternRegist1Regist.Enable = True
        CFviDrawPatternRegist1Regist.FillAlpha = CType(63, Byte)
        CFviDrawPatternRegist1Regist.FillColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        CFviDrawPatternRegist1Regist.FillEnable = True
        CFviDrawPatternRegist1Regist.Left = 10.0R
        CFviGdiPen4.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        CFviGdiPen4.Style = FVIL.GDI.PenStyle.Solid
        CFviGdiPen4.Width = CType(1UI, UInteger)
        CFviDrawPatternRegist1Regist.Pen = CFviGdiPen4
        CFviDrawPatternRegist1Regist.Right = 100.0R
        CFviDrawPatternRegist1Regist.RoundSize = New System.Drawing.Size(0, 0)
        CFviDrawPatternRegist1Regist.Select = False
        CFviDrawPatternRegist1Regist.Top = 10.0R
        CFviDrawPatternRegist1.RegistRect = CFviDrawPatternRegist1Regist
        CFviDrawPatternRegist1.Scaling = True
        CFviDrawPatternRegist1.ScalingMode = FVIL.GDI.ScalingMode.BoxBottomRight
        CFviDisplay1.OverlayPatternRegist = CFviDrawPatternRegist1
        CFviDrawProcarea1.Active = False
        CFviDrawProcarea1.Enable = False
        CFviDrawProcarea1.Scaling = False
        CFviDrawProcarea1.ScalingMode = FVIL.GDI.ScalingMode.Magnification
        CFviDisplay1.OverlayProcarea = CFviDrawProcarea1
        CFviDisplay1.PixelMode = FVIL.PixelMode.Gray8
        Me.CFviImageView1.Display = CFviDisplay1
        Me.CFviImageView1.EnableMouseGrip = False
        Me.CFviImageView1.EnableScrollBar = True
        Me.CFviImageView1.FocusMode = FVIL.Forms.FocusMode.KeepMagnification
        Me.CFviImageView1.Image = Nothing
        Me.CFviImageView1.Location = New System.Drawing.Point(3, 3)
        Me.CFviImageView1.Name = "CFviImageView1"
        Me.CFviImageView1.Size = New System.Drawing.Size(624, 572)
        Me.CFviImageView1.TabIndex = 0
        '
        'TextBoxTime
        '
        Me.TextBoxTime.Location = New System.Drawing.Point(12, 17)
        Me.TextBoxTime.Name = "TextBoxTime"
        Me.TextBoxTime.ReadOnly = True
        Me.TextBoxTime.Size = New System.Drawing.Size(65, 19)
        Me.TextBoxTime.TabIndex = 8
        Me.TextBoxTime.TabStop = False
        Me.TextBoxTime.Text = "0"
        Me.TextBoxTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(77, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 12)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "ms"
        '
        'ButtonGrabOne
        '
        Me.ButtonGrabOne.Location = New System.Drawing.Point(96, 12)
        Me.ButtonGrabOne.Name = "ButtonGrabOne"
        Me.ButtonGrabOne.Size = New System.Drawing.Size(85, 28)
        Me.ButtonGrabOne.TabIndex = 0
        Me.ButtonGrabOne.Text = "Grab One"
        Me.ButtonGrabOne.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ButtonMinus)
        Me.GroupBox3.Controls.Add(Me.ButtonPlus)
        Me.GroupBox3.Controls.Add(Me.ButtonFit)
        Me.GroupBox3.Controls.Add(Me.ButtonMag1)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 465)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(250, 59)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Display Size"
        '
        'ButtonMinus
        '
        Me.ButtonMinus.Location = New System.Drawing.Point(184, 18)
        Me.ButtonMinus.Name = "ButtonMinus"
        Me.ButtonMinus.Size = New System.Drawing.Size(47, 31)
        Me.ButtonMinus.TabIndex = 3
        Me.ButtonMinus.Text = "－"
        Me.ButtonMinus.UseVisualStyleBackColor = True
        '
        'ButtonPlus
        '
        Me.ButtonPlus.Location = New System.Drawing.Point(129, 18)
        Me.ButtonPlus.Name = "ButtonPlus"
        Me.ButtonPlus.Size = New System.Drawing.Size(47, 31)
        Me.ButtonPlus.TabIndex = 2
        Me.ButtonPlus.Text = "＋"
        Me.ButtonPlus.UseVisualStyleBackColor = True
        '
        'ButtonFit
        '
        Me.ButtonFit.Location = New System.Drawing.Point(74, 18)
        Me.ButtonFit.Name = "ButtonFit"
        Me.ButtonFit.Size = New System.Drawing.Size(47, 31)
        Me.ButtonFit.TabIndex = 1
        Me.ButtonFit.Text = "Fit"
        Me.ButtonFit.UseVisualStyleBackColor = True
        '
        'ButtonMag1
        '
        Me.ButtonMag1.Location = New System.Drawing.Point(19, 18)
        Me.ButtonMag1.Name = "ButtonMag1"
        Me.ButtonMag1.Size = New System.Drawing.Size(47, 31)
        Me.ButtonMag1.TabIndex = 0
        Me.ButtonMag1.Text = "x１"
        Me.ButtonMag1.UseVisualStyleBackColor = True
        '
        'CheckBoxAscope
        '
        Me.CheckBoxAscope.AutoSize = True
        Me.CheckBoxAscope.Location = New System.Drawing.Point(199, 539)
        Me.CheckBoxAscope.Name = "CheckBoxAscope"
        Me.CheckBoxAscope.Size = New System.Drawing.Size(62, 16)
        Me.CheckBoxAscope.TabIndex = 7
        Me.CheckBoxAscope.Text = "Ascope"
        Me.CheckBoxAscope.UseVisualStyleBackColor = True
        '
        'ButtonSaveImage
        '
        Me.ButtonSaveImage.Location = New System.Drawing.Point(34, 539)
        Me.ButtonSaveImage.Name = "ButtonSaveImage"
        Me.ButtonSaveImage.Size = New System.Drawing.Size(102, 27)
        Me.ButtonSaveImage.TabIndex = 6
        Me.ButtonSaveImage.Text = "Save Image"
        Me.ButtonSaveImage.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ButtonAutoExecute)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ButtonRegistration)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ButtonExecute)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ButtonLoadFile)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ButtonSaveImage)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TextBoxTime)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CheckBoxAscope)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ButtonGrabOne)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.CFviImageView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(912, 578)
        Me.SplitContainer1.SplitterDistance = 278
        Me.SplitContainer1.TabIndex = 11
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComboBoxSamplingMode)
        Me.GroupBox2.Controls.Add(Me.label8)
        Me.GroupBox2.Controls.Add(Me.TextBoxOffsetY)
        Me.GroupBox2.Controls.Add(Me.TextBoxOffsetX)
        Me.GroupBox2.Controls.Add(Me.TextBoxLength)
        Me.GroupBox2.Controls.Add(Me.NumericUpDownNumber)
        Me.GroupBox2.Controls.Add(Me.NumericUpDownTimes)
        Me.GroupBox2.Controls.Add(Me.ComboBoxModelType)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 127)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(250, 210)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Camera Calibration Parameter"
        '
        'ComboBoxSamplingMode
        '
        Me.ComboBoxSamplingMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSamplingMode.FormattingEnabled = True
        Me.ComboBoxSamplingMode.Location = New System.Drawing.Point(102, 178)
        Me.ComboBoxSamplingMode.Name = "ComboBoxSamplingMode"
        Me.ComboBoxSamplingMode.Size = New System.Drawing.Size(135, 20)
        Me.ComboBoxSamplingMode.TabIndex = 28
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(17, 181)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(83, 12)
        Me.label8.TabIndex = 27
        Me.label8.Text = "濃度補間方法："
        '
        'TextBoxOffsetY
        '
        Me.TextBoxOffsetY.Location = New System.Drawing.Point(153, 153)
        Me.TextBoxOffsetY.Name = "TextBoxOffsetY"
        Me.TextBoxOffsetY.Size = New System.Drawing.Size(84, 19)
        Me.TextBoxOffsetY.TabIndex = 26
        Me.TextBoxOffsetY.Text = "0.0"
        Me.TextBoxOffsetY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBoxOffsetX
        '
        Me.TextBoxOffsetX.Location = New System.Drawing.Point(153, 128)
        Me.TextBoxOffsetX.Name = "TextBoxOffsetX"
        Me.TextBoxOffsetX.Size = New System.Drawing.Size(84, 19)
        Me.TextBoxOffsetX.TabIndex = 25
        Me.TextBoxOffsetX.Text = "0.0"
        Me.TextBoxOffsetX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBoxLength
        '
        Me.TextBoxLength.Location = New System.Drawing.Point(153, 103)
        Me.TextBoxLength.Name = "TextBoxLength"
        Me.TextBoxLength.Size = New System.Drawing.Size(84, 19)
        Me.TextBoxLength.TabIndex = 24
        Me.TextBoxLength.Text = "1.0"
        Me.TextBoxLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'NumericUpDownNumber
        '
        Me.NumericUpDownNumber.Location = New System.Drawing.Point(153, 78)
        Me.NumericUpDownNumber.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.NumericUpDownNumber.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NumericUpDownNumber.Name = "NumericUpDownNumber"
        Me.NumericUpDownNumber.Size = New System.Drawing.Size(84, 19)
        Me.NumericUpDownNumber.TabIndex = 23
        Me.NumericUpDownNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownNumber.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'NumericUpDownTimes
        '
        Me.NumericUpDownTimes.Location = New System.Drawing.Point(153, 24)
        Me.NumericUpDownTimes.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.NumericUpDownTimes.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownTimes.Name = "NumericUpDownTimes"
        Me.NumericUpDownTimes.Size = New System.Drawing.Size(84, 19)
        Me.NumericUpDownTimes.TabIndex = 22
        Me.NumericUpDownTimes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownTimes.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ComboBoxModelType
        '
        Me.ComboBoxModelType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxModelType.FormattingEnabled = True
        Me.ComboBoxModelType.Location = New System.Drawing.Point(83, 50)
        Me.ComboBoxModelType.Name = "ComboBoxModelType"
        Me.ComboBoxModelType.Size = New System.Drawing.Size(154, 20)
        Me.ComboBoxModelType.TabIndex = 21
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(17, 156)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(139, 12)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "モデル原点オフセットY(mm)："
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 131)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(139, 12)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "モデル原点オフセットX(mm)："
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 106)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 12)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "モデルの単位長さ(mm)："
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(105, 12)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "円の縦横方向個数："
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 12)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "モデル種別："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 12)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "撮像枚数："
        '
        'ButtonLoadFile
        '
        Me.ButtonLoadFile.Location = New System.Drawing.Point(187, 12)
        Me.ButtonLoadFile.Name = "ButtonLoadFile"
        Me.ButtonLoadFile.Size = New System.Drawing.Size(85, 28)
        Me.ButtonLoadFile.TabIndex = 10
        Me.ButtonLoadFile.Text = "Load File"
        Me.ButtonLoadFile.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.NumericUpDownExposure)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.ComboBoxTrigger)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 49)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(250, 72)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Trigger"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(225, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 12)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "us"
        '
        'NumericUpDownExposure
        '
        Me.NumericUpDownExposure.Location = New System.Drawing.Point(117, 44)
        Me.NumericUpDownExposure.Maximum = New Decimal(New Integer() {3276750, 0, 0, 0})
        Me.NumericUpDownExposure.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownExposure.Name = "NumericUpDownExposure"
        Me.NumericUpDownExposure.Size = New System.Drawing.Size(107, 19)
        Me.NumericUpDownExposure.TabIndex = 2
        Me.NumericUpDownExposure.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownExposure.ThousandsSeparator = True
        Me.NumericUpDownExposure.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(15, 46)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(91, 12)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Video Exposure："
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(15, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(78, 12)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Trigger Mode："
        '
        'ComboBoxTrigger
        '
        Me.ComboBoxTrigger.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTrigger.FormattingEnabled = True
        Me.ComboBoxTrigger.Location = New System.Drawing.Point(117, 18)
        Me.ComboBoxTrigger.Name = "ComboBoxTrigger"
        Me.ComboBoxTrigger.Size = New System.Drawing.Size(120, 20)
        Me.ComboBoxTrigger.TabIndex = 1
        '
        'ButtonAutoExecute
        '
        Me.ButtonAutoExecute.Location = New System.Drawing.Point(32, 422)
        Me.ButtonAutoExecute.Name = "ButtonAutoExecute"
        Me.ButtonAutoExecute.Size = New System.Drawing.Size(212, 25)
        Me.ButtonAutoExecute.TabIndex = 29
        Me.ButtonAutoExecute.Text = "自動実行"
        Me.ButtonAutoExecute.UseVisualStyleBackColor = True
        '
        'ButtonRegistration
        '
        Me.ButtonRegistration.Enabled = False
        Me.ButtonRegistration.Location = New System.Drawing.Point(32, 352)
        Me.ButtonRegistration.Name = "ButtonRegistration"
        Me.ButtonRegistration.Size = New System.Drawing.Size(212, 25)
        Me.ButtonRegistration.TabIndex = 28
        Me.ButtonRegistration.Text = "キャリブレーションテンプレート登録"
        Me.ButtonRegistration.UseVisualStyleBackColor = True
        '
        'ButtonExecute
        '
        Me.ButtonExecute.Enabled = False
        Me.ButtonExecute.Location = New System.Drawing.Point(32, 387)
        Me.ButtonExecute.Name = "ButtonExecute"
        Me.ButtonExecute.Size = New System.Drawing.Size(212, 25)
        Me.ButtonExecute.TabIndex = 27
        Me.ButtonExecute.Text = "歪み補正実行"
        Me.ButtonExecute.UseVisualStyleBackColor = True
        '
        'Form_Calibration_SAMPLE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(912, 578)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "Form_Calibration_SAMPLE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Camera Calibration Sample"
        Me.GroupBox3.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NumericUpDownNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownTimes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumericUpDownExposure, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CFviImageView1 As FVIL.Forms.CFviImageView
    Friend WithEvents TextBoxTime As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonGrabOne As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonMinus As System.Windows.Forms.Button
    Friend WithEvents ButtonPlus As System.Windows.Forms.Button
    Friend WithEvents ButtonFit As System.Windows.Forms.Button
    Friend WithEvents ButtonMag1 As System.Windows.Forms.Button
    Friend WithEvents CheckBoxAscope As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonSaveImage As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownExposure As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTrigger As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonLoadFile As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents ComboBoxSamplingMode As System.Windows.Forms.ComboBox
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents TextBoxOffsetY As System.Windows.Forms.TextBox
    Private WithEvents TextBoxOffsetX As System.Windows.Forms.TextBox
    Private WithEvents TextBoxLength As System.Windows.Forms.TextBox
    Private WithEvents NumericUpDownNumber As System.Windows.Forms.NumericUpDown
    Private WithEvents NumericUpDownTimes As System.Windows.Forms.NumericUpDown
    Private WithEvents ComboBoxModelType As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents ButtonAutoExecute As System.Windows.Forms.Button
    Private WithEvents ButtonRegistration As System.Windows.Forms.Button
    Private WithEvents ButtonExecute As System.Windows.Forms.Button
End Class
