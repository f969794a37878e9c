''' <summary>
''' Edits an Options object in place through a dialog. Assigning MyOptions copies its values into
''' the controls, and each control's change handler then writes back into that same object, so the
''' caller sees edits as they happen, whatever result the dialog ends with. The font button opens a
''' FontDialog seeded from the stored font. On OK it stores the chosen name, size and style and
''' refreshes the summary text. The OK button sets DialogResult to OK and closes, and MyOptions must
''' be set before the font button is used.
''' </summary>
Public Class frmOptions

    Private MyOptionsValue As Options

    Public Property MyOptions() As Options
        Get
            Return MyOptionsValue
        End Get
        Set(ByVal Value As Options)

            MyOptionsValue = Value

            Me.txtFont.Text = MyOptionsValue.FontName & ", " & MyOptionsValue.FontSize

            ' The style text follows System.Drawing.FontStyle values: 0 is Regular, 1 Bold, 2
            ' Italic and 3 Bold plus Italic. Any other value, such as one that includes Underline,
            ' leaves only the name and size, e.g. "Arial, 10".
            If MyOptionsValue.FontStyle = FontStyle.Regular Then

                Me.txtFont.Text = Me.txtFont.Text + ", " + "Regular"

            ElseIf MyOptionsValue.FontStyle = FontStyle.Bold Then

                Me.txtFont.Text = Me.txtFont.Text + ", " + "Bold"

            ElseIf MyOptionsValue.FontStyle = FontStyle.Italic Then

                Me.txtFont.Text = Me.txtFont.Text + ", " + "Italic"

            ElseIf MyOptionsValue.FontStyle = 3 Then

                Me.txtFont.Text = Me.txtFont.Text + ", " + "Bold Italic"

            End If

            ' Setting these fires the CheckedChanged handlers, which write the same values back
            ' because MyOptionsValue is already assigned.
            Me.cheCheckForUpdates.Checked = MyOptionsValue.ChecksForUpdates
            Me.cheRegisterFiles.Checked = MyOptionsValue.RegisterFiles
            Me.cheStartPage.Checked = MyOptionsValue.ShowStartPage

            ' Index 0 stands for starting in source view, and any other index for the other view.
            If MyOptionsValue.StartsInSourceView = True Then
                Me.radOpenIn.CheckedIndex = 0
            Else
                Me.radOpenIn.CheckedIndex = 1
            End If

        End Set
    End Property

    Private Sub btnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFont.Click

        Dim fd As New FontDialog()

        fd.ShowColor = False
        fd.ShowEffects = False
        fd.ShowHelp = False
        fd.ShowApply = False
        ' FontStyle is stored as an Integer, so it is cast back to FontStyle here, and the size is
        ' taken as points.
        fd.Font = New Font(MyOptionsValue.FontName, MyOptionsValue.FontSize, CType(MyOptionsValue.FontStyle, FontStyle), GraphicsUnit.Point)
        If (fd.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then

            MyOptionsValue.FontName = fd.Font.Name
            MyOptionsValue.FontSize = fd.Font.Size
            ' The style is stored as the integer form of the style flags, which the checks below
            ' compare against.
            MyOptionsValue.FontStyle = CType(fd.Font.Style, Integer)
            Me.txtFont.Text = MyOptionsValue.FontName & ", " & MyOptionsValue.FontSize

            If MyOptionsValue.FontStyle = FontStyle.Regular Then

                Me.txtFont.Text = Me.txtFont.Text + ", " + "Regular"

            ElseIf MyOptionsValue.FontStyle = FontStyle.Bold Then

                Me.txtFont.Text = Me.txtFont.Text + ", " + "Bold"

            ElseIf MyOptionsValue.FontStyle = FontStyle.Italic Then

                Me.txtFont.Text = Me.txtFont.Text + ", " + "Italic"

            ElseIf MyOptionsValue.FontStyle = 3 Then

                Me.txtFont.Text = Me.txtFont.Text + ", " + "Bold Italic"

            End If

        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub cheCheckForUpdates_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cheCheckForUpdates.CheckedChanged

        ' This guard skips events raised before MyOptions is assigned, when there is no object to
        ' write into.
        If MyOptionsValue IsNot Nothing Then
            MyOptionsValue.ChecksForUpdates = Me.cheCheckForUpdates.Checked
        End If

    End Sub

    Private Sub cheRegisterFiles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cheRegisterFiles.CheckedChanged

        If MyOptionsValue IsNot Nothing Then
            MyOptionsValue.RegisterFiles = Me.cheRegisterFiles.Checked
        End If

    End Sub

    Private Sub cheStartPage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cheStartPage.CheckedChanged

        If MyOptionsValue IsNot Nothing Then
            MyOptionsValue.ShowStartPage = Me.cheStartPage.Checked
        End If

    End Sub

    Private Sub radOpenIn_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radOpenIn.ValueChanged

        If MyOptionsValue IsNot Nothing Then
            ' This mirrors the setter: index 0 means source view.
            If Me.radOpenIn.CheckedIndex = 0 Then
                MyOptionsValue.StartsInSourceView = True
            Else
                MyOptionsValue.StartsInSourceView = False
            End If
        End If

    End Sub
End Class
