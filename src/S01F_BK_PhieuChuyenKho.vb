' Lists warehouse transfer slips that match criteria chosen in a filter dialog, shows them in grid
' g and exports them to an Excel template. Either constructor opens that dialog modally, and its
' aaEventFinding event carries the choice. A cancel (bFind 1) only sets fClose so that Load closes
' the form. A search (bFind 0) stores the criteria in fields, runs GetList and binds dtFind to g.
' The stored criteria are reused by the F8 export and replaced by searches from the F6 dialog,
' while connection, formats and Excel objects live in shared S01M_Kho fields.
Imports sys_Utility.sys_Utility
Public Class S01F_BK_PhieuChuyenKho
    Dim sec As sg_Sercurity.sg_Sercurity
    Public lg As String = "v"
    ''' <summary>
    ''' Empty unless the second constructor sets it; Load and the slip forms opened from here
    ''' receive it.
    ''' </summary>
    Dim strUser As String = ""
    ''' <summary>
    ''' Criteria from the last aaEventFinding event with bFind 0, kept so that GetList(1) in the F8
    ''' export repeats the query behind the grid.
    ''' </summary>
    Dim dTuNgay As DateTime
    Dim dDenNgay As DateTime
    Dim strMaNV As String
    Dim strMaPhieu As String
    Dim strKhoNhap As String
    Dim strKhoXuat As String
    Dim strNhomHang As String
    Dim strMaHang As String
    ''' <summary>
    ''' dtFind feeds the grid and the ID2 filter, dtExcel is refilled for each F8 export, and
    ''' dtCompany holds the export's header row.
    ''' </summary>
    Dim dtFind, dtExcel, dtCompany As Data.DataTable
    ''' <summary>
    ''' Set when the filter dialog reports bFind 1; Load reads it to close the form.
    ''' </summary>
    Private fClose As Boolean = False
    Private Sub S01F_BK_PhieuChuyenKho_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.aaSaveFormatGrids
        ' Saved under the same key FormatGrid loads, so a layout kept here is restored on the next
        ' search.
        SaveFormatGrid(Me.g, "S01F_BK_PhieuChuyenKho.g")
    End Sub
    Private Sub S01F_BK_PhieuChuyenKho_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Replaces the security object the constructor set with one built from the stored user
            ' and a fixed "v", then applies control text and permissions before the close check.
            sec = New sg_Sercurity.sg_Sercurity(strUser, "v")
            sec.aaSet_Control(Me, Me.lg)
            sec.aaSetPermission(Me)
            ' Close does not end this method, so the shared setup below still runs.
            If fClose Then
                Me.Close()
            End If
            ' The catalog object is created once and kept in the shared field; its system
            ' parameters give the date and number formats the Excel export uses.
            If S01M_Kho.objDanhMuc Is Nothing Then
                S01M_Kho.objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(S01M_Kho.o, Me.lg)
            End If
            S01M_Kho.FormatDate = S01M_Kho.objDanhMuc.GetThamSoHeThong("FormatDate")
            S01M_Kho.FormatNumExcel = S01M_Kho.objDanhMuc.GetThamSoHeThong("FormatNumExcel")
        Catch ex As Exception
            ' Any setup failure closes the form without a message.
            Me.Close()
        End Try
    End Sub
    Public Sub New()
        InitializeComponent()
        ' Builds its own security object and a new shared connection, replacing S01M_Kho.o for
        ' every other user of it, then blocks on the filter dialog.
        sec = New sg_Sercurity.sg_Sercurity
        lg = "v"
        S01M_Kho.o = New sys_ConData.sys_ConData
        aaEventFinding = New S01F_DKL_PhieuChuyenKho(S01M_Kho.o, sec, Me.lg)
        aaEventFinding.ShowDialog()
    End Sub
    Public Sub New(ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        InitializeComponent()
        ' Adopts the caller's connection and security; the filter dialog below is modal, so the
        ' constructor returns only after it closes.
        sec = objSec
        lg = strLang
        S01M_Kho.o = objData
        strUser = User
        aaEventFinding = New S01F_DKL_PhieuChuyenKho(S01M_Kho.o, sec, Me.lg)
        aaEventFinding.ShowDialog()
    End Sub
    Private Sub MyFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' A shortcut acts only when its button is both enabled and visible, so permissions applied
        ' to the buttons also govern the keys; the handlers ignore their Nothing arguments.
        If e.KeyCode = Keys.F2 Then
            If Me.btnF2.Enabled And Me.btnF2.Visible Then
                Call btnF2_Click(Nothing, Nothing)
            End If
        End If
        If e.KeyCode = Keys.F3 Then
            If Me.btnF3.Enabled And Me.btnF3.Visible Then
                Call btnF3_Click(Nothing, Nothing)
            End If
        End If
        If e.KeyCode = Keys.F6 Then
            If Me.btnF6.Enabled And Me.btnF6.Visible Then
                Call btnF6_Click(Nothing, Nothing)
            End If
        End If
        If e.KeyCode = Keys.F8 Then
            If Me.btnF8.Enabled And Me.btnF8.Visible Then
                Call btnF8_Click(Nothing, Nothing)
            End If
        End If
        If e.KeyCode = Keys.F9 Then
            If Me.btnF9.Enabled And Me.btnF9.Visible Then
                Call btnF9_Click(Nothing, Nothing)
            End If
        End If
    End Sub
    Private Sub btnF8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF8.Click
        Try
            ' Re-runs the stored query in export mode (Type 1) into dtExcel; with no rows the
            ' method leaves before any Excel object is created.
            GetList(1)
            dtCompany = S01M_Kho.GetCompanyInfo(0)
            If dtExcel.Rows.Count = 0 Then
                Exit Try
            End If
            Cursor = Cursors.WaitCursor
            ' strTemplate is the source workbook and strFile the working copy in the Data folder,
            ' which is emptied after the export.
            S01_Kho.S01M_Kho.strFile = Application.StartupPath & "\BaoCao\Excels\Data\S01F_BK_PhieuChuyenKho.xls"
            S01_Kho.S01M_Kho.strTemplate = Application.StartupPath & "\BaoCao\Excels\S01F_BK_PhieuChuyenKho.xls"
            Dim nRow As Integer = 0
            Dim i As Integer
            S01_Kho.S01M_Kho.tmp = New sys_ExportExcel.sys_ExportExcel(S01_Kho.S01M_Kho.FormatNumExcel, S01_Kho.S01M_Kho.FormatDate, True)
            S01_Kho.S01M_Kho.oExcel = New Excel.ApplicationClass
            S01_Kho.S01M_Kho.tmp.CreateTemplate(S01_Kho.S01M_Kho.strFile, S01_Kho.S01M_Kho.strTemplate, S01_Kho.S01M_Kho.oExcel, S01_Kho.S01M_Kho.wBook, S01_Kho.S01M_Kho.wSheets, 1)
            ' Detail rows start at row 7; with more than two records, Rows.Count - 2 rows are
            ' inserted at row 8, so 5 records insert three rows.
            nRow = 7
            If dtExcel.Rows.Count > 2 Then
                S01_Kho.S01M_Kho.tmp.InsertRow(S01_Kho.S01M_Kho.oExcel, S01_Kho.S01M_Kho.wBook, S01_Kho.S01M_Kho.wSheets, nRow + 1, dtExcel.Rows.Count - 2, 1)
            End If
            ' Each record gets its 1-based sequence number in column 0 and its fields from column
            ' 1 on; nRow moves one row per record, so the third record lands on row 9.
            For i = 0 To dtExcel.Rows.Count - 1
                S01_Kho.S01M_Kho.tmp.XuatDuLieu(S01_Kho.S01M_Kho.oExcel, S01_Kho.S01M_Kho.wBook, S01_Kho.S01M_Kho.wSheets, (i + 1).ToString, nRow, 0)
                S01_Kho.S01M_Kho.tmp.XuatDuLieu(S01_Kho.S01M_Kho.oExcel, S01_Kho.S01M_Kho.wBook, S01_Kho.S01M_Kho.wSheets, dtExcel.Rows(i), nRow, 1)
                nRow = nRow + 1
            Next
            ' The period line uses the stored dates as dd/MM/yyyy, right-aligned in row 4; company
            ' name, address and phone fill rows 0 to 2 only when GetCompanyInfo returned a row.
            S01_Kho.S01M_Kho.tmp.XuatDuLieu(S01_Kho.S01M_Kho.oExcel, S01_Kho.S01M_Kho.wBook, S01_Kho.S01M_Kho.wSheets, "Từ ngày: " & Format(dTuNgay, "dd/MM/yyyy") & " đến ngày: " & Format(dDenNgay, "dd/MM/yyyy"), 4, 0, , , , , , sys_ExportExcel.sys_ExportExcel.isTextAlign.Right)
            If dtCompany.Rows.Count > 0 Then
                S01_Kho.S01M_Kho.tmp.XuatDuLieu(S01_Kho.S01M_Kho.oExcel, S01_Kho.S01M_Kho.wBook, S01_Kho.S01M_Kho.wSheets, dtCompany.Rows(0)("CompanyName"), 0, 0, 0, 1, , , , sys_ExportExcel.sys_ExportExcel.isTextAlign.Left, , True)
                S01_Kho.S01M_Kho.tmp.XuatDuLieu(S01_Kho.S01M_Kho.oExcel, S01_Kho.S01M_Kho.wBook, S01_Kho.S01M_Kho.wSheets, dtCompany.Rows(0)("CompanyAddress"), 1, 0, 1, 1, , , , sys_ExportExcel.sys_ExportExcel.isTextAlign.Center, , True)
                S01_Kho.S01M_Kho.tmp.XuatDuLieu(S01_Kho.S01M_Kho.oExcel, S01_Kho.S01M_Kho.wBook, S01_Kho.S01M_Kho.wSheets, dtCompany.Rows(0)("Tel"), 2, 0, 2, 1, , , , sys_ExportExcel.sys_ExportExcel.isTextAlign.Center, , True)
            End If
            ' Excel objects are released before the Data folder is cleared; a failed delete is
            ' ignored so it cannot turn a finished export into an error.
            S01_Kho.S01M_Kho.tmp.CreateTemplate_Destroy(S01_Kho.S01M_Kho.oExcel, S01_Kho.S01M_Kho.wBook, S01_Kho.S01M_Kho.wSheets)
            Try
                S01_Kho.S01M_Kho.tmp.DeleteAllFileExcel(Application.StartupPath & "\BaoCao\Excels\Data\")
            Catch ex As Exception
            End Try

            Cursor = Cursors.Default
        Catch ex As Exception
            ' Restores the cursor and, if an exporter exists in the shared field, possibly from an
            ' earlier export, releases its Excel objects before showing the message.
            Cursor = Cursors.Default
            If S01_Kho.S01M_Kho.tmp IsNot Nothing Then
                S01_Kho.S01M_Kho.tmp.CreateTemplate_Destroy(S01_Kho.S01M_Kho.oExcel, S01_Kho.S01M_Kho.wBook, S01_Kho.S01M_Kho.wSheets)
            End If
            MessageBox.Show("Lỗi: " & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub btnF2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF2.Click
        Try
            ' Row 0 is treated as the header row and a row without ID1 has nothing to open;
            ' CheckFormIsLoad brings forward an open form with the same Name instead of showing
            ' the new one.
            If g.Row <= 0 Then
                Exit Try
            End If
            If g(g.Row, "ID1") = "" Then
                Exit Try
            End If
            Dim S01F_PC As New S01F_PhieuChuyenKho(g(g.Row, "ID1"), S01M_Kho.o, sec, Me.lg, strUser)
            S01M_Kho.CheckFormIsLoad(S01F_PC)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub
    Private Sub btnF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF3.Click
        Try
            ' Opens the slip form without an ID; it too is shown only when no form with its Name
            ' is open.
            Dim S01F_PC As New S01F_PhieuChuyenKho(S01M_Kho.o, sec, Me.lg, strUser)
            S01M_Kho.CheckFormIsLoad(S01F_PC)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub
    Private Sub btnF9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF9.Click
    End Sub
    Private Sub aaEventFinding_aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, ByVal NVLapPhieu As String, ByVal MaPhieu As String, ByVal KhoNhap As String, ByVal KhoXuat As String, ByVal NhomHang As String, ByVal MaHang As String, ByVal bFind As Integer) Handles aaEventFinding.aaEventFinding
        ' bFind 1 only marks the form for closing, which takes effect when Load checks fClose;
        ' bFind 0 stores the criteria and reloads the grid; any other value changes nothing.
        If bFind = 1 Then
            fClose = True
        End If
        If bFind = 0 Then
            Try
                fClose = False
                dTuNgay = TuNgay
                dDenNgay = DenNgay
                strMaNV = NVLapPhieu
                strMaPhieu = MaPhieu
                strKhoNhap = KhoNhap
                strKhoXuat = KhoXuat
                strNhomHang = NhomHang
                strMaHang = MaHang
                GetList()
                ' Redraw stays off while the new table is bound and the saved layout applied, so
                ' the grid paints once.
                g.Redraw = False
                g.DataSource = dtFind
                FormatGrid()
                g.Redraw = True
                ' Editing starts at the first data cell only when there is one.
                If dtFind.Rows.Count > 0 Then
                    g.StartEditing(g.Rows.Fixed, g.Cols.Fixed)
                End If
            Catch ex As Exception
                ' A failed search closes the form; GetList has already shown the error.
                Me.Close()
            End Try
        End If
    End Sub
    Private Sub btnF6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF6.Click
        ' Because aaEventFinding is WithEvents, reassigning it moves the handler to the new mode-2
        ' dialog, so its search reruns the query and rebinds this grid; the previous dialog's
        ' events are no longer handled.
        aaEventFinding = New S01F_DKL_PhieuChuyenKho(2, S01M_Kho.o, sec, Me.lg)
        S01M_Kho.CheckFormIsLoad(aaEventFinding)
    End Sub
    Private WithEvents aaEventFinding As S01F_DKL_PhieuChuyenKho
    ''' <summary>
    ''' Calls S01S_GetList_PhieuChuyenKho with the stored criteria, all sent as NVarChar and the
    ''' dates through DateForSQL. Type 0 fills dtFind for the grid and 1 fills dtExcel; any other
    ''' value builds the command without running it. Errors are shown, then rethrown so the caller
    ''' can close the form or abort the export.
    ''' </summary>
    Private Sub GetList(Optional ByVal Type As Integer = 0)
        Try
            S01M_Kho.o.Add_NewCommand("S01S_GetList_PhieuChuyenKho", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            S01M_Kho.o.Add_MyParametersCommand("@TuNgay", Data.SqlDbType.NVarChar, DateForSQL(dTuNgay))
            S01M_Kho.o.Add_MyParametersCommand("@DenNgay", Data.SqlDbType.NVarChar, DateForSQL(dDenNgay))
            S01M_Kho.o.Add_MyParametersCommand("@MaNV", Data.SqlDbType.NVarChar, strMaNV)
            S01M_Kho.o.Add_MyParametersCommand("@MaPhieu", Data.SqlDbType.NVarChar, strMaPhieu)
            S01M_Kho.o.Add_MyParametersCommand("@KhoNhap", Data.SqlDbType.NVarChar, strKhoNhap)
            S01M_Kho.o.Add_MyParametersCommand("@KhoXuat", Data.SqlDbType.NVarChar, strKhoXuat)
            S01M_Kho.o.Add_MyParametersCommand("@NhomHang", Data.SqlDbType.NVarChar, strNhomHang)
            S01M_Kho.o.Add_MyParametersCommand("@MaHang", Data.SqlDbType.NVarChar, strMaHang)
            S01M_Kho.o.Add_MyParametersCommand("@lang", Data.SqlDbType.NVarChar, Me.lg)
            S01M_Kho.o.Add_MyParametersCommand("@Type", Data.SqlDbType.NVarChar, Type)
            If Type = 0 Then
                dtFind = S01M_Kho.o.ExecCommand_ReturnTable(S01M_Kho.o.Get_NewCommand)
            ElseIf Type = 1 Then
                dtExcel = S01M_Kho.o.ExecCommand_ReturnTable(S01M_Kho.o.Get_NewCommand)
            End If
        Catch ex As Exception
            MsgBox("Không lấy được dữ liệu." & vbCrLf & ex.Message, MsgBoxStyle.OkCancel, "Thong Bao")
            Throw ex
        End Try
    End Sub
    Private Sub FormatGrid()
        Try
            ' Loads the layout saved under the grid key, then hides columns whose width is 0 to 2;
            ' negative widths are left as they are. Errors only show a message, leaving the grid
            ' bound but unformatted.
            SetFormatGrid(Me.g, "S01F_BK_PhieuChuyenKho.g", S01M_Kho.o, Me.lg)
            For i As Integer = g.Cols.Fixed To g.Cols.Count - 1
                If g.Cols(i).Width >= 0 And g.Cols(i).Width < 3 Then
                    g.Cols(i).Visible = False
                End If
            Next
        Catch ex As Exception
            MsgBox("Không lấy được định dạng lưới." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thông Báo")
        End Try
    End Sub

    ''' <summary>
    ''' Same checks and behaviour as btnF2_Click.
    ''' </summary>
    Private Sub g_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles g.DoubleClick
        Try
            If g.Row <= 0 Then
                Exit Try
            End If
            If g(g.Row, "ID1") = "" Then
                Exit Try
            End If
            Dim S01F_PC As New S01F_PhieuChuyenKho(g(g.Row, "ID1"), S01M_Kho.o, sec, Me.lg, strUser)
            S01M_Kho.CheckFormIsLoad(S01F_PC)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    Private Sub txtMaPhieu_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaPhieu.Validated
        Try
            g.Redraw = False
            ' Filters the bound table's default view, so the grid shows only slips whose ID2
            ' contains the typed text; an empty box gives '%%' and keeps all rows. Before any
            ' search dtFind is Nothing, and the catch only restores Redraw.
            dtFind.DefaultView.RowFilter = "ID2 like '%" & EscapeLikeValue(txtMaPhieu.aaText) & "%'"
            FormatGrid()
            g.Redraw = True
        Catch ex As Exception
            g.Redraw = True

        End Try
    End Sub

    ''' <summary>
    ''' Makes user text literal inside a RowFilter LIKE pattern: [, ], * and % are wrapped in
    ''' brackets and a single quote is doubled, so "50%'A" becomes "50[%]''A"; Nothing is treated as
    ''' empty.
    ''' </summary>
    Private Function EscapeLikeValue(ByVal value As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each ch As Char In If(value, "")
            Select Case ch
                Case "["c, "]"c, "*"c, "%"c
                    sb.Append("[").Append(ch).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(ch)
            End Select
        Next
        Return sb.ToString
    End Function
End Class
