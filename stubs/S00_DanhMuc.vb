' Stand-in for S00_DanhMuc, the catalogue module. It reads the catalogue tables of
' stubs/Database/catalogue.sql and returns each list as a table with Code and Name.
Namespace S00_DanhMuc

    Public Class S00C_DanhMuc

        Private o As sys_ConData.sys_ConData

        Public Sub New(ByVal objData As sys_ConData.sys_ConData, ByVal Lang As String)
            o = objData
        End Sub

        Private Function Query(ByVal sql As String, Optional ByVal value As String = "") As DataTable
            o.Add_NewCommand(sql, sys_ConData.sys_ConData.cmdType.Text)
            o.Add_MyParametersCommand("@v", SqlDbType.NVarChar, value)
            Return o.ExecCommand_ReturnTable(o.Get_NewCommand)
        End Function

        Public Function GetCodeName_DoiTuong() As DataTable
            Return Query("select Code, Name from S00T_DoiTuong order by Code")
        End Function

        Public Function GetCodeName_NhanVien() As DataTable
            Return Query("select Code, Name from S00T_NhanVien order by Code")
        End Function

        Public Function GetCodeName_LoaiChungTu(ByVal Loai As String) As DataTable
            Return Query("select Code, Name from S00T_LoaiChungTu where Loai=@v order by Code", Loai)
        End Function

        Public Function GetCodeName_KhoHang() As DataTable
            Return Query("select Code, Name from S00T_KhoHang order by Code")
        End Function

        Public Function GetCodeName_KhoMacDinh() As DataTable
            Return Query("select Code, Name from S00T_KhoHang where MacDinh = 1 order by Code")
        End Function

        Public Function GetCodeName_NhomHang() As DataTable
            Return Query("select Code, Name from S00T_NhomHang order by Code")
        End Function

        Public Function GetCodeName_HangHoa_NVL() As DataTable
            Return Query("select Code, Name from S00T_HangHoa order by Code")
        End Function

        Public Function GetThamSoHeThong(ByVal Name As String) As String
            Dim dt As DataTable = Query("select GiaTri from S00T_ThamSo where Ten=@v", Name)
            Return If(dt.Rows.Count = 0, "", CStr(dt.Rows(0)(0)))
        End Function
    End Class
End Namespace
