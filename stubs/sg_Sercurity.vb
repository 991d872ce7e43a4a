' Stand-in for sg_Sercurity, the users-and-permissions (sign-in) service the module was built on.
' It grants everything: the forms keep the buttons and captions they set themselves.
Namespace sg_Sercurity

    Public Class sg_Sercurity

        Public Sub New()
        End Sub

        Public Sub New(ByVal User As String, ByVal Lang As String)
        End Sub

        Public Sub aaSet_Control(ByVal frm As Form, ByVal Lang As String)
        End Sub

        Public Sub aaSetPermission(ByVal frm As Form)
        End Sub
    End Class
End Namespace
