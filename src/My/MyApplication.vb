' At startup, titles the main map form with the first command-line argument, or keeps its default
' title when none is given.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            If e.CommandLine.Count = 0 Then
                Exit Sub
            End If
            My.Forms.frm_mapa.Text = e.CommandLine(0)
        End Sub

    End Class

End Namespace
