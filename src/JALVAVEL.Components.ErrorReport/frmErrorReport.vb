''' <summary>
''' Holds the error and extra-information tables for one report, hands both to a details dialog when
''' the link is clicked, and copies what the user types into matching entries of Additionals. Those
''' entries must already exist, because the text handlers only overwrite keys that are present.
''' </summary>
Public Class frmErrorReport

    Public Errors As New Hashtable
    Public Additionals As New Hashtable

    Private Sub lblDetails_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblDetails.LinkClicked
        Try
            Dim _errordetails As New frmErrorDetails()
            _errordetails.Errors = Me.Errors
            _errordetails.Additionals = Me.Additionals
            _errordetails.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
            _errordetails.Dispose()

            _errordetails = Nothing
        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtTellUs_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTellUs.TextChanged
        With Me.Additionals
            ' If "User comment" was never added, typing here records nothing.
            If .ContainsKey("User comment") AndAlso Not Convert.ToString(.Item("User comment")) = Me.txtTellUs.Text Then
                .Item("User comment") = Me.txtTellUs.Text
            End If
        End With
    End Sub

    Private Sub txtYourEmailAddress_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtYourEmailAddress.TextChanged
        With Me.Additionals
            ' Convert.ToString turns a Nothing value into an empty string for this comparison.
            If .ContainsKey("User Email") AndAlso Not Convert.ToString(.Item("User Email")) = Me.txtYourEmailAddress.Text Then
                .Item("User Email") = Me.txtYourEmailAddress.Text
            End If
        End With
    End Sub

End Class
