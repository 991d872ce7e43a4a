' Stand-in for sys_ExportExcel, the library that fills Excel templates and reads sheets. It does
' the work with NPOI on .xls (BIFF8) files and hands the filled workbook to the Excel stand-in.
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports Excel = Microsoft.Office.Interop.Excel

Namespace sys_ExportExcel

    ''' <summary>
    ''' CreateTemplate copies the template over the target path and loads the copy as an .xls
    ''' workbook. It builds the Workbook, Application and Sheets objects that the other writers are
    ''' handed, and it clears the style cache. InsertRow and both XuatDuLieu overloads change only
    ''' that in-memory workbook, and CreateTemplate_Destroy writes it back to the same path. SetCell
    ''' keeps one cell style for each mix of the cell's current style index, format, weight,
    ''' alignment, size and italics, so repeated writes reuse styles. GetDSSheetExcel and
    ''' GetSheetData each open a file for reading alone and return a one-table DataSet.
    ''' </summary>
    Public Class sys_ExportExcel

        Public Enum isTextAlign
            General
            Left
            Center
            Right
        End Enum

        Private ReadOnly numFormat As String = "#,##0.##"
        Private ReadOnly dateFormat As String = "dd/MM/yyyy"
        Private ReadOnly showExcel As Boolean = True
        Private ReadOnly styles As New Dictionary(Of String, ICellStyle)

        Public Sub New()
        End Sub

        ''' <summary>Numbers and dates are written in these formats; ShowExcel shows the saved workbook.</summary>
        Public Sub New(ByVal FormatNumber As String, ByVal FormatDate As String, ByVal ShowExcel As Boolean)
            If FormatNumber <> "" Then numFormat = FormatNumber
            If FormatDate <> "" Then dateFormat = FormatDate
            Me.showExcel = ShowExcel
        End Sub

        Private Shared Function Norm(ByVal path As String) As String
            Return If(System.IO.Path.DirectorySeparatorChar = "/"c, path.Replace("\"c, "/"c), path)
        End Function

        Private Shared Function Open(ByVal path As String) As IWorkbook
            Using fs As New FileStream(Norm(path), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Return New HSSFWorkbook(fs)
            End Using
        End Function

        ''' <summary>Copies the template to strFile and opens the copy.</summary>
        Public Sub CreateTemplate(ByVal strFile As String, ByVal strTemplate As String, ByRef oExcel As Excel.Application, ByRef wBook As Excel.Workbook, ByRef wSheets As Excel.Sheets, Optional ByVal Sheet As Integer = 1)
            strFile = Norm(strFile)
            Excel.Application.Release(strFile)
            File.Copy(Norm(strTemplate), strFile, True)
            If oExcel Is Nothing Then oExcel = New Excel.ApplicationClass
            wBook = New Excel.Workbook(strFile, Open(strFile))
            wBook.Book.SetActiveSheet(Sheet - 1)
            oExcel.Workbook = wBook
            wSheets = New Excel.Sheets(wBook.Book)
            styles.Clear()
        End Sub

        ''' <summary>Inserts Count rows at Row, styled as the row above; the rows below move down.</summary>
        Public Sub InsertRow(ByVal oExcel As Excel.Application, ByVal wBook As Excel.Workbook, ByVal wSheets As Excel.Sheets, ByVal Row As Integer, ByVal Count As Integer, Optional ByVal Sheet As Integer = 1)
            Dim sh As ISheet = wBook.Book.GetSheetAt(Sheet - 1)
            If Row <= sh.LastRowNum Then sh.ShiftRows(Row, sh.LastRowNum, Count, True, False)
            Dim src As IRow = sh.GetRow(Row - 1)
            For r As Integer = Row To Row + Count - 1
                Dim nr As IRow = sh.CreateRow(r)
                If src Is Nothing Then Continue For
                nr.Height = src.Height
                For Each c As ICell In src.Cells
                    nr.CreateCell(c.ColumnIndex).CellStyle = c.CellStyle
                Next
            Next
        End Sub

        ''' <summary>
        ''' Writes Value at (Row, Col) of the sheet, merged to (ToRow, ToCol) when given or across
        ''' MergeCols columns, aligned and in the font asked for.
        ''' </summary>
        Public Sub XuatDuLieu(ByVal oExcel As Excel.Application, ByVal wBook As Excel.Workbook, ByVal wSheets As Excel.Sheets, ByVal Value As Object, ByVal Row As Integer, Optional ByVal Col As Integer = 0, Optional ByVal ToRow As Integer = -1, Optional ByVal ToCol As Integer = -1, Optional ByVal Sheet As Integer = 1, Optional ByVal MergeCols As Integer = 0, Optional ByVal FontSize As Short = 0, Optional ByVal Align As isTextAlign = isTextAlign.General, Optional ByVal Italic As Boolean = False, Optional ByVal Bold As Boolean = False)
            Dim sh As ISheet = wBook.Book.GetSheetAt(Sheet - 1)
            SetCell(wBook.Book, sh, Row, Col, Value, Bold, Align, FontSize, Italic)
            If MergeCols > 1 AndAlso ToCol < 0 Then ToRow = Row : ToCol = Col + MergeCols - 1
            If ToRow >= Row AndAlso ToCol >= Col AndAlso (ToRow > Row OrElse ToCol > Col) Then
                sh.AddMergedRegion(New CellRangeAddress(Row, ToRow, Col, ToCol))
            End If
        End Sub

        ''' <summary>Writes the row's fields on sheet row Row, from column Col on.</summary>
        Public Sub XuatDuLieu(ByVal oExcel As Excel.Application, ByVal wBook As Excel.Workbook, ByVal wSheets As Excel.Sheets, ByVal dr As DataRow, ByVal Row As Integer, ByVal Col As Integer, Optional ByVal Bold As Boolean = False)
            Dim sh As ISheet = wBook.Book.GetSheetAt(wBook.Book.ActiveSheetIndex)
            For j As Integer = 0 To dr.Table.Columns.Count - 1
                SetCell(wBook.Book, sh, Row, Col + j, dr(j), Bold, isTextAlign.General, 0, False)
            Next
        End Sub

        Private Sub SetCell(ByVal book As IWorkbook, ByVal sh As ISheet, ByVal r As Integer, ByVal c As Integer, ByVal v As Object, ByVal bold As Boolean, ByVal align As isTextAlign, ByVal size As Short, ByVal italic As Boolean)
            Dim row As IRow = If(sh.GetRow(r), sh.CreateRow(r))
            Dim cell As ICell = If(row.GetCell(c), row.CreateCell(c))
            Dim fmt As String = ""
            If v Is Nothing OrElse IsDBNull(v) Then
                cell.SetCellValue("")
            ElseIf TypeOf v Is Date Then
                cell.SetCellValue(CDate(v))
                fmt = dateFormat
            ElseIf TypeOf v Is Boolean Then
                cell.SetCellValue(CBool(v))
            ElseIf TypeOf v IsNot String AndAlso IsNumeric(v) Then
                cell.SetCellValue(CDbl(v))
                fmt = numFormat
            Else
                cell.SetCellValue(v.ToString)
            End If
            Dim key As String = String.Join("|", cell.CellStyle.Index, fmt, bold, align, size, italic)
            If Not styles.ContainsKey(key) Then
                Dim st As ICellStyle = book.CreateCellStyle()
                st.CloneStyleFrom(cell.CellStyle)
                If fmt <> "" Then st.DataFormat = book.CreateDataFormat().GetFormat(fmt)
                Select Case align
                    Case isTextAlign.Left : st.Alignment = HorizontalAlignment.Left
                    Case isTextAlign.Center : st.Alignment = HorizontalAlignment.Center
                    Case isTextAlign.Right : st.Alignment = HorizontalAlignment.Right
                End Select
                If bold OrElse size > 0 OrElse italic Then
                    Dim f As IFont = book.CreateFont()
                    f.IsBold = bold
                    f.IsItalic = italic
                    If size > 0 Then f.FontHeightInPoints = size
                    st.SetFont(f)
                End If
                styles(key) = st
            End If
            cell.CellStyle = styles(key)
        End Sub

        ''' <summary>Saves the workbook and, when asked to, hands it to Excel to show.</summary>
        Public Sub CreateTemplate_Destroy(ByRef oExcel As Excel.Application, ByRef wBook As Excel.Workbook, ByRef wSheets As Excel.Sheets)
            If wBook Is Nothing Then Return
            Using fs As New FileStream(wBook.Path, FileMode.Create, FileAccess.Write)
                wBook.Book.Write(fs)
            End Using
            If showExcel AndAlso oExcel IsNot Nothing Then oExcel.Visible = True
            wBook = Nothing
            wSheets = Nothing
        End Sub

        ''' <summary>Deletes the work files in Folder, except those Excel still shows.</summary>
        Public Sub DeleteAllFileExcel(ByVal Folder As String)
            For Each f As String In Directory.GetFiles(Norm(Folder))
                If Not Excel.Application.IsShowing(f) Then File.Delete(f)
            Next
        End Sub

        ''' <summary>The workbook's sheets, each as Code and Name.</summary>
        Public Function GetDSSheetExcel(ByVal FilePath As String) As DataSet
            Dim book As IWorkbook = Open(FilePath)
            Dim dt As New DataTable
            dt.Columns.Add("Code")
            dt.Columns.Add("Name")
            For i As Integer = 0 To book.NumberOfSheets - 1
                dt.Rows.Add(book.GetSheetName(i), book.GetSheetName(i))
            Next
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function

        ''' <summary>The range (as "A2:F20") of a sheet; its first row names the columns, blank rows are left out.</summary>
        Public Function GetSheetData(ByVal FilePath As String, ByVal SheetName As String, ByVal Range As String) As DataSet
            Dim sh As ISheet = Open(FilePath).GetSheet(SheetName)
            Dim a As CellRangeAddress = CellRangeAddress.ValueOf(Range)
            Dim dt As New DataTable
            Dim head As IRow = sh.GetRow(a.FirstRow)
            For c As Integer = a.FirstColumn To a.LastColumn
                Dim h As ICell = If(head Is Nothing, Nothing, head.GetCell(c))
                dt.Columns.Add(If(h Is Nothing OrElse h.ToString.Trim = "", "F" & (c + 1), h.ToString.Trim), GetType(Object))
            Next
            For r As Integer = a.FirstRow + 1 To a.LastRow
                Dim row As IRow = sh.GetRow(r)
                If row Is Nothing Then Continue For
                Dim values As Object() = Enumerable.Range(a.FirstColumn, dt.Columns.Count).Select(Function(c) CellValue(row.GetCell(c))).ToArray
                If values.All(Function(v) IsDBNull(v)) Then Continue For
                dt.Rows.Add(values)
            Next
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function

        Private Shared Function CellValue(ByVal cell As ICell) As Object
            If cell Is Nothing Then Return DBNull.Value
            Dim t As CellType = If(cell.CellType = CellType.Formula, cell.CachedFormulaResultType, cell.CellType)
            Select Case t
                Case CellType.Numeric : Return cell.NumericCellValue
                Case CellType.Boolean : Return cell.BooleanCellValue
                Case CellType.String : Return If(cell.StringCellValue.Trim = "", CObj(DBNull.Value), cell.StringCellValue)
                Case Else : Return DBNull.Value
            End Select
        End Function
    End Class
End Namespace
