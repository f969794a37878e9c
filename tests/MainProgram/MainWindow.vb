Imports System.IO
Imports System.Windows.Forms
Imports xsl_easy3._0

''' <summary>
''' Test helper: the main window as the program starts it (Wrapper, its Load, the start page timer),
''' and the user's way through its menus (captions without the accelerator marks).
''' </summary>
Public NotInheritable Class MainWindow
    Implements IDisposable

    Public ReadOnly Form As Wrapper

    Public Sub New()
        Using New DialogDriver()
            Form = New Wrapper()
            Form.Show()
            Pump(400)
        End Using
    End Sub

    ''' <summary>Runs the message loop for a while (timers, the start page, layout).</summary>
    Public Shared Sub Pump(ByVal ms As Integer)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Public Function MenuBar() As MenuStrip
        Return Form._Wrapper_Toolbars_Dock_Area_Top.Controls.OfType(Of MenuStrip)().First(Function(m) m.Visible)
    End Function

    ''' <summary>The menu item at the path of captions, e.g. "File", "Open", "Stylesheet...".</summary>
    Public Function Item(ByVal ParamArray path() As String) As ToolStripMenuItem
        Dim items As ToolStripItemCollection = MenuBar().Items
        Dim found As ToolStripMenuItem = Nothing
        For Each caption As String In path
            ' "Open" finds "Open ...", "Start Page" finds "<name> Start Page", "Buy" finds "Buy <name> Now ...".
            found = items.OfType(Of ToolStripMenuItem)().First(Function(i) i.Text.Replace("&", "").TrimEnd(" "c, "."c) = caption OrElse i.Text.EndsWith(" " & caption) OrElse i.Text.StartsWith(caption & " "))
            items = found.DropDownItems
        Next
        Return found
    End Function

    ''' <summary>Clicks the menu item; dialogs it opens are handed to the action (default: closed).</summary>
    Public Function Click(ByVal action As Action(Of Form), ByVal ParamArray path() As String) As List(Of String)
        Using d As New DialogDriver(action)
            Item(path).PerformClick()
            Pump(300)
            Return d.Captions
        End Using
    End Function

    Public Function Tabs() As String()
        Return Form.UltraTabbedMdiManager1.TabGroups.Cast(Of Infragistics.Win.UltraWinTabbedMdi.MdiTabGroup)() _
            .SelectMany(Function(g) g.Tabs.Cast(Of Infragistics.Win.UltraWinTabbedMdi.MdiTab)()).Select(Function(t) t.Text).ToArray()
    End Function

    ''' <summary>A file dialog's action: types the path into its file name box and presses its OK button.</summary>
    Public Shared Function ChooseFile(ByVal fileName As String) As Action(Of Form)
        Return Sub(f As Form)
                   Dim box As Control = All(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   box.Text = fileName
                   All(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open" OrElse b.Text.Replace("&", "") = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>A message box's action: presses the button with this caption.</summary>
    Public Shared Function Press(ByVal caption As String) As Action(Of Form)
        Return Sub(f As Form) All(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = caption).PerformClick()
    End Function

    Public Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    Public Shared Function TempDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "main" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Form.MdiChildren
            f.Dispose()
        Next
        Form.Dispose()
        ' Fonts left to the finalizer are freed now, while this thread waits: libgdiplus frees fonts
        ' unsafely while another thread makes new ones.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

End Class
