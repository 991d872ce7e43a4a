''' <summary>
''' Acts as a launcher: each of six button handlers creates a new instance of one form and shows it,
''' and no state is shared between them.
''' </summary>
Public Class Kho

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A new form is created on every click, so repeated clicks open separate windows.
        Dim obj As New S01F_PhieuNhapKho
        obj.Show()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim obj As New S01F_BK_PhieuNhapKho
        obj.Show()
    End Sub

    ''' <summary>
    ''' Button4 opens the non-BK form and Button3 the BK one, unlike Button1 and Button2.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim obj As New S01F_PhieuChuyenKho
        obj.Show()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim obj As New S01F_BK_PhieuChuyenKho
        obj.Show()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim obj As New S01F_PhieuXuatKho
        ' Show is modeless, so the Kho window stays usable.
        obj.Show()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim obj As New S01F_BK_PhieuXuatKho
        obj.Show()
    End Sub
End Class
