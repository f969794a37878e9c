' Passes the command-line arguments of a later launch to the Wrapper form for opening; launches
' without arguments are ignored.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            If e.CommandLine.Count > 0 Then
                My.Forms.Wrapper.OpenFileFromCommandLineNextInstance(e.CommandLine)
            End If
        End Sub

    End Class

End Namespace
