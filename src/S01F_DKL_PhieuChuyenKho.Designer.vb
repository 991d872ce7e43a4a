<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class S01F_DKL_PhieuChuyenKho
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(S01F_DKL_PhieuChuyenKho))
        Me.btnNhan = New System.Windows.Forms.Button()
        Me.btnBoQua = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.dtpDenNgay = New sg_Controls.sg_DateTimePicker()
        Me.dtpTuNgay = New sg_Controls.sg_DateTimePicker()
        Me.cboMaNV = New sg_Controls.sg_ComboTwoCol()
        Me.txtMaPhieu = New sg_Controls.sg_TextBox()
        Me.cboKhoXuat = New sg_Controls.sg_ComboTwoCol()
        Me.cboKhoNhap = New sg_Controls.sg_ComboTwoCol()
        Me.cboNhomHang = New sg_Controls.sg_ComboTwoCol()
        Me.cboMaHang = New sg_Controls.sg_ComboTwoCol()
        Me.SuspendLayout()
        '
        'btnF1
        '
        Me.btnF1.Location = New System.Drawing.Point(397, -1)
        Me.btnF1.TabIndex = 11
        '
        'btnF11
        '
        Me.btnF11.Location = New System.Drawing.Point(375, -1)
        Me.btnF11.TabIndex = 12
        '
        'btnESC
        '
        Me.btnESC.Location = New System.Drawing.Point(343, 300)
        Me.btnESC.Size = New System.Drawing.Size(65, 25)
        Me.btnESC.TabIndex = 10
        Me.btnESC.Visible = False
        '
        'btnNhan
        '
        Me.btnNhan.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNhan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNhan.Image = CType(resources.GetObject("btnNhan.Image"), System.Drawing.Image)
        Me.btnNhan.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNhan.Location = New System.Drawing.Point(13, 300)
        Me.btnNhan.Margin = New System.Windows.Forms.Padding(4)
        Me.btnNhan.Name = "btnNhan"
        Me.btnNhan.Size = New System.Drawing.Size(64, 25)
        Me.btnNhan.TabIndex = 8
        Me.btnNhan.Tag = "s"
        Me.btnNhan.Text = "Nhận"
        Me.btnNhan.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnNhan, "Ctrl+N")
        Me.btnNhan.UseVisualStyleBackColor = True
        '
        'btnBoQua
        '
        Me.btnBoQua.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnBoQua.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBoQua.Image = CType(resources.GetObject("btnBoQua.Image"), System.Drawing.Image)
        Me.btnBoQua.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBoQua.Location = New System.Drawing.Point(78, 300)
        Me.btnBoQua.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBoQua.Name = "btnBoQua"
        Me.btnBoQua.Size = New System.Drawing.Size(64, 25)
        Me.btnBoQua.TabIndex = 9
        Me.btnBoQua.Tag = "s"
        Me.btnBoQua.Text = "Bỏ qua"
        Me.btnBoQua.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnBoQua, "Esc")
        Me.btnBoQua.UseVisualStyleBackColor = True
        '
        'dtpDenNgay
        '
        Me.dtpDenNgay.aaAcceptNextControl = True
        Me.dtpDenNgay.aaBorderLine = False
        Me.dtpDenNgay.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpDenNgay.aaLabel = "Đến ngày"
        Me.dtpDenNgay.aaLabelWidth = 100
        Me.dtpDenNgay.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpDenNgay.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpDenNgay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDenNgay.Location = New System.Drawing.Point(13, 35)
        Me.dtpDenNgay.Name = "dtpDenNgay"
        Me.dtpDenNgay.Size = New System.Drawing.Size(238, 24)
        Me.dtpDenNgay.TabIndex = 1
        '
        'dtpTuNgay
        '
        Me.dtpTuNgay.aaAcceptNextControl = True
        Me.dtpTuNgay.aaBorderLine = False
        Me.dtpTuNgay.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpTuNgay.aaLabel = "Từ ngày"
        Me.dtpTuNgay.aaLabelWidth = 100
        Me.dtpTuNgay.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpTuNgay.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpTuNgay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpTuNgay.Location = New System.Drawing.Point(13, 12)
        Me.dtpTuNgay.Name = "dtpTuNgay"
        Me.dtpTuNgay.Size = New System.Drawing.Size(238, 24)
        Me.dtpTuNgay.TabIndex = 0
        '
        'cboMaNV
        '
        Me.cboMaNV.aaAcceptNextControl = True
        Me.cboMaNV.aaBorderLine = False
        Me.cboMaNV.aaCodeWidth = 100
        Me.cboMaNV.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaNV.aaLabel = "NV lập phiếu"
        Me.cboMaNV.aaLabelWidth = 100
        Me.cboMaNV.aaMaxDropDownItems = 4
        Me.cboMaNV.aaSelectIndex = -1
        Me.cboMaNV.aaValueCode = ""
        Me.cboMaNV.aaValueName = ""
        Me.cboMaNV.aaVisibleAddNew = False
        Me.cboMaNV.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaNV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaNV.Location = New System.Drawing.Point(13, 81)
        Me.cboMaNV.Name = "cboMaNV"
        Me.cboMaNV.Size = New System.Drawing.Size(387, 24)
        Me.cboMaNV.TabIndex = 3
        '
        'txtMaPhieu
        '
        Me.txtMaPhieu.aaAcceptNextControl = True
        Me.txtMaPhieu.aaBorderLine = False
        Me.txtMaPhieu.aaCustomFormat = "##,##0.########"
        Me.txtMaPhieu.aaDecimalPoint = False
        Me.txtMaPhieu.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaPhieu.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaPhieu.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtMaPhieu.aaFormatThousands = False
        Me.txtMaPhieu.aaLabel = "Mã phiếu"
        Me.txtMaPhieu.aaLabelSize = 10
        Me.txtMaPhieu.aaLabelWidth = 100
        Me.txtMaPhieu.aaMultiline = False
        Me.txtMaPhieu.aaOnlyNumber = False
        Me.txtMaPhieu.aaReadOnly = False
        Me.txtMaPhieu.aaSelectAllFocus = True
        Me.txtMaPhieu.aaText = ""
        Me.txtMaPhieu.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtMaPhieu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtMaPhieu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaPhieu.Location = New System.Drawing.Point(13, 58)
        Me.txtMaPhieu.Name = "txtMaPhieu"
        Me.txtMaPhieu.Size = New System.Drawing.Size(238, 24)
        Me.txtMaPhieu.TabIndex = 2
        '
        'cboKhoXuat
        '
        Me.cboKhoXuat.aaAcceptNextControl = True
        Me.cboKhoXuat.aaBorderLine = False
        Me.cboKhoXuat.aaCodeWidth = 100
        Me.cboKhoXuat.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboKhoXuat.aaLabel = "Kho xuất"
        Me.cboKhoXuat.aaLabelWidth = 100
        Me.cboKhoXuat.aaMaxDropDownItems = 4
        Me.cboKhoXuat.aaSelectIndex = -1
        Me.cboKhoXuat.aaValueCode = ""
        Me.cboKhoXuat.aaValueName = ""
        Me.cboKhoXuat.aaVisibleAddNew = False
        Me.cboKhoXuat.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboKhoXuat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKhoXuat.Location = New System.Drawing.Point(13, 104)
        Me.cboKhoXuat.Name = "cboKhoXuat"
        Me.cboKhoXuat.Size = New System.Drawing.Size(387, 24)
        Me.cboKhoXuat.TabIndex = 4
        '
        'cboKhoNhap
        '
        Me.cboKhoNhap.aaAcceptNextControl = True
        Me.cboKhoNhap.aaBorderLine = False
        Me.cboKhoNhap.aaCodeWidth = 100
        Me.cboKhoNhap.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboKhoNhap.aaLabel = "Kho nhập"
        Me.cboKhoNhap.aaLabelWidth = 100
        Me.cboKhoNhap.aaMaxDropDownItems = 4
        Me.cboKhoNhap.aaSelectIndex = -1
        Me.cboKhoNhap.aaValueCode = ""
        Me.cboKhoNhap.aaValueName = ""
        Me.cboKhoNhap.aaVisibleAddNew = False
        Me.cboKhoNhap.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboKhoNhap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKhoNhap.Location = New System.Drawing.Point(13, 127)
        Me.cboKhoNhap.Name = "cboKhoNhap"
        Me.cboKhoNhap.Size = New System.Drawing.Size(387, 24)
        Me.cboKhoNhap.TabIndex = 5
        '
        'cboNhomHang
        '
        Me.cboNhomHang.aaAcceptNextControl = True
        Me.cboNhomHang.aaBorderLine = False
        Me.cboNhomHang.aaCodeWidth = 100
        Me.cboNhomHang.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboNhomHang.aaLabel = "Nhóm hàng"
        Me.cboNhomHang.aaLabelWidth = 100
        Me.cboNhomHang.aaMaxDropDownItems = 4
        Me.cboNhomHang.aaSelectIndex = -1
        Me.cboNhomHang.aaValueCode = ""
        Me.cboNhomHang.aaValueName = ""
        Me.cboNhomHang.aaVisibleAddNew = False
        Me.cboNhomHang.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboNhomHang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNhomHang.Location = New System.Drawing.Point(13, 150)
        Me.cboNhomHang.Name = "cboNhomHang"
        Me.cboNhomHang.Size = New System.Drawing.Size(387, 24)
        Me.cboNhomHang.TabIndex = 6
        '
        'cboMaHang
        '
        Me.cboMaHang.aaAcceptNextControl = True
        Me.cboMaHang.aaBorderLine = False
        Me.cboMaHang.aaCodeWidth = 100
        Me.cboMaHang.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaHang.aaLabel = "Hàng hoá"
        Me.cboMaHang.aaLabelWidth = 100
        Me.cboMaHang.aaMaxDropDownItems = 4
        Me.cboMaHang.aaSelectIndex = -1
        Me.cboMaHang.aaValueCode = ""
        Me.cboMaHang.aaValueName = ""
        Me.cboMaHang.aaVisibleAddNew = False
        Me.cboMaHang.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaHang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaHang.Location = New System.Drawing.Point(13, 173)
        Me.cboMaHang.Name = "cboMaHang"
        Me.cboMaHang.Size = New System.Drawing.Size(387, 24)
        Me.cboMaHang.TabIndex = 7
        '
        'S01F_DKL_PhieuChuyenKho
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(421, 333)
        Me.ControlBox = False
        Me.Controls.Add(Me.cboNhomHang)
        Me.Controls.Add(Me.cboMaHang)
        Me.Controls.Add(Me.cboKhoXuat)
        Me.Controls.Add(Me.cboKhoNhap)
        Me.Controls.Add(Me.txtMaPhieu)
        Me.Controls.Add(Me.cboMaNV)
        Me.Controls.Add(Me.dtpDenNgay)
        Me.Controls.Add(Me.dtpTuNgay)
        Me.Controls.Add(Me.btnBoQua)
        Me.Controls.Add(Me.btnNhan)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "S01F_DKL_PhieuChuyenKho"
        Me.Text = "DIEU KIEN LOC PHIEU CHUYEN KHO"
        Me.Controls.SetChildIndex(Me.btnF1, 0)
        Me.Controls.SetChildIndex(Me.btnF11, 0)
        Me.Controls.SetChildIndex(Me.btnESC, 0)
        Me.Controls.SetChildIndex(Me.btnNhan, 0)
        Me.Controls.SetChildIndex(Me.btnBoQua, 0)
        Me.Controls.SetChildIndex(Me.dtpTuNgay, 0)
        Me.Controls.SetChildIndex(Me.dtpDenNgay, 0)
        Me.Controls.SetChildIndex(Me.cboMaNV, 0)
        Me.Controls.SetChildIndex(Me.txtMaPhieu, 0)
        Me.Controls.SetChildIndex(Me.cboKhoNhap, 0)
        Me.Controls.SetChildIndex(Me.cboKhoXuat, 0)
        Me.Controls.SetChildIndex(Me.cboMaHang, 0)
        Me.Controls.SetChildIndex(Me.cboNhomHang, 0)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents btnNhan As System.Windows.Forms.Button
    Public WithEvents btnBoQua As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents dtpDenNgay As sg_Controls.sg_DateTimePicker
    Friend WithEvents dtpTuNgay As sg_Controls.sg_DateTimePicker
    Friend WithEvents cboMaNV As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtMaPhieu As sg_Controls.sg_TextBox
    Friend WithEvents cboKhoXuat As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboKhoNhap As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboNhomHang As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboMaHang As sg_Controls.sg_ComboTwoCol
End Class
