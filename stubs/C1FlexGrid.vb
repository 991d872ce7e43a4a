' Stand-in for ComponentOne's C1FlexGrid (a vendor grid no registry serves), built on the
' DataGridView. As the module assumes, row 0 and column 0 are the fixed header: grid row r is
' DataGridView row r - 1 and grid column c is DataGridView column c - 1. Values are read and
' written through the bound DataRowView.
Namespace C1.Win.C1FlexGrid

    Public Enum AllowSortingEnum
        None
    End Enum

    Public Enum DragModeEnum
        ManualSource = 2
        AutomaticMove = 4
    End Enum

    Public Enum KeyActionEnum
        MoveAcrossOut = 3
    End Enum

    Public Enum SelectionModeEnum
        Row = 3
    End Enum

    Namespace Util.BaseControls
        Public Enum BorderStyleEnum
            FixedSingle = 2
        End Enum
    End Namespace

    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Row, Col As Integer
        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class

    Public Class KeyEditEventArgs
        Inherits KeyEventArgs
        Public ReadOnly Row, Col As Integer
        Public Sub New(ByVal row As Integer, ByVal col As Integer, ByVal keyData As Keys)
            MyBase.New(keyData)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class

    Public Class C1FlexGrid
        Inherits DataGridView

        Public Event AfterAddRow(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event KeyDownEdit(ByVal sender As Object, ByVal e As KeyEditEventArgs)

        ''' <summary>
        ''' ColumnInfo and StyleInfo are only stored here. Unlike C1FlexGrid, which builds the
        ''' column layout and styles from these strings, nothing in this stub reads them.
        ''' </summary>
        Public ColumnInfo, StyleInfo As String
        ''' <summary>
        ''' AllowSorting, DragMode, ExtendLastCol and BorderStyle are plain fields that this stub
        ''' never reads. Unlike C1FlexGrid, setting them changes neither sorting, dragging, the last
        ''' column's width nor the border that is drawn.
        ''' </summary>
        Public AllowSorting As AllowSortingEnum
        Public DragMode As DragModeEnum
        Public ExtendLastCol As Boolean
        ''' <summary>
        ''' KeyActionEnter and KeyActionTab are never read. Enter in an open editor always moves
        ''' across and then down (see ProcessCmdKey), and Tab keeps the DataGridView behaviour,
        ''' whatever these fields hold.
        ''' </summary>
        Public KeyActionEnter, KeyActionTab As KeyActionEnum
        ''' <summary>
        ''' Redraw is only a field here: setting it to False does not suspend painting as it does in
        ''' C1FlexGrid.
        ''' </summary>
        Public Redraw As Boolean = True
        Public Shadows BorderStyle As Util.BaseControls.BorderStyleEnum
        Public ReadOnly Cols As ColumnCollection
        Public Shadows ReadOnly Rows As RowCollection
        Private startedEditing, addNew As Boolean
        Private blankRow As DataRow

        Public Sub New()
            Cols = New ColumnCollection(Me)
            Rows = New RowCollection(Me)
            MultiSelect = False
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
        End Sub

        Public Shadows Property SelectionMode() As SelectionModeEnum
            Get
                ' Unlike C1FlexGrid, the getter always returns Row whatever was assigned, and the
                ' setter ignores its value and always selects full rows.
                Return SelectionModeEnum.Row
            End Get
            Set(ByVal value As SelectionModeEnum)
                MyBase.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            End Set
        End Property

        Public Property AllowEditing() As Boolean
            Get
                Return Not [ReadOnly]
            End Get
            Set(ByVal value As Boolean)
                [ReadOnly] = Not value
            End Set
        End Property

        ''' <summary>
        ''' The new-row line is a blank row at the end of the bound table: the first edit committed
        ''' in it raises AfterAddRow and a new blank row follows. Rows left blank are the ones
        ''' sg_Grid.aaDeleteRowNull removes.
        ''' </summary>
        Public Property AllowAddNew() As Boolean
            Get
                Return addNew
            End Get
            Set(ByVal value As Boolean)
                addNew = value
                If value Then AddBlankRow() Else RemoveBlankRow()
            End Set
        End Property

        Private Sub AddBlankRow()
            Dim dt As DataTable = TryCast(DataSource, DataTable)
            If Not addNew OrElse dt Is Nothing OrElse (blankRow IsNot Nothing AndAlso blankRow.Table Is dt AndAlso blankRow.RowState = DataRowState.Added) Then Return
            blankRow = dt.NewRow
            dt.Rows.Add(blankRow)
        End Sub

        Private Sub RemoveBlankRow()
            If blankRow IsNot Nothing AndAlso blankRow.RowState = DataRowState.Added Then blankRow.Table.Rows.Remove(blankRow)
            blankRow = Nothing
        End Sub

        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            MyBase.OnDataSourceChanged(e)
            blankRow = Nothing
            AddBlankRow()
        End Sub

        ''' <summary>Mono remakes the columns when the handle is made: the layout set before is kept.</summary>
        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            Dim saved As List(Of DataGridViewColumn) = Columns.Cast(Of DataGridViewColumn).Select(Function(c) CType(c.Clone, DataGridViewColumn)).ToList
            MyBase.OnHandleCreated(e)
            For Each c As DataGridViewColumn In saved
                If Not Columns.Contains(c.Name) Then Continue For
                Dim n As DataGridViewColumn = Columns(c.Name)
                n.HeaderText = c.HeaderText
                n.Tag = c.Tag
                n.Width = c.Width
                n.Visible = c.Visible
                n.DisplayIndex = Math.Min(c.DisplayIndex, ColumnCount - 1)
            Next
        End Sub

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            AddBlankRow()
        End Sub

        Public Property AllowDelete() As Boolean
            Get
                Return AllowUserToDeleteRows
            End Get
            Set(ByVal value As Boolean)
                AllowUserToDeleteRows = value
            End Set
        End Property

        ''' <summary>The value of a cell; col is a column index or name.</summary>
        Default Public Shadows Property Item(ByVal row As Integer, ByVal col As Object) As Object
            Get
                ' Row 0 has no DataGridView row behind it here, so reading or writing a cell of
                ' the fixed row throws. C1FlexGrid instead keeps the column captions there.
                Return RowView(row)(ColumnName(col))
            End Get
            Set(ByVal value As Object)
                RowView(row)(ColumnName(col)) = If(value, DBNull.Value)
            End Set
        End Property

        Private Function RowView(ByVal row As Integer) As DataRowView
            Return CType(MyBase.Rows(row - Rows.Fixed).DataBoundItem, DataRowView)
        End Function

        Private Function ColumnName(ByVal col As Object) As String
            If TypeOf col Is String Then Return CStr(col)
            Return Columns(CInt(col) - Cols.Fixed).DataPropertyName
        End Function

        ''' <summary>The current row, -1 when there is none.</summary>
        Public Property Row() As Integer
            Get
                If CurrentCell Is Nothing Then Return -1
                Return CurrentCell.RowIndex + Rows.Fixed
            End Get
            Set(ByVal value As Integer)
                If value < Rows.Fixed OrElse value - Rows.Fixed >= MyBase.Rows.Count Then
                    CurrentCell = Nothing
                Else
                    Dim col As DataGridViewColumn = If(CurrentCell IsNot Nothing, CurrentCell.OwningColumn, Columns.GetFirstColumn(DataGridViewElementStates.Visible))
                    If col IsNot Nothing Then CurrentCell = MyBase.Rows(value - Rows.Fixed).Cells(col.Index)
                End If
            End Set
        End Property

        ''' <summary>The open cell editor, Nothing when no cell is being edited.</summary>
        Public ReadOnly Property Editor() As Control
            Get
                Return EditingControl
            End Get
        End Property

        ''' <summary>Opens the editor on a cell; a hidden or fixed column gives the next visible one.</summary>
        Public Sub StartEditing(ByVal row As Integer, ByVal col As Integer, Optional ByVal ch As Char = ChrW(0))
            startedEditing = True
            AddBlankRow()
            Dim c As Integer = Math.Max(col, Cols.Fixed) - Cols.Fixed
            Do While c < Columns.Count AndAlso Not Columns(c).Visible
                c += 1
            Loop
            If c >= Columns.Count OrElse row < Rows.Fixed OrElse row - Rows.Fixed >= MyBase.Rows.Count Then Return
            CurrentCell = MyBase.Rows(row - Rows.Fixed).Cells(c)
            If BeginEdit(True) AndAlso ch <> ChrW(0) AndAlso EditingControl IsNot Nothing Then
                EditingControl.Text = ch
                If TypeOf EditingControl Is TextBox Then CType(EditingControl, TextBox).SelectionStart = 1
            End If
        End Sub

        ''' <summary>Ends the open edit and writes every pending row into the bound table.</summary>
        Friend Sub CommitEdits()
            If IsCurrentCellInEditMode Then EndEdit()
            If DataSource IsNot Nothing AndAlso BindingContext IsNot Nothing Then BindingContext(DataSource).EndCurrentEdit()
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If IsCurrentCellInEditMode Then
                Dim cell As DataGridViewCell = CurrentCell
                startedEditing = False
                RaiseEvent KeyDownEdit(Me, New KeyEditEventArgs(cell.RowIndex + Rows.Fixed, cell.ColumnIndex + Cols.Fixed, keyData))
                If (keyData And Keys.KeyCode) = Keys.Enter Then
                    ' Enter moves across to the next visible cell, then down, unless the handler
                    ' has already opened another cell.
                    If Not startedEditing AndAlso CurrentCell IsNot Nothing Then
                        Dim r As Integer = CurrentCell.RowIndex
                        Dim order As List(Of DataGridViewColumn) = Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList
                        Dim i As Integer = order.IndexOf(CurrentCell.OwningColumn) + 1
                        If i >= order.Count Then i = 0 : r += 1
                        EndEdit()
                        If r < MyBase.Rows.Count Then CurrentCell = MyBase.Rows(r).Cells(order(i).Index)
                    End If
                    Return True
                End If
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellEndEdit(e)
            If blankRow IsNot Nothing AndAlso e.RowIndex < MyBase.Rows.Count AndAlso RowView(e.RowIndex + Rows.Fixed).Row Is blankRow Then
                blankRow = Nothing
                RaiseEvent AfterAddRow(Me, New RowColEventArgs(e.RowIndex + Rows.Fixed, e.ColumnIndex + Cols.Fixed))
                AddBlankRow()
            End If
            RaiseEvent AfterEdit(Me, New RowColEventArgs(e.RowIndex + Rows.Fixed, e.ColumnIndex + Cols.Fixed))
        End Sub

        Public Class RowCollection
            Private ReadOnly g As C1FlexGrid
            Friend Sub New(ByVal grid As C1FlexGrid)
                g = grid
            End Sub
            ''' <summary>
            ''' Fixed is always 1 and cannot be set here, whereas C1FlexGrid lets Rows.Fixed and
            ''' Cols.Fixed be changed.
            ''' </summary>
            Public ReadOnly Property Fixed() As Integer
                Get
                    Return 1
                End Get
            End Property
            Public ReadOnly Property Count() As Integer
                Get
                    Return g.RowCount + Fixed
                End Get
            End Property
            Public Property DefaultSize() As Integer
                Get
                    Return g.RowTemplate.Height
                End Get
                Set(ByVal value As Integer)
                    g.RowTemplate.Height = value
                End Set
            End Property
        End Class

        Public Class ColumnCollection
            Private ReadOnly g As C1FlexGrid
            Friend Sub New(ByVal grid As C1FlexGrid)
                g = grid
            End Sub
            Public ReadOnly Property Fixed() As Integer
                Get
                    Return 1
                End Get
            End Property
            Public ReadOnly Property Count() As Integer
                Get
                    Return g.ColumnCount + Fixed
                End Get
            End Property
            Default Public ReadOnly Property Item(ByVal index As Integer) As Column
                Get
                    Return New Column(If(index < Fixed, Nothing, g.Columns(index - Fixed)))
                End Get
            End Property
            Default Public ReadOnly Property Item(ByVal name As String) As Column
                Get
                    Return New Column(g.Columns(name))
                End Get
            End Property
        End Class

        ''' <summary>A grid column; the fixed column 0 has no DataGridView column behind it.</summary>
        Public Class Column
            Private ReadOnly c As DataGridViewColumn
            Friend Sub New(ByVal col As DataGridViewColumn)
                c = col
            End Sub
            Public ReadOnly Property Name() As String
                Get
                    Return If(c Is Nothing, "", c.Name)
                End Get
            End Property
            Public ReadOnly Property Index() As Integer
                Get
                    Return If(c Is Nothing, 0, c.Index + 1)
                End Get
            End Property
            ''' <summary>-1 until a width is set, as the module expects of a default width.</summary>
            Public Property Width() As Integer
                Get
                    If c Is Nothing OrElse Not TypeOf c.Tag Is Integer Then Return -1
                    Return CInt(c.Tag)
                End Get
                Set(ByVal value As Integer)
                    ' On the fixed column 0 no DataGridView column backs this Column, so setting
                    ' Width throws here, while C1FlexGrid sizes the fixed column.
                    c.Tag = value
                    If value >= c.MinimumWidth Then c.Width = value
                End Set
            End Property
            Public Property Visible() As Boolean
                Get
                    Return c Is Nothing OrElse c.Visible
                End Get
                Set(ByVal value As Boolean)
                    If c IsNot Nothing Then c.Visible = value
                End Set
            End Property
        End Class
    End Class
End Namespace
