<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class S01F_PhieuXuatKho
    Inherits sys_InheritsForm.Template_4

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(S01F_PhieuXuatKho))
        Me.txtID1 = New sg_Controls.sg_TextBox()
        Me.txtTongTien = New sg_Controls.sg_TextBox()
        Me.g = New sg_Controls.sg_Grid()
        Me.txtID2 = New sg_Controls.sg_TextBox()
        Me.txtGhiChu = New sg_Controls.sg_TextBox()
        Me.cboTrangThaiCT = New sg_Controls.sg_ComboTwoCol()
        Me.cboLoaiCT = New sg_Controls.sg_ComboTwoCol()
        Me.cboMaKH = New sg_Controls.sg_ComboTwoCol()
        Me.dtpNgayHT = New sg_Controls.sg_DateTimePicker()
        Me.cboMaNV = New sg_Controls.sg_ComboTwoCol()
        Me.dtpNgayLap = New sg_Controls.sg_DateTimePicker()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnF3 = New System.Windows.Forms.Button()
        Me.btnF2 = New System.Windows.Forms.Button()
        Me.btnF4 = New System.Windows.Forms.Button()
        Me.btnF5 = New System.Windows.Forms.Button()
        Me.btnF9 = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTongSL = New sg_Controls.sg_TextBox()
        Me.lblRefesh = New System.Windows.Forms.LinkLabel()
        Me.LnkKhoaSo = New System.Windows.Forms.LinkLabel()
        Me.chkKhoaSo = New sg_Controls.sg_CheckBox()
        CType(Me.g, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnF1
        '
        Me.btnF1.TabIndex = 15
        '
        'btnF11
        '
        Me.btnF11.TabIndex = 16
        '
        'btnESC
        '
        Me.btnESC.TabIndex = 7
        '
        'txtID1
        '
        Me.txtID1.aaAcceptNextControl = True
        Me.txtID1.aaBorderLine = False
        Me.txtID1.aaCustomFormat = "##,##0.########"
        Me.txtID1.aaDecimalPoint = False
        Me.txtID1.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtID1.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtID1.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtID1.aaFormatThousands = False
        Me.txtID1.aaLabel = "Mã phiếu(ẩn)"
        Me.txtID1.aaLabelSize = 10
        Me.txtID1.aaLabelWidth = 90
        Me.txtID1.aaMultiline = False
        Me.txtID1.aaOnlyNumber = False
        Me.txtID1.aaReadOnly = False
        Me.txtID1.aaSelectAllFocus = True
        Me.txtID1.aaText = ""
        Me.txtID1.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtID1.aaVisibleText = True
        Me.txtID1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtID1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID1.Location = New System.Drawing.Point(177, 448)
        Me.txtID1.Name = "txtID1"
        Me.txtID1.Size = New System.Drawing.Size(146, 24)
        Me.txtID1.TabIndex = 17
        Me.txtID1.TabStop = False
        Me.txtID1.Visible = False
        '
        'txtTongTien
        '
        Me.txtTongTien.aaAcceptNextControl = True
        Me.txtTongTien.aaBorderLine = False
        Me.txtTongTien.aaCustomFormat = "##,##0.########"
        Me.txtTongTien.aaDecimalPoint = False
        Me.txtTongTien.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTongTien.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTongTien.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTongTien.aaFormatThousands = True
        Me.txtTongTien.aaLabel = "Tiền hàng"
        Me.txtTongTien.aaLabelSize = 10
        Me.txtTongTien.aaLabelWidth = 90
        Me.txtTongTien.aaMultiline = False
        Me.txtTongTien.aaOnlyNumber = True
        Me.txtTongTien.aaReadOnly = True
        Me.txtTongTien.aaSelectAllFocus = True
        Me.txtTongTien.aaText = "0"
        Me.txtTongTien.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTongTien.aaVisibleText = True
        Me.txtTongTien.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTongTien.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTongTien.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTongTien.Location = New System.Drawing.Point(488, 503)
        Me.txtTongTien.Name = "txtTongTien"
        Me.txtTongTien.Size = New System.Drawing.Size(286, 24)
        Me.txtTongTien.TabIndex = 8
        '
        'g
        '
        Me.g.aaColNotNull = "ID1,MaHang"
        Me.g.aaCopy = False
        Me.g.aaPaste = False
        Me.g.AllowAddNew = True
        Me.g.AllowDelete = True
        Me.g.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.g.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.g.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.g.ColumnInfo = resources.GetString("g.ColumnInfo")
        Me.g.DragMode = C1.Win.C1FlexGrid.DragModeEnum.AutomaticMove
        Me.g.ExtendLastCol = True
        Me.g.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.g.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcrossOut
        Me.g.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcrossOut
        Me.g.Location = New System.Drawing.Point(8, 110)
        Me.g.Name = "g"
        Me.g.Rows.DefaultSize = 20
        Me.g.Size = New System.Drawing.Size(770, 387)
        Me.g.StyleInfo = resources.GetString("g.StyleInfo")
        Me.g.TabIndex = 1
        '
        'txtID2
        '
        Me.txtID2.aaAcceptNextControl = True
        Me.txtID2.aaBorderLine = False
        Me.txtID2.aaCustomFormat = "##,##0.########"
        Me.txtID2.aaDecimalPoint = False
        Me.txtID2.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtID2.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtID2.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtID2.aaFormatThousands = False
        Me.txtID2.aaLabel = "Mã phiếu"
        Me.txtID2.aaLabelSize = 10
        Me.txtID2.aaLabelWidth = 90
        Me.txtID2.aaMultiline = False
        Me.txtID2.aaOnlyNumber = False
        Me.txtID2.aaReadOnly = False
        Me.txtID2.aaSelectAllFocus = True
        Me.txtID2.aaText = ""
        Me.txtID2.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtID2.aaVisibleText = True
        Me.txtID2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtID2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtID2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID2.Location = New System.Drawing.Point(10, 8)
        Me.txtID2.Name = "txtID2"
        Me.txtID2.Size = New System.Drawing.Size(361, 24)
        Me.txtID2.TabIndex = 0
        '
        'txtGhiChu
        '
        Me.txtGhiChu.aaAcceptNextControl = True
        Me.txtGhiChu.aaBorderLine = False
        Me.txtGhiChu.aaCustomFormat = "##,##0.########"
        Me.txtGhiChu.aaDecimalPoint = False
        Me.txtGhiChu.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGhiChu.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGhiChu.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtGhiChu.aaFormatThousands = False
        Me.txtGhiChu.aaLabel = "Diễn giải"
        Me.txtGhiChu.aaLabelSize = 10
        Me.txtGhiChu.aaLabelWidth = 90
        Me.txtGhiChu.aaMultiline = False
        Me.txtGhiChu.aaOnlyNumber = False
        Me.txtGhiChu.aaReadOnly = False
        Me.txtGhiChu.aaSelectAllFocus = True
        Me.txtGhiChu.aaText = ""
        Me.txtGhiChu.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtGhiChu.aaVisibleText = True
        Me.txtGhiChu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGhiChu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtGhiChu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGhiChu.Location = New System.Drawing.Point(7, 54)
        Me.txtGhiChu.Name = "txtGhiChu"
        Me.txtGhiChu.Size = New System.Drawing.Size(360, 24)
        Me.txtGhiChu.TabIndex = 2
        '
        'cboTrangThaiCT
        '
        Me.cboTrangThaiCT.aaAcceptNextControl = True
        Me.cboTrangThaiCT.aaBorderLine = False
        Me.cboTrangThaiCT.aaCodeWidth = 100
        Me.cboTrangThaiCT.aaField3 = ""
        Me.cboTrangThaiCT.aaField4 = ""
        Me.cboTrangThaiCT.aaField5 = ""
        Me.cboTrangThaiCT.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboTrangThaiCT.aaLabel = "Trạng thái"
        Me.cboTrangThaiCT.aaLabelWidth = 100
        Me.cboTrangThaiCT.aaListColWidth = "100,100,100,100"
        Me.cboTrangThaiCT.aaMaxDropDownItems = 6
        Me.cboTrangThaiCT.aaSelectIndex = -1
        Me.cboTrangThaiCT.aaValueCode = ""
        Me.cboTrangThaiCT.aaValueName = ""
        Me.cboTrangThaiCT.aaVisibleAddNew = False
        Me.cboTrangThaiCT.aaVisibleText = True
        Me.cboTrangThaiCT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboTrangThaiCT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTrangThaiCT.Location = New System.Drawing.Point(21, 447)
        Me.cboTrangThaiCT.Name = "cboTrangThaiCT"
        Me.cboTrangThaiCT.Size = New System.Drawing.Size(150, 24)
        Me.cboTrangThaiCT.TabIndex = 14
        Me.cboTrangThaiCT.TabStop = False
        Me.cboTrangThaiCT.Tag = "N"
        Me.cboTrangThaiCT.Visible = False
        '
        'cboLoaiCT
        '
        Me.cboLoaiCT.aaAcceptNextControl = True
        Me.cboLoaiCT.aaBorderLine = False
        Me.cboLoaiCT.aaCodeWidth = 100
        Me.cboLoaiCT.aaField3 = ""
        Me.cboLoaiCT.aaField4 = ""
        Me.cboLoaiCT.aaField5 = ""
        Me.cboLoaiCT.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboLoaiCT.aaLabel = "Loại chứng từ"
        Me.cboLoaiCT.aaLabelWidth = 90
        Me.cboLoaiCT.aaListColWidth = "100,100,100,100"
        Me.cboLoaiCT.aaMaxDropDownItems = 6
        Me.cboLoaiCT.aaSelectIndex = -1
        Me.cboLoaiCT.aaValueCode = ""
        Me.cboLoaiCT.aaValueName = ""
        Me.cboLoaiCT.aaVisibleAddNew = False
        Me.cboLoaiCT.aaVisibleText = True
        Me.cboLoaiCT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLoaiCT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboLoaiCT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLoaiCT.Location = New System.Drawing.Point(7, 8)
        Me.cboLoaiCT.Name = "cboLoaiCT"
        Me.cboLoaiCT.Size = New System.Drawing.Size(360, 24)
        Me.cboLoaiCT.TabIndex = 0
        Me.cboLoaiCT.TabStop = False
        Me.cboLoaiCT.Tag = ""
        '
        'cboMaKH
        '
        Me.cboMaKH.aaAcceptNextControl = True
        Me.cboMaKH.aaBorderLine = False
        Me.cboMaKH.aaCodeWidth = 100
        Me.cboMaKH.aaField3 = ""
        Me.cboMaKH.aaField4 = ""
        Me.cboMaKH.aaField5 = ""
        Me.cboMaKH.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaKH.aaLabel = "Đối tác"
        Me.cboMaKH.aaLabelWidth = 90
        Me.cboMaKH.aaListColWidth = "100,100,100,100"
        Me.cboMaKH.aaMaxDropDownItems = 6
        Me.cboMaKH.aaSelectIndex = -1
        Me.cboMaKH.aaValueCode = ""
        Me.cboMaKH.aaValueName = ""
        Me.cboMaKH.aaVisibleAddNew = False
        Me.cboMaKH.aaVisibleText = True
        Me.cboMaKH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaKH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaKH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaKH.Location = New System.Drawing.Point(10, 54)
        Me.cboMaKH.Name = "cboMaKH"
        Me.cboMaKH.Size = New System.Drawing.Size(361, 24)
        Me.cboMaKH.TabIndex = 3
        '
        'dtpNgayHT
        '
        Me.dtpNgayHT.aaAcceptNextControl = True
        Me.dtpNgayHT.aaBorderLine = False
        Me.dtpNgayHT.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayHT.aaLabel = "Ngày HT"
        Me.dtpNgayHT.aaLabelWidth = 70
        Me.dtpNgayHT.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2012, 6, 20, 0, 0, 0, 0), New Date(2012, 6, 20, 0, 0, 0, 0))
        Me.dtpNgayHT.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayHT.aaVisibleText = True
        Me.dtpNgayHT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpNgayHT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayHT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayHT.Location = New System.Drawing.Point(201, 31)
        Me.dtpNgayHT.Name = "dtpNgayHT"
        Me.dtpNgayHT.Size = New System.Drawing.Size(170, 24)
        Me.dtpNgayHT.TabIndex = 2
        '
        'cboMaNV
        '
        Me.cboMaNV.aaAcceptNextControl = True
        Me.cboMaNV.aaBorderLine = False
        Me.cboMaNV.aaCodeWidth = 100
        Me.cboMaNV.aaField3 = ""
        Me.cboMaNV.aaField4 = ""
        Me.cboMaNV.aaField5 = ""
        Me.cboMaNV.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaNV.aaLabel = "NV lập phiếu"
        Me.cboMaNV.aaLabelWidth = 90
        Me.cboMaNV.aaListColWidth = "100,100,100,100"
        Me.cboMaNV.aaMaxDropDownItems = 6
        Me.cboMaNV.aaSelectIndex = -1
        Me.cboMaNV.aaValueCode = ""
        Me.cboMaNV.aaValueName = ""
        Me.cboMaNV.aaVisibleAddNew = False
        Me.cboMaNV.aaVisibleText = True
        Me.cboMaNV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaNV.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaNV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaNV.Location = New System.Drawing.Point(7, 31)
        Me.cboMaNV.Name = "cboMaNV"
        Me.cboMaNV.Size = New System.Drawing.Size(360, 24)
        Me.cboMaNV.TabIndex = 1
        '
        'dtpNgayLap
        '
        Me.dtpNgayLap.aaAcceptNextControl = True
        Me.dtpNgayLap.aaBorderLine = False
        Me.dtpNgayLap.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayLap.aaLabel = "Ngày lập"
        Me.dtpNgayLap.aaLabelWidth = 90
        Me.dtpNgayLap.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2012, 6, 20, 0, 0, 0, 0), New Date(2012, 6, 20, 0, 0, 0, 0))
        Me.dtpNgayLap.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayLap.aaVisibleText = True
        Me.dtpNgayLap.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayLap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayLap.Location = New System.Drawing.Point(10, 31)
        Me.dtpNgayLap.Name = "dtpNgayLap"
        Me.dtpNgayLap.Size = New System.Drawing.Size(190, 24)
        Me.dtpNgayLap.TabIndex = 1
        '
        'btnF3
        '
        Me.btnF3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF3.Image = CType(resources.GetObject("btnF3.Image"), System.Drawing.Image)
        Me.btnF3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF3.Location = New System.Drawing.Point(345, 532)
        Me.btnF3.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF3.Name = "btnF3"
        Me.btnF3.Size = New System.Drawing.Size(64, 25)
        Me.btnF3.TabIndex = 2
        Me.btnF3.Text = "Thêm mới"
        Me.btnF3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF3, "F3")
        Me.btnF3.UseVisualStyleBackColor = True
        '
        'btnF2
        '
        Me.btnF2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF2.Image = CType(resources.GetObject("btnF2.Image"), System.Drawing.Image)
        Me.btnF2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF2.Location = New System.Drawing.Point(475, 532)
        Me.btnF2.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF2.Name = "btnF2"
        Me.btnF2.Size = New System.Drawing.Size(64, 25)
        Me.btnF2.TabIndex = 4
        Me.btnF2.Text = "Sửa"
        Me.btnF2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF2, "F2")
        Me.btnF2.UseVisualStyleBackColor = True
        '
        'btnF4
        '
        Me.btnF4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF4.Image = CType(resources.GetObject("btnF4.Image"), System.Drawing.Image)
        Me.btnF4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF4.Location = New System.Drawing.Point(410, 532)
        Me.btnF4.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF4.Name = "btnF4"
        Me.btnF4.Size = New System.Drawing.Size(64, 25)
        Me.btnF4.TabIndex = 3
        Me.btnF4.Text = "Lưu"
        Me.btnF4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF4, "F4")
        Me.btnF4.UseVisualStyleBackColor = True
        '
        'btnF5
        '
        Me.btnF5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF5.Image = CType(resources.GetObject("btnF5.Image"), System.Drawing.Image)
        Me.btnF5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF5.Location = New System.Drawing.Point(539, 532)
        Me.btnF5.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF5.Name = "btnF5"
        Me.btnF5.Size = New System.Drawing.Size(64, 25)
        Me.btnF5.TabIndex = 5
        Me.btnF5.Text = "Xoá"
        Me.btnF5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF5, "F5")
        Me.btnF5.UseVisualStyleBackColor = True
        '
        'btnF9
        '
        Me.btnF9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF9.Image = CType(resources.GetObject("btnF9.Image"), System.Drawing.Image)
        Me.btnF9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF9.Location = New System.Drawing.Point(614, 532)
        Me.btnF9.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnF9.Name = "btnF9"
        Me.btnF9.Size = New System.Drawing.Size(65, 25)
        Me.btnF9.TabIndex = 6
        Me.btnF9.Text = "In ấn"
        Me.btnF9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF9, "F9")
        Me.btnF9.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(1, 2)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboMaKH)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtID2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpNgayLap)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpNgayHT)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.LnkKhoaSo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.chkKhoaSo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboMaNV)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtGhiChu)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboLoaiCT)
        Me.SplitContainer1.Size = New System.Drawing.Size(782, 104)
        Me.SplitContainer1.SplitterDistance = 391
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(374, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 16)
        Me.Label3.TabIndex = 121
        Me.Label3.Tag = "s,l"
        Me.Label3.Text = "*"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(369, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 16)
        Me.Label2.TabIndex = 22
        Me.Label2.Tag = "s,l"
        Me.Label2.Text = "*"
        '
        'txtTongSL
        '
        Me.txtTongSL.aaAcceptNextControl = True
        Me.txtTongSL.aaBorderLine = False
        Me.txtTongSL.aaCustomFormat = "##,##0.########"
        Me.txtTongSL.aaDecimalPoint = False
        Me.txtTongSL.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTongSL.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTongSL.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTongSL.aaFormatThousands = True
        Me.txtTongSL.aaLabel = "Tổng số lượng"
        Me.txtTongSL.aaLabelSize = 10
        Me.txtTongSL.aaLabelWidth = 100
        Me.txtTongSL.aaMultiline = False
        Me.txtTongSL.aaOnlyNumber = True
        Me.txtTongSL.aaReadOnly = True
        Me.txtTongSL.aaSelectAllFocus = True
        Me.txtTongSL.aaText = "0"
        Me.txtTongSL.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTongSL.aaVisibleText = True
        Me.txtTongSL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTongSL.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTongSL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTongSL.Location = New System.Drawing.Point(202, 503)
        Me.txtTongSL.Name = "txtTongSL"
        Me.txtTongSL.Size = New System.Drawing.Size(268, 24)
        Me.txtTongSL.TabIndex = 35
        '
        'lblRefesh
        '
        Me.lblRefesh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRefesh.AutoSize = True
        Me.lblRefesh.Location = New System.Drawing.Point(1, 541)
        Me.lblRefesh.Name = "lblRefesh"
        Me.lblRefesh.Size = New System.Drawing.Size(104, 16)
        Me.lblRefesh.TabIndex = 41
        Me.lblRefesh.TabStop = True
        Me.lblRefesh.Text = "Làm mới dữ liệu"
        '
        'LnkKhoaSo
        '
        Me.LnkKhoaSo.AutoSize = True
        Me.LnkKhoaSo.Location = New System.Drawing.Point(109, 82)
        Me.LnkKhoaSo.Name = "LnkKhoaSo"
        Me.LnkKhoaSo.Size = New System.Drawing.Size(114, 16)
        Me.LnkKhoaSo.TabIndex = 154
        Me.LnkKhoaSo.TabStop = True
        Me.LnkKhoaSo.Text = "Khóa sổ chứng từ"
        Me.LnkKhoaSo.Visible = False
        '
        'chkKhoaSo
        '
        Me.chkKhoaSo.aaAcceptNextControl = True
        Me.chkKhoaSo.aaChecked = False
        Me.chkKhoaSo.aaEnterNextControl = True
        Me.chkKhoaSo.aaLabel = "Khóa sổ chứng từ"
        Me.chkKhoaSo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkKhoaSo.AutoSize = True
        Me.chkKhoaSo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkKhoaSo.Location = New System.Drawing.Point(237, 80)
        Me.chkKhoaSo.Margin = New System.Windows.Forms.Padding(4)
        Me.chkKhoaSo.Name = "chkKhoaSo"
        Me.chkKhoaSo.Size = New System.Drawing.Size(128, 20)
        Me.chkKhoaSo.TabIndex = 153
        Me.chkKhoaSo.Text = "Khóa sổ chứng từ"
        Me.chkKhoaSo.UseVisualStyleBackColor = True
        '
        'S01F_PhieuXuatKho
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.lblRefesh)
        Me.Controls.Add(Me.txtTongSL)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.btnF9)
        Me.Controls.Add(Me.btnF3)
        Me.Controls.Add(Me.btnF2)
        Me.Controls.Add(Me.btnF4)
        Me.Controls.Add(Me.btnF5)
        Me.Controls.Add(Me.txtID1)
        Me.Controls.Add(Me.g)
        Me.Controls.Add(Me.cboTrangThaiCT)
        Me.Controls.Add(Me.txtTongTien)
        Me.Name = "S01F_PhieuXuatKho"
        Me.Text = "PHIEU XUAT KHO"
        Me.Controls.SetChildIndex(Me.btnF1, 0)
        Me.Controls.SetChildIndex(Me.btnF11, 0)
        Me.Controls.SetChildIndex(Me.btnESC, 0)
        Me.Controls.SetChildIndex(Me.txtTongTien, 0)
        Me.Controls.SetChildIndex(Me.cboTrangThaiCT, 0)
        Me.Controls.SetChildIndex(Me.g, 0)
        Me.Controls.SetChildIndex(Me.txtID1, 0)
        Me.Controls.SetChildIndex(Me.btnF5, 0)
        Me.Controls.SetChildIndex(Me.btnF4, 0)
        Me.Controls.SetChildIndex(Me.btnF2, 0)
        Me.Controls.SetChildIndex(Me.btnF3, 0)
        Me.Controls.SetChildIndex(Me.btnF9, 0)
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        Me.Controls.SetChildIndex(Me.txtTongSL, 0)
        Me.Controls.SetChildIndex(Me.lblRefesh, 0)
        CType(Me.g, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtID1 As sg_Controls.sg_TextBox
    Friend WithEvents txtTongTien As sg_Controls.sg_TextBox
    Friend WithEvents g As sg_Controls.sg_Grid
    Friend WithEvents txtID2 As sg_Controls.sg_TextBox
    Friend WithEvents txtGhiChu As sg_Controls.sg_TextBox
    Friend WithEvents cboTrangThaiCT As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboLoaiCT As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboMaKH As sg_Controls.sg_ComboTwoCol
    Friend WithEvents dtpNgayHT As sg_Controls.sg_DateTimePicker
    Friend WithEvents cboMaNV As sg_Controls.sg_ComboTwoCol
    Friend WithEvents dtpNgayLap As sg_Controls.sg_DateTimePicker
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents btnF3 As System.Windows.Forms.Button
    Public WithEvents btnF2 As System.Windows.Forms.Button
    Public WithEvents btnF4 As System.Windows.Forms.Button
    Public WithEvents btnF5 As System.Windows.Forms.Button
    Public WithEvents btnF9 As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTongSL As sg_Controls.sg_TextBox
    Friend WithEvents lblRefesh As System.Windows.Forms.LinkLabel
    Friend WithEvents LnkKhoaSo As System.Windows.Forms.LinkLabel
    Friend WithEvents chkKhoaSo As sg_Controls.sg_CheckBox
End Class
