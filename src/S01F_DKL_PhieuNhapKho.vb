' Collects search criteria for stock-receipt records (date range, employee, receipt code,
' warehouse, goods group and goods code) and hands them back to the caller through the
' aaEventFinding event. Load fills the pick lists through S00C_DanhMuc, using the connection
' object the constructor stored in S01M_Kho.o. Every way of closing the form runs FormClosing,
' which raises the event with the current control values and the find flag. The buttons only set
' find and close, so the flag is how listeners tell the two buttons apart.
Imports S00_DanhMuc
Imports sg_Sercurity
Public Class S01F_DKL_PhieuNhapKho
    Event aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, ByVal NVLapPhieu As String, ByVal MaPhieu As String, ByVal MaKho As String, ByVal NhomHang As String, ByVal MaHang As String, ByVal bFind As Integer)
    ''' <summary>
    ''' Sent as bFind: Nhận sets it to 0, while Bỏ qua and other closes leave a non-zero value.
    ''' </summary>
    Dim find As Integer
    Dim sec As sg_Sercurity.sg_Sercurity
    Public lg As String = "v"
    Private strUser As String = ""
    Private Sub btnNhan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNhan.Click
        find = 0
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only 0 becomes 1; a caller preset such as 2 stays 2 after Bỏ qua.
    ''' </summary>
    Private Sub btnBoQua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBoQua.Click
        If find = 0 Then
            find = 1
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every close, including the one forced by a failed Load, so the event fires even when
    ''' the lists never loaded.
    ''' </summary>
    Private Sub S01F_DKL_PhieuNhapKho_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        RaiseEvent aaEventFinding(dtpTuNgay.aaValue, dtpDenNgay.aaValue, cboMaNV.aaValueCode, txtMaPhieu.aaText, cboMaKho.aaValueCode, cboNhomHang.aaValueCode, cboMaHang.aaValueCode, find)
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Any close but Nhận reports 1, as Bỏ qua does.
        find = 1
        sec = New sg_Sercurity.sg_Sercurity
        lg = "v"
        ' LoadData reads S01M_Kho.o, so each constructor must set it before the form loads.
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
    ''' ifind presets the flag that FormClosing reports for any close but Nhận.
    ''' </summary>
    Public Sub New(ByVal ifind As Integer, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)
        InitializeComponent()
        find = ifind
        sec = objSec
        lg = strLang
        S01M_Kho.o = objData
    End Sub
    Private Sub S01F_DKL_PhieuNhapKho_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' If loading or aaSet_Control throws, the form closes, which still raises aaEventFinding.
        Try
            LoadData()
            sec.aaSet_Control(Me, lg)
        Catch ex As Exception
            Me.Close()
        End Try
    End Sub

    Private Sub MyFrom_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Each shortcut works only while its button is both enabled and visible.
        If e.KeyCode = Keys.Escape AndAlso (btnBoQua.Enabled And btnBoQua.Visible) Then
            btnBoQua_Click(Nothing, Nothing)
        End If
        If (e.KeyCode = Keys.N And e.Control) AndAlso (btnNhan.Enabled And btnNhan.Visible) Then
            btnNhan_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub LoadData()
        Try
            ' Default range runs from the 1st of the current month to now, e.g. the 1st to the
            ' 15th when opened on the 15th.
            dtpTuNgay.aaValue = New Date(Now.Year, Now.Month, 1)
            dtpDenNgay.aaValue = Now
            ' Load Combobox Ma NV lap
            Dim objDM As New S00C_DanhMuc(S01M_Kho.o, lg)
            Dim dtbMaNV As DataTable = objDM.GetCodeName_NhanVien()
            Dim dtrMaNV As DataRow
            dtrMaNV = dtbMaNV.NewRow
            dtrMaNV("Code") = ""
            dtrMaNV("Name") = ""
            ' Puts a row with empty Code and Name at index 0, ahead of the loaded entries.
            dtbMaNV.Rows.InsertAt(dtrMaNV, 0)
            cboMaNV.aaDataSource = dtbMaNV

            ' Load Combobox Ma Kho
            Dim dtbMaKho As DataTable = objDM.GetCodeName_KhoHang()
            Dim dtrMaKho As DataRow
            dtrMaKho = dtbMaKho.NewRow
            dtrMaKho("Code") = ""
            dtrMaKho("Name") = ""
            dtbMaKho.Rows.InsertAt(dtrMaKho, 0)
            cboMaKho.aaDataSource = dtbMaKho


            ' Load Combobox NHOM
            Dim dtbNhomHang As DataTable = objDM.GetCodeName_NhomHang()
            Dim dtrNhomHang As DataRow
            dtrNhomHang = dtbNhomHang.NewRow
            dtrNhomHang("Code") = ""
            dtrNhomHang("Name") = ""
            dtbNhomHang.Rows.InsertAt(dtrNhomHang, 0)
            cboNhomHang.aaDataSource = dtbNhomHang
            ' Index 0 is the inserted row; the employee and warehouse lists get no explicit
            ' selection.
            cboNhomHang.aaSelectIndex = 0

            ' Load Combobox Ma Hang
            Dim dtbMaHang As DataTable = objDM.GetCodeName_HangHoa_NVL()
            Dim dtrMaHang As DataRow
            dtrMaHang = dtbMaHang.NewRow
            dtrMaHang("Code") = ""
            dtrMaHang("Name") = ""
            dtbMaHang.Rows.InsertAt(dtrMaHang, 0)
            cboMaHang.aaDataSource = dtbMaHang
            cboMaHang.aaSelectIndex = 0

        Catch ex As Exception
            ' Rethrows to the Load handler, which closes the form.
            Throw ex

        End Try

    End Sub
End Class
