' Stand-in for Microsoft Excel's interop types (Excel is a host program, not rebuilt here). The
' Workbook holds the NPOI workbook sys_ExportExcel fills; making the Application visible "shows"
' the saved file by keeping it open, as Excel would, until the program ends or Excel opens that
' file again.
Imports NPOI.SS.UserModel

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Private Shared ReadOnly shown As New Dictionary(Of String, FileStream)(StringComparer.OrdinalIgnoreCase)
        Friend Workbook As Workbook
        Private isVisible As Boolean

        Public Property Visible() As Boolean
            Get
                Return isVisible
            End Get
            Set(ByVal value As Boolean)
                isVisible = value
                If value AndAlso Workbook IsNot Nothing Then
                    Release(Workbook.Path)
                    shown(Workbook.Path) = New FileStream(Workbook.Path, FileMode.Open, FileAccess.Read, FileShare.Read)
                End If
            End Set
        End Property

        ''' <summary>Closes the window showing a file, so that it can be written again.</summary>
        Friend Shared Sub Release(ByVal path As String)
            path = System.IO.Path.GetFullPath(path)
            If shown.ContainsKey(path) Then
                shown(path).Dispose()
                shown.Remove(path)
            End If
        End Sub

        ''' <summary>True while a window shows the file.</summary>
        Friend Shared Function IsShowing(ByVal path As String) As Boolean
            Return shown.ContainsKey(System.IO.Path.GetFullPath(path))
        End Function
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbook
        Public ReadOnly Path As String
        Friend ReadOnly Book As IWorkbook
        Friend Sub New(ByVal path As String, ByVal book As IWorkbook)
            Me.Path = System.IO.Path.GetFullPath(path)
            Me.Book = book
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly Book As IWorkbook
        Friend Sub New(ByVal book As IWorkbook)
            Me.Book = book
        End Sub
    End Class
End Namespace
