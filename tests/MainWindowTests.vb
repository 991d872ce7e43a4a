Imports System.Reflection

Public Class MainWindowTests

    ''' <summary>The start makes Kho the main window, and each of its buttons opens its screen.</summary>
    <Fact>
    Public Sub StartShowsKhoAndEachButtonOpensItsScreen()
        Reset()
        ' The application class is found by name in the assembly of Kho and created through its
        ' non-public constructor, so its non-public OnCreateMainForm can be invoked and MainForm
        ' read without starting the application's message loop.
        Dim appType As Type = GetType(S01_Kho.Kho).Assembly.GetType("S01_Kho.My.MyApplication")
        Dim app As Object = Activator.CreateInstance(appType, True)
        appType.GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim kho As Form = CType(appType.GetProperty("MainForm", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(app), Form)
        Assert.IsType(Of S01_Kho.Kho)(kho)
        kho.Show()
        Dim screens As New Dictionary(Of String, Type) From {
            {"Button1", GetType(S01_Kho.S01F_PhieuNhapKho)}, {"Button2", GetType(S01_Kho.S01F_BK_PhieuNhapKho)},
            {"Button4", GetType(S01_Kho.S01F_PhieuChuyenKho)}, {"Button3", GetType(S01_Kho.S01F_BK_PhieuChuyenKho)},
            {"Button6", GetType(S01_Kho.S01F_PhieuXuatKho)}, {"Button5", GetType(S01_Kho.S01F_BK_PhieuXuatKho)}}
        For Each s As KeyValuePair(Of String, Type) In screens
            ' Each button is reached through its backing field, the key with a leading underscore;
            ' DoEvents lets the shown screen settle before the search, and LastOrDefault yields
            ' Nothing when no form of the expected type is open, which fails the assert with the
            ' button's name.
            Field(Of Button)(kho, "_" & s.Key).PerformClick()
            Application.DoEvents()
            Dim opened As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.GetType Is s.Value)
            Assert.True(opened IsNot Nothing AndAlso opened.Visible, s.Key & " did not open " & s.Value.Name)
        Next
        Assert.Empty(Messages)
    End Sub
End Class
