' Stand-in for sg_Controls, the labelled input controls the module's screens are built from: a
' caption (aaLabel, aaLabelWidth) beside a text box, a two-column combo, a date picker, and a
' check box; sg_Grid is the grid with the row clean-up the voucher screens use before saving.
Namespace sg_Controls

    ''' <summary>The caption and the settings every labelled control shares.</summary>
    Public MustInherit Class sg_LabeledControl
        Inherits UserControl

        Protected ReadOnly lbl As New Label With {.Dock = DockStyle.Left, .TextAlign = ContentAlignment.MiddleLeft, .Width = 90}
        Public aaAcceptNextControl, aaBorderLine As Boolean

        Protected Sub New(ByVal input As Control)
            input.Dock = DockStyle.Fill
            Controls.Add(input)
            Controls.Add(lbl)
            Height = 24
        End Sub

        Public Property aaLabel() As String
            Get
                Return lbl.Text
            End Get
            Set(ByVal value As String)
                lbl.Text = value
            End Set
        End Property

        Public Property aaLabelWidth() As Integer
            Get
                Return lbl.Width
            End Get
            Set(ByVal value As Integer)
                lbl.Width = value
            End Set
        End Property

        Public Property aaForeColorLabel() As Color
            Get
                Return lbl.ForeColor
            End Get
            Set(ByVal value As Color)
                lbl.ForeColor = value
            End Set
        End Property

        Public Property aaVisibleText() As Boolean
            Get
                Return lbl.Visible
            End Get
            Set(ByVal value As Boolean)
                lbl.Visible = value
            End Set
        End Property
    End Class

    Public Class sg_TextBox
        Inherits sg_LabeledControl

        Private ReadOnly txt As TextBox
        Public Event aaKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Public aaCustomFormat As String = "##,##0.########"
        Public aaFormatThousands, aaOnlyNumber, aaDecimalPoint, aaSelectAllFocus As Boolean
        Public aaLabelSize As Single

        Public Sub New()
            MyClass.New(New TextBox)
        End Sub

        Private Sub New(ByVal box As TextBox)
            MyBase.New(box)
            txt = box
            AddHandler txt.KeyDown, Sub(s, e) RaiseEvent aaKeyDown(Me, e)
            AddHandler txt.Leave, Sub(s, e) txt.Text = Shown(txt.Text)
        End Sub

        ''' <summary>The text; a number box shows numbers in aaCustomFormat when aaFormatThousands is set.</summary>
        Public Property aaText() As String
            Get
                Return txt.Text
            End Get
            Set(ByVal value As String)
                txt.Text = Shown(value)
            End Set
        End Property

        Private Function Shown(ByVal value As String) As String
            If aaOnlyNumber AndAlso aaFormatThousands AndAlso IsNumeric(value) Then Return Format(CDec(value), aaCustomFormat)
            Return value
        End Function

        Public Property aaReadOnly() As Boolean
            Get
                Return txt.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                txt.ReadOnly = value
            End Set
        End Property

        Public Property aaMultiline() As Boolean
            Get
                Return txt.Multiline
            End Get
            Set(ByVal value As Boolean)
                txt.Multiline = value
            End Set
        End Property

        Public Property aaCharacterCasing() As CharacterCasing
            Get
                Return txt.CharacterCasing
            End Get
            Set(ByVal value As CharacterCasing)
                txt.CharacterCasing = value
            End Set
        End Property

        Public Property aaTextAlign() As HorizontalAlignment
            Get
                Return txt.TextAlign
            End Get
            Set(ByVal value As HorizontalAlignment)
                txt.TextAlign = value
            End Set
        End Property

        Public Property aaFontText() As Font
            Get
                Return txt.Font
            End Get
            Set(ByVal value As Font)
                txt.Font = value
            End Set
        End Property

        Public Property aaForeColor() As Color
            Get
                Return txt.ForeColor
            End Get
            Set(ByVal value As Color)
                txt.ForeColor = value
            End Set
        End Property
    End Class

    ''' <summary>A combo over a table with Code and Name; the list shows both.</summary>
    Public Class sg_ComboTwoCol
        Inherits sg_LabeledControl

        Private ReadOnly cbo As ComboBox
        Public aaCodeWidth, aaMaxDropDownItems As Integer
        Public aaField3, aaField4, aaField5, aaListColWidth As String
        Public aaVisibleAddNew As Boolean

        Public Sub New()
            MyClass.New(New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .FormattingEnabled = True})
        End Sub

        Private Sub New(ByVal box As ComboBox)
            MyBase.New(box)
            cbo = box
            AddHandler cbo.Format, Sub(s, e) e.Value = (CType(e.ListItem, DataRowView)("Code").ToString & " - " & CType(e.ListItem, DataRowView)("Name").ToString).Trim(" "c, "-"c)
        End Sub

        ''' <summary>Binds the list; the chosen code stays chosen when the new list holds it.</summary>
        Public Property aaDataSource() As DataTable
            Get
                Return CType(cbo.DataSource, DataTable)
            End Get
            Set(ByVal value As DataTable)
                Dim code As String = aaValueCode
                cbo.DataSource = value
                aaValueCode = code
            End Set
        End Property

        Public Property aaSelectIndex() As Integer
            Get
                Return cbo.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                If value < cbo.Items.Count Then cbo.SelectedIndex = value
            End Set
        End Property

        Private Function Field(ByVal name As String) As String
            If cbo.SelectedIndex < 0 Then Return ""
            Return CType(cbo.SelectedItem, DataRowView)(name).ToString
        End Function

        ''' <summary>The chosen row's Code, "" when none; setting it chooses the row with that Code.</summary>
        Public Property aaValueCode() As String
            Get
                Return Field("Code")
            End Get
            Set(ByVal value As String)
                Dim i As Integer = -1
                For n As Integer = 0 To cbo.Items.Count - 1
                    If CType(cbo.Items(n), DataRowView)("Code").ToString = value Then i = n : Exit For
                Next
                cbo.SelectedIndex = i
            End Set
        End Property

        Public Property aaValueName() As String
            Get
                Return Field("Name")
            End Get
            Set(ByVal value As String)
            End Set
        End Property
    End Class

    Public Class sg_DateTimePicker
        Inherits sg_LabeledControl

        Private ReadOnly dtp As DateTimePicker
        Public aaSeSelectionRange As SelectionRange

        Public Sub New()
            MyClass.New(New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy", .Value = New Date(1900, 1, 1)})
        End Sub

        Private Sub New(ByVal picker As DateTimePicker)
            MyBase.New(picker)
            dtp = picker
        End Sub

        Public Property aaValue() As Date
            Get
                Return dtp.Value
            End Get
            Set(ByVal value As Date)
                dtp.Value = value
            End Set
        End Property
    End Class

    Public Class sg_CheckBox
        Inherits CheckBox

        Public aaAcceptNextControl, aaEnterNextControl As Boolean

        Public Property aaChecked() As Boolean
            Get
                Return Checked
            End Get
            Set(ByVal value As Boolean)
                Checked = value
            End Set
        End Property

        Public Property aaLabel() As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property
    End Class

    Public Class sg_Grid
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

        ''' <summary>Comma-separated columns a line must fill; aaDeleteRowNull drops the others.</summary>
        Public aaColNotNull As String = ""
        Public aaPaste As Boolean

        Public Property aaCopy() As Boolean
            Get
                Return ClipboardCopyMode <> DataGridViewClipboardCopyMode.Disable
            End Get
            Set(ByVal value As Boolean)
                ClipboardCopyMode = If(value, DataGridViewClipboardCopyMode.EnableWithoutHeaderText, DataGridViewClipboardCopyMode.Disable)
            End Set
        End Property

        Public Sub aaDeleteRowNull()
            CommitEdits()
            Dim dt As DataTable = TryCast(DataSource, DataTable)
            If dt Is Nothing Then Return
            Dim names As String() = aaColNotNull.Split(","c).Select(Function(n) n.Trim).Where(Function(n) n <> "").ToArray
            For Each r As DataRow In dt.Select()
                If names.Any(Function(n) r(n).ToString.Trim = "") Then r.Delete()
            Next
        End Sub
    End Class
End Namespace
