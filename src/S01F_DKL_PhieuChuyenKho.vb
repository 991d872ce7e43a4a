''' <summary>
''' A search-criteria dialog for warehouse transfer slips. On load it fills the date pickers and the
''' code lookups for staff, warehouses, item groups and items. Each lookup gets a blank first row.
''' Every close raises aaEventFinding with the chosen values and the find flag. The flag is 0 after
''' Nhận; otherwise it keeps the starting value, or becomes 1 if that value was 0, so subscribers
''' must check the flag before searching.
''' </summary>
Public Class S01F_DKL_PhieuChuyenKho
    Public Event aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, ByVal NVLapPhieu As String, ByVal MaPhieu As String, ByVal KhoNhap As String, ByVal KhoXuat As String, ByVal NhomHang As String, ByVal MaHang As String, ByVal bFind As Integer)
    ''' <summary>
    ''' Flag sent with aaEventFinding: 0 means confirmed; other values come from the constructor or
    ''' from Bỏ qua.
    ''' </summary>
    Private find As Integer
    Private sec As sg_Sercurity.sg_Sercurity
    Public lg As String = "v"
    Private Sub btnNhan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNhan.Click
        find = 0
        Me.Close()
    End Sub
    Private Sub btnBoQua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBoQua.Click
        ' Only a 0 becomes 1, so any other value passed to the third constructor (e.g. 2) is
        ' reported unchanged on cancel.
        If find = 0 Then
            find = 1
        End If
        Me.Close()
    End Sub
    Private Sub S01F_DKL_PhieuChuyenKho_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Cursor = Cursors.WaitCursor
        ' Runs for every close path, including Escape, the window's close box and a failed Load,
        ' so the criteria are always sent and only find tells them apart.
        RaiseEvent aaEventFinding(dtpTuNgay.aaValue, dtpDenNgay.aaValue, cboMaNV.aaValueCode, txtMaPhieu.aaText, cboKhoNhap.aaValueCode, cboKhoXuat.aaValueCode, cboNhomHang.aaValueCode, cboMaHang.aaValueCode, find)
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub New()
        MyBase.New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ' Any close but Nhận reports 1, as Bỏ qua does.
        find = 1
        sec = New sg_Sercurity.sg_Sercurity
        lg = "v"
        o = New sys_ConData.sys_ConData
    End Sub
    Private strUser As String = ""
    Public Sub New(ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)
        MyBase.New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ' Any close but Nhận reports 1, as Bỏ qua does.
        find = 1
        sec = objSec
        lg = strLang
        o = objData

    End Sub
    
    ''' <summary>
    ''' The caller chooses the starting find value, which is reported on any close other than Nhận.
    ''' </summary>
    Public Sub New(ByVal ifind As Integer, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)
        MyBase.New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        find = ifind
        sec = objSec
        lg = strLang
        o = objData
    End Sub
    Private Sub S01F_DKL_PhieuChuyenKho_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            LoadData()
            sec.aaSet_Control(Me, lg)
        Catch ex As Exception
            ' Closing here still raises aaEventFinding through FormClosing, carrying the current
            ' find value.
            Me.Close()
        End Try
    End Sub
    Private Sub MyFrom_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Escape acts as Bỏ qua and Ctrl+N as Nhận, but only while that button is enabled and
            ' visible.
            If btnBoQua.Enabled And btnBoQua.Visible Then btnBoQua_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.N And e.Control Then
            If btnNhan.Enabled And btnNhan.Visible Then btnNhan_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub LoadData()
        Try
            ' Defaults to the current month so far, e.g. on the 17th: the 1st at midnight through
            ' the current time on the 17th.
            Me.dtpTuNgay.aaValue = New System.DateTime(Now.Year, Now.Month, 1)
            Me.dtpDenNgay.aaValue = Now
            Dim objDM As New S00_DanhMuc.S00C_DanhMuc(o, lg)
            '
            Dim _dtNV As DataTable = objDM.GetCodeName_NhanVien
            Dim dr As DataRow
            dr = _dtNV.NewRow
            ' The blank row at index 0 lets an empty code stand for no filter on this field.
            dr("Code") = ""
            dr("Name") = ""
            _dtNV.Rows.InsertAt(dr, 0)
            Me.cboMaNV.aaDataSource = _dtNV
            Me.cboMaNV.aaSelectIndex = 0
            '
            Dim _dtKhoNhap As DataTable = objDM.GetCodeName_KhoHang
            Dim drKN As DataRow
            drKN = _dtKhoNhap.NewRow
            drKN("Code") = ""
            drKN("Name") = ""
            _dtKhoNhap.Rows.InsertAt(drKN, 0)
            Me.cboKhoNhap.aaDataSource = _dtKhoNhap
            Me.cboKhoNhap.aaSelectIndex = 0
            '
            Dim _dtKhoXuat As DataTable = objDM.GetCodeName_KhoHang
            Dim drKX As DataRow
            drKX = _dtKhoXuat.NewRow
            drKX("Code") = ""
            drKX("Name") = ""
            _dtKhoXuat.Rows.InsertAt(drKX, 0)
            Me.cboKhoXuat.aaDataSource = _dtKhoXuat
            '
            Dim _dtNhom As DataTable = objDM.GetCodeName_NhomHang
            Dim drN As DataRow
            drN = _dtNhom.NewRow
            drN("Code") = ""
            drN("Name") = ""
            _dtNhom.Rows.InsertAt(drN, 0)
            Me.cboNhomHang.aaDataSource = _dtNhom
            Me.cboNhomHang.aaSelectIndex = 0
            '
            Dim _dtHang As DataTable = objDM.GetCodeName_HangHoa_NVL
            Dim drH As DataRow
            drH = _dtHang.NewRow
            drH("Code") = ""
            drH("Name") = ""
            _dtHang.Rows.InsertAt(drH, 0)
            Me.cboMaHang.aaDataSource = _dtHang
            Me.cboMaHang.aaSelectIndex = 0
        Catch ex As Exception
            ' Rethrown to the Load handler, which closes the form.
            Throw ex
        End Try
    End Sub
End Class
