Imports System.Windows.Forms

''' <summary>
''' Test helper: while alive, a timer finds each modal dialog that opens, records its caption,
''' runs the given action on it (default: close it), then closes it again until it is gone.
''' </summary>
Public NotInheritable Class DialogDriver
    Implements IDisposable

    Public ReadOnly Captions As New List(Of String)
    Private ReadOnly m_Action As Action(Of Form)
    Private WithEvents m_Timer As New Timer With {.Interval = 150}

    Public Sub New(Optional ByVal Action As Action(Of Form) = Nothing)
        m_Action = Action
        m_Timer.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso f.Visible AndAlso f.Tag Is Me Then
                f.Close() ' Mono ignores a Close while another modal window is up: again until it is gone
            ElseIf f.Modal AndAlso f.Visible Then
                f.Tag = Me
                Captions.Add(f.Text)
                If m_Action IsNot Nothing Then m_Action(f) Else f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Stop()
        m_Timer.Dispose()
    End Sub

End Class
