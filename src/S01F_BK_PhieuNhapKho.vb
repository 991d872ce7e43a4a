' Lists the rows returned by the stored procedure S01S_GetList_PhieuNhapKho in grid g, opens a
' selected or new record in S01F_PhieuNhapKho, narrows the grid by ID2, and exports the list to an
' Excel template. Each constructor shows the S01F_DKL_PhieuNhapKho dialog modally, and the
' dialog's aaEventFinding event stores the search criteria in fields and loads the grid before the
' form is ever displayed. A later Load closes the form if that event set fClose. F8 reruns the
' same query with the stored criteria, writes the result into a copy of the template, then deletes
' the Data folder files. The connection, catalog object, formats and Excel objects are all shared
' through fields of S01M_Kho.
Imports sys_Utility.sys_Utility

Public Class S01F_BK_PhieuNhapKho
    Inherits sys_InheritsForm.Template_4
    ''' <summary>
    ''' WithEvents lets the handler further down receive this dialog's event, and it stays attached
    ''' when btnF6 assigns a new dialog to this field.
    ''' </summary>
    Private WithEvents aaEventFinding As S01F_DKL_PhieuNhapKho
    Private sec As sg_Sercurity.sg_Sercurity
    Public lg As String = "v"
    Private strUser As String = ""

    ''' <summary>
    ''' These criteria are filled only by the search event and are reused by GetList, so the F8
    ''' export always uses the filter of the last search.
    ''' </summary>
    Private dTuNgay As Date
    Private dDenNgay As Date
    Private strMaNV As String
    Private strMaPhieu As String
    Private strMaKho As String
    Private strNhomHang As String
    Private strMaHang As String
    Private dtFind As DataTable
    Private dtExcel As DataTable
    Private dtCompany As DataTable
    ''' <summary>
    ''' This flag is set while the modal dialog runs inside the constructor, so it is already known
    ''' when Load runs.
    ''' </summary>
    Private fClose As Boolean = False

#Region " Code initial"

    Private Sub S01F_BK_PhieuNhapKho_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.aaSaveFormatGrids
        SaveFormatGrid(g, "S01F_BK_PhieuNhapKho.g")
    End Sub
    Private Sub S01F_BK_PhieuNhapKho_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' This replaces the security object given to the constructor with one built for
            ' strUser, but the search dialog has already received the earlier object.
            sec = New sg_Sercurity.sg_Sercurity(Me.strUser, "v")

            sec.aaSet_Control(Me, lg)
            sec.aaSetPermission(Me)

            If fClose Then Me.Close()

            ' The catalog object is created once and shared, so later forms reuse it.
            If S01M_Kho.objDanhMuc Is Nothing Then
                S01M_Kho.objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(S01M_Kho.o, lg)
            End If
            S01M_Kho.FormatDate = S01M_Kho.objDanhMuc.GetThamSoHeThong("FormatDate")
            S01M_Kho.FormatNumExcel = S01M_Kho.objDanhMuc.GetThamSoHeThong("FormatNumExcel")
        Catch ex As Exception
            ' Any failure during setup closes the form without a message.
            Me.Close()
        End Try

    End Sub
#End Region


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        sec = New sg_Sercurity.sg_Sercurity()
        'Add any initialization after the InitializeComponent() call.
        lg = "v"
        ' This constructor opens its own connection and stores it in the shared field, replacing
        ' whatever connection was there.
        S01M_Kho.o = New sys_ConData.sys_ConData()

        aaEventFinding = New S01F_DKL_PhieuNhapKho(S01M_Kho.o, sec, lg)
        ' ShowDialog blocks until the dialog closes, so a search raised from it fills the grid
        ' before this constructor returns.
        aaEventFinding.ShowDialog()

    End Sub


    Public Sub New( _
       ByVal objData As sys_ConData.sys_ConData, _
       ByVal objSec As sg_Sercurity.sg_Sercurity, _
       ByVal strLang As String, ByVal User As String _
       )

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        sec = objSec
        lg = strLang

        S01M_Kho.o = objData
        strUser = User

        aaEventFinding = New S01F_DKL_PhieuNhapKho(S01M_Kho.o, sec, lg)

        aaEventFinding.ShowDialog()

    End Sub
    ''' <summary>
    ''' A key runs its handler only when the button is both enabled and visible, so a hidden or
    ''' disabled button also blocks its shortcut.
    ''' </summary>
    Private Sub MyFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'Phim tat cho cac chuc nang chung

        If e.KeyCode = Keys.F2 AndAlso (btnF2.Enabled And btnF2.Visible) Then btnF2_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F3 AndAlso (btnF3.Enabled And btnF3.Visible) Then btnF3_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F6 AndAlso (btnF6.Enabled And btnF6.Visible) Then btnF6_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F8 AndAlso (btnF8.Enabled And btnF8.Visible) Then btnF8_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F9 AndAlso (btnF9.Enabled And btnF9.Visible) Then btnF9_Click(Nothing, Nothing)

    End Sub

