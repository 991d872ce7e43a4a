Imports S01_Kho
Imports sg_Controls

''' <summary>The three lists and their filter dialogs.</summary>
Public Class ListTests

    Public Shared ReadOnly Lists As Type() = {GetType(S01F_BK_PhieuNhapKho), GetType(S01F_BK_PhieuXuatKho), GetType(S01F_BK_PhieuChuyenKho)}

    ''' <summary>Opens a list as the menu of the ERP does; its filter dialog is answered by the harness.</summary>
    Public Shared Function OpenList(ByVal i As Integer) As Form
        Dim f As Form = CType(Activator.CreateInstance(Lists(i), New sys_ConData.sys_ConData, New sg_Sercurity.sg_Sercurity, "v", "admin"), Form)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Public Shared Function Rows(ByVal list As Form) As DataTable
        Return Field(Of DataTable)(list, "dtFind")
    End Function

    ''' <summary>The dialog comes first with this month and blank choices; Nhận lists by the filters, Bỏ qua closes.</summary>
    <Fact>
    Public Sub FilterDialogFillsTheList()
        For i As Integer = 0 To 2
            Reset()
            Dim s As Screen = Screen.All(i)
            Dim id As String = Voucher.CreateSaved(s)
            Dim id2 As String = CStr(Scalar("select ID2 from S01T_PhieuNXCKho_INFO where ID1=@p0", id))
            Dim cancelled As String = Voucher.CreateSaved(s)
            Scalar("update S01T_PhieuNXCKho_INFO set Huy=1 where ID1=@p0", cancelled)
            Dim list As Form = OpenList(i)
            Assert.Equal(New Date(Today.Year, Today.Month, 1), Field(Of sg_DateTimePicker)(LastFilter, "_dtpTuNgay").aaValue)
            Assert.Equal(Today, Field(Of sg_DateTimePicker)(LastFilter, "_dtpDenNgay").aaValue.Date)
            Dim hang As sg_ComboTwoCol = Field(Of sg_ComboTwoCol)(LastFilter, "_cboMaHang")
            Assert.Equal("", hang.aaDataSource.Rows(0)("Code"))
            Assert.Equal(0, hang.aaSelectIndex)
            Assert.True(list.Visible)
            Assert.Equal(1, Rows(list).Select("ID1='" & id & "'").Length)
            Assert.Equal(0, Rows(list).Select("ID1='" & cancelled & "'").Length + Rows(list).Select("ID1 not like '" & s.IdPrefix & "%'").Length)
            ' A filter on an item the voucher lacks leaves it out.
            FilterSetup = Sub(f) Field(Of sg_ComboTwoCol)(f, "_cboMaHang").aaValueCode = "HH004"
            list = OpenList(i)
            Assert.Equal(0, Rows(list).Select("ID1='" & id & "'").Length)
            FilterSetup = Sub(f) Field(Of sg_TextBox)(f, "_txtMaPhieu").aaText = id2
            list = OpenList(i)
            Assert.Equal({id}, Rows(list).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ID1"))).ToArray)
            ' Bỏ qua closes the list instead.
            FilterSetup = Nothing
            FilterButton = "btnBoQua_Click"
            list = OpenList(i)
            Assert.False(list.Visible)
            ' So does closing the dialog otherwise, or its failing to load.
            FilterButton = "Close"
            list = OpenList(i)
            Assert.False(list.Visible)
            FilterButton = "btnNhan_Click"
            Scalar("rename table S00T_NhomHang to S00T_NhomHang_off")
            Try
                list = OpenList(i)
                Assert.False(list.Visible)
            Finally
                Scalar("rename table S00T_NhomHang_off to S00T_NhomHang")
            End Try
            Assert.Empty(Messages)
        Next
        Reset()
    End Sub

    ''' <summary>F2 opens the chosen voucher read-only, F3 a new one, F6 filters again, Mã phiếu narrows, F11 keeps the layout.</summary>
    <Fact>
    Public Sub ListActions()
        For i As Integer = 0 To 2
            Reset()
            Dim s As Screen = Screen.All(i)
            Dim id As String = Voucher.CreateSaved(s)
            Dim list As Form = OpenList(i)
            Dim g As sg_Grid = Field(Of sg_Grid)(list, "_g")
            Assert.False(g.Columns("ID1").Visible)
            Assert.Equal("Mã phiếu", g.Columns("ID2").HeaderText)
            g.Row = Rows(list).Rows.IndexOf(Rows(list).Select("ID1='" & id & "'")(0)) + 1
            Press(list, Keys.F2)
            Dim opened As Form = Application.OpenForms.Cast(Of Form).Last(Function(f) f.Name = s.Name)
            Assert.Equal(id, Field(Of sg_TextBox)(opened, "_txtID1").aaText)
            Assert.False(Field(Of Button)(opened, "_btnF4").Enabled)
            opened.Close()
            Press(list, Keys.F3)
            opened = Application.OpenForms.Cast(Of Form).Last(Function(f) f.Name = s.Name)
            Assert.True(Field(Of Button)(opened, "_btnF4").Enabled)
            Answers.Enqueue("Yes")
            opened.Close()
            ' F6 opens the dialog again; Nhận refills the list.
            Dim saved2 As String = Voucher.CreateSaved(s)
            Press(list, Keys.F6)
            Dim dialog As Form = Application.OpenForms.Cast(Of Form).Last(Function(f) f.Name.StartsWith("S01F_DKL_"))
            CallPrivate(dialog, "btnNhan_Click")
            Assert.Equal(1, Rows(list).Select("ID1='" & saved2 & "'").Length)
            ' Typing in Mã phiếu narrows the rows by ID2.
            Dim txt As sg_TextBox = Field(Of sg_TextBox)(list, "_txtMaPhieu")
            txt.aaText = CStr(Scalar("select ID2 from S01T_PhieuNXCKho_INFO where ID1=@p0", saved2))
            CallPrivate(list, "txtMaPhieu_Validated", Nothing, Nothing)
            Assert.Equal(1, Rows(list).DefaultView.Count)
            ' F11 keeps the layout under the list's key.
            Dim key As String = list.Name & ".g"
            g.Columns("GhiChu").Width = 99
            Try
                Press(list, Keys.F11)
                Assert.Equal(99, CInt(Scalar("select Width from S00T_FormatGrid where FormKey=@p0 and ColName='GhiChu'", key)))
            Finally
                Scalar("update S00T_FormatGrid set Width=150 where FormKey=@p0 and ColName='GhiChu'", key)
            End Try
            Assert.Empty(Messages)
        Next
        Reset()
    End Sub
End Class
