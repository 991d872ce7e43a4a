<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class S01F_BK_PhieuChuyenKho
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(S01F_BK_PhieuChuyenKho))
        Me.g = New sg_Controls.sg_Grid
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnF8 = New System.Windows.Forms.Button
        Me.btnF3 = New System.Windows.Forms.Button
        Me.btnF2 = New System.Windows.Forms.Button
        Me.btnF6 = New System.Windows.Forms.Button
        Me.btnF9 = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtMaPhieu = New sg_Controls.sg_TextBox
        CType(Me.g, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnF1
        '
        Me.btnF1.TabIndex = 8
        '
        'btnF11
        '
        Me.btnF11.TabIndex = 9
        '
        'btnESC
        '
        Me.btnESC.TabIndex = 7
        '
        'g
        '
        Me.g.aaColNotNull = ""
        Me.g.AllowEditing = False
        Me.g.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.g.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.g.ColumnInfo = resources.GetString("g.ColumnInfo")
        Me.g.ExtendLastCol = True
        Me.g.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.g.Location = New System.Drawing.Point(4, 25)
        Me.g.Name = "g"
        Me.g.Rows.DefaultSize = 20
        Me.g.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.g.Size = New System.Drawing.Size(775, 503)
        Me.g.StyleInfo = resources.GetString("g.StyleInfo")
        Me.g.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(291, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(444, 17)
        Me.Label2.TabIndex = 10
        Me.Label2.Tag = "s"
        Me.Label2.Text = "Nhấn đôi chuột lên lưới hoặc nhấn phím F2 để sửa chứng từ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnF8
        '
        Me.btnF8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF8.Image = CType(resources.GetObject("btnF8.Image"), System.Drawing.Image)
        Me.btnF8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF8.Location = New System.Drawing.Point(560, 532)
        Me.btnF8.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnF8.Name = "btnF8"
        Me.btnF8.Size = New System.Drawing.Size(65, 25)
        Me.btnF8.TabIndex = 5
        Me.btnF8.Text = "Export"
        Me.btnF8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF8, "F8")
        Me.btnF8.UseVisualStyleBackColor = True
        '
        'btnF3
        '
        Me.btnF3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF3.Image = CType(resources.GetObject("btnF3.Image"), System.Drawing.Image)
        Me.btnF3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF3.Location = New System.Drawing.Point(484, 532)
        Me.btnF3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnF3.Name = "btnF3"
        Me.btnF3.Size = New System.Drawing.Size(65, 25)
        Me.btnF3.TabIndex = 4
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
        Me.btnF2.Location = New System.Drawing.Point(419, 532)
        Me.btnF2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnF2.Name = "btnF2"
        Me.btnF2.Size = New System.Drawing.Size(65, 25)
        Me.btnF2.TabIndex = 3
        Me.btnF2.Text = "Sửa"
        Me.btnF2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF2, "F2")
        Me.btnF2.UseVisualStyleBackColor = True
        '
        'btnF6
        '
        Me.btnF6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF6.Image = CType(resources.GetObject("btnF6.Image"), System.Drawing.Image)
        Me.btnF6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF6.Location = New System.Drawing.Point(353, 532)
        Me.btnF6.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnF6.Name = "btnF6"
        Me.btnF6.Size = New System.Drawing.Size(65, 25)
        Me.btnF6.TabIndex = 2
        Me.btnF6.Text = "Tìm"
        Me.btnF6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF6, "F6")
        Me.btnF6.UseVisualStyleBackColor = True
        '
        'btnF9
        '
        Me.btnF9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF9.Image = CType(resources.GetObject("btnF9.Image"), System.Drawing.Image)
        Me.btnF9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF9.Location = New System.Drawing.Point(626, 532)
        Me.btnF9.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnF9.Name = "btnF9"
        Me.btnF9.Size = New System.Drawing.Size(65, 25)
        Me.btnF9.TabIndex = 6
        Me.btnF9.Text = "In ấn"
        Me.btnF9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF9, "F9")
        Me.btnF9.UseVisualStyleBackColor = True
        Me.btnF9.Visible = False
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
        Me.txtMaPhieu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtMaPhieu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtMaPhieu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaPhieu.Location = New System.Drawing.Point(4, 534)
        Me.txtMaPhieu.Name = "txtMaPhieu"
        Me.txtMaPhieu.Size = New System.Drawing.Size(291, 24)
        Me.txtMaPhieu.TabIndex = 1
        '
        'S01F_BK_PhieuChuyenKho
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.txtMaPhieu)
        Me.Controls.Add(Me.btnF3)
        Me.Controls.Add(Me.btnF2)
        Me.Controls.Add(Me.btnF6)
        Me.Controls.Add(Me.btnF8)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.g)
        Me.Controls.Add(Me.btnF9)
        Me.Name = "S01F_BK_PhieuChuyenKho"
        Me.Text = "BANG KE PHIEU CHUYEN KHO"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.btnF9, 0)
        Me.Controls.SetChildIndex(Me.g, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.btnF8, 0)
        Me.Controls.SetChildIndex(Me.btnF6, 0)
        Me.Controls.SetChildIndex(Me.btnF2, 0)
        Me.Controls.SetChildIndex(Me.btnF3, 0)
        Me.Controls.SetChildIndex(Me.btnF1, 0)
        Me.Controls.SetChildIndex(Me.btnF11, 0)
        Me.Controls.SetChildIndex(Me.btnESC, 0)
        Me.Controls.SetChildIndex(Me.txtMaPhieu, 0)
        CType(Me.g, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents g As sg_Controls.sg_Grid
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents btnF8 As System.Windows.Forms.Button
    Public WithEvents btnF3 As System.Windows.Forms.Button
    Public WithEvents btnF2 As System.Windows.Forms.Button
    Public WithEvents btnF6 As System.Windows.Forms.Button
    Public WithEvents btnF9 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtMaPhieu As sg_Controls.sg_TextBox
End Class
