Imports System.Reflection
Imports ActiproSoftware.SyntaxEditor
Imports XMLeditorControl

''' <summary>Drives the editor control and its dialogs the way a user does, under Xvfb.</summary>
Public Module EditorTestHelper

    ''' <summary>The editor control on a shown form.</summary>
    Public Function NewEditor(Optional ByVal style As modEditor.EditorStyle = modEditor.EditorStyle.XML_editor) As ctrlXMLeditor
        Dim form As New Form With {.ClientSize = New Size(600, 400)}
        Dim editor As New ctrlXMLeditor With {.Dock = DockStyle.Fill}
        form.Controls.Add(editor)
        form.Show()
        editor.Style = style
        Application.DoEvents()
        Return editor
    End Function

    Public Function View(ByVal editor As SyntaxEditor) As RichTextBox
        Return editor.Controls.OfType(Of RichTextBox)().First()
    End Function

    ''' <summary>Types text at the caret, one key at a time.</summary>
    Public Sub TypeText(ByVal editor As SyntaxEditor, ByVal text As String)
        Dim onKeyPress As MethodInfo = GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each c As Char In text
            onKeyPress.Invoke(View(editor), New Object() {New KeyPressEventArgs(c)})
            View(editor).SelectedText = c
        Next
    End Sub

    ''' <summary>Pumps messages for the given time (lets the editor's timers run).</summary>
    Public Sub Pump(ByVal milliseconds As Integer)
        Dim until As Date = Date.Now.AddMilliseconds(milliseconds)
        Do While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Runs action while a timer hands every modal window that opens (message boxes,
    ''' dialogs) to onDialog, which must close it (it is closed again while still open); returns the
    ''' captions and texts seen.</summary>
    Public Function WithDialogs(ByVal action As Action, Optional ByVal onDialog As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim handled As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If Not known.Contains(f) AndAlso f.Visible AndAlso f.Modal Then
                                           If handled.Add(f) Then
                                               seen.Add(f.Text & ": " & String.Join(" ", AllTexts(f)))
                                               If onDialog IsNot Nothing Then onDialog(f) Else f.Close()
                                           Else
                                               f.Close() ' Mono ignores a Close while another modal window is up: again until it is gone
                                           End If
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
        End Try
        Return seen
    End Function

    ''' <summary>The message of a message box (Mono draws it; it is no child control), else the
    ''' texts of the child controls.</summary>
    Private Function AllTexts(ByVal c As Control) As IEnumerable(Of String)
        Dim message As FieldInfo = c.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If message IsNot Nothing Then Return {CStr(message.GetValue(c))}
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x.Text}.Concat(AllTexts(x)))
    End Function

End Module
