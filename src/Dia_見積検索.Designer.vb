<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dia_見積検索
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Dia_見積検索))
        Dim TipAppearance1 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim CultureInfo1 As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", False)
        Dim TextCellType12 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType13 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType14 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim Picture1 As FarPoint.Win.Picture = New FarPoint.Win.Picture(Nothing, FarPoint.Win.RenderStyle.Normal, System.Drawing.Color.Empty, 0, FarPoint.Win.HorizontalAlignment.Center, FarPoint.Win.VerticalAlignment.Center)
        Dim TextCellType15 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType16 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType3 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType17 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType18 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType19 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType20 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType4 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType21 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType22 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim ComplexBorder1 As FarPoint.Win.ComplexBorder = New FarPoint.Win.ComplexBorder(New FarPoint.Win.ComplexBorderSide(CType(6, FarPoint.Win.ComplexBorderSideStyle)))
        Dim ComplexBorder2 As FarPoint.Win.ComplexBorder = New FarPoint.Win.ComplexBorder(New FarPoint.Win.ComplexBorderSide(CType(6, FarPoint.Win.ComplexBorderSideStyle)))
        Dim ComplexBorder3 As FarPoint.Win.ComplexBorder = New FarPoint.Win.ComplexBorder(New FarPoint.Win.ComplexBorderSide(CType(6, FarPoint.Win.ComplexBorderSideStyle)))
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.txt_条件 = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btn_閉じる = New System.Windows.Forms.Button
        Me.btn_選択 = New System.Windows.Forms.Button
        Me.lbl_Message = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.spd_明細 = New FarPoint.Win.Spread.FpSpread
        Me.spd_明細_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.Panel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.spd_明細, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd_明細_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.Controls.Add(Me.spd_明細)
        Me.Panel4.Controls.Add(Me.txt_条件)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Location = New System.Drawing.Point(12, 57)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(927, 548)
        Me.Panel4.TabIndex = 0
        '
        'txt_条件
        '
        Me.txt_条件.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.txt_条件.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txt_条件.Location = New System.Drawing.Point(126, 12)
        Me.txt_条件.MaxLength = 30
        Me.txt_条件.Name = "txt_条件"
        Me.txt_条件.Size = New System.Drawing.Size(784, 21)
        Me.txt_条件.TabIndex = 0
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.Label20.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label20.Location = New System.Drawing.Point(11, 12)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(109, 21)
        Me.Label20.TabIndex = 53
        Me.Label20.Text = "条件"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.Controls.Add(Me.btn_閉じる)
        Me.Panel1.Controls.Add(Me.btn_選択)
        Me.Panel1.Location = New System.Drawing.Point(945, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(202, 605)
        Me.Panel1.TabIndex = 1
        '
        'btn_閉じる
        '
        Me.btn_閉じる.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_閉じる.Image = CType(resources.GetObject("btn_閉じる.Image"), System.Drawing.Image)
        Me.btn_閉じる.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_閉じる.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_閉じる.Location = New System.Drawing.Point(5, 544)
        Me.btn_閉じる.Name = "btn_閉じる"
        Me.btn_閉じる.Size = New System.Drawing.Size(190, 50)
        Me.btn_閉じる.TabIndex = 1
        Me.btn_閉じる.UseVisualStyleBackColor = True
        '
        'btn_選択
        '
        Me.btn_選択.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_選択.Image = CType(resources.GetObject("btn_選択.Image"), System.Drawing.Image)
        Me.btn_選択.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_選択.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_選択.Location = New System.Drawing.Point(5, 9)
        Me.btn_選択.Name = "btn_選択"
        Me.btn_選択.Size = New System.Drawing.Size(190, 50)
        Me.btn_選択.TabIndex = 0
        Me.btn_選択.UseVisualStyleBackColor = True
        '
        'lbl_Message
        '
        Me.lbl_Message.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl_Message.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.lbl_Message.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbl_Message.Location = New System.Drawing.Point(12, 9)
        Me.lbl_Message.Name = "lbl_Message"
        Me.lbl_Message.Size = New System.Drawing.Size(910, 32)
        Me.lbl_Message.TabIndex = 35
        Me.lbl_Message.Text = "メッセージを表示"
        Me.lbl_Message.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.lbl_Message)
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1147, 614)
        Me.Panel2.TabIndex = 3
        '
        'spd_明細
        '
        Me.spd_明細.About = "2.5.2012.2005"
        Me.spd_明細.AccessibleDescription = "spd_明細, Sheet1, Row 0, Column 0, No"
        Me.spd_明細.BackColor = System.Drawing.Color.Transparent
        Me.spd_明細.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.spd_明細.Location = New System.Drawing.Point(3, 39)
        Me.spd_明細.Name = "spd_明細"
        Me.spd_明細.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spd_明細.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd_明細_Sheet1})
        Me.spd_明細.Size = New System.Drawing.Size(921, 506)
        Me.spd_明細.TabIndex = 54
        TipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TipAppearance1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        TipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.spd_明細.TextTipAppearance = TipAppearance1
        Me.spd_明細.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'spd_明細_Sheet1
        '
        Me.spd_明細_Sheet1.Reset()
        Me.spd_明細_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spd_明細_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd_明細_Sheet1.ColumnCount = 6
        Me.spd_明細_Sheet1.RowCount = 3
        Me.spd_明細_Sheet1.Cells.Get(0, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(0, 0).CellType = TextCellType12
        Me.spd_明細_Sheet1.Cells.Get(0, 0).Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spd_明細_Sheet1.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(0, 0).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(0, 0).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(0, 0).Value = "No"
        Me.spd_明細_Sheet1.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(0, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(0, 1).CellType = TextCellType13
        Me.spd_明細_Sheet1.Cells.Get(0, 1).Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold)
        Me.spd_明細_Sheet1.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(0, 1).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(0, 1).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(0, 1).Value = "日付"
        Me.spd_明細_Sheet1.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(0, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Picture1.AlignHorz = FarPoint.Win.HorizontalAlignment.Center
        Picture1.AlignVert = FarPoint.Win.VerticalAlignment.Center
        Picture1.TransparencyColor = System.Drawing.Color.Empty
        Picture1.TransparencyTolerance = 0
        CType(TextCellType14, FarPoint.Win.Spread.CellType.EditBaseCellType).BackgroundImage = Picture1
        Me.spd_明細_Sheet1.Cells.Get(0, 2).CellType = TextCellType14
        Me.spd_明細_Sheet1.Cells.Get(0, 2).Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spd_明細_Sheet1.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(0, 2).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(0, 2).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(0, 2).Value = "得意先名"
        Me.spd_明細_Sheet1.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(0, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(0, 3).Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spd_明細_Sheet1.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(0, 3).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(0, 3).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(0, 3).Value = "見積金額"
        Me.spd_明細_Sheet1.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(0, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(0, 4).Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spd_明細_Sheet1.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(0, 4).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(0, 4).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(0, 4).Value = "作成者"
        Me.spd_明細_Sheet1.Cells.Get(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(0, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(0, 5).Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spd_明細_Sheet1.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(0, 5).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(0, 5).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(0, 5).Value = "見積区分"
        Me.spd_明細_Sheet1.Cells.Get(0, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(1, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(1, 0).CellType = TextCellType15
        Me.spd_明細_Sheet1.Cells.Get(1, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd_明細_Sheet1.Cells.Get(1, 0).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(1, 0).ParseFormatInfo = CType(CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo), System.IFormatProvider)
        CType(Me.spd_明細_Sheet1.Cells.Get(1, 0).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spd_明細_Sheet1.Cells.Get(1, 0).ParseFormatString = "n"
        Me.spd_明細_Sheet1.Cells.Get(1, 0).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(1, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(1, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(1, 1).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(1, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(1, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(1, 2).CellType = TextCellType16
        Me.spd_明細_Sheet1.Cells.Get(1, 2).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spd_明細_Sheet1.Cells.Get(1, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_明細_Sheet1.Cells.Get(1, 2).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(1, 2).ParseFormatInfo = CType(CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo), System.IFormatProvider)
        CType(Me.spd_明細_Sheet1.Cells.Get(1, 2).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spd_明細_Sheet1.Cells.Get(1, 2).ParseFormatString = "n"
        Me.spd_明細_Sheet1.Cells.Get(1, 2).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(1, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(1, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        NumberCellType3.DecimalPlaces = 0
        NumberCellType3.MaximumValue = 10000000
        NumberCellType3.MinimumValue = -10000000
        NumberCellType3.Separator = ","
        NumberCellType3.ShowSeparator = True
        Me.spd_明細_Sheet1.Cells.Get(1, 3).CellType = NumberCellType3
        Me.spd_明細_Sheet1.Cells.Get(1, 3).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spd_明細_Sheet1.Cells.Get(1, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd_明細_Sheet1.Cells.Get(1, 3).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(1, 3).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(1, 3).Value = "あいうえおかきくけこさしすせそたちつてとなにぬねのはひふへほまみむめも"
        Me.spd_明細_Sheet1.Cells.Get(1, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(1, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(1, 4).CellType = TextCellType17
        Me.spd_明細_Sheet1.Cells.Get(1, 4).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spd_明細_Sheet1.Cells.Get(1, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_明細_Sheet1.Cells.Get(1, 4).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(1, 4).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(1, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(1, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(1, 5).CellType = TextCellType18
        Me.spd_明細_Sheet1.Cells.Get(1, 5).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spd_明細_Sheet1.Cells.Get(1, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_明細_Sheet1.Cells.Get(1, 5).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(1, 5).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(1, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(2, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(2, 0).CellType = TextCellType19
        Me.spd_明細_Sheet1.Cells.Get(2, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd_明細_Sheet1.Cells.Get(2, 0).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(2, 0).ParseFormatInfo = CType(CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo), System.IFormatProvider)
        CType(Me.spd_明細_Sheet1.Cells.Get(2, 0).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spd_明細_Sheet1.Cells.Get(2, 0).ParseFormatString = "n"
        Me.spd_明細_Sheet1.Cells.Get(2, 0).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(2, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(2, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(2, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(2, 1).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(2, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(2, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(2, 2).CellType = TextCellType20
        Me.spd_明細_Sheet1.Cells.Get(2, 2).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.spd_明細_Sheet1.Cells.Get(2, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_明細_Sheet1.Cells.Get(2, 2).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(2, 2).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(2, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(2, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        NumberCellType4.DecimalPlaces = 0
        NumberCellType4.MaximumValue = 10000000
        NumberCellType4.MinimumValue = -10000000
        NumberCellType4.Separator = ","
        NumberCellType4.ShowSeparator = True
        Me.spd_明細_Sheet1.Cells.Get(2, 3).CellType = NumberCellType4
        Me.spd_明細_Sheet1.Cells.Get(2, 3).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.spd_明細_Sheet1.Cells.Get(2, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd_明細_Sheet1.Cells.Get(2, 3).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(2, 3).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(2, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(2, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(2, 4).CellType = TextCellType21
        Me.spd_明細_Sheet1.Cells.Get(2, 4).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.spd_明細_Sheet1.Cells.Get(2, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_明細_Sheet1.Cells.Get(2, 4).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(2, 4).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(2, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.Cells.Get(2, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.spd_明細_Sheet1.Cells.Get(2, 5).CellType = TextCellType22
        Me.spd_明細_Sheet1.Cells.Get(2, 5).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.spd_明細_Sheet1.Cells.Get(2, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_明細_Sheet1.Cells.Get(2, 5).Locked = True
        Me.spd_明細_Sheet1.Cells.Get(2, 5).TabStop = False
        Me.spd_明細_Sheet1.Cells.Get(2, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_明細_Sheet1.ColumnHeader.Visible = False
        Me.spd_明細_Sheet1.Columns.Get(0).BackColor = System.Drawing.Color.White
        Me.spd_明細_Sheet1.Columns.Get(0).Locked = True
        Me.spd_明細_Sheet1.Columns.Get(0).Width = 40.0!
        Me.spd_明細_Sheet1.Columns.Get(2).Width = 450.0!
        Me.spd_明細_Sheet1.Columns.Get(3).Width = 90.0!
        Me.spd_明細_Sheet1.Columns.Get(4).Width = 120.0!
        Me.spd_明細_Sheet1.Columns.Get(5).Width = 120.0!
        Me.spd_明細_Sheet1.FrozenRowCount = 1
        Me.spd_明細_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spd_明細_Sheet1.RowHeader.Columns.Default.Resizable = True
        Me.spd_明細_Sheet1.RowHeader.Visible = False
        Me.spd_明細_Sheet1.Rows.Get(0).Border = ComplexBorder1
        Me.spd_明細_Sheet1.Rows.Get(0).Height = 30.0!
        Me.spd_明細_Sheet1.Rows.Get(1).Border = ComplexBorder2
        Me.spd_明細_Sheet1.Rows.Get(1).Height = 30.0!
        Me.spd_明細_Sheet1.Rows.Get(2).Border = ComplexBorder3
        Me.spd_明細_Sheet1.Rows.Get(2).Height = 30.0!
        Me.spd_明細_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd_明細_Sheet1.SelectionForeColor = System.Drawing.Color.Black
        Me.spd_明細_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        Me.spd_明細.SetViewportTopRow(0, 0, 1)
        Me.spd_明細.SetActiveViewport(0, -1, 0)
        '
        'Dia_見積検索
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1147, 614)
        Me.Controls.Add(Me.Panel2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Dia_見積検索"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "見積検索"
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.spd_明細, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd_明細_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_閉じる As System.Windows.Forms.Button
    Friend WithEvents btn_選択 As System.Windows.Forms.Button
    Friend WithEvents lbl_Message As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txt_条件 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents spd_明細 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd_明細_Sheet1 As FarPoint.Win.Spread.SheetView
End Class
