' Lists records from the stored procedure S01S_GetList_PhieuXuatKho, filtered by criteria from an
' S01F_DKL_PhieuXuatKho dialog, and exports them to Excel or opens single records in
' S01F_PhieuXuatKho. Each constructor shows that dialog modally, so its aaEventFinding event runs
' before Load. That handler copies the criteria into fields, fills dtFind through GetList and
' binds it to g. Load checks the fClose flag set by the handler. F8 calls GetList(1) with the same
' stored criteria to fill dtExcel. The two methods that use the grid layout share the key
' "S01F_BK_PhieuXuatKho.g" to save and restore it.
Imports sys_COUNTER.sys_cCounter
Imports sys_Utility.sys_Utility
Imports S00_DanhMuc.S00C_DanhMuc
Imports sys_ExportExcel.sys_ExportExcel

Public Class S01F_BK_PhieuXuatKho
    Dim sec As sg_Sercurity.sg_Sercurity
    Public lg As String = "v"
    Dim strUser As String = ""
    ''' <summary>
    ''' Saves the layout under the same key that FormatGrid later passes to SetFormatGrid, so column
    ''' changes are kept between sessions.
    ''' </summary>
    Private Sub S01F_BK_PhieuXuatKho_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.aaSaveFormatGrids
        SaveFormatGrid(g, "S01F_BK_PhieuXuatKho.g")
    End Sub
    Private Sub S01F_BK_PhieuXuatKho_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Replaces any sec given to the constructor with one built from strUser; the
            ' parameterless constructor leaves strUser as "".
            sec = New sg_Sercurity.sg_Sercurity(strUser, "v")
            sec.aaSet_Control(Me, lg)
            sec.aaSetPermission(Me)
            ' fClose is set to True when the dialog reported bFind = 1 during the constructor, so
            ' the form closes without loading.
            If fClose Then
                Me.Close()
            End If

            ' objDanhMuc is created once with o and lg and is then reused.
            If objDanhMuc Is Nothing Then
                objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(o, lg)
            End If

            ' Any failure while reading these settings, or in the security setup above, closes the
            ' form through the Catch.
            FormatDate = objDanhMuc.GetThamSoHeThong("FormatDate")
            FormatNumExcel = objDanhMuc.GetThamSoHeThong("FormatNumExcel")
        Catch ex As Exception
            Me.Close()
        End Try
    End Sub
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        sec = New sg_Sercurity.sg_Sercurity()
        lg = "v"
        ' This overload creates its own o instead of taking one from the caller.
        o = New sys_ConData.sys_ConData
        ' Assigning to the WithEvents field hooks aaEventFinding_aaEventFinding before ShowDialog
        ' blocks, so the criteria are stored before Load.
        aaEventFinding = New S01F_DKL_PhieuXuatKho(o, sec, lg)
        aaEventFinding.ShowDialog()
    End Sub
    Public Sub New(ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        sec = objSec
        lg = strLang
        o = objData
        strUser = User

        aaEventFinding = New S01F_DKL_PhieuXuatKho(o, sec, lg)
        aaEventFinding.ShowDialog()
    End Sub
    Private Sub MyFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Each function key runs its button's handler only when that button is both enabled and
        ' visible, so permissions that hide or disable a button also block its key.
        If e.KeyCode = Keys.F2 Then
            If (Me.btnF2.Enabled And Me.btnF2.Visible) Then Me.btnF2_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F3 Then
            If (Me.btnF3.Enabled And Me.btnF3.Visible) Then Me.btnF3_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F6 Then
            If (Me.btnF6.Enabled And Me.btnF6.Visible) Then Me.btnF6_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F8 Then
            If (Me.btnF8.Enabled And Me.btnF8.Visible) Then Me.btnF8_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F9 Then
            If (Me.btnF9.Enabled And Me.btnF9.Visible) Then Me.btnF9_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub btnF8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF8.Click
        Try
            ' Refills dtExcel from the stored criteria with Type 1. An empty result ends the
            ' export before Excel is started.
            GetList(1)
            dtCompany = GetCompanyInfo()
            If dtExcel.Rows.Count = 0 Then
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            strFile = Application.StartupPath & "\BaoCao\Excels\Data\S01F_BK_PhieuXuatKho.xls"
            strTemplate = Application.StartupPath & "\BaoCao\Excels\S01F_BK_PhieuXuatKho.xls"
            Dim iRow As Integer = 0
            tmp = New sys_ExportExcel.sys_ExportExcel(FormatNumExcel, FormatDate, True)
            oExcel = New Excel.ApplicationClass
            tmp.CreateTemplate(strFile, strTemplate, oExcel, wBook, wSheets)
            ' Data starts on sheet row 7. The template holds two data rows, so only the extra rows
            ' are inserted. For example, 5 rows insert 3 rows at row 8 and fill rows 7 to 11.
            iRow = 7
            If dtExcel.Rows.Count > 2 Then
                tmp.InsertRow(oExcel, wBook, wSheets, iRow + 1, dtExcel.Rows.Count - 2, 1)
            End If
            Dim i As Integer
            For i = 0 To dtExcel.Rows.Count - 1
                ' Passes the running number i + 1 and then the DataRow, both aimed at row iRow.
                tmp.XuatDuLieu(oExcel, wBook, wSheets, i + 1, iRow)
                tmp.XuatDuLieu(oExcel, wBook, wSheets, dtExcel.Rows(i), iRow, 1)
                iRow = iRow + 1
            Next
            'In ngày Tháng năm
            tmp.XuatDuLieu(oExcel, wBook, wSheets, "Từ ngày: " & Format(dTuNgay, "dd/MM/yyyy") & " đến ngày: " & Format(dDenNgay, "dd/MM/yyyy"), 4, 0, , , , , , isTextAlign.Center)
            ' Company name, address and phone go to rows 0 to 2 only when GetCompanyInfo returned
            ' at least one row.
            If dtCompany.Rows.Count > 0 Then
                tmp.XuatDuLieu(oExcel, wBook, wSheets, dtCompany.Rows(0)("CompanyName"), 0, 0, 0, 1, , , , isTextAlign.General, , True)
                tmp.XuatDuLieu(oExcel, wBook, wSheets, dtCompany.Rows(0)("CompanyAddress"), 1, 0, 1, 1, , , , isTextAlign.Left, , True)
                tmp.XuatDuLieu(oExcel, wBook, wSheets, dtCompany.Rows(0)("Tel"), 2, 0, 2, 1, , , , isTextAlign.Left, , True)
            End If
            tmp.CreateTemplate_Destroy(oExcel, wBook, wSheets)
            'Xóa các file đã được tạo.
            Try
                tmp.DeleteAllFileExcel(Application.StartupPath & "\BaoCao\Excels\Data\")
            Catch ex As Exception
            End Try
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' Excel is shut down on error as well as on success.
            tmp.CreateTemplate_Destroy(oExcel, wBook, wSheets)
            MessageBox.Show("Lỗi: " & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub
    Private Sub btnF2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF2.Click
        Try
            ' Rows at or above index 0 are not treated as data rows, and an empty ID1 also stops
            ' before a form is built.
            If g.Row <= 0 Then
                Exit Sub
            End If
            If g(g.Row, "ID1") = "" Then
                Exit Sub
            End If
            Dim objform As New S01F_PhieuXuatKho(g(g.Row, "ID1").ToString(), o, sec, lg, strUser)
            CheckFormIsLoad(objform)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, , "Thong Bao")
            Exit Sub
        End Try
    End Sub
    Private Sub btnF3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF3.Click


        Try
            ' This constructor overload takes no ID and is used when no row is selected.
            Dim objform As New S01F_PhieuXuatKho(o, sec, lg, strUser)
            CheckFormIsLoad(objform)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, , "Thong Bao")
            Exit Sub
        End Try
    End Sub
    Private Sub btnF9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF9.Click

    End Sub

#Region "Các khai báo"

    Dim dTuNgay As Date
    Dim dDenNgay As Date
    Dim strMaNV As String
    Dim strMaPhieu As String
    Dim strMaKho As String
    Dim strNhomHang As String
    Dim strMaHang As String
    Dim dtFind As DataTable
    Dim dtExcel As DataTable
    Dim dtCompany As DataTable
    Dim fClose As Boolean = False

#End Region

#Region "Tìm kiếm"
    Private WithEvents aaEventFinding As S01F_DKL_PhieuXuatKho
    Private Sub aaEventFinding_aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, ByVal NVLapPhieu As String, ByVal MaPhieu As String, ByVal MaKho As String, ByVal NhomHang As String, ByVal MaHang As String, ByVal bFind As Integer) Handles aaEventFinding.aaEventFinding
        ' bFind 1 only raises fClose. bFind 0 stores the criteria and reloads. Other values change
        ' nothing.
        If bFind = 1 Then
            fClose = True ' không load mặc định.
        End If
        If bFind = 0 Then
            Try
                fClose = False
                ' These fields are read by both GetList calls, so F8 exports with the criteria of
                ' the last search.
                dTuNgay = TuNgay
                dDenNgay = DenNgay
                strMaNV = NVLapPhieu
                strMaPhieu = MaPhieu
                strMaKho = MaKho
                strNhomHang = NhomHang
                strMaHang = MaHang

                'Lấy dữ liệu.
                GetList()

                'Gán dữ liệu lên grid.
                g.Redraw = False
                g.DataSource = dtFind
                'Format cho lưới
                FormatGrid()
                g.Redraw = True
                If dtFind.Rows.Count > 0 Then
                    ' The first data row lies below the fixed header, so this is skipped when
                    ' there are no rows.
                    g.StartEditing(g.Rows.Fixed, g.Cols.Fixed)
                End If
            Catch ex As Exception
                ' GetList shows its own message and rethrows, so a failed search closes the form.
                Me.Close()
            End Try
        End If
    End Sub
    Private Sub btnF6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF6.Click

        ' Assigning a new dialog to the WithEvents field moves the handler from the old instance
        ' to this one. The argument 2 selects this constructor overload.
        Me.aaEventFinding = New S01F_DKL_PhieuXuatKho(2, o, sec, lg)
        CheckFormIsLoad(aaEventFinding)
    End Sub
