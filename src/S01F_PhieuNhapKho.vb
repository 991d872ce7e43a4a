' Edits, saves, soft-deletes and prints one voucher made of a header row (dtInfo) and item lines
' (dtItem), read through two stored procedures and written to S01T_PhieuNXCKho_INFO and
' S01T_PhieuNXCKho_ITEM via S01M_Kho.o. The constructor picks a starting Mode. Load fills the
' lookups with LoadData, then NewMode or ReadOnlyMode fetches the voucher with GetData, binds
' dtItem to g and binds drInfo to the controls. The F2 to F9 buttons then move the form through
' EditMode, Save plus SaveMode, Delete or the report. drInfo, dtItem, Mode and sdCT are shared by
' these steps. GetDataControl must copy the controls into drInfo before Save, and Save must follow
' CheckDataBeforeSave.
Imports sg_Controls
Imports POSReport
Imports sys_InheritsForm

Public Class S01F_PhieuNhapKho
    Dim sec As sg_Sercurity.sg_Sercurity
    Public lg As String = "v"
    Private strUser As String = ""
    Private strMaPhieu As String
    Private dtInfo As DataTable
    Private dtItem As DataTable
    ''' <summary>
    ''' Takes New_Form, Read_Only, Edit or SaveMode. Save reads it to decide whether IDs come from
    ''' the counters, and FormClosing asks for confirmation only in New_Form or Edit.
    ''' </summary>
    Private Mode As CStatus_Form.Status_Form
    ''' <summary>
    ''' The header row that SetDataControl and GetDataControl exchange with the controls. NewMode
    ''' adds it to dtInfo when none is found; otherwise it is dtInfo.Rows(0).
    ''' </summary>
    Private drInfo As DataRow

    Dim fCT As sys_COUNTER.sys_cCounter
    ''' <summary>
    ''' Set by NewMode: True when the counter already gave an ID2. Save then takes both ID1 and ID2
    ''' from the counters and increments both; when False only ID1 is taken, so the ID2 typed by the
    ''' user is kept.
    ''' </summary>
    Dim sdCT As Boolean = False
    Public WithEvents sf As New sys_Utility.FormSearch
    Dim isChooseFirst As Boolean = False
    Private dtHangHoa As DataTable
    Private dtKhoHang As DataTable
    Private dtKhoMacDinh As DataTable
    ''' <summary>
    ''' During a multi-select from sfKho, the first chosen code goes into the open editor and the
    ''' later ones go straight into the MaKho cells.
    ''' </summary>
    Dim isChooseFirstKho As Boolean = False
    Public WithEvents sfKho As New sys_Utility.FormSearch
    ''' <summary>
    ''' Holds the rows given to the DataTable constructor. GetData uses them once and then clears
    ''' them.
    ''' </summary>
    Dim dtData As New DataTable
    ''' <summary>
    ''' Becomes the value of cboLoaiCT in LoadData. When cboLoaiCT holds "NHH", SetEnableControl
    ''' blocks adding rows to g.
    ''' </summary>
    Dim LoaiCT As String = "NK"

    ''' <summary>
    ''' Starts a new voucher with objects it creates itself and "admin" as the user.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' Every constructor replaces S01M_Kho.o, which is reached through the type name, so the
        ' last form built sets it for all code that uses S01M_Kho.o.
        S01M_Kho.o = New sys_ConData.sys_ConData
        sec = New sg_Sercurity.sg_Sercurity
        lg = "v"
        Mode = CStatus_Form.Status_Form.New_Form
        strMaPhieu = ""
        fCT = New sys_COUNTER.sys_cCounter
        sf = New sys_Utility.FormSearch
        sfKho = New sys_Utility.FormSearch
        strUser = "admin"
    End Sub

    ''' <summary>
    ''' Starts a new voucher using the caller's data and security objects and the caller's user.
    ''' </summary>
    Public Sub New(ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        InitializeComponent()

        sec = objSec
        S01M_Kho.o = objData
        lg = strLang
        strUser = User

        Mode = CStatus_Form.Status_Form.New_Form
        strMaPhieu = ""
        fCT = New sys_COUNTER.sys_cCounter
        sf = New sys_Utility.FormSearch
        sfKho = New sys_Utility.FormSearch
    End Sub

    Public Sub New(ByVal MaPhieu As String, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        InitializeComponent()

        strMaPhieu = MaPhieu
        sec = objSec
        S01M_Kho.o = objData
        lg = strLang
        strUser = User
        Mode = CStatus_Form.Status_Form.Read_Only
        fCT = New sys_COUNTER.sys_cCounter
        sf = New sys_Utility.FormSearch
        sfKho = New sys_Utility.FormSearch
    End Sub

    ''' <summary>
    ''' Starts a new voucher of type "NHH" whose lines come from dt. The copy keeps the caller's
    ''' table untouched when GetData clears dtData.
    ''' </summary>
    Public Sub New(ByVal dt As DataTable, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        InitializeComponent()
        sec = objSec
        S01M_Kho.o = objData
        lg = strLang
        strUser = User
        Mode = CStatus_Form.Status_Form.New_Form
        strMaPhieu = ""
        fCT = New sys_COUNTER.sys_cCounter
        sf = New sys_Utility.FormSearch
        sfKho = New sys_Utility.FormSearch
        LoaiCT = "NHH"
        dtData = dt.Copy
    End Sub

    ''' <summary>
    ''' Stores g's layout under the key "S01F_PhieuNhapKho.g", the same key FormatGrid reads.
    ''' </summary>
    Private Sub S01F_PhieuNhapKho_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.aaSaveFormatGrids
        sys_Utility.sys_Utility.SaveFormatGrid(g, "S01F_PhieuNhapKho.g", S01M_Kho.o)
    End Sub

    ''' <summary>
    ''' LoadData runs before the mode method, so the lookups and cboLoaiCT are filled before
    ''' SetEnableControl checks them. Each called method shows its own message and rethrows, and any
    ''' failure here closes the form.
    ''' </summary>
    Private Sub S01F_PhieuNhapKho_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadData(0)

            If Mode = CStatus_Form.Status_Form.New_Form Then
                NewMode()
            ElseIf Mode = CStatus_Form.Status_Form.Read_Only Then
                ReadOnlyMode()
            End If
            ' Runs after the mode is set, so it applies to controls that are already enabled or
            ' disabled.
            sec.aaSet_Control(Me, lg)

        Catch ex As Exception
            Me.Close()
        End Try
    End Sub

#Region " Form's Button Event "

    ''' <summary>
    ''' A shortcut runs its button's handler only if that button is enabled and visible, so keys
    ''' follow the same rules as EnableButton and sec.
    ''' </summary>
    Private Sub MyFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F2 Then
            If btnF2.Enabled And btnF2.Visible Then
                btnF2_Click(Nothing, Nothing)
            End If
        End If
        If e.KeyCode = Keys.F3 Then
            If btnF3.Enabled And btnF3.Visible Then
                btnF3_Click(Nothing, Nothing)
            End If
        End If
        If e.KeyCode = Keys.F4 Then
            If btnF4.Enabled And btnF4.Visible Then
                ' Focus moves to btnF4 before saving, so the control being edited loses focus
                ' first.
                btnF4.Focus()
                btnF4_Click(Nothing, Nothing)
            End If
        End If
        If e.KeyCode = Keys.F5 Then
            If btnF5.Enabled And btnF5.Visible Then
                btnF5_Click(Nothing, Nothing)
            End If
        End If
        If e.KeyCode = Keys.F9 Then
            If btnF9.Enabled And btnF9.Visible Then
                btnF9_Click(Nothing, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the voucher with the ID1 now on screen, which drops any unsaved changes, and then
    ''' unlocks it for editing.
    ''' </summary>
    Private Sub btnF2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF2.Click
        strMaPhieu = txtID1.aaText
        ReadOnlyMode()
        EditMode()
    End Sub

    Private Sub btnF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF3.Click
        ' GetData is called with this as @ID1. When no header comes back, NewMode builds a fresh
        ' voucher.
        strMaPhieu = "Nothing"
        NewMode()
    End Sub

    ''' <summary>
    ''' The steps run in order. Empty rows are removed and the row filter is cleared so validation
    ''' and totals see every line. Focus leaves g, and the totals are computed before the controls
    ''' are copied into drInfo, so the header saves the new sums.
    ''' </summary>
    Private Sub btnF4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF4.Click
        Try
            Dim sCheck As String

            g.aaDeleteRowNull()

            dtItem.DefaultView.RowFilter = "1=1"
            sCheck = CheckDataBeforeSave()
            If sCheck <> "" Then
                MessageBox.Show(sCheck, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            txtGhiChu.Focus()

            TinhTongTien()

            GetDataControl()
            Save()

            SaveMode()

            ' Keeps strMaPhieu equal to the saved ID1, so a later F2 reloads this voucher.
            strMaPhieu = txtID1.aaText
            MessageBox.Show("Lưu thành công!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Lưu thất bại!" & vbNewLine & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation showing ID2, marks the voucher cancelled, then closes the form. If
    ''' Mode is still Edit, FormClosing asks again, and answering No keeps the form open after the
    ''' delete.
    ''' </summary>
    Private Sub btnF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF5.Click
        Try
            If MsgBox("Bạn có chắc muốn xoá: " & txtID2.aaText & " ?", MsgBoxStyle.YesNo, "Thong Bao") = MsgBoxResult.No Then
                Exit Sub
            End If

            Delete()

            MsgBox("Xoá thành công!", MsgBoxStyle.OkOnly, "Thong Bao")

            Me.Close()
        Catch ex As Exception
            MsgBox("Xoá thất bại, lý do:" & vbNewLine & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report from copies, so renaming the tables to Info, Item and Company leaves the
    ''' form's own tables unchanged. ThamSo carries one row with the two format strings read in
    ''' LoadData.
    ''' </summary>
    Private Sub btnF9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF9.Click
        Try

            Dim drReport As DataRow
            Dim dsReport As DataSet

            Dim dtInfo_Report As DataTable
            Dim dtItem_Report As DataTable
            Dim dtCompany_Report As DataTable

            dtInfo_Report = dtInfo.Copy
            dtItem_Report = dtItem.Copy
            dtCompany_Report = S01M_Kho.GetCompanyInfo(0)

            '<<tạo bảng tham số
            Dim dtTs As New DataTable
            dtTs.Columns.Add("FormatDate")
            dtTs.Columns.Add("FormatNumReport")
            drReport = dtTs.NewRow
            drReport("FormatDate") = S01M_Kho.FormatDate
            drReport("FormatNumReport") = S01M_Kho.formatNumReport
            dtTs.Rows.Add(drReport)
            dtTs.TableName = "ThamSo"
            '>>

            dtInfo_Report.TableName = "Info"
            dtItem_Report.TableName = "Item"
            dtCompany_Report.TableName = "Company"

            dsReport = New DataSet
            dsReport.Tables.Add(dtInfo_Report)
            dsReport.Tables.Add(dtItem_Report)
            dsReport.Tables.Add(dtCompany_Report)

            dsReport.Tables.Add(dtTs)

            Dim f As New POSReport.frmReport(dsReport, Me.Name, S01M_Kho.o, lg)  'Chỗ này truyền tham số -- Name form Vd: (S00F_GioiThieu)
            f.Show()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

#End Region


#Region " General Functions - Methods "

    ''' <summary>
    ''' Each of these four methods reads or increments a counter under the key "PhieuNhapKho". Save
    ''' increments only after both tables are written.
    ''' </summary>
    Private Function GetCongTo() As String
        Return fCT.aaGetCounter("PhieuNhapKho")
    End Function

    Private Sub TangCongTo()
        fCT.aaGhiTangCounter("PhieuNhapKho")
    End Sub

    Private Function GetMaDonViCS() As String
        Return fCT.aaGetMaDVCS("PhieuNhapKho")
    End Function

    Private Sub TangMaDVCS()
        fCT.aaGhiTangMaDVCS("PhieuNhapKho")
    End Sub

    ''' <summary>
    ''' Type 0 at load also resets both dates to Now. Type 1 from the refresh link reloads only the
    ''' lookups and resets cboLoaiCT to LoaiCT. On failure it shows a message and rethrows, which
    ''' makes Load close the form.
    ''' </summary>
    Private Sub LoadData(ByVal Type As Integer)
        Try
            ' lấy dữ liệu
            Dim oCommon As New S00_DanhMuc.S00C_DanhMuc(S01M_Kho.o, lg)

            Dim dtKhachHang As DataTable
            dtKhachHang = oCommon.GetCodeName_DoiTuong()
            cboMaKH.aaDataSource = dtKhachHang

            S01M_Kho.FormatDate = oCommon.GetThamSoHeThong("FormatDate")
            S01M_Kho.formatNumReport = oCommon.GetThamSoHeThong("FormatNumReport")

            Dim dtNhanVien As DataTable
            dtNhanVien = oCommon.GetCodeName_NhanVien()
            cboMaNV.aaDataSource = dtNhanVien

            Dim dtTrangThai As DataTable
            dtTrangThai = oCommon.GetCodeName_LoaiChungTu("PNK")
            cboLoaiCT.aaDataSource = dtTrangThai
            cboLoaiCT.aaValueCode = LoaiCT

            If Type = 0 Then
                dtpNgayLap.aaValue = Now
                dtpNgayHT.aaValue = Now
            End If
            ' Kept in fields because the Enter-key search and its close handlers check codes
            ' against these tables, and new rows take the first default warehouse.
            dtHangHoa = GetDataHangHoa("", lg, 0)
            dtKhoHang = oCommon.GetCodeName_KhoHang
            dtKhoMacDinh = oCommon.GetCodeName_KhoMacDinh

            panImport.Visible = False

        Catch ex As Exception
            MsgBox("Không lấy được dữ liệu.", MsgBoxStyle.OkOnly, "Thong bao")
            Throw ex
        End Try

    End Sub

    Private Sub GetData()
        Try
            ' Load phiếu ct
            S01M_Kho.o.Add_NewCommand("S01S_GetDataInfo_PhieuNhapKho", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            S01M_Kho.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
            S01M_Kho.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            dtInfo = S01M_Kho.o.ExecCommand_ReturnTable(S01M_Kho.o.Get_NewCommand)

            ' Load chi tiết
            S01M_Kho.o.Add_NewCommand("S01S_GetDataItem_PhieuNhapKho", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            S01M_Kho.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
            S01M_Kho.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            dtItem = S01M_Kho.o.ExecCommand_ReturnTable(S01M_Kho.o.Get_NewCommand)
            ' When the form is built with a DataTable ("NHH"), the item lines of the first new
            ' voucher are the passed rows. SetAdded works only on unchanged rows, so
            ' AcceptChanges comes first. Every row is then inserted as new on save. The rows are
            ' used once, so a later reload shows the saved lines.
            If dtData.Rows.Count > 0 Then
                dtItem = dtData.Copy
                dtItem.AcceptChanges()
                For Each drIt As DataRow In dtItem.Rows
                    drIt.SetAdded()
                Next
                dtData.Clear()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the control values into drInfo. drInfo must already be set by NewMode or
    ''' ReadOnlyMode.
    ''' </summary>
    Private Sub GetDataControl()
        sys_Utility.sys_Utility.GetDataFromControl(drInfo, Me)
    End Sub

    Private Sub SetDataControl()
        sys_Utility.sys_Utility.SetDataToControl(drInfo, Me)
    End Sub

    ''' <summary>
    ''' cboMaNV stays disabled in every mode, since NewMode fills it from the user.
    ''' </summary>
    Private Sub SetEnableControl(ByVal IsEnable As Boolean)

        sys_Utility.sys_Utility.Enable_Control(IsEnable, Me)
        g.AllowEditing = IsEnable
        g.AllowDelete = IsEnable
        g.AllowAddNew = IsEnable
        cboMaNV.Enabled = False
        cboLoaiCT.Enabled = IsEnable
        If cboLoaiCT.aaValueCode = "NHH" Then
            g.AllowAddNew = False
        End If
    End Sub

    ''' <summary>
    ''' sec.aaSetPermission runs after the five flags are set. When LnkKhoaSo is disabled, a checked
    ''' chkKhoaSo also turns off edit and delete.
    ''' </summary>
    Private Sub EnableButton(ByVal Sua As Boolean, ByVal Them As Boolean, ByVal Luu As Boolean, ByVal Xoa As Boolean, ByVal InAn As Boolean)
        btnF2.Enabled = Sua
        btnF3.Enabled = Them
        btnF4.Enabled = Luu
        btnF5.Enabled = Xoa
        btnF9.Enabled = InAn
        sec.aaSetPermission(Me)

        If LnkKhoaSo.Enabled = False Then
            chkKhoaSo.Enabled = LnkKhoaSo.Enabled
            If chkKhoaSo.aaChecked = True Then
                If btnF5.Enabled Then btnF5.Enabled = False
                If btnF2.Enabled Then btnF2.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns every problem found, one per line. For example, an empty ID2 together with no
    ''' partner gives both messages, and focus goes to txtID2 because iFocus was set to 1 first.
    ''' </summary>
    Private Function CheckDataBeforeSave() As String
        Dim s As String = ""
        Dim iFocus As Integer = 0
        If txtID2.aaText = "" Then
            s = "Chưa nhập mã phiếu." & vbNewLine
            iFocus = 1
        End If

        Dim sKyTu As String = ""
        If sys_Utility.sys_Utility.KiemTraQuyTacNhapMaChuongTrinh(txtID2.aaText, sKyTu) = False Then
            s = s & "Mã phiếu " & sKyTu & vbNewLine
            If iFocus = 0 Then iFocus = 1
        End If

        If cboMaKH.aaValueCode = "" Then
            s = s & "Chưa nhập đối tác." & vbNewLine
            If iFocus = 0 Then iFocus = 2
        End If
        ' A missing warehouse, empty or never set, is reported but moves no focus.
        If dtItem.Select("IsNull(MaKho,'')='' and MaHang<>''").Length > 0 Then
            s = s & "Chưa nhập mã kho." & vbNewLine
        End If
        If dtItem.Select().Length = 0 Then
            s = s & "Chưa nhập hàng hoá và giá." & vbNewLine
        End If


        ' A date that formats as 19000101 is treated as empty.
        If Format(dtpNgayHT.aaValue, "yyyyMMdd") = "19000101" Then
            s = s & "Ngày HT không được để trống." & vbNewLine
            If iFocus = 0 Then iFocus = 3
        End If

        ' iFocus keeps only the first field error, which decides where focus goes. The message still
        ' lists every problem. An empty result means the data may be saved.
        Select Case iFocus
            Case 1 : txtID2.Focus()
            Case 2 : cboMaKH.Focus()
            Case 3 : dtpNgayHT.Focus()
        End Select

        Return s
    End Function

    ''' <summary>
    ''' Stamps LoaiNX 0, Huy 0 and the current ID1 on the header and on every line. Deleted and
    ''' Detached rows are skipped because their values cannot be set.
    ''' </summary>
    Private Sub GetDataForSave()
        Try
            drInfo.Item("LoaiNX") = 0
            drInfo.Item("Huy") = 0
            'ghi dữ liệu vào datatable lưới
            For Each dr As DataRow In dtItem.Rows
                If Not (dr.RowState = DataRowState.Deleted) And Not (dr.RowState = DataRowState.Detached) Then
                    dr.Item("ID1") = txtID1.aaText
                    dr.Item("LoaiNX") = 0
                    dr.Item("Huy") = 0
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Tries up to four times, with i running from 0 to 3. Each try asks the counters again, so a
    ''' new voucher gets fresh IDs if the earlier write failed. In Edit mode the IDs are left
    ''' unchanged.
    ''' </summary>
    Private Sub Save()
        Dim i, imaxReload As Integer
        Try
            imaxReload = 3

            For i = 0 To imaxReload
                Try
                    S01M_Kho.o.BeginTransaction()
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

                    ' The counters are incremented only after both tables are written in the same
                    ' try, so a failed write never reaches them.
                    If Mode = CStatus_Form.Status_Form.New_Form And sdCT = True Then
                        TangMaDVCS()
                        TangCongTo()
                    ElseIf Mode = CStatus_Form.Status_Form.New_Form And sdCT = False Then
                        TangMaDVCS()
                    End If

                    S01M_Kho.o.CommitTransaction()
                    ' The rows are marked unchanged only after the commit, so a failed try keeps
                    ' them pending for the next one.
                    dtInfo.AcceptChanges()
                    dtItem.AcceptChanges()
                    Exit For
                Catch ex As Exception
                    S01M_Kho.o.RollBackTransaction()
                    If Mode = CStatus_Form.Status_Form.New_Form Then
                        ' The rows are still Added, so the next attempt inserts the whole voucher
                        ' again. This waits 1.5 s before it, and only for a new voucher.
                        Threading.Thread.Sleep(1500)
                    End If
                    ' Only the last of the four failures is rethrown to btnF4_Click. Earlier ones
                    ' are retried.
                    If i = imaxReload Then
                        Throw ex
                    End If
                End Try
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Sets Huy to 1 on the header and its lines for the current ID1 with LoaiNX 0, inside one
    ''' transaction. No rows are removed.
    ''' </summary>
    Private Sub Delete()
        Try
            S01M_Kho.o.BeginTransaction()

            S01M_Kho.o.Add_NewCommand("Update S01T_PhieuNXCKho_INFO set Huy=1 where ID1=@ID1 and LoaiNX=0", sys_ConData.sys_ConData.cmdType.Text)
            S01M_Kho.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            S01M_Kho.o.ExecCommand_NoReturn(S01M_Kho.o.Get_NewCommand)

            S01M_Kho.o.Add_NewCommand("Update S01T_PhieuNXCKho_ITEM set Huy = 1 where ID1=@ID1 and LoaiNX=0", sys_ConData.sys_ConData.cmdType.Text)
            S01M_Kho.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            S01M_Kho.o.ExecCommand_NoReturn(S01M_Kho.o.Get_NewCommand)

            S01M_Kho.o.CommitTransaction()
        Catch ex As Exception
            S01M_Kho.o.RollBackTransaction()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Applies the layout stored under "S01F_PhieuNhapKho.g" and hides every column from 0 to 5
    ''' pixels wide. A failure shows a message but does not stop the caller.
    ''' </summary>
    Private Sub FormatGrid()
        Dim i As Integer
        Try
            g.Row = -1 ' reset select row

            sys_Utility.sys_Utility.SetFormatGrid(g, "S01F_PhieuNhapKho.g", S01M_Kho.o, lg)

            For i = g.Cols.Fixed To g.Cols.Count - 1

                ' ẩn cột bất kỳ có size <=5
                If g.Cols(i).Width <= 5 And g.Cols(i).Width >= 0 Then
                    g.Cols(i).Visible = False
                End If
            Next
        Catch ex As Exception
            MsgBox("Không lấy được định dạng lưới.", MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    ''' <summary>
    ''' Sums ThanhTien and SoLuong over dtItem, which is why btnF4_Click clears the row filter
    ''' first.
    ''' </summary>
    Private Sub TinhTongTien()
        Try
            txtTongTien.aaText = sys_Utility.sys_Utility.Sum_Col(dtItem, "ThanhTien")
            txtTongSL.aaText = sys_Utility.sys_Utility.Sum_Col(dtItem, "SoLuong")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns the rows of S00S_GetDataHangHoa for the given KhoHang, lang and Type. LoadData calls
    ''' it with "", lg and 0.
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

#Region " Form Mode - Refresh | New | Read_Only | Edit | SaveMode | Excute "

    ''' <summary>
    ''' Resets only the total and the two dates. Everything else is filled by SetDataControl or by
    ''' the counters.
    ''' </summary>
    Public Sub RefeshControlData()
        txtTongTien.aaText = 0
        dtpNgayLap.aaValue = Date.Now
        dtpNgayHT.aaValue = Date.Now
    End Sub

    ''' <summary>
    ''' When GetData finds no header, it builds a new row and takes ID1 and ID2 from the counters.
    ''' Lines passed to the constructor are stamped with that ID1. When a header is found, the form
    ''' goes to Edit on it instead.
    ''' </summary>
    Private Sub NewMode()
        Try

            RefeshControlData()

            GetData()

            g.Redraw = False
            g.DataSource = dtItem

            FormatGrid()

            g.Redraw = True

            If dtInfo.Rows.Count = 0 Then
                drInfo = dtInfo.NewRow
                Mode = CStatus_Form.Status_Form.New_Form
                dtInfo.Rows.Add(drInfo)


                txtID1.aaText = GetMaDonViCS()
                txtID2.aaText = GetCongTo()

                If dtItem.Rows.Count > 0 Then
                    For Each dr As DataRow In dtItem.Rows
                        dr.Item("ID1") = txtID1.aaText
                    Next
                End If

                SetEnableControl(True)
                EnableButton(False, False, True, False, False)

                ' An empty ID2 from the counter lets the user type one, and sdCT records which
                ' case applies for Save.
                If txtID2.aaText <> "" Then
                    txtID2.Enabled = False
                    sdCT = True
                    dtpNgayLap.Focus()
                Else
                    txtID2.Enabled = True
                    txtID2.Focus()
                    sdCT = False
                End If

            ElseIf dtInfo.Rows.Count > 0 Then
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
            ' Runs in both branches, so the employee always matches the logged-in user.
            cboMaNV.aaValueCode = S01M_Kho.GetEmpID_byUser(S01M_Kho.o, strUser, lg)

        Catch ex As Exception
            MsgBox("Lỗi:" & vbNewLine & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' If no header is found, drInfo and Mode stay as they were and the controls are not refilled.
    ''' </summary>
    Private Sub ReadOnlyMode()
        Try
            GetData()

            g.Redraw = False
            g.DataSource = dtItem
            FormatGrid()
            g.Redraw = True

            If dtInfo.Rows.Count > 0 Then
                drInfo = dtInfo.Rows(0)
                Mode = CStatus_Form.Status_Form.Read_Only

                SetDataControl()

                SetEnableControl(False)
                EnableButton(True, True, False, True, True)

                txtID2.Enabled = False
            End If
        Catch ex As Exception
            MsgBox("Lỗi:" & vbNewLine & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ID2 stays locked. Save and delete are allowed, print is not.
    ''' </summary>
    Private Sub EditMode()
        Try
            Mode = CStatus_Form.Status_Form.Edit
            SetEnableControl(True)
            txtID2.Enabled = False
            EnableButton(False, True, True, True, False)
            cboMaKH.Focus()
        Catch ex As Exception
            MsgBox("Lỗi:" & vbNewLine & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Mode becomes SaveMode, so closing the form no longer asks for confirmation.
    ''' </summary>
    Private Sub SaveMode()
        SetEnableControl(False)
        EnableButton(True, True, False, True, True)
        txtID2.Enabled = False
        Mode = CStatus_Form.Status_Form.SaveMode
    End Sub

#End Region

#Region " Grid Events "

    ''' <summary>
    ''' A new line starts with zero quantity, cost and amount, STTien False, and the first default
    ''' warehouse if there is one. Errors are ignored.
    ''' </summary>
    Private Sub g_AfterAddRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles g.AfterAddRow
        Try
            If dtKhoMacDinh.Rows.Count > 0 Then
                g.Item(e.Row, "MaKho") = dtKhoMacDinh.Rows(0)("Code")
                g.Item(e.Row, "TenKho") = dtKhoMacDinh.Rows(0)("Name")
            End If

            g.Item(e.Row, "SoLuong") = 0
            g.Item(e.Row, "GiaVon") = 0
            g.Item(e.Row, "ThanhTien") = 0
            g.Item(e.Row, "STTien") = False
            g.Item(e.Row, "LoaiNX") = 0
            g.Item(e.Row, "ID1") = txtID1.aaText
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Editing SoLuong or GiaVon recomputes ThanhTien only while STTien is False, with DBNull
    ''' counted as 0, for example 4 × 15000 = 60000. A row whose amount was typed in keeps it.
    ''' </summary>
    Private Sub g_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles g.AfterEdit
        Try
            If g.Cols(e.Col).Name.ToLower = "SoLuong".ToLower Or g.Cols(e.Col).Name.ToLower = "GiaVon".ToLower Then
                'tính thành tiền    
                If g.Item(g.Row, "STTien") = False Then
                    g.Item(g.Row, "ThanhTien") = IIf(IsDBNull(g.Item(g.Row, "SoLuong")), 0, g.Item(g.Row, "SoLuong")) _
                    * IIf(IsDBNull(g.Item(g.Row, "GiaVon")), 0, g.Item(g.Row, "GiaVon"))
                    TinhTongTien()

                End If

            ElseIf g.Cols(e.Col).Name.ToLower = "ThanhTien".ToLower Then
                ' If a typed amount differs from quantity × cost, the cost is derived from it
                ' instead, e.g. 60000 / 4 = 15000, and the row is marked so its amount is kept. With
                ' no quantity yet the cost stays as it is. If the amount matches, the row goes back
                ' to derived mode.
                If g.Item(g.Row, "ThanhTien") <> g.Item(g.Row, "SoLuong") * g.Item(g.Row, "GiaVon") Then
                    'tính giá vốn
                    If g.Item(g.Row, "SoLuong") <> 0 Then g.Item(g.Row, "GiaVon") = g.Item(g.Row, "ThanhTien") / g.Item(g.Row, "SoLuong")
                    g.Item(g.Row, "STTien") = True
                    TinhTongTien()
                Else
                    g.Item(g.Row, "STTien") = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbNewLine & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Enter in MaHang or MaKho loads the matching lookup table into sf or sfKho, with the typed
    ''' text as the start value, and shows it as a dialog. The aaItemSelected and aaFormClose
    ''' handlers below then fill the row.
    ''' </summary>
    Private Sub g_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles g.KeyDownEdit
        Try
            If e.KeyCode = Keys.Enter Then
                If g.Cols(e.Col).Name.ToLower = "MaHang".ToLower Then
                    If dtHangHoa.Rows.Count = 0 Then
                        MsgBox("Không có hàng hoá.", MsgBoxStyle.OkOnly, "Thong Bao")
                    Else
                        sf.A_LoadInfo(dtHangHoa, "Mã hàng|Tên hàng|DVT", "100|150|100", "Search Hang Hoa", g.Editor.Text, "Code|Name", "dd/MM/yyyy", "#,##0.##")
                        isChooseFirst = True
                        sf.ShowDialog()
                    End If
                ElseIf g.Cols(e.Col).Name.ToLower = "MaKho".ToLower Then
                    If dtKhoHang.Rows.Count = 0 Then
                        MsgBox("Không có kho.", MsgBoxStyle.OkOnly, "Thong Bao")
                    Else
                        sfKho.A_LoadInfo(dtKhoHang, "Mã kho|Tên kho", "100|150", "Search Kho hang", g.Editor.Text, "Code|Name", "dd/MM/yyyy", "#,##0.##")
                        isChooseFirstKho = True
                        sfKho.ShowDialog()
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbNewLine & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Enter in txtGhiChu starts editing the first non-fixed cell of g.
    ''' </summary>
    Private Sub txtGhiChu_aaKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtGhiChu.aaKeyDown
        If e.KeyCode = Keys.Enter Then
            g.StartEditing(g.Rows.Fixed, g.Cols.Fixed, ChrW(0))
        End If
    End Sub

#End Region

    ''' <summary>
    ''' If the code left in the editor is not in dtHangHoa, it is cleared along with TenHang and
    ''' DVT, and editing restarts one column before MaHang. Quotes are doubled so an apostrophe
    ''' cannot break the Select filter.
    ''' </summary>
    Private Sub sf_aaFormClose() Handles sf.aaFormClose
        Try
            If dtHangHoa.Select("Code='" & g.Editor.Text.Replace("'", "''") & "'").Length = 0 Then
                g.Editor.Text = ""
                g.Item(g.Row, "TenHang") = ""
                g.Item(g.Row, "DVT") = ""
                g.StartEditing(g.Row, g.Cols("MaHang").Index - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the code, name, unit and ID1 for the current row, then moves editing to the DVT
    ''' column.
    ''' </summary>
    Private Sub sf_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sf.aaItemSelected
        Try
            g.Editor.Text = dr("Code")
            g.Item(g.Row, "ID1") = txtID1.aaText
            g.Item(g.Row, "TenHang") = dr("Name")
            g.Item(g.Row, "DVT") = dr("DVT")
            g.StartEditing(g.Row, g.Cols("DVT").Index)
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbNewLine & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the item check above: an unknown warehouse code is cleared with TenKho, and
    ''' editing restarts one column before MaKho.
    ''' </summary>
    Private Sub sfKho_aaFormClose() Handles sfKho.aaFormClose
        Try
            If dtKhoHang.Select("Code='" & g.Editor.Text.Replace("'", "''") & "'").Length = 0 Then
                g.Editor.Text = ""
                g.Item(g.Row, "TenKho") = ""
                g.StartEditing(g.Row, g.Cols("MaKho").Index - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' With a single choice, the row is filled and editing moves to TenKho. With Multi, each call
    ''' fills one row and moves g.Row down, so three chosen warehouses fill three consecutive rows.
    ''' </summary>
    Private Sub sfKho_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sfKho.aaItemSelected
        Try
            If Multi = False Then
                g.Editor.Text = dr("Code")
                g.Item(g.Row, "TenKho") = dr("Name")
                g.Item(g.Row, "ID1") = txtID1.aaText
                g.StartEditing(g.Row, g.Cols("TenKho").Index)
            Else 'Multi
                If isChooseFirstKho Then
                    g.Editor.Text = dr("Code")
                Else
                    g.Item(g.Row, "MaKho") = dr("Code")
                End If
                isChooseFirstKho = False
                g.Item(g.Row, "TenKho") = dr("Name")
                g.Item(g.Row, "ID1") = txtID1.aaText
                g.Row = g.Row + 1
                g.StartEditing(g.Row, g.Cols("MaKho").Index - 1)
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbNewLine & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The "v" value of lg picks the V message and title; any other value picks the E pair.
    ''' </summary>
    Private Sub S01F_PhieuNhapKho_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Mode = CStatus_Form.Status_Form.New_Form Or Mode = CStatus_Form.Status_Form.Edit Then
            If MessageBox.Show(IIf(lg.ToLower = "v", S01M_Kho.MsgCloseV, S01M_Kho.MsgCloseE), IIf(lg.ToLower = "v", S01M_Kho.MsgTitleV, S01M_Kho.MsgTitleE), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads the lookups without touching the voucher data or the dates.
    ''' </summary>
    Private Sub lblRefesh_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblRefesh.LinkClicked
        LoadData(1)
    End Sub

    Private Sub LnkImport_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkImport.LinkClicked
        panImport.Visible = Not panImport.Visible
    End Sub

    ''' <summary>
    ''' A cancelled dialog keeps the previous path. The sheet names of the chosen .xls file then
    ''' fill cboSheet.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            Dim openFileDlg As New OpenFileDialog
            openFileDlg.FilterIndex = 1
            openFileDlg.Filter = "File Excel Excel|*.xls"
            openFileDlg.DefaultExt = "xls"
            openFileDlg.RestoreDirectory = True
            If openFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtDuongDan.aaText = openFileDlg.FileName
            End If
            If txtDuongDan.aaText.Trim.Length = 0 Then Exit Sub
            Dim dt As DataTable
            Dim exExcel As New sys_ExportExcel.sys_ExportExcel
            dt = exExcel.GetDSSheetExcel(txtDuongDan.aaText).Tables(0)
            cboSheet.aaDataSource = dt
        Catch ex As Exception
            MessageBox.Show("Lỗi : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the range made from the two cells, for example "A1" and "F20" give "A1:F20". Each
    ''' sheet row becomes a new line in dtItem. STTien 0 means later edits of quantity or cost
    ''' recompute the amount.
    ''' </summary>
    Private Sub btnImportDuLieu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportDuLieu.Click
        Try
            Dim dr, drImport As DataRow : Dim dtImport As DataTable
            Dim exExcel As New sys_ExportExcel.sys_ExportExcel
            Dim DocTuViTri As String = "" : Dim DocDenViTri As String = "" : Dim ExcelRange As String

            If cboSheet.aaValueCode.Trim().Length = 0 Then
                MessageBox.Show("Bạn chưa chọn sheet Excel cần import.", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If txtDocTuViTri.aaText.Trim.Length = 0 OrElse txtDocDenViTri.aaText.Trim.Length = 0 Then
                MessageBox.Show("Bạn chưa chọn vùng excel cần import.", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            DocTuViTri = txtDocTuViTri.aaText
            DocDenViTri = txtDocDenViTri.aaText
            ExcelRange = DocTuViTri + ":" + DocDenViTri
            dtImport = exExcel.GetSheetData(txtDuongDan.aaText, cboSheet.aaValueCode, ExcelRange).Tables(0)
            ' The sheet must have columns named MaHang, TenHang, SoLuong, GiaVon, ThanhTien and
            ' GhiChu. Every imported line goes to the first default warehouse, if there is one.
            For Each drImport In dtImport.Rows
                dr = dtItem.NewRow
                dr("ID1") = txtID1.aaText
                dr("MaHang") = drImport("MaHang")
                dr("TenHang") = drImport("TenHang")
                If dtKhoMacDinh.Rows.Count > 0 Then
                    dr("MaKho") = dtKhoMacDinh.Rows(0)("Code")
                    dr("TenKho") = dtKhoMacDinh.Rows(0)("Name")
                End If
                dr("SoLuong") = drImport("SoLuong")
                dr("GiaVon") = drImport("GiaVon")
                dr("ThanhTien") = drImport("ThanhTien")
                dr("GhiChu") = drImport("GhiChu")
                dr("STTien") = 0
                dr("Huy") = 0
                dtItem.Rows.Add(dr)
            Next
            panImport.Visible = False
        Catch ex As Exception
            MessageBox.Show("Lỗi :" & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' While the mouse button is held, the panel moves by the mouse's offset from the point where
    ''' it went down. For example, pressing at X 10 and moving to X 30 shifts it 20 pixels right.
    ''' </summary>
    Dim isDragging As Boolean = False
    Private panImport_x, panImport_y As Integer
    Private Sub panImport_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panImport.MouseDown
        isDragging = True
        panImport_y = e.Y
        panImport_x = e.X
    End Sub
    Private Sub panImport_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panImport.MouseMove
        If isDragging Then
            sender.Top += e.Y - panImport_y
            sender.Left += e.X - panImport_x
        End If
    End Sub

    Private Sub panImport_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panImport.MouseUp
        isDragging = False
    End Sub
End Class
