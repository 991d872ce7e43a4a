' A Windows form for one stock-issue slip: it creates, shows, edits, prints and marks the slip
' deleted. The header row lives in dtInfo, with drInfo bound to the controls, and the item rows
' live in dtItem, bound to grid g. The constructors set the shared connection S01M_Kho.o, the
' security object, the language, the user and the starting Mode. Load calls LoadData for the
' lookup lists and then NewMode or ReadOnlyMode, and both of those run GetData and bind the grid.
' The F2–F9 buttons and keys move the form between Read_Only, Edit, New_Form and SaveMode. Save
' writes the header and then the items inside a transaction, retrying up to four times, while the
' grid events keep quantity, cost and amount in step and validate codes through the sf and sfKho
' search dialogs.
Imports System.Threading
Imports sys_InheritsForm
Public Class S01F_PhieuXuatKho

    'new create
    Dim sec As sg_Sercurity.sg_Sercurity
    Public lg As String = "v"
    Dim strUser As String = ""
    Dim strMaPhieu As String
    Dim dtInfo As DataTable
    Dim dtItem As DataTable
    ''' <summary>
    ''' Save reads this to decide whether to take new numbers from the counter. The mode methods
    ''' below are what change it.
    ''' </summary>
    Dim Mode As CStatus_Form.Status_Form
    Dim drInfo As DataRow
    ''' <summary>
    ''' Every counter call passes the key "PhieuXuatKho": aaGetMaDVCS gives ID1, aaGetCounter gives
    ''' ID2, and the aaGhiTang calls advance them.
    ''' </summary>
    Dim fCT As sys_COUNTER.sys_cCounter

    ''' <summary>
    ''' Set by NewMode. True when the counter gave a non-empty ID2, so Save takes and advances both
    ''' numbers. False when the user must type ID2, so only ID1 is taken.
    ''' </summary>
    Dim sdCT As Boolean = False
    Public WithEvents sf As New sys_Utility.FormSearch

    Dim isChooseFirst As Boolean = False

    Public WithEvents sfKho As New sys_Utility.FormSearch
    Dim isChooseFirstKho As Boolean = False

    ''' <summary>
    ''' Item list loaded once by LoadData with an empty warehouse filter. The MaHang search shows it
    ''' and sf_aaFormClose checks typed codes against it.
    ''' </summary>
    Dim dtHangHoa As DataTable
    Dim dtKhoHang As DataTable
    ''' <summary>
    ''' Only the first row is used, as the default warehouse for each new grid row.
    ''' </summary>
    Dim dtKhoMacDinh As DataTable

    ''' <summary>
    ''' Items handed to the table constructor. It stays empty otherwise and is cleared after GetData
    ''' uses it.
    ''' </summary>
    Dim dtData As New DataTable
    ''' <summary>
    ''' Document type shown in cboLoaiCT: "XK" by default, "XHH" from the table constructor. With
    ''' "XHH", SetEnableControl stops new grid rows.
    ''' </summary>
    Dim LoaiCT As String = "XK"
    ''' <summary>
    ''' Builds its own connection and security object and leaves strUser empty, so the employee
    ''' lookup in NewMode gets an empty user.
    ''' </summary>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Every data call in this form goes through S01M_Kho.o, so each constructor sets it before
        ' Load runs.
        S01_Kho.S01M_Kho.o = New sys_ConData.sys_ConData
        sec = New sg_Sercurity.sg_Sercurity
        lg = "v"
        Mode = CStatus_Form.Status_Form.New_Form
        strMaPhieu = ""
        fCT = New sys_COUNTER.sys_cCounter
        sf = New sys_Utility.FormSearch
        sfKho = New sys_Utility.FormSearch

    End Sub
    ''' <summary>
    ''' Opens as a new slip using the caller's connection, security, language and user.
    ''' </summary>
    Sub New(ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        sec = objSec
        S01_Kho.S01M_Kho.o = objData
        lg = strLang
        strUser = User
        Mode = CStatus_Form.Status_Form.New_Form
        strMaPhieu = ""
        fCT = New sys_COUNTER.sys_cCounter
        sf = New sys_Utility.FormSearch
        sfKho = New sys_Utility.FormSearch
    End Sub
    ''' <summary>
    ''' Opens slip MaPhieu read-only. Load sees Read_Only and ReadOnlyMode loads this key.
    ''' </summary>
    Sub New(ByVal MaPhieu As String, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        strMaPhieu = MaPhieu
        sec = objSec
        S01_Kho.S01M_Kho.o = objData
        lg = strLang
        strUser = User
        Mode = CStatus_Form.Status_Form.Read_Only
        fCT = New sys_COUNTER.sys_cCounter
        sf = New sys_Utility.FormSearch
        sfKho = New sys_Utility.FormSearch
    End Sub
    ''' <summary>
    ''' Opens as a new slip prefilled with the rows of dt. Copying keeps later edits here out of the
    ''' caller's table.
    ''' </summary>
    Sub New(ByVal dt As DataTable, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        sec = objSec
        S01_Kho.S01M_Kho.o = objData
        lg = strLang
        strUser = User
        Mode = CStatus_Form.Status_Form.New_Form
        strMaPhieu = ""
        fCT = New sys_COUNTER.sys_cCounter
        sf = New sys_Utility.FormSearch
        sfKho = New sys_Utility.FormSearch
        LoaiCT = "XHH"
        dtData = dt.Copy
    End Sub
#Region "Main"
    ''' <summary>
    ''' Saves the grid layout under the key "S01F_PhieuXuatKho.g", the same key FormatGrid reads
    ''' back.
    ''' </summary>
    Private Sub S01F_PhieuXuatKho_aaSaveFormatGrids(Sender As Object, e As System.EventArgs) Handles Me.aaSaveFormatGrids
        sys_Utility.sys_Utility.SaveFormatGrid(g, "S01F_PhieuXuatKho.g", S01M_Kho.o)
    End Sub

    ''' <summary>
    ''' Lookup lists must be loaded first because the mode methods bind and search them. Any
    ''' exception here closes the form, after whatever message the called method showed.
    ''' </summary>
    Private Sub S01F_PhieuXuatKho_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadData(0)
            If Mode = CStatus_Form.Status_Form.New_Form Then
                NewMode()
            ElseIf Mode = CStatus_Form.Status_Form.Read_Only Then
                ReadOnlyMode()
            End If
            ' Runs after the mode is set, so the security object sees the final control states.
            sec.aaSet_Control(Me, lg)
        Catch ex As Exception
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Each key runs its button handler only when that button is enabled and visible, so the
    ''' shortcuts obey the same mode and permission rules as the buttons. F4 gives focus to the Save
    ''' button first, as a mouse click would.
    ''' </summary>
    Private Sub MyFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F2 AndAlso btnF2.Enabled And btnF2.Visible Then btnF2_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F3 AndAlso btnF3.Enabled And btnF3.Visible Then btnF3_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F4 AndAlso btnF4.Enabled And btnF4.Visible Then btnF4.Focus() : btnF4_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F5 AndAlso btnF5.Enabled And btnF5.Visible Then btnF5_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F9 AndAlso btnF9.Enabled And btnF9.Visible Then btnF9_Click(Nothing, Nothing)
    End Sub
#Region "Button Event"
    ' xu ly click Sua
    Private Sub btnF2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF2.Click
        ' ReadOnlyMode reloads the slip from the database under txtID1 before switching to Edit,
        ' so the form shows the stored data.
        strMaPhieu = txtID1.aaText
        ReadOnlyMode()
        EditMode()
    End Sub

    ' xu ly click Them
    Private Sub btnF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF3.Click
        ' NewMode takes the new-slip branch only when the header lookup for this value returns no
        ' rows. Otherwise it opens the found slip in Edit mode.
        strMaPhieu = "Nothing"
        NewMode()
    End Sub

    ' xu ly click Luu
    Private Sub btnF4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF4.Click
        Try
            ' Empty grid rows go first, then any row filter is cleared, so the checks and totals
            ' below see every remaining row.
            g.aaDeleteRowNull()
            dtItem.DefaultView.RowFilter = "1=1"
            ' All problems come back in one string. A non-empty result stops the save before
            ' anything is written.
            Dim strErr As String = CheckDataBeforeSave()
            If strErr <> "" Then
                MessageBox.Show(strErr, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            txtGhiChu.Focus()
            ' Totals are put into the text boxes before GetDataControl copies the controls into
            ' drInfo, so the saved header carries them.
            TinhTongTien()
            GetDataControl()
            ' If Save fails all its attempts it throws, the catch shows the failure, and SaveMode
            ' is not reached, so the form stays editable.
            Save()
            SaveMode()
            ' Keeps the number Save just assigned as the key for later reloads.
            strMaPhieu = txtID1.aaText
            MessageBox.Show("Lưu thành công!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Lưu thất bại!" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ' xu ly click Xoa
    Private Sub btnF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF5.Click
        Try
            ' The prompt shows ID2, but Delete works by ID1.
            If MsgBox("Bạn có chắc muốn xoá: " & txtID2.aaText & " ?", MsgBoxStyle.YesNo, "Thong Bao") = MsgBoxResult.No Then Exit Sub
            Delete()
            MsgBox("Xoá thành công!", , "Thong Bao")
            ' From Edit mode the close prompt still appears here. From Read_Only it does not.
            Me.Close()
        Catch ex As Exception
            MsgBox("Xoá thất bại, lý do:" & vbCrLf & ex.Message, , "Thong Bao")
        End Try
    End Sub

    ' xu ly click In
    Private Sub btnF9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF9.Click
        Try
            Dim dr As DataRow
            Dim ds As DataSet
            Dim dtInfoOP As DataTable
            Dim dtItemOP As DataTable
            Dim dtCompany As DataTable
            ' The header is read again from the database by ID1, while the items are taken from
            ' the grid's table.
            dtInfoOP = GetReport_PhieuXuatKho(S01M_Kho.o, txtID1.aaText, lg, 0)
            ' A renamed copy goes into the DataSet, so dtItem, which the grid is bound to, keeps
            ' its name and stays outside it.
            dtItemOP = dtItem.Copy
            '------------------------
            dtCompany = S01M_Kho.GetCompanyInfo(0)
            '------------------------
            Dim dtThamSo As New DataTable
            ' One-row parameter table holding the formats that LoadData read from the system
            ' parameters.
            dtThamSo.Columns.Add("FormatDate")
            dtThamSo.Columns.Add("FormatNumReport")
            dr = dtThamSo.NewRow
            dr("FormatDate") = S01M_Kho.FormatDate
            dr("FormatNumReport") = S01M_Kho.formatNumReport
            dtThamSo.Rows.Add(dr)
            dtThamSo.TableName = "ThamSo"
            dtInfoOP.TableName = "Info"
            dtItemOP.TableName = "Item"
            dtCompany.TableName = "Company"

            ds = New DataSet
            ds.Tables.Add(dtInfoOP)
            ds.Tables.Add(dtItemOP)
            ds.Tables.Add(dtCompany)
            ds.Tables.Add(dtThamSo)
            Dim fReport As New POSReport.frmReport(ds, Me.Name, S01M_Kho.o, lg)
            fReport.Show()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

#End Region


#Region "Bussiness"
    ''' <summary>
    ''' The Get helpers read the next numbers and the Tang helpers advance them. NewMode only reads
    ''' them for display, while Save reads them again per attempt and advances them after both
    ''' tables are written.
    ''' </summary>
    Private Function GetCongTo() As String
        GetCongTo = fCT.aaGetCounter("PhieuXuatKho")
    End Function
    Private Sub TangCongTo()
        fCT.aaGhiTangCounter("PhieuXuatKho")
    End Sub
    Private Function GetMaDonViCS() As String
        GetMaDonViCS = fCT.aaGetMaDVCS("PhieuXuatKho")
    End Function
    Private Sub TangMaDVCS()
        fCT.aaGhiTangMaDVCS("PhieuXuatKho")
    End Sub

#Region "Load - Return - Set"
    ' Load Data
    Private Sub LoadData(ByVal Type As Integer)
        ' Type 0 (Load) also sets both dates to now, while Type 1 (the refresh link) keeps the
        ' dates. A failure shows a message and is rethrown, so Load then closes the form.
        Try
            Dim objDM As New S00_DanhMuc.S00C_DanhMuc(S01_Kho.S01M_Kho.o, lg)
            Dim dtMaKH As DataTable = objDM.GetCodeName_DoiTuong()
            cboMaKH.aaDataSource = dtMaKH
            S01_Kho.S01M_Kho.FormatDate = objDM.GetThamSoHeThong("FormatDate")
            S01_Kho.S01M_Kho.formatNumReport = objDM.GetThamSoHeThong("FormatNumReport")

            Dim dtMaNV As DataTable = objDM.GetCodeName_NhanVien
            cboMaNV.aaDataSource = dtMaNV

            Dim dtLoaiCT As DataTable = objDM.GetCodeName_LoaiChungTu("PXK")
            cboLoaiCT.aaDataSource = dtLoaiCT
            ' Set after the list is bound, so the code can be matched to a list entry.
            cboLoaiCT.aaValueCode = LoaiCT

            If Type = 0 Then
                dtpNgayLap.aaValue = Now
                dtpNgayHT.aaValue = Now
            End If
            ' An empty warehouse and Type 0 give the item list used by the MaHang search.
            dtHangHoa = GetDataHangHoa("", lg, 0)
            dtKhoHang = objDM.GetCodeName_KhoHang
            dtKhoMacDinh = objDM.GetCodeName_KhoMacDinh
        Catch ex As Exception
            MsgBox("Không lấy được dữ liệu.", , "Thong bao")
            Throw ex
        End Try
    End Sub
    ' Get Data
    Private Sub GetData()
        ' Each query is built in the same order: Add_NewCommand, then its parameters, then
        ' execution with Get_NewCommand. An empty header result is what NewMode treats as a new
        ' slip.
        Try
            '1. Get Contract Info:
            S01M_Kho.o.Add_NewCommand("S01S_GetDataInfo_PhieuXuatKho", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            S01M_Kho.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
            S01M_Kho.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            dtInfo = S01M_Kho.o.ExecCommand_ReturnTable(S01M_Kho.o.Get_NewCommand)
            '2. Get Contract Items:
            S01M_Kho.o.Add_NewCommand("S01S_GetDataItem_PhieuXuatKho", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            S01M_Kho.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
            S01M_Kho.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            dtItem = S01M_Kho.o.ExecCommand_ReturnTable(S01M_Kho.o.Get_NewCommand)
            ' A table passed to the constructor replaces the items of the first new slip.
            ' AcceptChanges and then SetAdded make every copied row an insert on save, whatever its
            ' state in the caller's table. It is used once, so a later reload shows the saved items.
            If dtData.Rows.Count > 0 Then
                dtItem = dtData.Copy
                dtItem.AcceptChanges()
                For Each dr As DataRow In dtItem.Rows
                    dr.SetAdded()
                Next
                dtData.Clear()
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the form's control values into drInfo just before saving. SetDataControl below does
    ''' the reverse after a load.
    ''' </summary>
    Private Sub GetDataControl()
        sys_Utility.sys_Utility.GetDataFromControl(drInfo, Me)
    End Sub
    Private Sub SetDataControl()
        sys_Utility.sys_Utility.SetDataToControl(drInfo, Me)
    End Sub
    ''' <summary>
    ''' cboMaNV stays disabled in every mode because NewMode fills it from the user. For "XHH", rows
    ''' can be edited and deleted but not added.
    ''' </summary>
    Private Sub SetEnableControl(ByVal IsEnable As Boolean)
        sys_Utility.sys_Utility.Enable_Control(IsEnable, Me)
        g.AllowEditing = IsEnable
        g.AllowDelete = IsEnable
        g.AllowAddNew = IsEnable
        cboMaNV.Enabled = False
        cboLoaiCT.Enabled = IsEnable
        If cboLoaiCT.aaValueCode = "XHH" Then g.AllowAddNew = False
    End Sub
    ''' <summary>
    ''' Order matters: the five buttons are set, then permissions are applied, then a checked
    ''' chkKhoaSo turns off Edit and Delete when LnkKhoaSo is disabled. For example,
    ''' EnableButton(True, True, False, True, True) on a checked slip leaves only Add and Print
    ''' available, if permissions allow them.
    ''' </summary>
    Private Sub EnableButton(ByVal Sua As Boolean, ByVal Them As Boolean, ByVal Luu As Boolean, ByVal Xoa As Boolean, ByVal InAn As Boolean)
        btnF2.Enabled = Sua : btnF3.Enabled = Them : btnF4.Enabled = Luu : btnF5.Enabled = Xoa : btnF9.Enabled = InAn
        sec.aaSetPermission(Me)
        If Me.LnkKhoaSo.Enabled = False Then
            chkKhoaSo.Enabled = LnkKhoaSo.Enabled
            If chkKhoaSo.aaChecked Then
                If Me.btnF5.Enabled Then btnF5.Enabled = False
                If Me.btnF2.Enabled Then btnF2.Enabled = False
            End If
        End If
    End Sub

#End Region

#Region "Save-Delete"
    ' Kiem tra dieu kien truoc khi luu
    Private Function CheckDataBeforeSave() As String
        ' Every failed rule adds a line. intPos keeps only the first failing field among ID2,
        ' partner and date to focus, and the warehouse and item checks have no focus target. For
        ' example, an empty ID2 plus an empty partner gives at least two lines with focus on
        ' txtID2.
        Dim strMsg As String = "", intPos As Integer = 0
        If txtID2.aaText = "" Then
            strMsg = "Chưa nhập mã phiếu." & vbCrLf
            intPos = 1
        End If
        Dim strCheck As String = ""
        ' An empty ID2 can fail this rule too, adding a second line for the same field.
        If Not sys_Utility.sys_Utility.KiemTraQuyTacNhapMaChuongTrinh(txtID2.aaText, strCheck) Then
            strMsg &= "Mã phiếu " & strCheck & vbCrLf
            If intPos = 0 Then intPos = 1
        End If
        If cboMaKH.aaValueCode = "" Then
            strMsg &= "Chưa nhập đối tác." & vbCrLf
            If intPos = 0 Then intPos = 2
        End If
        ' Only rows with an item code are checked. Rows whose MaHang is empty or null never raise
        ' the warehouse message.
        If dtItem.Select("IsNull(MaKho,'')='' and MaHang<>''").Length > 0 Then
            strMsg &= "Chưa nhập mã kho." & vbCrLf
        End If
        ' Deleted rows do not count here.
        If dtItem.Select().Length = 0 Then
            strMsg &= "Chưa nhập hàng hoá và giá." & vbCrLf
        End If
        ' 1900-01-01 is how an empty date from the control is recognised.
        If Format(dtpNgayHT.aaValue, "yyyyMMdd") = "19000101" Then
            strMsg &= "Ngày HT không được để trống." & vbCrLf
            If intPos = 0 Then intPos = 3
        End If

        Select Case intPos
            Case 1 : txtID2.Focus()
            Case 2 : cboMaKH.Focus()
            Case 3 : dtpNgayHT.Focus()
        End Select
        Return strMsg
    End Function
    ' Get Data for Save
    Private Sub GetDataForSave()
        ' Stamps the header and each live item row with ID1 and the fixed LoaiNX and Huy values.
        ' Deleted rows are skipped because reading or writing their fields throws.
        Try
            drInfo("LoaiNX") = 1
            drInfo("Huy") = 0
            For Each dr As DataRow In dtItem.Rows
                If dr.RowState = DataRowState.Deleted Or dr.RowState = DataRowState.Detached Then Continue For
                dr("ID1") = txtID1.aaText
                dr("LoaiNX") = 1
                dr("Huy") = 0
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ' Save
    Private Sub Save()
        ' Runs up to four attempts (i = 0 to 3). In New_Form each attempt reads the counters again
        ' and rewrites ID1, and ID2 when sdCT is set, before writing. The error is rethrown only
        ' after the fourth failure.
        Try
            For i As Integer = 0 To 3
                Try
                    S01M_Kho.o.BeginTransaction()

                    If Mode = CStatus_Form.Status_Form.New_Form And sdCT Then
                        dtInfo.Rows(0)("ID1") = GetMaDonViCS()
                        dtInfo.Rows(0)("ID2") = GetCongTo()
                        txtID1.aaText = dtInfo.Rows(0)("ID1")
                        txtID2.aaText = dtInfo.Rows(0)("ID2")
                    ElseIf Mode = CStatus_Form.Status_Form.New_Form And Not sdCT Then
                        dtInfo.Rows(0)("ID1") = GetMaDonViCS()
                        txtID1.aaText = dtInfo.Rows(0)("ID1")
                    End If
                    GetDataForSave()

                    ' Copies are written, so the form's rows keep their changes until the commit
                    ' and a rolled-back attempt can be written again.
                    '1. Luu Info
                    S01M_Kho.o.Add_NewCommand("select * from S01T_PhieuNXCKho_INFO", sys_ConData.sys_ConData.cmdType.Text)
                    ' The header is written before the items in the same transaction.
                    S01M_Kho.o.UpdateTable(S01M_Kho.o.Get_NewCommand, dtInfo.Copy)

                    '2. Luu Item
                    S01M_Kho.o.Add_NewCommand("select * from S01T_PhieuNXCKho_ITEM", sys_ConData.sys_ConData.cmdType.Text)
                    S01M_Kho.o.UpdateTable(S01M_Kho.o.Get_NewCommand, dtItem.Copy)

                    ' The counters are advanced only after both writes in this attempt succeed.
                    If Mode = CStatus_Form.Status_Form.New_Form And sdCT Then
                        TangMaDVCS()
                        TangCongTo()
                    ElseIf Mode = CStatus_Form.Status_Form.New_Form And Not sdCT Then
                        TangMaDVCS()
                    End If
                    S01M_Kho.o.CommitTransaction()
                    ' Row states are accepted only after commit, so the next save sends only later
                    ' changes, while a failed save leaves every change pending.
                    dtInfo.AcceptChanges() : dtItem.AcceptChanges()
                    Exit For
                Catch ex As Exception
                    S01M_Kho.o.RollBackTransaction()
                    If Mode = CStatus_Form.Status_Form.New_Form Then
                        ' The rows are still pending inserts for the next attempt. The 1500 ms pause
                        ' before retrying applies only to new slips.
                        Thread.Sleep(1500)
                    End If

                    If i = 3 Then Throw ex
                End Try
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ' Delete
    Private Sub Delete()
        ' Marks the header and items with this ID1 and LoaiNX=1 by setting Huy to 1. Both updates
        ' commit together or are rolled back together, and no rows are removed.
        Try
            S01M_Kho.o.BeginTransaction()
            S01M_Kho.o.Add_NewCommand("update S01T_PhieuNXCKho_INFO set Huy=1 where ID1=@ID1 and LoaiNX=1", sys_ConData.sys_ConData.cmdType.Text)
            S01M_Kho.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            S01M_Kho.o.ExecCommand_NoReturn(S01M_Kho.o.Get_NewCommand)

            S01M_Kho.o.Add_NewCommand("Update S01T_PhieuNXCKho_ITEM set Huy = 1 where ID1=@ID1 and LoaiNX=1", sys_ConData.sys_ConData.cmdType.Text)
            S01M_Kho.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            S01M_Kho.o.ExecCommand_NoReturn(S01M_Kho.o.Get_NewCommand)
            S01M_Kho.o.CommitTransaction()
        Catch ex As Exception
            S01M_Kho.o.RollBackTransaction()
            Throw ex
        End Try
    End Sub
#End Region

#Region "Control"
    Private Sub FormatGrid()
        Try
            ' Clears the current row before the stored layout is applied.
            g.Row = -1
            sys_Utility.sys_Utility.SetFormatGrid(g, "S01F_PhieuXuatKho.g", S01M_Kho.o, lg)
            ' Ẩn các column có Width <=5
            For i As Integer = g.Cols.Fixed To g.Cols.Count - 1
                ' Columns 0 to 5 wide are hidden. For example, width 3 is hidden, while a negative
                ' width stays visible.
                If g.Cols(i).Width <= 5 And g.Cols(i).Width >= 0 Then g.Cols(i).Visible = False
            Next
        Catch ex As Exception
            MsgBox("Không lấy được định dạng lưới.", , "Thong Bao")
        End Try
    End Sub

    Private Sub TinhTongTien()
        Try
            ' Sums over the whole item table, not only the visible grid rows.
            txtTongTien.aaText = sys_Utility.sys_Utility.Sum_Col(dtItem, "ThanhTien")
            txtTongSL.aaText = sys_Utility.sys_Utility.Sum_Col(dtItem, "SoLuong")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns the item list for warehouse KhoHang. LoadData passes an empty warehouse with Type 0.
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

    ''' <summary>
    ''' Resets the total and both dates. NewMode calls it before loading.
    ''' </summary>
    Public Sub RefeshControlData()
        txtTongTien.aaText = 0
        dtpNgayLap.aaValue = Date.Now
        dtpNgayHT.aaValue = Date.Now
    End Sub
#End Region

#Region "Mode"
    ' New Mode
    Private Sub NewMode()
        ' If GetData finds no header for strMaPhieu, a fresh header row is added and the form
        ' becomes a new slip. Otherwise the found slip opens in Edit.
        Try
            RefeshControlData() : GetData()
            g.Redraw = False
            g.DataSource = dtItem : FormatGrid()
            g.Redraw = True
            If dtInfo.Rows.Count = 0 Then
                drInfo = dtInfo.NewRow : Mode = CStatus_Form.Status_Form.New_Form : dtInfo.Rows.Add(drInfo)
                ' These numbers are only shown here. Save reads the counters again when it writes.
                txtID1.aaText = GetMaDonViCS() : txtID2.aaText = GetCongTo()
                ' Prefilled rows from the table constructor get the shown ID1, since they were
                ' loaded before it was known.
                If dtItem.Rows.Count > 0 Then
                    For Each dr As DataRow In dtItem.Rows
                        dr("ID1") = txtID1.aaText
                    Next
                End If
                SetEnableControl(True)
                EnableButton(False, False, True, False, False)
                ' A non-empty ID2 from the counter locks the box and sets sdCT. An empty one
                ' leaves ID2 for the user to type.
                If txtID2.aaText <> "" Then
                    txtID2.Enabled = False : sdCT = True : dtpNgayLap.Focus()
                Else
                    txtID2.Enabled = True : txtID2.Focus() : sdCT = False
                End If
            ElseIf dtInfo.Rows.Count > 0 Then
                ' An existing slip opens in Edit mode with Add and Save enabled.
                drInfo = dtInfo.Rows(0) : Mode = CStatus_Form.Status_Form.Edit : SetDataControl()
                SetEnableControl(True) : EnableButton(False, True, True, False, False)
                If txtID2.aaText <> "" Then
                    txtID2.Enabled = False : dtpNgayLap.Focus()
                Else
                    txtID2.Enabled = True : txtID2.Focus()
                End If
            End If
            ' Runs in both branches, filling the disabled employee box from the login user.
            cboMaNV.aaValueCode = GetEmpID_byUser(S01M_Kho.o, strUser, lg)
        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message, , "Thong Bao")
            Throw ex
        End Try
    End Sub
    ' Read Mode
    Private Sub ReadOnlyMode()
        Try
            ' When no header is found, drInfo, Mode and the controls keep their previous state,
            ' and only the grid is rebound.
            GetData()
            g.Redraw = False
            g.DataSource = dtItem : FormatGrid()
            g.Redraw = True
            If dtInfo.Rows.Count > 0 Then
                drInfo = dtInfo.Rows(0) : Mode = CStatus_Form.Status_Form.Read_Only : SetDataControl()
                SetEnableControl(False) : EnableButton(True, True, False, True, True) : txtID2.Enabled = False
            End If
        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message, , "Thong Bao")
            Throw ex
        End Try
    End Sub
    ' Edit Mode
    Private Sub EditMode()
        Try
            ' Keeps the data loaded by ReadOnlyMode. Only the mode, the enabled controls and the
            ' buttons change.
            Mode = CStatus_Form.Status_Form.Edit
            SetEnableControl(True) : txtID2.Enabled = False : EnableButton(False, True, True, True, False) : cboMaKH.Focus()
        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message, , "Thong Bao")
            Throw ex
        End Try
    End Sub
    ' Save Mode
    Private Sub SaveMode()
        ' Locks editing and allows Edit, Add, Delete and Print again.
        SetEnableControl(False) : EnableButton(True, True, False, True, True) : txtID2.Enabled = False
        ' SaveMode leaves the form closable without the unsaved-data prompt.
        Mode = CStatus_Form.Status_Form.SaveMode
    End Sub
