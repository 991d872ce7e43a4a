' A search-criteria dialog that loads employee, warehouse, group and item lists into combo boxes
' and sets a date range starting at the first of the current month. Whatever way it closes,
' FormClosing raises aaEventFinding once with the current field values and the find flag. A
' listener reads that flag as 0 after Nhận; otherwise it holds the constructor's value, or 1 after
' Bỏ qua. Each constructor sets the shared S01M_Kho.o connection that LoadData later reads.
Imports S00_DanhMuc
Imports sg_Sercurity
Public Class S01F_DKL_PhieuXuatKho

#Region "a.Khai bao bien:"

    ''' <summary>
    ''' bFind carries the find flag, so a listener can tell acceptance from cancellation.
    ''' </summary>
    Public Event aaEventFinding(ByVal TuNgay As DateTime, ByVal DenNgay As DateTime, ByVal NVLapPhieu As String, ByVal MaPhieu As String, ByVal MaKho As String, ByVal NhomHang As String, ByVal MaHang As String, ByVal bFind As Integer)
    Dim find As Integer
    Dim sec As sg_Sercurity.sg_Sercurity
    Public lg As String = "v"
    Dim strUser As String = ""

    Private Sub btnNhan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNhan.Click
        ' Zero is only set here, and FormClosing reads it right after Close.
        find = 0
        Me.Close()
    End Sub

    Private Sub btnBoQua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBoQua.Click
        ' Only turns 0 into 1, so a nonzero value passed to the third constructor, for example 2,
        ' is reported unchanged.
        If find = 0 Then find = 1
        Me.Close()
    End Sub

    Private Sub S01F_DKL_PhieuXuatKho_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Cursor = Cursors.WaitCursor
        ' This also runs on the window's close box or a failed load, so listeners must check the
        ' last argument before using the values.
        RaiseEvent aaEventFinding(dtpTuNgay.aaValue, dtpDenNgay.aaValue, cboMaNV.aaValueCode, txtMaPhieu.aaText, cboMaKho.aaValueCode, cboNhomHang.aaValueCode, cboMaHang.aaValueCode, find)
        Me.Cursor = Cursors.Default
    End Sub

#End Region

    Public Sub New()
        InitializeComponent()
        ' Any close but Nhận reports 1, as Bỏ qua does.
        find = 1
        sec = New sg_Sercurity.sg_Sercurity
        lg = "v"
        S01M_Kho.o = New sys_ConData.sys_ConData
    End Sub
    Public Sub New(ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)
        InitializeComponent()
        ' Any close but Nhận reports 1, as Bỏ qua does.
        find = 1
        sec = objSec
        lg = strLang
        S01M_Kho.o = objData
    End Sub
    ''' <summary>
    ''' With ifind as 0, closing by the close box would report 0, the same as Nhận.
    ''' </summary>
    Public Sub New(ByVal ifind As Integer, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)
        InitializeComponent()
        find = ifind
        sec = objSec
        lg = strLang
        S01M_Kho.o = objData
    End Sub

    Private Sub S01F_DKL_PhieuXuatKho_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            LoadData()
            sec.aaSet_Control(Me, lg)
        Catch ex As Exception
            ' Closing here still raises aaEventFinding through FormClosing, with find unchanged.
            Me.Close()
        End Try
    End Sub

    Private Sub MyFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape and Ctrl+N fire the buttons only while they are enabled and visible.
        If e.KeyCode = Keys.Escape Then If btnBoQua.Enabled And btnBoQua.Visible = True Then btnBoQua_Click(Nothing, Nothing)
        If e.KeyCode = Keys.N And e.Control = True Then If btnNhan.Enabled And btnNhan.Visible = True Then btnNhan_Click(Nothing, Nothing)
    End Sub



#Region "LoadData"
    Private Sub LoadData()
        Try
            ' Opened on 15 March, the range is 1 March to the current moment.
            Me.dtpTuNgay.aaValue = New Date(Now.Year, Now.Month, 1)
            Me.dtpDenNgay.aaValue = Now()
            Dim objDM As New S00C_DanhMuc(S01M_Kho.o, lg)

            Dim dt_NV As DataTable = objDM.GetCodeName_NhanVien
            Dim row_NV As DataRow = dt_NV.NewRow
            ' A blank row at index 0 gives each list a first entry with empty Code and Name.
            row_NV.Item("Code") = "" : row_NV.Item("Name") = ""
            dt_NV.Rows.InsertAt(row_NV, 0) : cboMaNV.aaDataSource = dt_NV

            Dim dt_Kho As DataTable = objDM.GetCodeName_KhoHang
            Dim row_Kho As DataRow = dt_Kho.NewRow
            row_Kho.Item("Code") = "" : row_Kho.Item("Name") = ""
            dt_Kho.Rows.InsertAt(row_Kho, 0) : cboMaKho.aaDataSource = dt_Kho

            Dim dt_NH As DataTable = objDM.GetCodeName_NhomHang
            Dim row_NH As DataRow = dt_NH.NewRow
            row_NH.Item("Code") = "" : row_NH.Item("Name") = ""
            dt_NH.Rows.InsertAt(row_NH, 0) : cboNhomHang.aaDataSource = dt_NH
            ' Starts the group and item lists on that blank entry.
            cboNhomHang.aaSelectIndex = 0

            ' ============ Mat hang
            Dim dt_MH As DataTable = objDM.GetCodeName_HangHoa_NVL
            Dim row_MH As DataRow = dt_MH.NewRow
            row_MH.Item("Code") = "" : row_MH.Item("Name") = ""
            dt_MH.Rows.InsertAt(row_MH, 0) : cboMaHang.aaDataSource = dt_MH
            cboMaHang.aaSelectIndex = 0

        Catch ex As Exception
            ' The Load handler catches this and closes the form.
            Throw ex
        End Try
    End Sub
#End Region

End Class
