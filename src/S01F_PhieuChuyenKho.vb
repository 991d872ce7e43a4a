' Windows form for one warehouse slip: a header with a receiving and an issuing warehouse, which
' must differ, plus item lines with quantity, cost and amount. It can create, view, edit,
' soft-delete and print the slip. The constructor sets Mode, Load fills the lookups, and NewMode
' or ReadOnlyMode loads dtInfo and dtItem through GetData and binds the grid. F2 reloads then
' unlocks the slip, F3 starts a new one, F4 validates, totals, copies controls into drInfo and
' saves in a retried transaction, and F5 flags the slip as cancelled. Every data call goes through
' the shared S01M_Kho.o, and Mode decides both renumbering on save and the prompt on close.
Imports sys_InheritsForm
Imports sys_Utility
Imports sys_COUNTER
Imports System.Data.SqlClient
Imports S00_DanhMuc.S00C_DanhMuc

Public Class S01F_PhieuChuyenKho

#Region "Khai bao bien"
    ''' <summary>
    ''' Language code passed to every query and to the security and report helpers; FormClosing
    ''' picks the V messages when it equals "v" in any case, otherwise the E ones.
    ''' </summary>
    Public lg As String = "v"
    Dim sec As sg_Sercurity.sg_Sercurity

    Private strUser As String = ""
    Private strMaPhieu As String
    ''' <summary>
    ''' Header table from GetData; only its first row is read or written, and drInfo points to it.
    ''' </summary>
    Private dtInfo As DataTable
    ''' <summary>
    ''' Item lines bound as the grid's data source; GetData replaces this table each time, so the
    ''' grid is rebound after every call.
    ''' </summary>
    Private dtItem As DataTable
    Private Mode As CStatus_Form.Status_Form
    Private drInfo As DataRow
    Private fCT As sys_cCounter
    ''' <summary>
    ''' True when NewMode got a non-empty code from the counter, meaning ID2 is numbered
    ''' automatically and Save must draw and advance that counter; False when the user types ID2.
    ''' </summary>
    Private sdCT As Boolean = False
    Public WithEvents sf As New FormSearch
    Private isChooseFirst As Boolean = False
    ''' <summary>
    ''' Product list loaded by LoadData; it feeds the search dialog and the Code check when that
    ''' dialog closes.
    ''' </summary>
    Private dtHangHoa As DataTable
#End Region

#Region "Khai bao mot so su kien dung chung "

    'su kien thay doi cau hinh cot cua grid
    Private Sub S01F_PhieuChuyenKho_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.aaSaveFormatGrids
        ' Saved under the same key FormatGrid reads back, so widths stored here decide which
        ' columns FormatGrid hides.
        sys_Utility.sys_Utility.SaveFormatGrid(g, "S01F_PhieuChuyenKho.g", S01M_Kho.o)
    End Sub

    'su kien khi load form 
    Private Sub S01F_PhieuChuyenKho_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' LoadData(0) fills the lookups and stamps both dates with Now; a failure there
            ' reaches the Catch below and closes the form.
            LoadData(0)
            ' The mode comes from the constructor: New_Form unless a slip code was passed, in which
            ' case it is Read_Only.
            If Mode = CStatus_Form.Status_Form.New_Form Then
                NewMode()
            ElseIf Mode = CStatus_Form.Status_Form.Read_Only Then
                ReadOnlyMode()
            End If

            ' Security settings are applied after the mode setup has set enabled states.
            sec.aaSet_Control(Me, lg)
        Catch ex As Exception
            Me.Close()
        End Try
    End Sub

    'su kien de nhan cac phim tat
    Private Sub MyFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Each shortcut acts only when its button is enabled and visible, so EnableButton and
        ' permissions govern keys and clicks alike.
        If e.KeyCode = Keys.F2 Then
            If btnF2.Enabled And btnF2.Visible Then btnF2_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F3 Then
            If btnF3.Enabled And btnF3.Visible Then btnF3_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F4 Then
            If btnF4.Enabled And btnF4.Visible Then
                ' Focus moves to the save button first, so the control being edited loses focus
                ' before the save reads values.
                btnF4.Focus()
                btnF4_Click(Nothing, Nothing)
            End If

        End If
        If e.KeyCode = Keys.F5 Then
            If btnF5.Enabled And btnF5.Visible Then btnF5_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F9 Then
            If btnF9.Enabled And btnF9.Visible Then btnF9_Click(Nothing, Nothing)
        End If
    End Sub

#End Region

#Region "Cac nut xu ly du lieu"
    Private Sub btnF2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF2.Click
        'Sua du lieu
        strMaPhieu = txtID1.aaText
        ' ReadOnlyMode reloads the slip from the database, dropping unsaved screen changes, and
        ' EditMode then unlocks it.
        ReadOnlyMode()
        EditMode()
    End Sub

    Private Sub btnF3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF3.Click
        'them moi
        strMaPhieu = "Nothing"
        NewMode()
    End Sub

    Private Sub btnF4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnF4.Click
        ' luu
        Try

            ' Empty grid rows are removed and the view filter is cleared, so validation, totals
            ' and the write all see every live row.
            g.aaDeleteRowNull()
            dtItem.DefaultView.RowFilter = "1=1"

            'Kiem tra truong bat buoc nhap      
            Dim strThongBao As String = CheckDataBeforeSave()

            If strThongBao <> "" Then
                MessageBox.Show(strThongBao, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            txtGhiChu.Focus()

            ' Totals are computed before GetDataControl, so the updated total boxes are on screen
            ' when control values are copied into drInfo.
            TinhTongTien()
            GetDataControl() 'Lay du du lieu tu cac control tren man hinh
            Save()
            ' Reached only when Save returned after a commit; a thrown error skips this and leaves
            ' the form in its current mode for another try.
            SaveMode()

            ' For a new slip Save has written the issued ID1 into txtID1, so later reloads use the
            ' saved key.
            strMaPhieu = txtID1.aaText

            MessageBox.Show("Lưu thành công!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Lưu thất bại!" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF5.Click
        'xoa du lieu
        Try
            ' The confirmation shows ID2, but Delete matches rows by ID1.
            If MsgBox("Bạn có chắc muốn xoá: " & txtID2.aaText & " ?", MsgBoxStyle.YesNo, "Thong Bao") = MsgBoxResult.No Then Exit Sub
            Delete()
            MsgBox("Xoá thành công!", MsgBoxStyle.OkOnly, "Thong Bao")
            ' After the delete the form closes; in Read_Only or SaveMode this asks nothing.
            Me.Close()
        Catch ex As Exception
            MsgBox("Xoá thất bại, lý do:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    Private Sub btnF9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF9.Click
        'in du lieu
        Try
            ' Header data is fetched again by ID1, while the lines come from the grid's table as
            ' they stand, unsaved edits included.
            Dim dtInfo_Report As DataTable = S01M_Kho.GetReport_PhieuChuyenKho(S01M_Kho.o, txtID1.aaText, lg, 0)
            Dim dtItem_Report As DataTable = dtItem.Copy
            Dim dtCompany As DataTable = S01M_Kho.GetCompanyInfo(0)

            Dim drThamSo As DataRow
            ' One-row parameter table carrying the date and number formats that LoadData read from
            ' system settings.
            Dim dtThamSo As New DataTable
            dtThamSo.Columns.Add("FormatDate")
            dtThamSo.Columns.Add("FormatNumReport")

            drThamSo = dtThamSo.NewRow
            drThamSo("FormatDate") = S01M_Kho.FormatDate
            drThamSo("FormatNumReport") = S01M_Kho.formatNumReport
            dtThamSo.Rows.Add(drThamSo)

            ' Each table gets its name before it joins the DataSet; the report form receives the
            ' set together with Me.Name, the connection and lg.
            dtThamSo.TableName = "ThamSo"
            dtInfo_Report.TableName = "Info"
            dtItem_Report.TableName = "Item"
            dtCompany.TableName = "Company"

            Dim ds As New DataSet
            ds.Tables.Add(dtInfo_Report)
            ds.Tables.Add(dtItem_Report)
            ds.Tables.Add(dtCompany)
            ds.Tables.Add(dtThamSo)

            Dim myFrm As New POSReport.frmReport(ds, Me.Name, S01M_Kho.o, lg)
            myFrm.Show()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

#End Region

#Region "Cac ham su dung chung"

    'Ham lay cong to
    Private Function GetCongTo() As String
        ' All four counter helpers use the key "PhieuChuyenKho"; the Get functions only read a
        ' value, and the Tang methods advance it, which Save does inside its transaction after
        ' both tables are written.
        Return fCT.aaGetCounter("PhieuChuyenKho")
    End Function

    Private Sub TangCongTo()
        'Tang cong to cap nhap vao CSDL
        fCT.aaGhiTangCounter("PhieuChuyenKho")
    End Sub

    'Ham lay ma don vi co so
    Private Function GetMaDonViCS() As String
        Return fCT.aaGetMaDVCS("PhieuChuyenKho")
    End Function

    Private Sub TangMaDVCS()
        'Tang ma don vi co so cap nhap vao CSDL
        fCT.aaGhiTangMaDVCS("PhieuChuyenKho")
    End Sub

    'Ham load du lieu vao control
    Private Sub LoadData(ByVal Type As Integer)
        ' Type 0 is the first load and also stamps both dates; Type 1, from the refresh link,
        ' reloads only the lookup lists, formats and products.
        Try

            Dim objDM As New S00_DanhMuc.S00C_DanhMuc(S01M_Kho.o, lg)


            'Ma Khach Hang
            Dim dtKhachHang As DataTable = objDM.GetCodeName_DoiTuong
            cboMaKH.aaDataSource = dtKhachHang

            'Lay tham so dinh dang
            S01M_Kho.FormatDate = objDM.GetThamSoHeThong("FormatDate")
            S01M_Kho.formatNumReport = objDM.GetThamSoHeThong("FormatNumReport")

            'Ma Nhan Vien
            Dim dtNhanVien As DataTable = objDM.GetCodeName_NhanVien
            cboMaNV.aaDataSource = dtNhanVien

            'kho Nhap
            cboKhoNhap.aaDataSource = objDM.GetCodeName_KhoHang

            'kho Xuat
            cboKhoXuat.aaDataSource = objDM.GetCodeName_KhoHang

            'Hang hoa
            dtHangHoa = GetDataHangHoa("", lg, 0)

            If Type = 0 Then

                dtpNgayLap.aaValue = Now
                dtpNgayHT.aaValue = Now

            End If

        Catch ex As Exception
            MsgBox("Không lấy được dữ liệu.", MsgBoxStyle.OkOnly, "Thong bao")
            ' The message is shown here and the error rethrown, so the Load handler closes the
            ' form.
            Throw ex
        End Try
    End Sub

    'Lay du lieu
    Private Sub GetData()
        Try
            'Lay thong tin chung
            S01M_Kho.o.Add_NewCommand("S01S_GetDataInfo_PhieuChuyenKho", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            ' Both procedures take the same @ID1 and @lang; the results replace dtInfo and dtItem
            ' outright.
            S01M_Kho.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
            S01M_Kho.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            dtInfo = S01M_Kho.o.ExecCommand_ReturnTable(S01M_Kho.o.Get_NewCommand)

            'Lay thong tin chi tiet
            S01M_Kho.o.Add_NewCommand("S01S_GetDataItem_PhieuChuyenKho", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            S01M_Kho.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
            S01M_Kho.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            dtItem = S01M_Kho.o.ExecCommand_ReturnTable(S01M_Kho.o.Get_NewCommand)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Lay du lieu tu cac control tren man hinh vao datarow
    Private Sub GetDataControl()
        ' drInfo must already point at the header row; NewMode and ReadOnlyMode set it before
        ' either copy method runs.
        sys_Utility.sys_Utility.GetDataFromControl(drInfo, Me)
    End Sub

    'Gan du lieu tu Datarow vao cac control tu man hinh
    Private Sub SetDataControl()
        sys_Utility.sys_Utility.SetDataToControl(drInfo, Me)
    End Sub

    'Thiet lap thuoc tinh cho cac control
    Private Sub SetEnableControl(ByVal IsEnable As Boolean)
        sys_Utility.sys_Utility.Enable_Control(IsEnable, Me)
        g.AllowEditing = IsEnable
        g.AllowDelete = IsEnable
        g.AllowAddNew = IsEnable
        ' The employee box stays disabled in every mode; NewMode fills it from the logged-in user.
        cboMaNV.Enabled = False
    End Sub

    Private Sub EnableButton(ByVal Sua As Boolean, ByVal Them As Boolean, ByVal Luu As Boolean, ByVal Xoa As Boolean, ByVal InAn As Boolean)
        btnF2.Enabled = Sua
        btnF3.Enabled = Them
        btnF4.Enabled = Luu
        btnF5.Enabled = Xoa
        btnF9.Enabled = InAn
        'khoa so 
        sec.aaSetPermission(Me)
        ' When the lock link is disabled the lock checkbox is disabled too, and a checked lock
        ' also turns off edit and delete, whatever the caller or the permissions enabled.
        If LnkKhoaSo.Enabled = False Then
            chkKhoaSo.Enabled = LnkKhoaSo.Enabled
            If chkKhoaSo.aaChecked = True Then
                If btnF5.Enabled = True Then
                    btnF5.Enabled = False
                End If
                If btnF2.Enabled = True Then
                    btnF2.Enabled = False
                End If
            End If
        End If
    End Sub

    'Ham kiem tra du lieu truoc khi luu
    Private Function CheckDataBeforeSave() As String
        Dim MsgError As String = ""
        ' iFocus keeps the first failing field: 1 code, 2 receiving warehouse, 3 issuing
        ' warehouse, 4 dtpNgayHT. With no code and no issuing warehouse it stays 1, so txtID2 gets
        ' focus while both messages are listed.
        Dim iFocus As Integer = 0

        If txtID2.aaText = "" Then
            MsgError = "Chưa nhập mã phiếu." & vbCrLf
            If iFocus = 0 Then iFocus = 1
        End If

        Dim str As String = ""
        ' The code-format rule is checked even when the code is empty; str receives the reason
        ' text that follows "Mã phiếu" in the message.
        If Not sys_Utility.sys_Utility.KiemTraQuyTacNhapMaChuongTrinh(txtID2.aaText, str) Then
            MsgError &= "Mã phiếu " & str & vbCrLf
            If iFocus = 0 Then iFocus = 1
        End If

        If cboKhoNhap.aaValueCode = "" Then
            MsgError &= "Chưa chọn kho nhập." & vbCrLf
            If iFocus = 0 Then iFocus = 2
        End If
        If cboKhoXuat.aaValueCode = "" Then
            MsgError &= "Chưa chọn kho xuất." & vbCrLf
            If iFocus = 0 Then iFocus = 3
        End If

        ' Two blank warehouses also count as equal, so that case adds this message on top of both
        ' blank-warehouse messages.
        If cboKhoNhap.aaValueCode = cboKhoXuat.aaValueCode Then
            MsgError &= "Kho nhập và kho xuất không được trùng nhau." & vbCrLf
            If iFocus = 0 Then iFocus = 2
        End If

        ' A date of 1900-01-01 is treated as left empty.
        If Format(dtpNgayHT.aaValue, "yyyyMMdd") = "19000101" Then
            MsgError &= "Ngày HT không được để trống." & vbCrLf
            If iFocus = 0 Then iFocus = 4
        End If
        ' The empty-grid check sets no focus target. Deleted rows do not count.
        If dtItem.Select().Length = 0 Then
            MsgError &= "Chưa nhập hàng hoá." & vbCrLf
        End If

        Select Case iFocus
            Case 1
                txtID2.Focus()
            Case 2
                cboKhoNhap.Focus()
            Case 3
                cboKhoXuat.Focus()
            Case 4
                dtpNgayHT.Focus()

        End Select

        Return MsgError
    End Function

    Private Sub GetDataForSave()
        Try
            ' The header and each live item are tagged LoaiNX 2 and Huy 0; Delete later matches
            ' LoaiNX=2 and sets Huy to 1.
            drInfo.Item("LoaiNX") = 2
            drInfo.Item("Huy") = 0

            Dim dr As DataRow
            For Each dr In dtItem.Rows
                ' Deleted and detached rows are skipped, since writing to a deleted DataRow
                ' throws.
                If (Not dr.RowState = DataRowState.Deleted) And (Not dr.RowState = DataRowState.Detached) Then
                    ' Items take ID1 from txtID1, which Save has just filled for a new slip.
                    dr.Item("ID1") = txtID1.aaText
                    dr.Item("LoaiNX") = 2
                    dr.Item("Huy") = 0
                End If
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Save()
        Try
            ' j runs from 0 to 3, giving up to four attempts; only the failure of the last one is
            ' rethrown.
            Dim imaxReload As Integer = 3
            Dim j As Integer

            For j = 0 To imaxReload
                Try
                    S01M_Kho.o.BeginTransaction()
                    ' For a new slip the IDs are drawn again on every attempt, replacing what
                    ' NewMode showed; with sdCT False the typed ID2 is kept. In Edit mode nothing
                    ' is renumbered.
                    If Mode = CStatus_Form.Status_Form.New_Form And sdCT = True Then
                        dtInfo.Rows(0).Item("ID1") = GetMaDonViCS()
                        dtInfo.Rows(0).Item("ID2") = GetCongTo()
                        txtID1.aaText = dtInfo.Rows(0).Item("ID1")
                        txtID2.aaText = dtInfo.Rows(0).Item("ID2")
                    ElseIf Mode = CStatus_Form.Status_Form.New_Form And sdCT = False Then
                        dtInfo.Rows(0).Item("ID1") = GetMaDonViCS()
                        txtID1.aaText = dtInfo.Rows(0).Item("ID1")
                    End If

                    GetDataForSave()

                    ' Copies are written, so the form's rows keep their changes until the commit
                    ' and a rolled-back attempt can be written again.
                    S01M_Kho.o.Add_NewCommand("select * from S01T_PhieuNXCKho_INFO", sys_ConData.sys_ConData.cmdType.Text)
                    S01M_Kho.o.UpdateTable(S01M_Kho.o.Get_NewCommand, dtInfo.Copy)

                    S01M_Kho.o.Add_NewCommand("select * from S01T_PhieuNXCKho_ITEM", sys_ConData.sys_ConData.cmdType.Text)
                    S01M_Kho.o.UpdateTable(S01M_Kho.o.Get_NewCommand, dtItem.Copy)


                    ' The counters advance only after both tables were written without error in
                    ' this attempt, and before the commit.
                    If Mode = CStatus_Form.Status_Form.New_Form And sdCT = True Then
                        'Tang cong to
                        TangMaDVCS()
                        TangCongTo()
                    ElseIf Mode = CStatus_Form.Status_Form.New_Form And sdCT = False Then
                        'Tang cong to
                        TangMaDVCS()
                    End If

                    'commit data in the tables
                    S01M_Kho.o.CommitTransaction()
                    ' AcceptChanges runs after the commit, so the next save writes only changes
                    ' made after this one.
                    dtInfo.AcceptChanges()
                    dtItem.AcceptChanges()

                    Exit Sub
                Catch ex As Exception
                    ' Each failed attempt is rolled back before the next; outside New_Form the
                    ' retry follows at once.
                    S01M_Kho.o.RollBackTransaction()
                    If Mode = CStatus_Form.Status_Form.New_Form Then
                        ' The rows are still Added, so the next attempt inserts them again.
                        Threading.Thread.Sleep(1500)
                    End If
                    If j = imaxReload Then Throw ex
                End Try
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Delete()
        Try
            S01M_Kho.o.BeginTransaction()

            ' Deletion is a flag: Huy becomes 1 on the header and the items of this ID1 with
            ' LoaiNX 2, both in one transaction, and the rows stay in the tables.
            S01M_Kho.o.Add_NewCommand("update S01T_PhieuNXCKho_INFO set Huy=1 where ID1=@ID1 and LoaiNX=2", sys_ConData.sys_ConData.cmdType.Text)
            S01M_Kho.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            S01M_Kho.o.ExecCommand_NoReturn(S01M_Kho.o.Get_NewCommand)

            S01M_Kho.o.Add_NewCommand("Update S01T_PhieuNXCKho_ITEM set Huy = 1 where ID1=@ID1 and LoaiNX=2", sys_ConData.sys_ConData.cmdType.Text)
            S01M_Kho.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            S01M_Kho.o.ExecCommand_NoReturn(S01M_Kho.o.Get_NewCommand)

            S01M_Kho.o.CommitTransaction()
        Catch ex As Exception
            S01M_Kho.o.RollBackTransaction()
            Throw ex
        End Try
    End Sub

    Private Sub FormatGrid()
        Try
            g.Row = -1
            sys_Utility.sys_Utility.SetFormatGrid(g, "S01F_PhieuChuyenKho.g", S01M_Kho.o, lg)
            Dim c As Integer
            For c = g.Cols.Fixed To g.Cols.Count - 1
                ' Columns stored with a width of 0 to 5 are hidden, and negative widths stay
                ' visible, so shrinking a column to 5 or less and saving the layout hides it.
                If g.Cols(c).Width <= 5 And g.Cols(c).Width >= 0 Then
                    g.Cols(c).Visible = False
                End If
            Next
        Catch ex As Exception
            ' A layout failure only warns; the grid stays bound and usable.
            MsgBox("Không lấy được định dạng lưới.", MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    Private Sub TinhTongTien()
        Try
            ' Both totals are recomputed from dtItem on each call, which happens on save and after
            ' amount-changing edits.
            txtTongTien.aaText = sys_Utility.sys_Utility.Sum_Col(dtItem, "ThanhTien")
            txtTongSL.aaText = sys_Utility.sys_Utility.Sum_Col(dtItem, "SoLuong")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' LoadData calls this with an empty KhoHang and Type 0.
    ''' </summary>
    Public Function GetDataHangHoa(ByVal KhoHang As String, ByVal lang As String, ByVal Type As Integer) As DataTable
        Try

            S01M_Kho.o.Add_NewCommand("S00S_GetDataHangHoa", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            S01M_Kho.o.Add_MyParametersCommand("@KhoHang", SqlDbType.NVarChar, KhoHang)
            S01M_Kho.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            S01M_Kho.o.Add_MyParametersCommand("@Type", SqlDbType.Int, Type)
            Return S01M_Kho.o.ExecCommand_ReturnTable(S01M_Kho.o.Get_NewCommand)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Cac che do man hinh"

    Public Sub RefeshControlData()
        ' Only the amount total and both dates are reset; txtTongSL is left as it was.
        txtTongTien.aaText = 0
        dtpNgayLap.aaValue = Date.Now
        dtpNgayHT.aaValue = Date.Now
    End Sub

    Private Sub NewMode()
        Try
            RefeshControlData()
            GetData()
            'Cau hinh luoi <Bat buoc>
            g.Redraw = False
            g.DataSource = dtItem
            FormatGrid()
            g.Redraw = True
            ' An empty header result means a new slip: a blank row is added with drInfo pointing
            ' to it, and ID1 and ID2 are previewed from the counters; Save draws them again.
            If dtInfo.Rows.Count = 0 Then
                drInfo = dtInfo.NewRow
                Mode = CStatus_Form.Status_Form.New_Form
                dtInfo.Rows.Add(drInfo)
                'Gan du lieu mac dinh
                txtID1.aaText = GetMaDonViCS()

                txtID2.aaText = GetCongTo()

                SetEnableControl(True)
                EnableButton(False, False, True, False, False)

                'Kiem tra tu tao ma hay cong to tu dong tang
                If txtID2.aaText <> "" Then
                    ' A non-empty counter code makes ID2 automatic and locked, while an empty one
                    ' lets the user type it.
                    txtID2.Enabled = False
                    sdCT = True
                    dtpNgayLap.Focus()
                Else
                    txtID2.Enabled = True
                    txtID2.Focus()
                    sdCT = False
                End If
            ElseIf dtInfo.Rows.Count > 0 Then
                ' A header returned for the key opens that slip for editing, with add and save
                ' enabled.
                drInfo = dtInfo.Rows(0)
                Mode = CStatus_Form.Status_Form.Edit
                SetDataControl()
                SetEnableControl(True)
                EnableButton(False, True, True, False, False)

                If txtID2.aaText <> "" Then
                    txtID2.Enabled = False
                    dtpNgayLap.Focus()
                Else
                    txtID2.Enabled = True
                    txtID2.Focus()
                End If
            End If
            ' Runs in both branches; strUser is empty when the parameterless constructor was used.
            cboMaNV.aaValueCode = S01M_Kho.GetEmpID_byUser(S01M_Kho.o, strUser, lg)
        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            Throw ex

        End Try
    End Sub

    Private Sub ReadOnlyMode()
        Try
            GetData()


            'Cau hinh luoi <Bat buoc>
            g.Redraw = False
            g.DataSource = dtItem
            FormatGrid()
            g.Redraw = True


            ' With no header row the grid is still rebound, but mode, controls and buttons stay as
            ' they were.
            If dtInfo.Rows.Count > 0 Then

                drInfo = dtInfo.Rows(0)

                Mode = CStatus_Form.Status_Form.Read_Only
                SetDataControl()
                SetEnableControl(False)
                EnableButton(True, True, False, True, True)
                'Khong cho nguoi dung sua ma phieu
                txtID2.Enabled = False
            End If

        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            Throw ex
        End Try
    End Sub

    Private Sub EditMode()
        Try
            ' Edit keeps the loaded IDs; delete stays available and print is off until the next
            ' save.
            Mode = CStatus_Form.Status_Form.Edit
            SetEnableControl(True)
            txtID2.Enabled = False
            EnableButton(False, True, True, True, False)
            cboKhoNhap.Focus()
        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            Throw ex
        End Try
    End Sub

    Private Sub SaveMode()
        SetEnableControl(False)
        ' Buttons match Read_Only: edit, add, delete and print on, save off.
        EnableButton(True, True, False, True, True)
        txtID2.Enabled = False

        ' SaveMode is neither New_Form nor Edit, so closing after a save asks nothing.
        Mode = CStatus_Form.Status_Form.SaveMode
    End Sub
#End Region

#Region "Cac su kien tren luoi"

    Private Sub g_AfterAddRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles g.AfterAddRow
        Try
            ' New rows start with zero quantity, cost and amount, STTien False so the amount
            ' follows quantity × cost, LoaiNX 2 and the current ID1; errors here are ignored.
            g(e.Row, "SoLuong") = 0
            g(e.Row, "GiaVon") = 0
            g(e.Row, "ThanhTien") = 0
            g(e.Row, "STTien") = False

            g(e.Row, "LoaiNX") = 2
            g(e.Row, "ID1") = txtID1.aaText

        Catch ex As Exception

        End Try
    End Sub

    Private Sub g_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles g.AfterEdit
        Try

            ' Values are read from g.Row, the current row, rather than e.Row.
            If g.Cols(e.Col).Name.ToLower = "SoLuong".ToLower Or g.Cols(e.Col).Name.ToLower = "GiaVon".ToLower Then

                ' With STTien False, an edit of quantity or cost sets ThanhTien to SoLuong ×
                ' GiaVon with DBNull counted as 0, so 4 × 12,500 gives 50,000; with STTien True
                ' the amount stays as typed.
                If g(g.Row, "STTien") = False Then
                    'Neu truong STTien = 0 : so tu dong=> tu dong cap nhap tong tien
                    g(g.Row, "ThanhTien") = IIf(IsDBNull(g(g.Row, "SoLuong")), 0, g(g.Row, "SoLuong")) * IIf(IsDBNull(g(g.Row, "GiaVon")), 0, g(g.Row, "GiaVon"))
                    TinhTongTien()
                End If

            ElseIf g.Cols(e.Col).Name.ToLower = "ThanhTien".ToLower Then

                ' A typed amount that differs from quantity × cost back-computes the cost. For
                ' example, 50,000 over 4 gives GiaVon 12,500; with quantity 0 GiaVon stays. STTien
                ' is then set to True, so later quantity or cost edits stop overwriting the amount.
                If g(g.Row, "ThanhTien") <> (g(g.Row, "SoLuong") * g(g.Row, "GiaVon")) Then

                    If g(g.Row, "SoLuong") <> 0 Then g(g.Row, "GiaVon") = g(g.Row, "ThanhTien") / g(g.Row, "SoLuong")
                    g(g.Row, "STTien") = True 'Neu truong STTien = 1 : so khong tu dong
                    TinhTongTien()

                Else
                    ' Typing an amount equal to quantity × cost returns the line to automatic.
                    g(g.Row, "STTien") = False 'Neu truong STTien = 0 : so tu dong

                End If

            End If

        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'Su kien nhan phim enter tren luoi
    Private Sub g_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles g.KeyDownEdit
        Try
            If e.KeyCode = Keys.Enter Then
                ' Enter in MaHang opens the modal product search, seeded with the text typed so
                ' far.
                If g.Cols(e.Col).Name.ToLower = "MaHang".ToLower Then
                    ' An empty product list stops here without opening the dialog.
                    If dtHangHoa.Rows.Count = 0 Then
                        MsgBox("Không có hàng hoá.", MsgBoxStyle.OkOnly, "Thong Bao")
                        Exit Sub
                    End If

                    sf.A_LoadInfo(dtHangHoa, "Mã hàng|Tên hàng|DVT", "100|150|100", _
                                        "Search Hang Hoa", g.Editor.Text, _
                                        "Code|Name", "dd/MM/yyyy", "#,##0.##")
                    isChooseFirst = True
                    sf.ShowDialog()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'Su kien nhan phim enter
    Private Sub txtGhiChu_aaKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtGhiChu.aaKeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in the notes box starts editing the first data cell of the grid.
            g.StartEditing(g.Rows.Fixed, g.Cols.Fixed, ChrW(0))
        End If
    End Sub
#End Region

#Region "Search cac loai"

    Private Sub sf_aaFormClose() Handles sf.aaFormClose
        Try
            ' Runs whenever the search dialog closes, with or without a choice; quotes are doubled
            ' for the Select filter. If the editor text matches no Code, code, name and unit are
            ' cleared and editing restarts on the column left of MaHang.
            If dtHangHoa.Select("Code='" & g.Editor.Text.Replace("'", "''") & "'").Length = 0 Then
                g.Editor.Text = ""
                g(g.Row, "TenHang") = ""
                g(g.Row, "DVT") = ""

                g.StartEditing(g.Row, g.Cols("MaHang").Index - 1)
            End If

        Catch ex As Exception
        End Try
    End Sub

    'Chon mat hang
    Private Sub sf_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sf.aaItemSelected
        Try
            ' The chosen row fills code, name, unit and ID1, then editing moves to the column left
            ' of SoLuong.
            g.Editor.Text = dr("Code")
            g(g.Row, "ID1") = txtID1.aaText
            g(g.Row, "TenHang") = dr("Name")
            g(g.Row, "DVT") = dr("DVT")

            g.StartEditing(g.Row, g.Cols("SoLuong").Index - 1)
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Khoi tao form"
    ''' <summary>
    ''' Creates its own connection object, leaves strUser empty and starts in New_Form.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        S01M_Kho.o = New sys_ConData.sys_ConData

        sec = New sg_Sercurity.sg_Sercurity
        lg = "v"
        Mode = CStatus_Form.Status_Form.New_Form
        strMaPhieu = ""
        fCT = New sys_COUNTER.sys_cCounter
        sf = New FormSearch
    End Sub

    ''' <summary>
    ''' Takes a connection, a security object, a language and a user, and starts a new slip.
    ''' </summary>
    Public Sub New(ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        sec = objSec
        ' S01M_Kho.o is shared, and every data call in this form goes through it; each constructor
        ' assigns it.
        S01M_Kho.o = objData
        lg = strLang
        strUser = User
        Mode = CStatus_Form.Status_Form.New_Form
        strMaPhieu = ""

        fCT = New sys_COUNTER.sys_cCounter
        sf = New FormSearch

    End Sub

    ''' <summary>
    ''' With a slip code the form opens that slip in Read_Only, and F2 then switches it to Edit.
    ''' </summary>
    Public Sub New(ByVal MaPhieu As String, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, _
                   ByVal strLang As String, ByVal User As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        strMaPhieu = MaPhieu
        sec = objSec
        S01M_Kho.o = objData
        lg = strLang
        strUser = User
        Mode = CStatus_Form.Status_Form.Read_Only
        fCT = New sys_COUNTER.sys_cCounter
        sf = New FormSearch

    End Sub
#End Region

#Region "Close Form"

    Private Sub S01F_PhieuChuyenKho_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing asks for confirmation only in New_Form or Edit, and answering No cancels the
        ' close; the messages follow lg.
        If Mode = CStatus_Form.Status_Form.New_Form Or Mode = CStatus_Form.Status_Form.Edit Then
            If MessageBox.Show(IIf(lg.ToLower = "v", S01M_Kho.MsgCloseV, S01M_Kho.MsgCloseE), IIf(lg.ToLower = "v", S01M_Kho.MsgTitleV, S01M_Kho.MsgTitleE), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Reloads lookups and the product list without touching the dates or the slip.
    ''' </summary>
    Private Sub lblRefesh_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblRefesh.LinkClicked
        'Lam moi du lieu
        LoadData(1)
    End Sub

End Class
