' Stand-in for POSReport, the report viewer (a renderer, not rebuilt here). It opens a window
' titled after the report's form and shows each table it is given, so the user sees what would
' be printed.
Namespace POSReport

    Public Class frmReport
        Inherits Form

        Public Sub New(ByVal ds As DataSet, ByVal FormName As String, ByVal objData As sys_ConData.sys_ConData, ByVal Lang As String)
            Text = "Report - " & FormName
            Size = New Size(800, 600)
            Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
            For Each dt As DataTable In ds.Tables
                Dim page As New TabPage(dt.TableName)
                page.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .DataSource = dt})
                tabs.TabPages.Add(page)
            Next
            Controls.Add(tabs)
        End Sub
    End Class
End Namespace
