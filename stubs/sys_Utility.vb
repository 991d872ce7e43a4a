' Stand-in for sys_Utility, the helpers the module's screens share: copying between a DataRow and
' the form's sg_ controls, enabling them, the voucher code rule, column sums, dates for the list
' procedures, grid layouts kept in S00T_FormatGrid (stubs/Database/catalogue.sql), and FormSearch,
' the look-up dialog.
Imports System.Globalization
Imports C1.Win.C1FlexGrid
Imports sg_Controls

Namespace sys_Utility

    ''' <summary>
    ''' The form helpers walk a form's controls recursively and take each sg_LabeledControl or
    ''' sg_CheckBox not tagged "N", without searching inside labeled controls. Each control is
    ''' paired with the DataRow column named by its name after the first three characters, and a
    ''' control with no such column is skipped. SaveFormatGrid deletes the rows kept under a key
    ''' before inserting one per grid column, so each save replaces the last layout whole, and
    ''' SetFormatGrid reads them back in ColOrder. FormSearch is filled by A_LoadInfo; typing
    ''' rebuilds a LIKE filter over its search fields, and closing without a pick raises
    ''' aaFormClose.
    ''' </summary>
    Public Class sys_Utility

        ''' <summary>The bound sg_ controls of a form, nested ones included: not tagged "N".</summary>
        Private Shared Iterator Function BoundControls(ByVal parent As Control) As IEnumerable(Of Control)
            For Each c As Control In parent.Controls
                If (TypeOf c Is sg_LabeledControl OrElse TypeOf c Is sg_CheckBox) AndAlso CStr(c.Tag) <> "N" Then
                    Yield c
                ElseIf Not TypeOf c Is sg_LabeledControl Then
                    For Each child As Control In BoundControls(c)
                        Yield child
                    Next
                End If
            Next
        End Function

        ''' <summary>The column a control fills: its name without the three-letter prefix.</summary>
        Private Shared Function ColumnOf(ByVal dr As DataRow, ByVal c As Control) As String
            Dim name As String = c.Name.Substring(3)
            Return If(dr.Table.Columns.Contains(name), name, Nothing)
        End Function

        Public Shared Sub GetDataFromControl(ByVal dr As DataRow, ByVal frm As Control)
            For Each c As Control In BoundControls(frm)
                Dim col As String = ColumnOf(dr, c)
                If col Is Nothing Then Continue For
                If TypeOf c Is sg_TextBox Then
                    Dim t As sg_TextBox = CType(c, sg_TextBox)
                    dr(col) = If(t.aaOnlyNumber, CObj(If(t.aaText.Trim = "", 0D, Decimal.Parse(t.aaText, NumberStyles.Number))), t.aaText)
                ElseIf TypeOf c Is sg_ComboTwoCol Then
                    dr(col) = CType(c, sg_ComboTwoCol).aaValueCode
                ElseIf TypeOf c Is sg_DateTimePicker Then
                    dr(col) = CType(c, sg_DateTimePicker).aaValue
                ElseIf TypeOf c Is sg_CheckBox Then
                    dr(col) = CType(c, sg_CheckBox).aaChecked
                End If
            Next
        End Sub

        Public Shared Sub SetDataToControl(ByVal dr As DataRow, ByVal frm As Control)
            For Each c As Control In BoundControls(frm)
                Dim col As String = ColumnOf(dr, c)
                If col Is Nothing Then Continue For
                Dim v As Object = dr(col)
                If TypeOf c Is sg_TextBox Then
                    CType(c, sg_TextBox).aaText = v.ToString
                ElseIf TypeOf c Is sg_ComboTwoCol Then
                    CType(c, sg_ComboTwoCol).aaValueCode = v.ToString
                ElseIf TypeOf c Is sg_DateTimePicker AndAlso Not IsDBNull(v) Then
                    CType(c, sg_DateTimePicker).aaValue = CDate(v)
                ElseIf TypeOf c Is sg_CheckBox Then
                    CType(c, sg_CheckBox).aaChecked = Not IsDBNull(v) AndAlso CBool(v)
                End If
            Next
        End Sub

        Public Shared Sub Enable_Control(ByVal IsEnable As Boolean, ByVal frm As Control)
            For Each c As Control In BoundControls(frm)
                c.Enabled = IsEnable
            Next
        End Sub

        ''' <summary>A code may hold only letters A-Z, digits and . _ - /; reason says why not.</summary>
        Public Shared Function KiemTraQuyTacNhapMaChuongTrinh(ByVal Code As String, ByRef reason As String) As Boolean
            If Code.Trim = "" Then
                reason = "không được để trống."
                Return False
            End If
            Dim bad As String = New String(Code.Where(Function(ch) Not (ch < ChrW(128) AndAlso (Char.IsLetterOrDigit(ch) OrElse "._-/".Contains(ch)))).Distinct.ToArray)
            If bad = "" Then Return True
            reason = "có ký tự không hợp lệ: '" & bad & "' (chỉ dùng chữ không dấu, số và . _ - /)."
            Return False
        End Function

        ''' <summary>The sum of a column over the rows the table's view shows, a row being edited included.</summary>
        Public Shared Function Sum_Col(ByVal dt As DataTable, ByVal Col As String) As Decimal
            Dim s As Decimal = 0
            For Each r As DataRowView In dt.DefaultView
                If Not IsDBNull(r(Col)) Then s += CDec(r(Col))
            Next
            Return s
        End Function

        Public Shared Function DateForSQL(ByVal d As Date) As String
            Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Keeps each column's caption, width (0 when hidden) and place under key.</summary>
        Public Shared Sub SaveFormatGrid(ByVal g As C1FlexGrid, ByVal key As String, Optional ByVal o As sys_ConData.sys_ConData = Nothing)
            If o Is Nothing Then o = New sys_ConData.sys_ConData
            o.Add_NewCommand("delete from S00T_FormatGrid where FormKey=@k", sys_ConData.sys_ConData.cmdType.Text)
            o.Add_MyParametersCommand("@k", SqlDbType.NVarChar, key)
            o.ExecCommand_NoReturn(o.Get_NewCommand)
            For Each c As DataGridViewColumn In g.Columns
                o.Add_NewCommand("insert into S00T_FormatGrid (FormKey, ColName, Caption, Width, ColOrder) values (@k, @c, @t, @w, @i)", sys_ConData.sys_ConData.cmdType.Text)
                o.Add_MyParametersCommand("@k", SqlDbType.NVarChar, key)
                o.Add_MyParametersCommand("@c", SqlDbType.NVarChar, c.Name)
                o.Add_MyParametersCommand("@t", SqlDbType.NVarChar, c.HeaderText)
                o.Add_MyParametersCommand("@w", SqlDbType.Int, If(c.Visible, c.Width, 0))
                o.Add_MyParametersCommand("@i", SqlDbType.Int, c.DisplayIndex)
                o.ExecCommand_NoReturn(o.Get_NewCommand)
            Next
        End Sub

        ''' <summary>Applies the layout kept under key; a column without one keeps width -1.</summary>
        Public Shared Sub SetFormatGrid(ByVal g As C1FlexGrid, ByVal key As String, ByVal o As sys_ConData.sys_ConData, ByVal lang As String)
            o.Add_NewCommand("select ColName, Caption, Width, ColOrder from S00T_FormatGrid where FormKey=@k order by ColOrder", sys_ConData.sys_ConData.cmdType.Text)
            o.Add_MyParametersCommand("@k", SqlDbType.NVarChar, key)
            For Each r As DataRow In o.ExecCommand_ReturnTable(o.Get_NewCommand).Rows
                Dim c As DataGridViewColumn = g.Columns(CStr(r("ColName")))
                If c Is Nothing Then Continue For
                c.HeaderText = CStr(r("Caption"))
                g.Cols(c.Index + g.Cols.Fixed).Width = CInt(r("Width"))
                If CInt(r("ColOrder")) < g.Columns.Count Then c.DisplayIndex = CInt(r("ColOrder"))
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The look-up dialog: lists a table's rows, narrows them as the user types over the search
    ''' fields, and raises aaItemSelected for the row picked with Enter or a double-click;
    ''' closing without a pick raises aaFormClose.
    ''' </summary>
    Public Class FormSearch
        Inherits Form

        Public Event aaItemSelected(ByVal dr As DataRow, ByVal Multi As Boolean)
        Public Event aaFormClose()

        Private ReadOnly txtFind As New TextBox With {.Dock = DockStyle.Top}
        Private ReadOnly lst As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .RowHeadersVisible = False}
        Private view As DataView
        Private fields As String()
        Private picked As Boolean
        Private caps, colWidths, formats As String()

        Public Sub New()
            Size = New Size(500, 350)
            StartPosition = FormStartPosition.CenterParent
            KeyPreview = True
            Controls.Add(lst)
            Controls.Add(txtFind)
            AddHandler txtFind.TextChanged, Sub(s, e) Narrow()
            AddHandler lst.DoubleClick, Sub(s, e) Pick()
            AddHandler lst.DataBindingComplete, Sub(s, e) ApplyColumns()
        End Sub

        Public Sub A_LoadInfo(ByVal dt As DataTable, ByVal Headers As String, ByVal Widths As String, ByVal Title As String, ByVal Text As String, ByVal SearchFields As String, ByVal FormatDate As String, ByVal FormatNumber As String)
            Me.Text = Title
            fields = SearchFields.Split("|"c)
            caps = Headers.Split("|"c)
            colWidths = Widths.Split("|"c)
            formats = {FormatDate, FormatNumber}
            view = New DataView(dt)
            lst.DataSource = view
            ApplyColumns()
            txtFind.Text = Text
            Narrow()
        End Sub

        ''' <summary>Captions, widths and formats of the listed columns; the others are hidden.</summary>
        Private Sub ApplyColumns()
            For i As Integer = 0 To lst.Columns.Count - 1
                Dim c As DataGridViewColumn = lst.Columns(i)
                c.Visible = i < caps.Length
                If Not c.Visible Then Continue For
                c.HeaderText = caps(i)
                If i < colWidths.Length AndAlso IsNumeric(colWidths(i)) Then c.Width = CInt(colWidths(i))
                If c.ValueType Is GetType(Date) Then
                    c.DefaultCellStyle.Format = formats(0)
                ElseIf c.ValueType IsNot Nothing AndAlso c.ValueType IsNot GetType(String) Then
                    c.DefaultCellStyle.Format = formats(1)
                End If
            Next
        End Sub

        Private Sub Narrow()
            If view Is Nothing Then Return
            Dim s As String = txtFind.Text.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
            view.RowFilter = String.Join(" or ", fields.Select(Function(f) "Convert(" & f & ", 'System.String') like '%" & s & "%'"))
        End Sub

        Private Sub Pick()
            If lst.CurrentRow Is Nothing Then Return
            picked = True
            Dim dr As DataRow = CType(lst.CurrentRow.DataBoundItem, DataRowView).Row
            RaiseEvent aaItemSelected(dr, False)
            Close()
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = Keys.Enter Then Pick() : Return True
            If keyData = Keys.Escape Then Close() : Return True
            If (keyData = Keys.Down OrElse keyData = Keys.Up) AndAlso lst.CurrentRow IsNot Nothing Then
                Dim r As Integer = lst.CurrentRow.Index + If(keyData = Keys.Down, 1, -1)
                If r >= 0 AndAlso r < lst.Rows.Count Then lst.CurrentCell = lst.Rows(r).Cells(0)
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            picked = False
            txtFind.Focus()
            txtFind.SelectionStart = txtFind.Text.Length
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            If Not picked Then RaiseEvent aaFormClose()
        End Sub
    End Class
End Namespace
