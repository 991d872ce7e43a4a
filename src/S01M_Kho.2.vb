Public Class S01M_Kho
#Region "Khai bao bien thanh phan cho Export Excel"
    Public Shared FormatDate As String
    Public Shared FormatNumExcel As String
    Public Shared tmp As sys_ExportExcel.sys_ExportExcel
    Public Shared strFile As String
    Public Shared oExcel As Excel.Application
    Public Shared strTemplate As String
    Public Shared wBook As Excel.Workbook
    Public Shared wSheets As Excel.Sheets
#End Region
#Region "Biến danh mục từ Module phân hệ DanhMuc"
    Public Shared objDanhMuc As S00_DanhMuc.S00C_DanhMuc
#End Region

    ''' <summary>
    ''' Shared by every caller. Each S01F_BK_PhieuNhapKho constructor replaces it, so later commands
    ''' go to the newest connection.
    ''' </summary>
    Public Shared o As sys_ConData.sys_ConData

#Region "Lay thong tin cong ty"
    Public Shared Function GetCompanyInfo(ByVal ID As Integer) As DataTable
        Try
            Dim dt As DataTable
            o.Add_NewCommand("S00S_GetList_CompanyInfo_ID", sys_ConData.sys_ConData.cmdType.isText)
            o.Add_MyParametersCommand("@ID", SqlDbType.Int, ID)
            dt = o.ExecCommand_ReturnTable(o.Get_NewCommand)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
    ''' <summary>
    ''' openForm.MdiParent must already be set, because its children are scanned before aapMDIParent
    ''' is assigned.
    ''' </summary>
    Public Shared Sub CheckFormIsLoad(ByVal openForm As Form)
        Dim fOk As Boolean = False
        For i As Integer = 0 To openForm.MdiParent.MdiChildren.Length - 1
            Dim t As Form = openForm.MdiParent.MdiChildren(i)
            ' Forms are matched by Name, so a new instance with the same name is dropped and the
            ' open one keeps its own data.
            If t.Name = openForm.Name Then
                fOk = True
                t.Activate()
            End If
        Next
        If Not fOk Then
            openForm.MdiParent = openForm.aapMDIParent
            openForm.Show()
        End If
    End Sub

End Class
