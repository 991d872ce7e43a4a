Imports S01_Kho

''' <summary>The receipt, issue and transfer screens, each job through all three.</summary>
Public Class VoucherTests

    ''' <summary>
    ''' The column name is put into the query text; only SoDVCS and SoHienTai are passed here.
    ''' </summary>
    Private Shared Function Counter(ByVal s As Screen, ByVal column As String) As Integer
        Return CInt(Scalar("select " & column & " from S00T_Counter where Ma=@p0", s.CounterKey))
    End Function

    ''' <summary>A new voucher takes its numbers from the counters, today's dates and its look-ups.</summary>
    <Fact>
    Public Sub NewVoucherHasNumbersDatesAndLookups()
        For Each s As Screen In Screen.All
            Reset()
            Dim v As New Voucher(s, s.NewForm())
            ' A new form shows the next numbers without moving the counters: ID1 is IdPrefix plus
            ' SoDVCS + 1 in six digits and ID2 is CodePrefix plus SoHienTai + 1 in five, e.g. 41
            ' gives NK000042 and PNK00042.
            Assert.Equal(s.IdPrefix & (Counter(s, "SoDVCS") + 1).ToString("000000"), v.Text("txtID1").aaText)
            Assert.Equal(s.CodePrefix & (Counter(s, "SoHienTai") + 1).ToString("00000"), v.Text("txtID2").aaText)
            ' With automatic numbering ID2 cannot be typed; RuleTests covers the manual case.
            Assert.False(v.Text("txtID2").Enabled)
            Assert.Equal(Today, Field(Of sg_Controls.sg_DateTimePicker)(v.Form, "_dtpNgayHT").aaValue.Date)
            Assert.Equal("NV001", v.Combo("cboMaNV").aaValueCode)
            Assert.True(v.Combo("cboMaKH").aaDataSource.Rows.Count > 0)
            If s.IsTransfer Then
                Assert.True(v.Combo("cboKhoNhap").aaDataSource.Rows.Count > 0 AndAlso v.Combo("cboKhoXuat").aaDataSource.Rows.Count > 0)
            Else
                ' Only receipt and issue carry a voucher type, NK or XK from LoaiNX; a transfer is
                ' checked for its two warehouse look-ups instead.
                Assert.Equal(If(s.LoaiNX = 0, "NK", "XK"), v.Combo("cboLoaiCT").aaValueCode)
            End If
            Assert.Equal(0, v.Items.Select("MaHang <> ''").Length)
            Assert.True(v.Grid.AllowAddNew)
            ' Once saved, F3 starts another new voucher with the next numbers.
            v.FillHeader()
            v.AddLine("HH001", 0, "1", "1")
            Press(v.Form, Keys.F4)
            ' F3 after the save starts a new voucher; the saved one now holds the current counter
            ' values, so the new form again shows counter + 1.
            Press(v.Form, Keys.F3)
            Assert.Equal(0, v.Items.Select("MaHang <> ''").Length)
            ' For the receipt with both counters at 42 after the save, row NK000042 holds PNK00042
            ' and the new form shows PNK00043.
            Assert.Equal(s.CodePrefix & Counter(s, "SoHienTai").ToString("00000"), Scalar("select ID2 from S01T_PhieuNXCKho_INFO where ID1=@p0", s.IdPrefix & Counter(s, "SoDVCS").ToString("000000")))
            Assert.Equal(s.CodePrefix & (Counter(s, "SoHienTai") + 1).ToString("00000"), v.Text("txtID2").aaText)
            Assert.True(v.Grid.AllowEditing)
            Assert.Equal({"Lưu thành công!"}, Messages.ToArray)
        Next
        Reset()
    End Sub

    ''' <summary>Entering lines through the grid: defaults, the look-ups, the amount rules and totals.</summary>
    <Fact>
    Public Sub LineEntryFillsRowsAndTotals()
        For Each s As Screen In Screen.All
            Reset()
            Dim v As New Voucher(s, s.NewForm())
            Dim g As sg_Controls.sg_Grid = v.Grid
            ' HH00 matches more than one item and pick 1 takes the second, HH002; 4 × 2500 gives
            ' 10000, shown as 10,000 in the total.
            Dim r As Integer = v.AddLine("HH00", 1, "4", "2500")
            Assert.Equal("HH002", g(r, "MaHang"))
            Assert.Equal("Thép tấm 5mm", g(r, "TenHang"))
            Assert.Equal("tấm", g(r, "DVT"))
            Assert.Equal(s.LoaiNX, CInt(g(r, "LoaiNX")))
            Assert.Equal(v.Text("txtID1").aaText, g(r, "ID1"))
            ' The default warehouse is checked on receipt and issue lines only.
            If Not s.IsTransfer Then Assert.Equal("KHO01", g(r, "MaKho"))
            Assert.Equal(10000D, CDec(g(r, "ThanhTien")))
            Assert.Equal("10,000", v.Text("txtTongTien").aaText)
            ' A typed amount that differs gives the cost and marks the row.
            TypeCell(g, r, "ThanhTien", "12000")
            Assert.Equal(3000D, CDec(g(r, "GiaVon")))
            Assert.True(CBool(g(r, "STTien")))
            Dim r2 As Integer = v.AddLine("HH003", 0, "6", "100")
            ' The second line adds 6 × 100 = 600, so the total is 12000 + 600 = 12600 and the
            ' quantity total 4 + 6 = 10.
            Assert.Equal("12,600", v.Text("txtTongTien").aaText)
            Assert.Equal("10", v.Text("txtTongSL").aaText)
            ' An unknown code, the look-up closed without a pick, is cleared.
            Dim r3 As Integer = v.NewRow
            g.StartEditing(r3, g.Cols("MaHang").Index)
            g.Editor.Text = "XYZ"
            ' -1 closes the look-up without a pick, and the unknown code is cleared from the
            ' editor.
            Picks.Enqueue(-1)
            PressInEditor(g, Keys.Enter)
            Assert.Equal("", g.Editor.Text)
            If Not s.IsTransfer Then
                ' Enter in MaKho opens the warehouse look-up.
                g.StartEditing(r2, g.Cols("MaKho").Index)
                g.Editor.Text = ""
                ' Pick 1 takes the second warehouse; EndEdit commits the editor so the grid row
                ' holds KHO02 and its name.
                Picks.Enqueue(1)
                PressInEditor(g, Keys.Enter)
                g.EndEdit()
                Assert.Equal("KHO02", g(r2, "MaKho"))
                Assert.Equal("Kho chi nhánh", g(r2, "TenKho"))
            End If
            ' An amount typed before any quantity is kept, and the cost stays.
            Dim r4 As Integer = v.AddLine("HH004", 0)
            ' With no quantity typed, the amount of 5000 leaves GiaVon at 0 yet still sets STTien.
            TypeCell(g, r4, "ThanhTien", "5000")
            Assert.Equal(0D, CDec(g(r4, "GiaVon")))
            Assert.True(CBool(g(r4, "STTien")))
            Assert.Empty(Messages)
        Next
        Reset()
    End Sub

    ''' <summary>Save lists every missing field; a good voucher is written with its counters in one go.</summary>
    <Fact>
    Public Sub SaveChecksThenWritesVoucherAndCounters()
        For Each s As Screen In Screen.All
            Reset()
            Dim v As New Voucher(s, s.NewForm())
            ' Same warehouse on both sides, and no partner or lines on any screen, so one save
            ' reports every problem in a single message, as Messages.Single requires.
            If s.IsTransfer Then
                Combo(v, "cboKhoXuat", "KHO01")
                Combo(v, "cboKhoNhap", "KHO01")
            End If
            Press(v.Form, Keys.F4)
            Dim msg As String = Messages.Single
            If s.IsTransfer Then
                Assert.Contains("Kho nhập và kho xuất không được trùng nhau.", msg)
                Assert.Contains("Chưa nhập hàng hoá.", msg)
            Else
                Assert.Contains("Chưa nhập đối tác.", msg)
                Assert.Contains("Chưa nhập hàng hoá và giá.", msg)
            End If
            ' A refused save leaves F4 enabled for another try.
            Assert.True(v.Button("btnF4").Enabled)
            Messages.Clear()
            Dim before As Integer = Counter(s, "SoDVCS")
            v.FillHeader()
            ' 5 × 12000 + 2 × 3000 = 66000, the TongTien checked below.
            v.AddLine("HH001", 0, "5", "12000")
            v.AddLine("HH004", 0, "2", "3000")
            Press(v.Form, Keys.F4)
            Assert.Equal({"Lưu thành công!"}, Messages.ToArray)
            Dim id As String = v.Text("txtID1").aaText
            ' The save takes the number shown and moves SoDVCS to it: with before at 41 the ID1 is
            ' IdPrefix + 000042 and the counter reads 42.
            Assert.Equal(s.IdPrefix & (before + 1).ToString("000000"), id)
            Assert.Equal(before + 1, Counter(s, "SoDVCS"))
            Assert.Equal(v.Text("txtID2").aaText, Scalar("select ID2 from S01T_PhieuNXCKho_INFO where ID1=@p0 and LoaiNX=@p1", id, s.LoaiNX))
            Assert.Equal(66000D, CDec(Scalar("select TongTien from S01T_PhieuNXCKho_INFO where ID1=@p0", id)))
            Assert.Equal(2L, CLng(Scalar("select count(*) from S01T_PhieuNXCKho_ITEM where ID1=@p0 and LoaiNX=@p1 and Huy=0", id, s.LoaiNX)))
            ' A saved voucher becomes read-only, and closing it needs no queued answer.
            Assert.False(v.Grid.AllowEditing)
            Assert.False(v.Button("btnF4").Enabled)
            ' A read-only screen closes without asking.
            v.Form.Close()
            Assert.False(v.Form.Visible)
        Next
        Reset()
    End Sub

    Private Shared Sub Combo(ByVal v As Voucher, ByVal name As String, ByVal code As String)
        v.Combo(name).aaValueCode = code
    End Sub

    ''' <summary>A voucher opens read-only; F2 edits it and F4 saves the change to the same rows.</summary>
    <Fact>
    Public Sub OpenReadOnlyThenEditAndSave()
        For Each s As Screen In Screen.All
            Reset()
            Dim id As String = Voucher.CreateSaved(s)
            ' The voucher opens read-only with its one line on grid row 1; only F2 makes it
            ' editable.
            Dim v As New Voucher(s, s.OpenForm(id))
            Assert.Equal(id, v.Text("txtID1").aaText)
            Assert.Equal("HH001", v.Grid(1, "MaHang"))
            Assert.False(v.Grid.AllowEditing)
            Assert.False(v.Button("btnF4").Enabled)
            Assert.True(v.Button("btnF2").Enabled)
            Press(v.Form, Keys.F2)
            Assert.True(v.Grid.AllowEditing)
            ' Quantity 7 at the saved price 12000 makes 84000; the line is updated in place, so
            ' one row remains.
            TypeCell(v.Grid, 1, "SoLuong", "7")
            v.Text("txtGhiChu").aaText = "sửa"
            Press(v.Form, Keys.F4)
            Assert.Equal({"Lưu thành công!"}, Messages.ToArray)
            Assert.Equal(84000D, CDec(Scalar("select TongTien from S01T_PhieuNXCKho_INFO where ID1=@p0", id)))
            Assert.Equal("sửa", Scalar("select GhiChu from S01T_PhieuNXCKho_INFO where ID1=@p0", id))
            Assert.Equal(1L, CLng(Scalar("select count(*) from S01T_PhieuNXCKho_ITEM where ID1=@p0", id)))
            Assert.Equal(7D, CDec(Scalar("select SoLuong from S01T_PhieuNXCKho_ITEM where ID1=@p0", id)))
            ' A save the database refuses, then done again, writes the header and every line.
            Messages.Clear()
            Press(v.Form, Keys.F2)
            v.Text("txtGhiChu").aaText = "lần 2"
            v.AddLine("HH003", 0, "1", "10")
            Dim r As Integer = v.AddLine("HH004", 0, "1", "10")
            ' A 600-character note is more than the column holds, so the database refuses the
            ' save; after the note is shortened the next save writes the header and all three
            ' lines, HH001, HH003 and HH004, with no rows left over from the failed try.
            v.Grid(r, "GhiChu") = New String("x"c, 600)
            Press(v.Form, Keys.F4)
            Assert.StartsWith("Lưu thất bại!", Messages.Single)
            v.Grid(r, "GhiChu") = "ok"
            Press(v.Form, Keys.F4)
            Assert.Equal("Lưu thành công!", Messages.Last)
            Assert.Equal("lần 2", Scalar("select GhiChu from S01T_PhieuNXCKho_INFO where ID1=@p0", id))
            Assert.Equal(3L, CLng(Scalar("select count(*) from S01T_PhieuNXCKho_ITEM where ID1=@p0", id)))
        Next
        Reset()
    End Sub

    ''' <summary>F5, once confirmed, marks the voucher and its lines cancelled and closes the screen.</summary>
    <Fact>
    Public Sub CancelMarksVoucherAndLines()
        For Each s As Screen In Screen.All
            Reset()
            Dim id As String = Voucher.CreateSaved(s)
            Dim v As New Voucher(s, s.OpenForm(id))
            ' No keeps the form open and the voucher uncancelled; Yes sets Huy on the header and,
            ' as min(Huy) = 1 shows, on every line, then closes the form.
            Answers.Enqueue("No")
            Press(v.Form, Keys.F5)
            Assert.True(v.Form.Visible)
            Assert.Equal(0, CInt(Scalar("select Huy from S01T_PhieuNXCKho_INFO where ID1=@p0", id)))
            Answers.Enqueue("Yes")
            Press(v.Form, Keys.F5)
            Assert.Equal("Xoá thành công!", Messages.Last)
            Assert.False(v.Form.Visible)
            Assert.Equal(1, CInt(Scalar("select Huy from S01T_PhieuNXCKho_INFO where ID1=@p0", id)))
            Assert.Equal(1L, CLng(Scalar("select min(Huy) from S01T_PhieuNXCKho_ITEM where ID1=@p0", id)))
        Next
        Reset()
    End Sub

    ''' <summary>F9 opens the report viewer with the voucher's Info, Item, Company and ThamSo.</summary>
    <Fact>
    Public Sub PrintShowsTheVoucherTables()
        For Each s As Screen In Screen.All
            Reset()
            Dim id As String = Voucher.CreateSaved(s)
            Dim v As New Voucher(s, s.OpenForm(id))
            Press(v.Form, Keys.F9)
            ' The report form's grids give the tables in the order Info, Item, Company, ThamSo;
            ' Info row 0 is the voucher and Item row 0 its HH001 line.
            Dim report As POSReport.frmReport = OpenForm(Of POSReport.frmReport)()
            Assert.NotNull(report)
            Assert.Contains(s.Name, report.Text)
            Dim tables As DataTable() = AllControls(report).OfType(Of DataGridView).Select(Function(d) CType(d.DataSource, DataTable)).ToArray
            Assert.Equal({"Info", "Item", "Company", "ThamSo"}, tables.Select(Function(t) t.TableName).ToArray)
            Assert.Equal(id, tables(0).Rows(0)("ID1"))
            Assert.Equal("HH001", tables(1).Rows(0)("MaHang"))
            Assert.Equal("Công ty CP Thương mại Sao Mai", tables(2).Rows(0)("CompanyName"))
            Assert.Equal("dd/MM/yyyy", tables(3).Rows(0)("FormatDate"))
            ' Issue and transfer Info tables carry TenNV; the receipt's is not checked for it.
            If s.LoaiNX > 0 Then Assert.True(tables(0).Columns.Contains("TenNV"))
            Assert.Empty(Messages)
        Next
        Reset()
    End Sub

    ''' <summary>The refresh link reloads the look-ups and keeps the dates; closing a new voucher asks.</summary>
    <Fact>
    Public Sub RefreshKeepsDatesAndCloseAsks()
        For Each s As Screen In Screen.All
            Reset()
            Dim v As New Voucher(s, s.NewForm())
            Dim ngay As sg_Controls.sg_DateTimePicker = Field(Of sg_Controls.sg_DateTimePicker)(v.Form, "_dtpNgayHT")
            ' A date other than today is set first, so the check after refresh shows the date was
            ' kept and not reset.
            ngay.aaValue = New Date(2026, 3, 8)
            v.FillHeader()
            ' A partner inserted after the form opened shows up only if the refresh reloads the
            ' look-ups; it is deleted in Finally so later tests do not see it.
            Scalar("insert into S00T_DoiTuong values ('KH_REFRESH', 'Đối tác mới')")
            Try
                CallPrivate(v.Form, "lblRefesh_LinkClicked", Nothing, Nothing)
                Assert.Equal(New Date(2026, 3, 8), ngay.aaValue.Date)
                Assert.Equal(1, v.Combo("cboMaKH").aaDataSource.Select("Code='KH_REFRESH'").Length)
                If Not s.IsTransfer Then Assert.Equal("KH001", v.Combo("cboMaKH").aaValueCode)
            Finally
                Scalar("delete from S00T_DoiTuong where Code='KH_REFRESH'")
            End Try
            ' An unsaved new voucher asks before closing: a queued No keeps it open with MsgCloseV
            ' as the only message, and Yes closes it.
            Answers.Enqueue("No")
            v.Form.Close()
            Assert.True(v.Form.Visible)
            Assert.Equal(S01M_Kho.MsgCloseV, Messages.Single)
            Answers.Enqueue("Yes")
            v.Form.Close()
            Assert.False(v.Form.Visible)
        Next
        Reset()
    End Sub

    ''' <summary>F11 keeps the grid layout under "form.g"; opening the screen applies it and hides 0-5 wide columns.</summary>
    <Fact>
    Public Sub GridLayoutIsSavedAndApplied()
        For Each s As Screen In Screen.All
            Reset()
            ' The layout key is the form Name plus .g; F11 stores every column's width, the hidden
            ' ID1 as 0.
            Dim key As String = s.Name & ".g"
            Dim v As New Voucher(s, s.NewForm())
            Assert.False(v.Grid.Columns("ID1").Visible)
            Assert.Equal("Mã hàng", v.Grid.Columns("MaHang").HeaderText)
            v.Grid.Columns("GhiChu").Width = 123
            Try
                Press(v.Form, Keys.F11)
                Assert.Equal(123, CInt(Scalar("select Width from S00T_FormatGrid where FormKey=@p0 and ColName='GhiChu'", key)))
                Assert.Equal(0, CInt(Scalar("select Width from S00T_FormatGrid where FormKey=@p0 and ColName='ID1'", key)))
                ' A stored width of 4 falls in the 0 to 5 range, so the next form hides DVT;
                ' Finally puts GhiChu and DVT back to 150 and 55.
                Scalar("update S00T_FormatGrid set Width=4 where FormKey=@p0 and ColName='DVT'", key)
                Dim v2 As New Voucher(s, s.NewForm())
                Assert.Equal(123, v2.Grid.Columns("GhiChu").Width)
                Assert.False(v2.Grid.Columns("DVT").Visible)
            Finally
                Scalar("update S00T_FormatGrid set Width=150 where FormKey=@p0 and ColName='GhiChu'", key)
                Scalar("update S00T_FormatGrid set Width=55 where FormKey=@p0 and ColName='DVT'", key)
            End Try
        Next
        Reset()
    End Sub
End Class
