''' <summary>The rules a save rests on: manual codes, the line checks, and a failed save's rollback.</summary>
Public Class RuleTests

    ''' <summary>Where numbering is manual the user types ID2; the code rule rejects spaces and accents.</summary>
    <Fact>
    Public Sub ManualCodeFollowsTheCodeRule()
        Reset()
        Scalar("update S00T_Counter set TuDong=0 where Ma='PhieuNhapKho'")
        Try
            Dim before As Integer = CInt(Scalar("select SoHienTai from S00T_Counter where Ma='PhieuNhapKho'"))
            Dim v As New Voucher(Screen.Receipt, Screen.Receipt.NewForm())
            Assert.Equal("", v.Text("txtID2").aaText)
            Assert.True(v.Text("txtID2").Enabled)
            v.FillHeader()
            v.AddLine("HH001", 0, "1", "100")
            Press(v.Form, Keys.F4)
            Assert.Contains("Chưa nhập mã phiếu.", Messages.Single)
            Assert.Contains("Mã phiếu ", Messages.Single)
            Messages.Clear()
            v.Text("txtID2").aaText = "PN số 1"
            Press(v.Form, Keys.F4)
            Assert.DoesNotContain("Chưa nhập mã phiếu.", Messages.Single)
            Assert.Contains("Mã phiếu ", Messages.Single)
            Messages.Clear()
            Dim code As String = "PN-" & Now.ToString("HHmmssfff")
            v.Text("txtID2").aaText = code
            Press(v.Form, Keys.F4)
            Assert.Equal({"Lưu thành công!"}, Messages.ToArray)
            Assert.Equal(code, Scalar("select ID2 from S01T_PhieuNXCKho_INFO where ID1=@p0", v.Text("txtID1").aaText))
            Assert.Equal(before, CInt(Scalar("select SoHienTai from S00T_Counter where Ma='PhieuNhapKho'")))
        Finally
            Scalar("update S00T_Counter set TuDong=1 where Ma='PhieuNhapKho'")
        End Try
        Reset()
    End Sub

    ''' <summary>A line with an item but no warehouse is refused on a receipt and an issue.</summary>
    <Fact>
    Public Sub LineWithoutWarehouseIsRefused()
        For Each s As Screen In {Screen.Receipt, Screen.Issue}
            Reset()
            Dim v As New Voucher(s, s.NewForm())
            v.FillHeader()
            Dim r As Integer = v.AddLine("HH001", 0, "1", "100")
            v.Grid(r, "MaKho") = ""
            Press(v.Form, Keys.F4)
            Assert.Contains("Chưa nhập mã kho.", Messages.Single)
            Assert.True(v.Button("btnF4").Enabled)
            ' Where no warehouse is the default, a new line has none at all.
            Scalar("update S00T_KhoHang set MacDinh=0")
            Try
                Messages.Clear()
                v = New Voucher(s, s.NewForm())
                v.FillHeader()
                v.AddLine("HH001", 0, "1", "100")
                Press(v.Form, Keys.F4)
                Assert.Contains("Chưa nhập mã kho.", Messages.Single)
            Finally
                Scalar("update S00T_KhoHang set MacDinh=1 where Code='KHO01'")
            End Try
        Next
        Reset()
    End Sub

    ''' <summary>A save the database refuses writes nothing and uses no number: the counters move in its transaction.</summary>
    <Fact>
    Public Sub FailedSaveWritesNothingAndUsesNoNumber()
        Reset()
        Dim counters As Object = Scalar("select concat(SoDVCS, '/', SoHienTai) from S00T_Counter where Ma='PhieuXuatKho'")
        Dim v As New Voucher(Screen.Issue, Screen.Issue.NewForm())
        v.FillHeader()
        Dim r As Integer = v.AddLine("HH001", 0, "1", "100")
        ' A note longer than the column holds makes the database refuse the line.
        v.Grid(r, "GhiChu") = New String("x"c, 600)
        Press(v.Form, Keys.F4)
        Assert.StartsWith("Lưu thất bại!", Messages.Single)
        Assert.Equal(counters, Scalar("select concat(SoDVCS, '/', SoHienTai) from S00T_Counter where Ma='PhieuXuatKho'"))
        Assert.Equal(0L, CLng(Scalar("select count(*) from S01T_PhieuNXCKho_INFO where ID1=@p0", v.Text("txtID1").aaText)))
        Assert.True(v.Button("btnF4").Enabled)
        Reset()
    End Sub
End Class