#End Region
    ' G AfterAddRow
    Private Sub g_AfterAddRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles g.AfterAddRow
        ' Each new row gets the default warehouse, zero quantity, cost and amount, an unset STTien
        ' and the current ID1. An error leaves the row partly filled without a message.
        Try
            If dtKhoMacDinh.Rows.Count > 0 Then
                g(e.Row, "MaKho") = dtKhoMacDinh.Rows(0)("Code")
                g(e.Row, "TenKho") = dtKhoMacDinh.Rows(0)("Name")
            End If
            g(e.Row, "SoLuong") = 0
            g(e.Row, "GiaVon") = 0
            g(e.Row, "ThanhTien") = 0
            g(e.Row, "STTien") = False
            g(e.Row, "LoaiNX") = 1
            g(e.Row, "ID1") = txtID1.aaText
        Catch ex As Exception

        End Try
    End Sub

    ' G AfterEdit
    Private Sub g_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles g.AfterEdit
        Try
            ' Quantity or cost edits recompute amount = quantity × cost, with nulls counted as 0,
            ' unless STTien is set. For example, 4 × 25 gives 100 and the totals are refreshed.
            If g.Cols(e.Col).Name.ToLower = "SoLuong".ToLower Or g.Cols(e.Col).Name.ToLower = "GiaVon".ToLower Then
                If g(g.Row, "STTien") = False Then
                    g(g.Row, "ThanhTien") = IIf(Not IsDBNull(g(g.Row, "SoLuong")), g(g.Row, "SoLuong"), 0) * IIf(Not IsDBNull(g(g.Row, "GiaVon")), g(g.Row, "GiaVon"), 0)
                    TinhTongTien()
                End If
            ElseIf g.Cols(e.Col).Name.ToLower = "ThanhTien".ToLower Then
                ' A typed amount that differs from quantity × cost sets the cost from it and sets
                ' STTien. For example, amount 100 with quantity 4 gives cost 25; with quantity 0 the
                ' cost stays. From then on, later quantity or cost edits leave the amount alone.
                If g(g.Row, "ThanhTien") <> g(g.Row, "SoLuong") * g(g.Row, "GiaVon") Then
                    If g(g.Row, "SoLuong") <> 0 Then g(g.Row, "GiaVon") = g(g.Row, "ThanhTien") / g(g.Row, "SoLuong")
                    g(g.Row, "STTien") = True
                    TinhTongTien()
                Else
                    g(g.Row, "STTien") = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ' G KeyDownEdit
    Private Sub g_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles g.KeyDownEdit
        Try
            ' Enter in MaHang or MaKho opens the matching search, filtered by the typed text. The
            ' choice comes back through the aaItemSelected handlers below.
            If e.KeyCode = Keys.Enter Then
                If g.Cols(e.Col).Name.ToLower = "MaHang".ToLower Then
                    If dtHangHoa.Rows.Count = 0 Then MsgBox("Không có hàng hoá.", , "Thong Bao") : Return
                    sf.A_LoadInfo(dtHangHoa, "Mã hàng|Tên hàng|DVT", "100|150|100", "Search Hang Hoa", g.Editor.Text, "Code|Name", "dd/MM/yyyy", "#,##0.##")
                    isChooseFirst = True : sf.ShowDialog()
                ElseIf g.Cols(e.Col).Name.ToLower = "MaKho".ToLower Then
                    If dtKhoHang.Rows.Count = 0 Then MsgBox("Không có kho.", , "Thong Bao") : Return
                    sfKho.A_LoadInfo(dtKhoHang, "Mã kho|Tên kho", "100|150", "Search Kho hang", g.Editor.Text, "Code|Name", "dd/MM/yyyy", "#,##0.##")
                    isChooseFirstKho = True : sfKho.ShowDialog()
                End If

            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub txtGhiChu_aaKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtGhiChu.aaKeyDown
        ' Enter in the note box starts editing the first data cell of the grid. ChrW(0) passes no
        ' key into the editor.
        If e.KeyCode = Keys.Enter Then g.StartEditing(g.Rows.Fixed, g.Cols.Fixed, ChrW(0))
    End Sub

    Private Sub sf_aaFormClose() Handles sf.aaFormClose
        Try
            ' When the search closes, the typed code must exist in dtHangHoa. Quotes are doubled
            ' for the filter, so O'B becomes 'O''B'. An unknown code clears the code, name and
            ' unit and restarts editing one column left of MaHang.
            If dtHangHoa.Select("Code='" & g.Editor.Text.Replace("'", "''") & "'").Length = 0 Then
                g.Editor.Text = ""
                g(g.Row, "TenHang") = ""
                g(g.Row, "DVT") = ""
                g.StartEditing(g.Row, g.Cols("MaHang").Index - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub sf_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sf.aaItemSelected
        Try
            ' Writes the chosen code into the open editor and the name and unit into the row, then
            ' moves editing to the DVT column.
            g.Editor.Text = dr("Code")
            g(g.Row, "TenHang") = dr("Name")
            g(g.Row, "DVT") = dr("DVT")
            g.StartEditing(g.Row, g.Cols("DVT").Index)
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub sfKho_aaFormClose() Handles sfKho.aaFormClose
        Try
            ' Same check against dtKhoHang: an unknown warehouse code clears the code and name and
            ' restarts editing one column left of MaKho.
            If dtKhoHang.Select("Code='" & g.Editor.Text.Replace("'", "''") & "'").Length = 0 Then
                g.Editor.Text = ""
                g(g.Row, "TenKho") = ""
                g.StartEditing(g.Row, g.Cols("MaKho").Index - 1)
            End If
        Catch ex As Exception
        End Try

    End Sub
    Private Sub sfKho_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sfKho.aaItemSelected
        Try
            ' Fills the warehouse code and name, stamps the row with the current ID1, and moves
            ' editing to the TenKho column.
            g.Editor.Text = dr("Code")
            g(g.Row, "TenKho") = dr("Name")
            g(g.Row, "ID1") = txtID1.aaText
            g.StartEditing(g.Row, g.Cols("TenKho").Index)
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    '------------------------------------------



    Private Sub S01F_PhieuXuatKho_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only New_Form and Edit ask before closing. Read_Only and SaveMode close without
        ' asking.
        If (Mode = CStatus_Form.Status_Form.New_Form Or Mode = CStatus_Form.Status_Form.Edit) Then
            If MessageBox.Show(IIf(lg.ToLower = "v", S01M_Kho.MsgCloseV, S01M_Kho.MsgCloseE), IIf(lg.ToLower = "v", S01M_Kho.MsgTitleV, S01M_Kho.MsgTitleE), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then e.Cancel = True
        End If
    End Sub
#End Region


    Private Sub lblRefesh_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblRefesh.LinkClicked
        ' Reloads the lookup lists with Type 1, so the dates and the loaded slip stay as they are.
        LoadData(1)
    End Sub
#End Region

End Class