#Region "Nhom xu ly cac chuc nang"
#Region "Chuc nang Export du lieu hien co ra file Excel"
    Private Sub btnF8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF8.Click
        Try
            ' The query is rerun with Type 1 into dtExcel, using the criteria kept from the last
            ' search.
            GetList(1)
            dtCompany = S01M_Kho.GetCompanyInfo(0)
            ' The method returns before Excel starts or the cursor changes when there is nothing
            ' to write.
            If dtExcel.Rows.Count = 0 Then Return
            Me.Cursor = Cursors.WaitCursor
            ' strFile is the working copy built from strTemplate in the Data folder, which is
            ' emptied at the end.
            S01M_Kho.strFile = Application.StartupPath & "\BaoCao\Excels\Data\S01F_BK_PhieuNhapKho.xls"
            S01M_Kho.strTemplate = Application.StartupPath & "\BaoCao\Excels\S01F_BK_PhieuNhapKho.xls"

            Dim i As Integer = 0
            S01M_Kho.tmp = New sys_ExportExcel.sys_ExportExcel(S01M_Kho.FormatNumExcel, S01M_Kho.FormatDate, True)
            S01M_Kho.oExcel = New Excel.ApplicationClass
            S01M_Kho.tmp.CreateTemplate(S01M_Kho.strFile, S01M_Kho.strTemplate, S01M_Kho.oExcel, S01M_Kho.wBook, S01M_Kho.wSheets)

            Dim row As Integer = 0
            i = 7 ' dong bat dau dien du lieu

            ' Rows are inserted below row 8 for every record beyond the first two. With 5 records,
            ' 3 rows are inserted and the data fills rows 7 to 11. With 1 or 2 records nothing is
            ' inserted.
            If dtExcel.Rows.Count > 2 Then S01M_Kho.tmp.InsertRow(S01M_Kho.oExcel, S01M_Kho.wBook, S01M_Kho.wSheets, i + 1, dtExcel.Rows.Count - 2)

            ' Column 0 gets a 1-based sequence number, and the record's fields fill the row from
            ' column 1 on.
            For row = 0 To dtExcel.Rows.Count - 1
                'Set cot STT
                S01M_Kho.tmp.XuatDuLieu(S01M_Kho.oExcel, S01M_Kho.wBook, S01M_Kho.wSheets, (row + 1).ToString, i, 0)

                'day cac truong khac tiep theo
                S01M_Kho.tmp.XuatDuLieu(S01M_Kho.oExcel, S01M_Kho.wBook, S01M_Kho.wSheets, dtExcel.Rows(row), i, 1, False)
                i = i + 1
            Next

            ' The date range goes to row 4 in dd/MM/yyyy form.
            S01M_Kho.tmp.XuatDuLieu(S01M_Kho.oExcel, S01M_Kho.wBook, S01M_Kho.wSheets, "Từ ngày: " & Format(dTuNgay, "dd/MM/yyyy") & " đến ngày: " & Format(dDenNgay, "dd/MM/yyyy"), 4, 0, , , 1, 3)
            ' Company name, address and phone go to rows 0 to 2, and only when GetCompanyInfo
            ' returned at least one row.
            If dtCompany.Rows.Count > 0 Then
                S01M_Kho.tmp.XuatDuLieu(S01M_Kho.oExcel, S01M_Kho.wBook, S01M_Kho.wSheets, dtCompany.Rows(0)("CompanyName"), 0, 0, , , 1, 1)
                S01M_Kho.tmp.XuatDuLieu(S01M_Kho.oExcel, S01M_Kho.wBook, S01M_Kho.wSheets, dtCompany.Rows(0)("CompanyAddress"), 1, 0, , , 1, 2)
                S01M_Kho.tmp.XuatDuLieu(S01M_Kho.oExcel, S01M_Kho.wBook, S01M_Kho.wSheets, dtCompany.Rows(0)("Tel"), 2, 0, , , 1, 2)
            End If

            ' The Excel objects are released before the Data folder files are deleted.
            S01M_Kho.tmp.CreateTemplate_Destroy(S01M_Kho.oExcel, S01M_Kho.wBook, S01M_Kho.wSheets)
            Try
                ' A failure to delete the files is ignored, so the export still counts as
                ' finished.
                S01M_Kho.tmp.DeleteAllFileExcel(Application.StartupPath & "\BaoCao\Excels\Data\")
            Catch ex As Exception

            End Try
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            S01M_Kho.tmp.CreateTemplate_Destroy(S01M_Kho.oExcel, S01M_Kho.wBook, S01M_Kho.wSheets)
            MessageBox.Show("Lỗi: " & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region
#Region "Su dung cho cac chuc nang them, sua, huy, view,..."
    Private Sub btnF2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF2.Click
        Try
            ' Row 0 and -1 are rejected, so a click with no data row selected opens nothing.
            If g.Row <= 0 Then Return
            If g.Item(g.Row, "ID1") = "" Then Return

            ' Passing ID1 opens the existing record, while btnF3 uses the constructor without an
            ' ID.
            Dim objform As New S01F_PhieuNhapKho(g.Item(g.Row, "ID1").ToString, S01M_Kho.o, sec, lg, Me.strUser)
            S01M_Kho.CheckFormIsLoad(objform)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, , "Thong Bao")
        End Try
    End Sub
    Private Sub btnF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF3.Click
        Try
            Dim objform As New S01F_PhieuNhapKho(S01M_Kho.o, sec, lg, Me.strUser)
            S01M_Kho.CheckFormIsLoad(objform)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, , "Thong Bao")
        End Try
    End Sub
    Private Sub btnF9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF9.Click

    End Sub

    ''' <summary>
    ''' bFind 1 only marks the form to close, 0 runs the search, and any other value does nothing.
    ''' </summary>
    Private Sub aaEventFinding_aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, ByVal NVLapPhieu As String, ByVal MaPhieu As String, ByVal MaKho As String, ByVal NhomHang As String, ByVal MaHang As String, ByVal bFind As Integer) Handles aaEventFinding.aaEventFinding
        If bFind = 1 Then
            fClose = True
        End If
        If bFind = 0 Then
            Try
                fClose = False
                Me.dTuNgay = TuNgay
                Me.dDenNgay = DenNgay
                Me.strMaNV = NVLapPhieu
                Me.strMaPhieu = MaPhieu
                Me.strMaKho = MaKho
                Me.strNhomHang = NhomHang
                Me.strMaHang = MaHang

                ' GetList rethrows on failure, so the catch below closes the form after GetList
                ' has already shown its own message.
                GetList(0)
                ' Drawing is turned off while the grid is rebound and reformatted, so it repaints
                ' once.
                g.Redraw = False
                g.DataSource = dtFind
                FormatGrid()
                g.Redraw = True
                ' Editing starts at the first non-fixed cell only when the search returned rows.
                If dtFind.Rows.Count > 0 Then g.StartEditing(g.Rows.Fixed, g.Cols.Fixed, Nothing)
            Catch ex As Exception
                Me.Close()
            End Try
        End If

    End Sub
    Private Sub btnF6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF6.Click
        'Form tim kiem voi cac loai chung tu khac nhau
        aaEventFinding = New S01F_DKL_PhieuNhapKho(2, S01M_Kho.o, sec, lg)
        S01M_Kho.CheckFormIsLoad(aaEventFinding)
    End Sub
#Region " Nhom ham dung chung kieu nay...."
    ''' <summary>
    ''' Type 0 stores the result in dtFind for the grid and Type 1 in dtExcel for export. Any other
    ''' value builds the command but never executes it.
    ''' </summary>
    Private Sub GetList(Optional ByVal Type As Integer = 0)
        Try
            S01M_Kho.o.Add_NewCommand("S01S_GetList_PhieuNhapKho", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            ' Dates are sent as text produced by DateForSQL, and @Type is also sent as NVarChar.
            S01M_Kho.o.Add_MyParametersCommand("@TuNgay", SqlDbType.NVarChar, DateForSQL(dTuNgay))
            S01M_Kho.o.Add_MyParametersCommand("@DenNgay", SqlDbType.NVarChar, DateForSQL(dDenNgay))
            S01M_Kho.o.Add_MyParametersCommand("@MaNV", SqlDbType.NVarChar, strMaNV)
            S01M_Kho.o.Add_MyParametersCommand("@MaPhieu", SqlDbType.NVarChar, strMaPhieu)
            S01M_Kho.o.Add_MyParametersCommand("@MaKho", SqlDbType.NVarChar, strMaKho)
            S01M_Kho.o.Add_MyParametersCommand("@NhomHang", SqlDbType.NVarChar, strNhomHang)
            S01M_Kho.o.Add_MyParametersCommand("@MaHang", SqlDbType.NVarChar, strMaHang)
            S01M_Kho.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            S01M_Kho.o.Add_MyParametersCommand("@Type", SqlDbType.NVarChar, Type)

            If Type = 0 Then
                dtFind = S01M_Kho.o.ExecCommand_ReturnTable(S01M_Kho.o.Get_NewCommand)
            ElseIf Type = 1 Then
                dtExcel = S01M_Kho.o.ExecCommand_ReturnTable(S01M_Kho.o.Get_NewCommand)
            End If
        Catch ex As Exception
            MsgBox("Không lấy được dữ liệu." & vbCrLf & ex.Message, MsgBoxStyle.OkCancel, "Thong Bao")
            ' The exception is rethrown after the message so the caller's catch also runs. btnF8
            ' then shows a second message, and the search handler closes the form.
            Throw ex
        End Try
    End Sub
    Private Sub FormatGrid()
        Try
            SetFormatGrid(g, "S01F_BK_PhieuNhapKho.g", S01M_Kho.o, lg)
            Dim i As Integer
            ' Columns with a width from 0 to 2 are hidden after the saved format is applied. For
            ' example, a width of 2 hides the column, while -1 leaves it visible.
            For i = g.Cols.Fixed To g.Cols.Count - 1
                If g.Cols(i).Width >= 0 And g.Cols(i).Width < 3 Then
                    g.Cols(i).Visible = False
                End If
            Next
        Catch ex As Exception
            MsgBox("Không lấy được định dạng lưới." & vbCrLf & ex.Message, , "Thông Báo")
        End Try
    End Sub
#End Region
#End Region
#End Region

#Region " Thao tac file Export"

#Region "Gan thong tin vao file Excel"
#End Region

#End Region


    Private Sub g_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles g.DoubleClick
        'Chọn vào phiếu nhập
        Try
            If g.Row <= 0 Then Return
            If g.Item(g.Row, "ID1") = "" Then Return

            Dim objform As New S01F_PhieuNhapKho(g.Item(g.Row, "ID1").ToString, S01M_Kho.o, sec, lg, Me.strUser)
            S01M_Kho.CheckFormIsLoad(objform)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, , "Thong Bao")
        End Try
    End Sub

    Private Sub txtMaPhieu_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaPhieu.Validated
        'Tìm theo mã phiếu
        Try
            g.Redraw = False
            ' Single quotes are doubled so the typed text stays inside the filter literal. For
            ' example, O'B becomes 'O''B' inside like '%...%'. The filter only narrows rows
            ' already in dtFind and does not query the database again.
            dtFind.DefaultView.RowFilter = "ID2 like '%" & Replace(txtMaPhieu.aaText, "'", "''") & "%'"
            FormatGrid()
            g.Redraw = True
        Catch ex As Exception
            ' If dtFind is not loaded yet or the filter is invalid, the error is swallowed and
            ' drawing is turned back on.
            g.Redraw = True
        End Try
    End Sub
End Class
