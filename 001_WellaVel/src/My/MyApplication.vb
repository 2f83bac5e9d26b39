Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Each matching switch overwrites progcode, so if both appear the later one wins; other
        ''' arguments are ignored.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            For Each arg As String In e.CommandLine
                If arg = "/301" Then
                    Global.WellaVel.Form1.progcode = "301"
                End If
                If arg = "/250" Then
                    Global.WellaVel.Form1.progcode = "250"
                End If
            Next
        End Sub

    End Class
End Namespace
