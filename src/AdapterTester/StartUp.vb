' Starts the program: enables visual styles when the OS supports themes, then shows the tester
' form modally until it closes.
Imports System.Windows.Forms
Module StartUp
    <STAThread()>
    Public Sub Main()
        If OSFeature.Feature.IsPresent(OSFeature.Themes) Then
            Application.EnableVisualStyles()
            Application.DoEvents()
        End If
        Dim frm As New frmAdapterTester()
        frm.ShowDialog()
        frm = Nothing
    End Sub
End Module
