Imports sys_Utility.sys_Utility
Imports sys_ExportExcel
Imports System.Data.SqlTypes
Partial Public Class S01M_Kho
    Public Shared FormatDate, FormatNumExcel As String
    Public Shared strFile, strFile1, strFolder, strTemplate As String
    Public Shared objExcel As sys_ExportExcel.sys_ExportExcel
    Public Shared TenMatHang, GhiChu As String
    Public Shared nSLNhanDtBanHang As Double = 0
    Public Shared nTongMatHang As Integer = 0
    Public Shared nSoThangTinhDML As Integer = 6


    Public Shared Function GetBool(ByVal Value As Boolean) As Boolean
        Return Value
    End Function
    ''' <summary>
    ''' Builds a new command on the shared connection, so o must already be set by a form
    ''' constructor.
    ''' </summary>
    Public Shared Function GetCompanyInfo(ByVal Type As Integer) As DataTable
        o.Add_NewCommand("SOF_GetInfoCompany", sys_ConData.sys_ConData.cmdType.StoredProcedure)
        o.Add_MyParametersCommand("@Type", SqlDbType.Int, CInt(Type))
        Dim dtReturn As DataTable
        dtReturn = o.ExecCommand_ReturnTable(o.get_NewCommand)
        Return dtReturn
    End Function

    ''' <summary>
    ''' Matches open forms by Name, ignoring case. If one is found, that open form is maximized and
    ''' focused, and the instance passed in is never shown.
    ''' </summary>
    Public Shared Sub CheckFormIsLoad(ByVal FormName As Form)
        Dim i As Integer
        Dim a As Integer
        a = 0
        For i = Application.OpenForms.Count - 1 To 0 Step -1
            If String.Compare(Application.OpenForms.Item(i).Name.ToString.ToUpper, FormName.Name.ToString.ToUpper) = 0 Then
                a = 1
                Application.OpenForms.Item(i).WindowState = FormWindowState.Maximized
                Application.OpenForms.Item(i).Focus()
                Exit For
            End If
        Next
        If a = 0 Then
            FormName.Text = FormName.Text.ToUpper
            FormName.Show()
        End If
        '--------------------------------------------------------------------------------------------
    End Sub

End Class
