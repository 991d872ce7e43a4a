' Stand-in for sys_COUNTER, the voucher numbering the module was built on. Numbers are kept in
' the table S00T_Counter (stubs/Database/catalogue.sql): MaDVCS gives ID1, the key shared by a
' voucher's header and lines, and TienTo/SoHienTai give ID2, the code the user sees (empty where
' TuDong = 0, so the user types it). The increments run inside the transaction the caller has open.
Imports MySqlConnector

Namespace sys_COUNTER

    Public Class sys_cCounter

        Private Function Exec(ByVal sql As String, ByVal key As String) As Object
            Dim o As sys_ConData.sys_ConData = If(sys_ConData.sys_ConData.Active, New sys_ConData.sys_ConData)
            o.Add_NewCommand(sql, sys_ConData.sys_ConData.cmdType.Text)
            o.Add_MyParametersCommand("@Ma", SqlDbType.NVarChar, key)
            Dim command As MySqlCommand = o.Get_NewCommand
            Try
                Return command.ExecuteScalar()
            Finally
                If command.Transaction Is Nothing Then command.Connection.Close()
            End Try
        End Function

        Public Function aaGetMaDVCS(ByVal key As String) As String
            Return CStr(Exec("select concat(MaDVCS, lpad(SoDVCS + 1, 6, '0')) from S00T_Counter where Ma=@Ma", key))
        End Function

        Public Function aaGetCounter(ByVal key As String) As String
            Return CStr(Exec("select case when TuDong = 1 then concat(TienTo, lpad(SoHienTai + 1, 5, '0')) else '' end from S00T_Counter where Ma=@Ma", key))
        End Function

        Public Sub aaGhiTangMaDVCS(ByVal key As String)
            Exec("update S00T_Counter set SoDVCS = SoDVCS + 1 where Ma=@Ma", key)
        End Sub

        Public Sub aaGhiTangCounter(ByVal key As String)
            Exec("update S00T_Counter set SoHienTai = SoHienTai + 1 where Ma=@Ma", key)
        End Sub
    End Class
End Namespace