#End Region

#Region "Lấy dữ liệu hiển thị lên lưới"
    Private Sub GetList(Optional ByVal Type As Integer = 0)
        Try
            ' Every call adds all nine parameters. Dates are sent as text produced by DateForSQL.
            o.Add_NewCommand("S01S_GetList_PhieuXuatKho", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            o.Add_MyParametersCommand("@TuNgay", SqlDbType.NVarChar, DateForSQL(dTuNgay))
            o.Add_MyParametersCommand("@DenNgay", SqlDbType.NVarChar, DateForSQL(dDenNgay))
            o.Add_MyParametersCommand("@MaNV", SqlDbType.NVarChar, strMaNV)
            o.Add_MyParametersCommand("@MaPhieu", SqlDbType.NVarChar, strMaPhieu)
            o.Add_MyParametersCommand("@MaKho", SqlDbType.NVarChar, strMaKho)
            o.Add_MyParametersCommand("@NhomHang", SqlDbType.NVarChar, strNhomHang)
            o.Add_MyParametersCommand("@MaHang", SqlDbType.NVarChar, strMaHang)
            o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            o.Add_MyParametersCommand("@Type", SqlDbType.NVarChar, Type)
            ' Type 0 fills dtFind for the grid and Type 1 fills dtExcel for export. Any other
            ' value builds the command but never runs it.
            If Type = 0 Then
                dtFind = o.ExecCommand_ReturnTable(o.Get_NewCommand)
            ElseIf Type = 1 Then
                dtExcel = o.ExecCommand_ReturnTable(o.Get_NewCommand)
            End If
        Catch ex As Exception
            ' The message is shown and the exception rethrown, so each caller's own Catch still
            ' decides what happens next.
            MsgBox("Không lấy được dữ liệu." & vbCrLf & ex.Message, MsgBoxStyle.OkCancel, "Thong Bao")
            Throw ex
        End Try
    End Sub
#End Region

#Region "Format lưới"
    'Format lưới
    Private Sub FormatGrid()
        Try
            SetFormatGrid(g, "S01F_BK_PhieuXuatKho.g", o, lg)

            ' Columns whose restored width is 0, 1 or 2 are hidden. For example, width 2 is hidden
            ' while width 3 or the default -1 stay visible.
            For i As Integer = g.Cols.Fixed To g.Cols.Count - 1
                If g.Cols(i).Width >= 0 And g.Cols(i).Width < 3 Then g.Cols(i).Visible = False
            Next i
        Catch ex As Exception
            MsgBox("Không lấy được định dạng lưới." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thông Báo")
        End Try
    End Sub
#End Region

#Region "Double click lên lưới"
    Private Sub g_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles g.DoubleClick
        Try
            ' Uses the same row and ID1 checks as btnF2_Click, so a double-click opens the same
            ' record as F2.
            If g.Row <= 0 Then
                Exit Sub
            End If
            If g(g.Row, "ID1") = "" Then
                Exit Sub
            End If
            Dim objform As New S01F_PhieuXuatKho(g(g.Row, "ID1").ToString(), o, sec, lg, strUser)
            CheckFormIsLoad(objform)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, , "Thong Bao")
            Exit Sub
        End Try
    End Sub

#End Region

    Private Sub txtMaPhieu_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaPhieu.Validated
        Try
            g.Redraw = False
            ' Filters the bound rows by substring on ID2. Single quotes are doubled so that typed
            ' input such as O'B becomes 'O''B' inside the filter literal.
            dtFind.DefaultView.RowFilter = "ID2 like '%" & Replace(txtMaPhieu.aaText, "'", "''") & "%'"
            FormatGrid()
            g.Redraw = True
        Catch ex As Exception
            ' If dtFind is not yet filled, the failure only restores Redraw and leaves the filter
            ' unchanged.
            g.Redraw = True
        End Try
    End Sub
End Class
