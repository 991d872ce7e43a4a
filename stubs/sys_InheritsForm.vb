' Stand-in for sys_InheritsForm, the base form the module's screens inherit. It places btnF1
' (help), btnF11 (save the grid layout) and btnESC (close), raises aaSaveFormatGrids on F11 or
' btnF11, and previews the keys so each form's own KeyDown handler sees F2-F9, Esc and Ctrl+N.
Namespace sys_InheritsForm

    Public Class Template_4
        Inherits Form

        Public Event aaSaveFormatGrids(ByVal sender As Object, ByVal e As EventArgs)

        Public WithEvents btnF1 As New Button With {.Text = "F1", .Size = New Size(22, 20), .Location = New Point(0, 0), .TabStop = False}
        Public WithEvents btnF11 As New Button With {.Text = "F11", .Size = New Size(30, 20), .Location = New Point(22, 0), .TabStop = False}
        Public WithEvents btnESC As New Button With {.Text = "Esc", .Size = New Size(40, 20), .Location = New Point(52, 0), .TabStop = False}

        Public Sub New()
            KeyPreview = True
            Controls.Add(btnF1)
            Controls.Add(btnF11)
            Controls.Add(btnESC)
        End Sub

        ''' <summary>A form may close itself while it loads: it then just does not show.</summary>
        Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
            Try
                MyBase.SetVisibleCore(value)
            Catch ex As ObjectDisposedException When IsDisposed
            End Try
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.F11 Then RaiseEvent aaSaveFormatGrids(Me, EventArgs.Empty)
        End Sub

        Private Sub btnF11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnF11.Click
            RaiseEvent aaSaveFormatGrids(Me, EventArgs.Empty)
        End Sub

        Private Sub btnESC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnESC.Click
            Close()
        End Sub
    End Class

    Public Class CStatus_Form
        ''' <summary>The screen modes of the voucher forms.</summary>
        Public Enum Status_Form
            New_Form
            Read_Only
            Edit
            SaveMode
        End Enum
    End Class
End Namespace
