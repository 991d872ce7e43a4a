' Holds state shared by the warehouse forms: the current connection o, the catalog object, display
' formats and the Excel objects that one export fills and later releases. Its helpers run stored
' procedures on a given or the shared connection and return DataTables. CheckFormIsLoad keeps at
' most one open form per Name by reusing an open one.
Imports sys_Utility.sys_Utility
Imports sys_ExportExcel
Imports System.Data.SqlTypes
Partial Public Class S01M_Kho
    ''' <summary>
    ''' Filled from system parameters when the listing form loads and passed to the Excel exporter.
    ''' </summary>
    Public Shared FormatDate, FormatNumExcel As String
    Public Shared strFile, strFile1, strFolder, strTemplate As String
    Public Shared objExcel As sys_ExportExcel.sys_ExportExcel
    Public Shared TenMatHang, GhiChu As String
    Public Shared nSLNhanDtBanHang As Double = 0
    Public Shared nTongMatHang As Integer = 0
    Public Shared nSoThangTinhDML As Integer = 6

#Region "Khai bao bien thanh phan cho Export Excel"
    ''' <summary>
    ''' One set for the whole application: CreateTemplate fills oExcel, wBook and wSheets and
    ''' CreateTemplate_Destroy releases them, so a second export started before the first ends would
    ''' overwrite them.
    ''' </summary>
    Public Shared tmp As sys_ExportExcel.sys_ExportExcel
    Public Shared oExcel As Excel.Application
    Public Shared wBook As Excel.Workbook
    Public Shared wSheets As Excel.Sheets
#End Region
#Region "Biến danh mục từ Module phân hệ DanhMuc"
    Public Shared objDanhMuc As S00_DanhMuc.S00C_DanhMuc
#End Region

    ''' <summary>
    ''' Shared by every caller. Each form constructor replaces it, so later commands go to the
    ''' newest connection.
    ''' </summary>
    Public Shared o As sys_ConData.sys_ConData

    '================================= cac thong bao =================================

    Public Shared MsgCloseV As String = "Dữ liệu đã thay đổi, bạn có muốn thoát không ?"
    Public Shared MsgTitleV As String = "Thong Bao"

    Public Shared MsgCloseE As String = "Data has changed, Do you want exit?"
    Public Shared MsgTitleE As String = "Message"

    ' chinh format hien thi 
    Public Shared formatNumReport As String = "#,##0.##" ' Format Number for Report 


    Public Shared Function GetBool(ByVal Value As Boolean) As Boolean
        Return Value
    End Function
    ''' <summary>
    ''' Uses the shared connection o, so it follows whichever connection was set last; the export
    ''' reads CompanyName, CompanyAddress and Tel from row 0.
    ''' </summary>
    Public Shared Function GetCompanyInfo(Optional ByVal Type As Integer = 0) As DataTable
        o.Add_NewCommand("SOF_GetInfoCompany", sys_ConData.sys_ConData.cmdType.StoredProcedure)
        o.Add_MyParametersCommand("@Type", SqlDbType.Int, Type)
        Return o.ExecCommand_ReturnTable(o.Get_NewCommand)
    End Function

    ''' <summary>
    ''' Matches open forms by Name, ignoring case. On a match that form is maximized and focused,
    ''' and frm is never shown; otherwise frm's caption is upper-cased and it is shown modelessly.
    ''' </summary>
    Public Shared Sub CheckFormIsLoad(ByVal frm As Form)
        Dim i As Integer
        Dim isLoad As Integer
        isLoad = 0
        For i = Application.OpenForms.Count - 1 To 0 Step -1
            If String.Compare(Application.OpenForms.Item(i).Name.ToUpper, frm.Name.ToUpper) = 0 Then
                isLoad = 1
                Application.OpenForms.Item(i).WindowState = FormWindowState.Maximized
                Application.OpenForms.Item(i).Focus()
                Exit For
            End If
        Next
        If isLoad = 0 Then
            frm.Text = frm.Text.ToUpper
            frm.Show()
        End If
        '--------------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Runs on the connection passed in, not the shared one, and lets any error reach the caller.
    ''' </summary>
    Public Shared Function GetReport_PhieuXuatKho(ByVal obj As sys_ConData.sys_ConData, ByVal ID1 As String, ByVal lg As String, ByVal Type As Integer) As DataTable
        Try
            obj.Add_NewCommand("S01S_GetReport_PhieuXuatKho", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            obj.Add_MyParametersCommand("ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            obj.Add_MyParametersCommand("@Type", SqlDbType.Int, Type)
            Return obj.ExecCommand_ReturnTable(obj.Get_NewCommand())
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Same pattern as GetReport_PhieuXuatKho, calling the transfer-slip report procedure.
    ''' </summary>
    Public Shared Function GetReport_PhieuChuyenKho(ByVal obj As sys_ConData.sys_ConData, ByVal ID1 As String, ByVal lg As String, ByVal Type As Integer) As DataTable
        Try
            obj.Add_NewCommand("S01S_GetReport_PhieuChuyenKho", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            obj.Add_MyParametersCommand("ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            obj.Add_MyParametersCommand("@Type", SqlDbType.Int, Type)
            Return obj.ExecCommand_ReturnTable(obj.Get_NewCommand())
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Returns the first column only when exactly one row comes back; zero or several rows give an
    ''' empty string.
    ''' </summary>
    Public Shared Function GetEmpID_byUser(ByVal obj As sys_ConData.sys_ConData, ByVal strUser As String, ByVal lg As String) As String
        Dim mytb As DataTable
        obj.Add_NewCommand("S00S_GetEmpID_ByUser", sys_ConData.sys_ConData.cmdType.StoredProcedure)
        obj.Add_MyParametersCommand("@UserID", SqlDbType.NVarChar, strUser)
        obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
        mytb = obj.ExecCommand_ReturnTable(obj.Get_NewCommand())
        If mytb.Rows.Count = 1 Then
            Return CStr(mytb.Rows(0).Item(0))
        Else
            Return ""
        End If
    End Function

End Class
