Imports S01_Kho
Imports sg_Controls

''' <summary>The three voucher screens, opened as the lists open them, and what tells them apart.</summary>
Public Class Screen
    ''' <summary>
    ''' Name must equal the form's Name, which the tests search for and use in the layout key;
    ''' CounterKey picks the S00T_Counter row; IdPrefix starts ID1 and CodePrefix starts ID2, as
    ''' VoucherTests checks.
    ''' </summary>
    Public Name, CounterKey, IdPrefix, CodePrefix As String
    ''' <summary>
    ''' 0 for the receipt, 1 the issue, 2 the transfer; IsTransfer and the LoaiNX filters in the
    ''' queries rest on these values.
    ''' </summary>
    Public LoaiNX As Integer
    ''' <summary>
    ''' NewForm builds an empty voucher, OpenForm one loaded by the given ID1.
    ''' </summary>
    Public NewForm As Func(Of Form)
    Public OpenForm As Func(Of String, Form)

    Public Overrides Function ToString() As String
        Return Name
    End Function

    Public ReadOnly Property IsTransfer() As Boolean
        Get
            Return LoaiNX = 2
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a new sys_ConData instance, so no two forms share one.
    ''' </summary>
    Private Shared Function Data() As sys_ConData.sys_ConData
        Return New sys_ConData.sys_ConData
    End Function

    Public Shared ReadOnly Receipt As New Screen With {.Name = "S01F_PhieuNhapKho", .CounterKey = "PhieuNhapKho", .IdPrefix = "NK", .CodePrefix = "PNK", .LoaiNX = 0,
        .NewForm = Function() New S01F_PhieuNhapKho(Data, New sg_Sercurity.sg_Sercurity, "v", "admin"),
        .OpenForm = Function(id) New S01F_PhieuNhapKho(id, Data, New sg_Sercurity.sg_Sercurity, "v", "admin")}
    Public Shared ReadOnly Issue As New Screen With {.Name = "S01F_PhieuXuatKho", .CounterKey = "PhieuXuatKho", .IdPrefix = "XK", .CodePrefix = "PXK", .LoaiNX = 1,
        .NewForm = Function() New S01F_PhieuXuatKho(Data, New sg_Sercurity.sg_Sercurity, "v", "admin"),
        .OpenForm = Function(id) New S01F_PhieuXuatKho(id, Data, New sg_Sercurity.sg_Sercurity, "v", "admin")}
    Public Shared ReadOnly Transfer As New Screen With {.Name = "S01F_PhieuChuyenKho", .CounterKey = "PhieuChuyenKho", .IdPrefix = "CK", .CodePrefix = "PCK", .LoaiNX = 2,
        .NewForm = Function() New S01F_PhieuChuyenKho(Data, New sg_Sercurity.sg_Sercurity, "v", "admin"),
        .OpenForm = Function(id) New S01F_PhieuChuyenKho(id, Data, New sg_Sercurity.sg_Sercurity, "v", "admin")}
    ''' <summary>
    ''' The order matches ListTests.Lists, so index i names the same kind of voucher in every test.
    ''' </summary>
    Public Shared ReadOnly All As Screen() = {Receipt, Issue, Transfer}
End Class

''' <summary>A voucher screen as the user sees it: its controls and grid.</summary>
Public Class Voucher
    Public ReadOnly Form As Form
    Public ReadOnly Screen As Screen

    ''' <summary>
    ''' The form is shown and DoEvents run before any control is read, so the form's Load handling
    ''' has run by then.
    ''' </summary>
    Public Sub New(ByVal screen As Screen, ByVal f As Form)
        Me.Screen = screen
        Form = f
        f.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Controls are reached through backing fields named with a leading underscore; Text, Combo and
    ''' Button differ only in the type they cast to.
    ''' </summary>
    Public Function Text(ByVal name As String) As sg_TextBox
        Return Field(Of sg_TextBox)(Form, "_" & name)
    End Function

    Public Function Combo(ByVal name As String) As sg_ComboTwoCol
        Return Field(Of sg_ComboTwoCol)(Form, "_" & name)
    End Function

    Public Function Button(ByVal name As String) As Button
        Return Field(Of Button)(Form, "_" & name)
    End Function

    Public ReadOnly Property Grid() As sg_Grid
        Get
            Return Field(Of sg_Grid)(Form, "_g")
        End Get
    End Property

    Public ReadOnly Property Items() As DataTable
        Get
            Return Field(Of DataTable)(Form, "dtItem")
        End Get
    End Property

    ''' <summary>The grid row of the new-row line (the last row).</summary>
    Public ReadOnly Property NewRow() As Integer
        Get
            Return Grid.Rows.Count - 1
        End Get
    End Property

    ''' <summary>Types code in MaHang of the new-row line and presses Enter; pick answers the look-up.</summary>
    Public Function AddLine(ByVal code As String, ByVal pick As Integer, Optional ByVal qty As String = Nothing, Optional ByVal price As String = Nothing) As Integer
        ' The grid is entered first, then MaHang of the last row is edited; the pick is queued
        ' before Enter so the look-up that Enter opens takes it, and -1 closes it without one.
        CallPrivate(Grid, "OnEnter", EventArgs.Empty)
        Dim row As Integer = NewRow
        Grid.StartEditing(row, Grid.Cols("MaHang").Index)
        Grid.Editor.Text = code
        Picks.Enqueue(pick)
        PressInEditor(Grid, Keys.Enter)
        ' Quantity and price are typed only when given; with both, the line amount follows, e.g. 5
        ' and 12000 give 60000.
        If qty IsNot Nothing Then TypeCell(Grid, row, "SoLuong", qty)
        If price IsNot Nothing Then TypeCell(Grid, row, "GiaVon", price)
        Return row
    End Function

    ''' <summary>Fills what a save needs besides the lines: the partner, or both warehouses.</summary>
    Public Sub FillHeader()
        ' A transfer needs two different warehouses and the other screens a partner; these are the
        ' header fields the save checks demand.
        If Screen.IsTransfer Then
            Combo("cboKhoXuat").aaValueCode = "KHO01"
            Combo("cboKhoNhap").aaValueCode = "KHO02"
        Else
            Combo("cboMaKH").aaValueCode = "KH001"
        End If
    End Sub

    ''' <summary>A new voucher with one line, saved with F4; returns its ID1.</summary>
    Public Shared Function CreateSaved(ByVal screen As Screen) As String
        ' Clearing the messages first makes the assert see only this save's message; ID1 is read
        ' before the form is closed.
        Messages.Clear()
        Dim v As New Voucher(screen, screen.NewForm())
        v.FillHeader()
        v.AddLine("HH001", 0, "5", "12000")
        Press(v.Form, Keys.F4)
        Dim id As String = v.Text("txtID1").aaText
        v.Form.Close()
        Assert.Equal({"Lưu thành công!"}, Messages.ToArray)
        Messages.Clear()
        Return id
    End Function
End Class
