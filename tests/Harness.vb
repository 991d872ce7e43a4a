Imports System.Reflection
Imports MySqlConnector

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms as a user would: answers the message boxes and look-up dialogs that
''' open modally, calls the forms' own handlers, and reads the database the program writes.
''' </summary>
Public Module Harness

    Public Const Connection As String = "Server=127.0.0.1;Port=3306;Database=s01kho;User ID=s01kho;Password=s01kho;Character Set=utf8mb4"

    ''' <summary>The texts of the message boxes answered since the last Reset.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Buttons to press, in turn, in the message boxes that open ("Yes", "No", "OK").</summary>
    Public ReadOnly Answers As New Queue(Of String)
    ''' <summary>What to do with a look-up dialog that opens: a row number to pick, or -1 to close it.</summary>
    Public ReadOnly Picks As New Queue(Of Integer)
    ''' <summary>The button a filter dialog (S01F_DKL_*) that opens is answered with.</summary>
    Public FilterButton As String = "btnNhan_Click"
    ''' <summary>Sets the filter dialog's fields before it is answered.</summary>
    Public FilterSetup As Action(Of Form)
    ''' <summary>The filter dialog answered last.</summary>
    Public LastFilter As Form
    ''' <summary>The file a file dialog that opens is answered with; Nothing cancels it.</summary>
    Public FileToOpen As String
    Private WithEvents Clock As Timer

    Public Sub Reset()
        If Environment.GetEnvironmentVariable("S01KHO_CONNECTION") Is Nothing Then Environment.SetEnvironmentVariable("S01KHO_CONNECTION", Connection)
        Messages.Clear()
        Answers.Clear()
        Picks.Clear()
        FilterButton = "btnNhan_Click"
        FilterSetup = Nothing
        FileToOpen = Nothing
        If Clock Is Nothing Then Clock = New Timer With {.Interval = 50}
        Clock.Start()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            Answers.Enqueue("Yes")
            f.Close()
            f.Dispose()
        Next
        Answers.Clear()
        Messages.Clear()
    End Sub

    Private Sub Clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Clock.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            Try
                Answer(f)
            Catch ex As Exception
                Messages.Add("harness: " & ex.Message)
                f.Close()
            End Try
        Next
    End Sub

    Private Sub Answer(ByVal f As Form)
        If f.GetType.Name = "MessageBoxForm" AndAlso f.Visible Then
            Dim text As String = CStr(f.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
            Dim answer As String = If(Answers.Count > 0, Answers.Dequeue, "OK")
            Messages.Add(text)
            Dim b As Button = AllControls(f).OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = answer)
            If b Is Nothing Then b = AllControls(f).OfType(Of Button).First
            b.PerformClick()
        ElseIf If(f.Name, "").StartsWith("S01F_DKL_") AndAlso f.Visible AndAlso f.Modal Then
            LastFilter = f
            If FilterSetup IsNot Nothing Then FilterSetup(f)
            CallPrivate(f, FilterButton)
        ElseIf f.GetType.FullName = "System.Windows.Forms.CommonDialog+DialogForm" AndAlso f.Visible Then
            ' The file dialog: the file name is typed and Open pressed, or it is cancelled.
            Dim name As Control = AllControls(f).FirstOrDefault(Function(c) TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
            If FileToOpen IsNot Nothing AndAlso name IsNot Nothing Then
                name.Text = FileToOpen
                AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
            Else
                AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Cancel").PerformClick()
            End If
            FileToOpen = Nothing
        ElseIf TypeOf f Is sys_Utility.FormSearch AndAlso f.Visible Then
            Dim pick As Integer = If(Picks.Count > 0, Picks.Dequeue, -1)
            If pick < 0 Then
                f.Close()
            Else
                Dim lst As DataGridView = AllControls(f).OfType(Of DataGridView).First
                If pick < lst.Rows.Count Then
                    lst.CurrentCell = lst.Rows(pick).Cells(0)
                    CallPrivate(f, "Pick")
                Else
                    Messages.Add("look-up has no row " & pick)
                    f.Close()
                End If
            End If
        End If
    End Sub

    Public Iterator Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each d As Control In AllControls(c)
                Yield d
            Next
        Next
    End Function

    ''' <summary>Calls a form's own (private) method, as its button or key would.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Dim m As MethodInfo = target.GetType.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return m.Invoke(target, If(args.Length = 0 AndAlso m.GetParameters.Length = 2, New Object() {Nothing, Nothing}, args))
    End Function

    Public Function Field(Of T)(ByVal target As Object, ByVal name As String) As T
        Dim ty As Type = target.GetType
        Do
            Dim f As FieldInfo = ty.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return CType(f.GetValue(target), T)
            ty = ty.BaseType
        Loop
    End Function

    ''' <summary>Presses a key on a form: the form's KeyDown handlers see it first, as with KeyPreview.</summary>
    Public Sub Press(ByVal frm As Form, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {New KeyEventArgs(key)})
        Application.DoEvents()
    End Sub

    ''' <summary>Presses a key in the grid's open cell editor.</summary>
    Public Sub PressInEditor(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal key As Keys)
        Dim m As MethodInfo = GetType(C1.Win.C1FlexGrid.C1FlexGrid).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic)
        m.Invoke(g, {New Message, key})
        Application.DoEvents()
    End Sub

    ''' <summary>Types a value into a cell of the grid, as a user would, and leaves the cell.</summary>
    Public Sub TypeCell(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal row As Integer, ByVal col As String, ByVal text As String)
        g.StartEditing(row, g.Cols(col).Index)
        g.Editor.Text = text
        g.EndEdit()
        Application.DoEvents()
    End Sub

    Public Function Scalar(ByVal sql As String, ParamArray args() As Object) As Object
        Using cn As New MySqlConnection(Connection)
            cn.Open()
            Using cmd As New MySqlCommand(sql, cn)
                For i As Integer = 0 To args.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, args(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).LastOrDefault
    End Function
End Module
