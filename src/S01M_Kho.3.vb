Imports System.Windows.Forms
Imports sys_ConData
Imports System.Data
Imports sys_Utility.sys_Utility
Imports S00_DanhMuc.S00C_DanhMuc
Imports sys_ExportExcel
Imports POSReport

''' <summary>
''' Shared state for the warehouse forms: message texts, number and date formats, the Excel objects
''' and the connection that GetCompanyInfo keeps.
''' </summary>
Module S01M_Kho
    Public o As sys_ConData.sys_ConData
    Private arr_f As FormCollection
    Private TotalForm As Integer = 1
    Private myForm(50) As Form
    Public tmp As sys_ExportExcel.sys_ExportExcel

    Public strFile As String = ""
    Public strTemplate As String = ""
    '================================= cac thong bao =================================

    Public MsgCloseV As String = "Dữ liệu đã thay đổi, bạn có muốn thoát không ?"
    Public MsgTitleV As String = "Thong Bao"

    Public MsgCloseE As String = "Data has changed, Do you want exit?"
    Public MsgTitleE As String = "Message"
    '--- Global Var declare for Excel Report Parameter ---
    Public FormatDate As String = "dd/MM/yyyy"    ' Date Format
    Public FormatNumExcel As String = "#,##0.##"  ' Number Format
    '-----------------------------------------------------

    ' chinh format hien thi 
    Public formatNumReport As String = "#,##0.##" ' Format Number for Report 

    Public oExcel As Excel.Application
    Public wBook As Excel.Workbook
    Public wSheets As Excel.Sheets

    Public objDanhMuc As S00_DanhMuc.S00C_DanhMuc

    ''' <summary>
    ''' Forms are matched by Name only, so when a form of that name is already open, frm is never
    ''' shown.
    ''' </summary>
    Public Function CheckFormIsLoad(ByVal frm As Windows.Forms.Form) As Boolean
        Dim isLoad As Boolean = False
        arr_f = Application.OpenForms
        For i As Integer = 0 To arr_f.Count - 1
            If frm.Name = arr_f(i).Name Then
                isLoad = True
                For j As Integer = 1 To TotalForm
                    If frm.Name = myForm(i).Name Then
                        myForm(i).Activate()
                        Exit Function
                    End If
                Next
                Exit Function
            End If
        Next
        ' The new form's slot in myForm follows the open-form count, and myForm holds indexes 0 to
        ' 50.
        TotalForm = arr_f.Count
        frm.Show()
        myForm(TotalForm) = frm
        TotalForm = TotalForm + 1
        Return isLoad
    End Function

    Public Function GetCompanyInfo(Optional ByVal Type As Integer = 0) As DataTable
        Try
            ' The connection object is created on first use and kept in o for later calls.
            If o Is Nothing Then o = New sys_ConData.sys_ConData
            Dim dt As New DataTable
            ' Type 0 runs the stored procedure, Type 1 takes the first CompanyInfo row, and any
            ' other value returns an empty table.
            If Type = 0 Then
                dt = o.ExecQuery_ReturnTable("exec dbo.Company_Info")
            ElseIf Type = 1 Then
                dt = o.ExecQuery_ReturnTable("Select top 1 * from CompanyInfo")
            End If

            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetReport_PhieuXuatKho(ByVal obj As sys_ConData.sys_ConData, ByVal ID1 As String, ByVal lg As String, ByVal Type As Integer) As DataTable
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
    Public Function GetReport_PhieuChuyenKho(ByVal obj As sys_ConData.sys_ConData, ByVal ID1 As String, ByVal lg As String, ByVal Type As Integer) As DataTable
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
    Public Function GetEmpID_byUser(ByVal obj As sys_ConData.sys_ConData, ByVal strUser As String, ByVal lg As String) As String
        Dim mytb As New DataTable
        obj.Add_NewCommand("S00S_GetEmpID_ByUser", sys_ConData.sys_ConData.cmdType.StoredProcedure)
        obj.Add_MyParametersCommand("@UserID", SqlDbType.NVarChar, strUser)
        obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
        mytb = obj.ExecCommand_ReturnTable(obj.Get_NewCommand())
        ' Only exactly one row yields a code. No row and several rows both return an empty string,
        ' and a NULL in the first column makes CStr throw.
        If mytb.Rows.Count = 1 Then
            Return CStr(mytb.Rows(0).Item(0))
        Else
            Return ""
        End If
    End Function
End Module
