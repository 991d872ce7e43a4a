<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.txtGhiChu = New sg_Controls.sg_TextBox()
        Me.cboMaNV = New sg_Controls.sg_ComboTwoCol()
        Me.cboMaKH = New sg_Controls.sg_ComboTwoCol()
        Me.txtID2 = New sg_Controls.sg_TextBox()
        Me.dtpNgayLap = New sg_Controls.sg_DateTimePicker()
        Me.dtpNgayHT = New sg_Controls.sg_DateTimePicker()
        Me.cboKhoXuat = New sg_Controls.sg_ComboTwoCol()
        Me.cboKhoNhap = New sg_Controls.sg_ComboTwoCol()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.txtGhiChu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGhiChu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtGhiChu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGhiChu.Location = New System.Drawing.Point(3, 47)
        Me.txtGhiChu.Name = "txtGhiChu"
        Me.txtGhiChu.Size = New System.Drawing.Size(375, 22)
        Me.txtGhiChu.TabIndex = 8
        '
        'cboMaNV
        '
        Me.cboMaNV.aaAcceptNextControl = True
        Me.cboMaNV.aaBorderLine = False
        Me.cboMaNV.aaCodeWidth = 100
        Me.cboMaNV.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaNV.aaLabel = "NV lập phiếu"
        Me.cboMaNV.aaLabelWidth = 90
        Me.cboMaNV.aaMaxDropDownItems = 6
        Me.cboMaNV.aaSelectIndex = -1
        Me.cboMaNV.aaValueCode = ""
        Me.cboMaNV.aaValueName = ""
        Me.cboMaNV.aaVisibleAddNew = False
        Me.cboMaNV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaNV.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaNV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaNV.Location = New System.Drawing.Point(3, 26)
        Me.cboMaNV.Name = "cboMaNV"
        Me.cboMaNV.Size = New System.Drawing.Size(375, 22)
        Me.cboMaNV.TabIndex = 7
        '
        'cboMaKH
        '
        Me.cboMaKH.aaAcceptNextControl = True
        Me.cboMaKH.aaBorderLine = False
        Me.cboMaKH.aaCodeWidth = 100
        Me.cboMaKH.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaKH.aaLabel = "Đối tác"
        Me.cboMaKH.aaLabelWidth = 90
        Me.cboMaKH.aaMaxDropDownItems = 6
        Me.cboMaKH.aaSelectIndex = -1
        Me.cboMaKH.aaValueCode = ""
        Me.cboMaKH.aaValueName = ""
        Me.cboMaKH.aaVisibleAddNew = False
        Me.cboMaKH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaKH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaKH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaKH.Location = New System.Drawing.Point(3, 5)
        Me.cboMaKH.Name = "cboMaKH"
        Me.cboMaKH.Size = New System.Drawing.Size(375, 22)
        Me.cboMaKH.TabIndex = 6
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
        Me.txtID2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtID2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID2.Location = New System.Drawing.Point(7, 5)
        Me.txtID2.Name = "txtID2"
        Me.txtID2.Size = New System.Drawing.Size(234, 22)
        Me.txtID2.TabIndex = 1
        '
        'dtpNgayLap
        '
        Me.dtpNgayLap.aaAcceptNextControl = True
        Me.dtpNgayLap.aaBorderLine = False
        Me.dtpNgayLap.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayLap.aaLabel = "Ngày lập"
        Me.dtpNgayLap.aaLabelWidth = 90
        Me.dtpNgayLap.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayLap.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayLap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayLap.Location = New System.Drawing.Point(196, 26)
        Me.dtpNgayLap.Name = "dtpNgayLap"
        Me.dtpNgayLap.Size = New System.Drawing.Size(188, 22)
        Me.dtpNgayLap.TabIndex = 2
        '
        'dtpNgayHT
        '
        Me.dtpNgayHT.aaAcceptNextControl = True
        Me.dtpNgayHT.aaBorderLine = False
        Me.dtpNgayHT.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayHT.aaLabel = "Ngày HT"
        Me.dtpNgayHT.aaLabelWidth = 90
        Me.dtpNgayHT.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayHT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayHT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayHT.Location = New System.Drawing.Point(7, 26)
        Me.dtpNgayHT.Name = "dtpNgayHT"
        Me.dtpNgayHT.Size = New System.Drawing.Size(188, 22)
        Me.dtpNgayHT.TabIndex = 3
        '
        'cboKhoXuat
        '
        Me.cboKhoXuat.aaAcceptNextControl = True
        Me.cboKhoXuat.aaBorderLine = False
        Me.cboKhoXuat.aaCodeWidth = 100
        Me.cboKhoXuat.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboKhoXuat.aaLabel = "Kho xuất"
        Me.cboKhoXuat.aaLabelWidth = 90
        Me.cboKhoXuat.aaMaxDropDownItems = 6
        Me.cboKhoXuat.aaSelectIndex = -1
        Me.cboKhoXuat.aaValueCode = ""
        Me.cboKhoXuat.aaValueName = ""
        Me.cboKhoXuat.aaVisibleAddNew = False
        Me.cboKhoXuat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboKhoXuat.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboKhoXuat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKhoXuat.Location = New System.Drawing.Point(7, 47)
        Me.cboKhoXuat.Name = "cboKhoXuat"
        Me.cboKhoXuat.Size = New System.Drawing.Size(353, 22)
        Me.cboKhoXuat.TabIndex = 4
        '
        'cboKhoNhap
        '
        Me.cboKhoNhap.aaAcceptNextControl = True
        Me.cboKhoNhap.aaBorderLine = False
        Me.cboKhoNhap.aaCodeWidth = 100
        Me.cboKhoNhap.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboKhoNhap.aaLabel = "Kho nhập"
        Me.cboKhoNhap.aaLabelWidth = 90
        Me.cboKhoNhap.aaMaxDropDownItems = 6
        Me.cboKhoNhap.aaSelectIndex = -1
        Me.cboKhoNhap.aaValueCode = ""
        Me.cboKhoNhap.aaValueName = ""
        Me.cboKhoNhap.aaVisibleAddNew = False
        Me.cboKhoNhap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboKhoNhap.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboKhoNhap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKhoNhap.Location = New System.Drawing.Point(7, 68)
        Me.cboKhoNhap.Name = "cboKhoNhap"
        Me.cboKhoNhap.Size = New System.Drawing.Size(353, 22)
        Me.cboKhoNhap.TabIndex = 5
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(5, 12)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtID2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpNgayHT)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboKhoNhap)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpNgayLap)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboKhoXuat)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtGhiChu)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboMaKH)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboMaNV)
        Me.SplitContainer1.Size = New System.Drawing.Size(773, 192)
        Me.SplitContainer1.SplitterDistance = 388
        Me.SplitContainer1.TabIndex = 77
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(364, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 16)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "*"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(366, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "*"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 484)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        Me.Controls.SetChildIndex(Me.btnF1, 0)
        Me.Controls.SetChildIndex(Me.btnF11, 0)
        Me.Controls.SetChildIndex(Me.btnESC, 0)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtID2 As sg_Controls.sg_TextBox
    Friend WithEvents dtpNgayLap As sg_Controls.sg_DateTimePicker
    Friend WithEvents dtpNgayHT As sg_Controls.sg_DateTimePicker
    Friend WithEvents cboKhoXuat As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboKhoNhap As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboMaKH As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboMaNV As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtGhiChu As sg_Controls.sg_TextBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
