Imports S01_Kho
Imports sg_Controls
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

''' <summary>Prefilled vouchers, import of receipt lines from Excel, export of the lists.</summary>
Public Class OutputTests

    ''' <summary>
    ''' Builds the given lines handed to both voucher constructors: SoLuong, GiaVon and ThanhTien
    ''' are Decimal (names starting with So or Gia, or ThanhTien), every other column is Object, and
    ''' ID1 is left empty for the voucher to fill, as the check on grid row 1 below shows.
    ''' </summary>
    Private Shared Function Lines() As DataTable
        Dim dt As New DataTable
        For Each c As String In {"ID1", "MaHang", "TenHang", "DVT", "MaKho", "TenKho", "SoLuong", "GiaVon", "ThanhTien", "STTien", "LoaiNX", "Huy", "GhiChu"}
            dt.Columns.Add(c, If(c.StartsWith("So") OrElse c.StartsWith("Gia") OrElse c = "ThanhTien", GetType(Decimal), GetType(Object)))
        Next
        ' The two lines total 10 × 1000 + 2 × 500 = 11000, the TongTien checked after the save;
        ' both carry LoaiNX 0, yet the saved rows are counted with LoaiNX = i, so the issue form
        ' writes its own LoaiNX 1 over the given value.
        dt.Rows.Add(Nothing, "HH001", "Thép cuộn D6", "kg", "KHO01", "Kho tổng", 10D, 1000D, 10000D, False, 0, 0, "từ đơn hàng")
        dt.Rows.Add(Nothing, "HH003", "Que hàn 3.2", "hộp", "KHO02", "Kho chi nhánh", 2D, 500D, 1000D, False, 0, 0, Nothing)
        Return dt
    End Function

    ''' <summary>A receipt (NHH) or issue (XHH) made from given lines holds them, takes no new rows, and saves them.</summary>
    <Fact>
    Public Sub VoucherFromGivenLinesSavesThem()
        ' Lines is called once per constructor, so each form gets its own table; index 0 is the
        ' receipt and 1 the issue, the same order as Screen.All.
        Dim made As Form() = {New S01F_PhieuNhapKho(Lines, New sys_ConData.sys_ConData, New sg_Sercurity.sg_Sercurity, "v", "admin"),
                              New S01F_PhieuXuatKho(Lines, New sys_ConData.sys_ConData, New sg_Sercurity.sg_Sercurity, "v", "admin")}
        For i As Integer = 0 To 1
            Reset()
            Dim v As New Voucher(Screen.All(i), made(i))
            Assert.Equal(If(i = 0, "NHH", "XHH"), v.Combo("cboLoaiCT").aaValueCode)
            Assert.False(v.Grid.AllowAddNew)
            Assert.Equal(2, v.Items.Rows.Count)
            Assert.Equal(v.Text("txtID1").aaText, v.Grid(1, "ID1"))
            v.FillHeader()
            Press(v.Form, Keys.F4)
            Assert.Equal({"Lưu thành công!"}, Messages.ToArray)
            Dim id As String = v.Text("txtID1").aaText
            Assert.Equal(2L, CLng(Scalar("select count(*) from S01T_PhieuNXCKho_ITEM where ID1=@p0 and LoaiNX=@p1", id, i)))
            Assert.Equal(11000D, CDec(Scalar("select TongTien from S01T_PhieuNXCKho_INFO where ID1=@p0", id)))
            ' Edited and saved again, it keeps the same lines.
            Press(v.Form, Keys.F2)
            ' Saving again after F2 must replace the two lines, not add to them: the count below
            ' has no LoaiNX filter and is still 2.
            Press(v.Form, Keys.F4)
            Assert.Equal({"Lưu thành công!", "Lưu thành công!"}, Messages.ToArray)
            Assert.Equal(2L, CLng(Scalar("select count(*) from S01T_PhieuNXCKho_ITEM where ID1=@p0", id)))
        Next
        Reset()
    End Sub

    ''' <summary>Import shows the panel; Browse lists the sheets; a sheet and a range add its rows with the default warehouse.</summary>
    <Fact>
    Public Sub ImportAddsSheetRowsToReceipt()
        Reset()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "s01kho-import.xls")
        Dim wb As New HSSFWorkbook
        ' A first sheet with no data makes the sheet list hold two names, so the import has to be
        ' told to use Nhap.
        wb.CreateSheet("Ghi chú")
        Dim sh As ISheet = wb.CreateSheet("Nhap")
        Dim data As Object()() = {New Object() {"MaHang", "TenHang", "SoLuong", "GiaVon", "ThanhTien", "GhiChu"},
                                 New Object() {"HH002", "Thép tấm 5mm", 3.0, 200000.0, 600000.0, "lô A"},
                                 New Object() {"HH004", "Găng tay bảo hộ", 20.0, 15000.0, 300000.0, ""}}
        For r As Integer = 0 To data.Length - 1
            ' Data starts at sheet row 1, which is cell A2, and its first row is the header; the
            ' range A2:F20 used below takes the header and many empty rows, yet only HH002 and
            ' HH004 come out as lines with a MaHang.
            Dim row As IRow = sh.CreateRow(r + 1)
            For c As Integer = 0 To 5
                If TypeOf data(r)(c) Is Double Then row.CreateCell(c).SetCellValue(CDbl(data(r)(c))) Else row.CreateCell(c).SetCellValue(CStr(data(r)(c)))
            Next
        Next
        Using fs As New FileStream(path, FileMode.Create)
            wb.Write(fs)
        End Using

        Dim v As New Voucher(Screen.Receipt, Screen.Receipt.NewForm())
        Dim pan As Panel = Field(Of Panel)(v.Form, "_panImport")
        Assert.False(pan.Visible)
        CallPrivate(v.Form, "LnkImport_LinkClicked", Nothing, Nothing)
        Assert.True(pan.Visible)
        FileToOpen = path
        ' FileToOpen is set before Browse is invoked; the path it holds is what the next assert
        ' expects in txtDuongDan.
        CallPrivate(v.Form, "btnBrowse_Click")
        Assert.Equal(path, v.Text("txtDuongDan").aaText)
        Dim sheet As sg_ComboTwoCol = v.Combo("cboSheet")
        Assert.Equal({"Ghi chú", "Nhap"}, sheet.aaDataSource.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Name"))).ToArray)
        ' Refusals come in order: first the missing sheet, then, with the sheet chosen, the
        ' missing range; each is the latest message, and the successful import adds none, leaving
        ' the count at 2.
        CallPrivate(v.Form, "btnImportDuLieu_Click")
        Assert.Equal("Bạn chưa chọn sheet Excel cần import.", Messages.Last)
        sheet.aaValueCode = "Nhap"
        CallPrivate(v.Form, "btnImportDuLieu_Click")
        Assert.Equal("Bạn chưa chọn vùng excel cần import.", Messages.Last)
        v.Text("txtDocTuViTri").aaText = "A2"
        v.Text("txtDocDenViTri").aaText = "F20"
        CallPrivate(v.Form, "btnImportDuLieu_Click")
        Assert.Equal(2, Messages.Count)
        Assert.False(pan.Visible)
        Dim added As DataRow() = v.Items.Select("MaHang <> ''")
        Assert.Equal({"HH002", "HH004"}, added.Select(Function(r) CStr(r("MaHang"))).ToArray)
        ' 600000 is the sheet's ThanhTien, equal to 3 × 200000; the sheet has no warehouse column,
        ' so MaKho comes from the default warehouse KHO01.
        Assert.Equal(600000D, CDec(added(0)("ThanhTien")))
        Assert.Equal("KHO01", added(1)("MaKho"))
        Assert.Equal(v.Text("txtID1").aaText, added(1)("ID1"))
        Reset()
    End Sub

    ''' <summary>F8 fills a copy of the list's template in BaoCao\Excels\Data; an empty list exports nothing.</summary>
    <Fact>
    Public Sub ExportFillsTheTemplateCopy()
        Dim templates As String = IO.Path.Combine(Application.StartupPath, "BaoCao", "Excels")
        ' Templates are looked up under StartupPath; when that folder is missing, the BaoCao
        ' folder beside the test binaries is copied there first.
        If Not Directory.Exists(templates) Then
            My.Computer.FileSystem.CopyDirectory(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BaoCao"), IO.Path.Combine(Application.StartupPath, "BaoCao"))
        End If
        For i As Integer = 0 To 2
            Reset()
            Dim id As String = Voucher.CreateSaved(Screen.All(i))
            Dim id2 As String = CStr(Scalar("select ID2 from S01T_PhieuNXCKho_INFO where ID1=@p0", id))
            Dim list As Form = ListTests.OpenList(i)
            Dim file As String = IO.Path.Combine(templates, "Data", list.Name & ".xls")
            Press(list, Keys.F8)
            Assert.Empty(Messages)
            Assert.True(IO.File.Exists(file))
            Dim sh As ISheet
            Using fs As New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                sh = New HSSFWorkbook(fs).GetSheetAt(0)
            End Using
            Assert.Equal("Công ty CP Thương mại Sao Mai", sh.GetRow(0).GetCell(0).StringCellValue)
            Assert.Equal("ĐT: 028 3822 1234", sh.GetRow(2).GetCell(0).StringCellValue)
            ' The period line shows the filter dialog's default range, the first of this month to
            ' today, both as dd/MM/yyyy.
            Assert.Equal("Từ ngày: " & New Date(Today.Year, Today.Month, 1).ToString("dd/MM/yyyy") & " đến ngày: " & Today.ToString("dd/MM/yyyy"), sh.GetRow(4).GetCell(0).StringCellValue)
            Dim count As Integer = ListTests.Rows(list).Rows.Count
            ' Data rows begin at sheet row 7 with the voucher code in column 1, and column 0
            ' numbers them, so the last data row 6 + count reads count: with 3 rows, rows 7 to 9
            ' hold data and row 9 reads 3.
            Dim codes As List(Of String) = Enumerable.Range(7, count).Select(Function(r) sh.GetRow(r).GetCell(1).StringCellValue).ToList
            Assert.Contains(id2, codes)
            Assert.Equal(CStr(count), sh.GetRow(6 + count).GetCell(0).ToString)
            ' An empty list leaves no new file.
            IO.File.Delete(file)
            ' The file is deleted first so its absence after F8 shows nothing was written; a code
            ' no voucher has leaves the list empty.
            FilterSetup = Sub(f) Field(Of sg_TextBox)(f, "_txtMaPhieu").aaText = "KHONG-CO"
            list = ListTests.OpenList(i)
            Press(list, Keys.F8)
            Assert.False(IO.File.Exists(file))
            Assert.Empty(Messages)
        Next
        Reset()
    End Sub
End Class
