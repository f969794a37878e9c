' Extends the Windows Forms TreeView so that handlers of its Paint event can draw over the native
' tree, and reports vertical scroll positions through OnScroll. On WM_PAINT, WndProc has the
' native tree render into an off-screen bitmap via WM_PRINTCLIENT. It then raises Paint with that
' bitmap's Graphics and copies the finished bitmap to the screen. OnResize creates the bitmap and
' its Graphics and DisposeInternal releases them, so painting relies on OnResize having run first.
' On Unix the base control paints and OnPaint raises Paint instead.
Imports System.Windows.Forms

<System.ComponentModel.DefaultEvent("AfterSelect"), System.ComponentModel.DefaultProperty("Nodes"), System.ComponentModel.Designer("System.Windows.Forms.Design.TreeViewDesigner, System.Design, Version=1.0.3300.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")>
Public Class TreeViewWithPaint : Inherits System.Windows.Forms.TreeView

#Region "Bitmap"

	''' <summary>
	''' Off-screen buffer the size of the control; internalGraphics draws onto it, and the two are
	''' replaced or disposed together.
	''' </summary>
	Private internalBitmap As Bitmap = Nothing
	Private internalGraphics As Graphics = Nothing

#End Region

#Region "Events"

    ''' <summary>
    ''' Shadows any base member of the same name; WndProc raises it with EndScroll as the type and
    ''' the current vertical position, whichever message triggered it.
    ''' </summary>
    Public Shadows Event OnScroll As System.Windows.Forms.ScrollEventHandler
    ''' <summary>
    ''' ScrollValue holds the position last read and ScrollValueDifference its change from the read
    ''' before, tracked through ScrollValueLast; for example 10 then 14 gives 4.
    ''' </summary>
    Public ScrollValue As Integer
    Public ScrollValueDifference As Integer

	''' <summary>
	''' Shadows the base Paint event so this class decides when it fires: from WndProc with the
	''' bitmap's Graphics, or from OnPaint on the Unix path.
	''' </summary>
	Public Shadows Event Paint As System.Windows.Forms.PaintEventHandler

	Private ScrollValueLast As Integer

#End Region

#Region "Windows Messages"

	Private Const WM_PAINT As Integer = &HF
	Private Const WM_PRINTCLIENT As Integer = &H318
	Private Const WM_ERASEBKGND As Integer = &H14
    Private Const WM_MOUSEWHEEL As Integer = &H20A
    Private Const WM_HSCROLL As Integer = &H114
    Private Const WM_VSCROLL As Integer = &H115
#End Region

#Region "SB Codes"
    Private Const SB_LINELEFT               As Integer =  0
    Private Const SB_LINERIGHT              As Integer =  1
    Private Const SB_PAGELEFT               As Integer =  2
    Private Const SB_PAGERIGHT              As Integer =  3
    Private Const SB_THUMBPOSITION          As Integer =  4
    Private Const SB_THUMBTRACK             As Integer =  5
    Private Const SB_LEFT                   As Integer =  6
    Private Const SB_RIGHT                  As Integer =  7
    Private Const SB_ENDSCROLL              As Integer =  8
#End region

#Region "SBM Masks"
    Private Const SIF_TRACKPOS As Integer = &H10
    Private Const SIF_RANGE As Integer = &H1
    Private Const SIF_POS As Integer = &H4
    Private Const SIF_PAGE As Integer = &H2
    Private Const SIF_ALL As Integer = (SIF_RANGE Or SIF_PAGE Or SIF_POS Or SIF_TRACKPOS)
#End Region

#Region "Windows Function Constants"

	Private Const SBM_SETSCROLLINFO As Integer = &HE9

	Private Const ESB_ENABLE_BOTH As Integer = &H0
    
#End Region
    
#Region "Constructor"
    Public Sub New()
        MyBase.new()
    End Sub
#End Region

#Region "Dispose"

	''' <summary>
	''' Leaves both fields pointing at disposed objects; OnResize assigns fresh ones right after
	''' calling it.
	''' </summary>
	Private Sub DisposeInternal()
        If Not internalGraphics Is Nothing Then internalGraphics.Dispose()
        If Not internalBitmap Is Nothing Then internalBitmap.Dispose()
    End Sub

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then DisposeInternal()

		MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "Property Setter"
    'We create a new Bitmap when the Size of the Control has been changed
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' Recreates the buffer only when its size no longer matches the control. A zero width or
        ' height keeps the old buffer, since a Bitmap cannot be created with a zero dimension. The
        ' base OnResize runs afterwards in every case.
        If internalBitmap Is Nothing OrElse _
            (internalBitmap.Width <> Me.Width OrElse internalBitmap.Height <> Me.Height) Then

            If Me.Width <> 0 AndAlso Me.Height <> 0 Then
                DisposeInternal()
                internalBitmap = New Bitmap(Me.Width, Me.Height)
                internalGraphics = Graphics.FromImage(internalBitmap)
            End If
        End If
        MyBase.OnResize(e)
    End Sub
#End Region

#Region "Scroll using the TreeViews Scrollbar"

    ''' <summary>
    ''' Posts a WM_VSCROLL that asks the tree to jump to the given position. The low word carries
    ''' SB_THUMBPOSITION and the high word the position, so value 3 gives 4 + 3 * 65536 = 196612.
    ''' Posting returns before the scroll takes place.
    ''' </summary>
    Public Sub ChangeScrollValue(value As Integer)
        Win32.PostMessageA(Me.Handle, WM_VSCROLL, SB_THUMBPOSITION + &H10000 * value, 0)
    End Sub
#End Region

#Region "Paint without user32"
    ''' <summary>
    ''' On the Unix path of WndProc the base control does the painting, and this passes the same
    ''' arguments on to Paint handlers.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        RaiseEvent Paint(Me, e)
    End Sub
#End Region

#Region "WndProc"
	Protected Overrides Sub WndProc(ByRef message As System.Windows.Forms.Message)
        ' Any failing statement in this method is skipped and execution continues with the next
        ' one, so a failed call in the paint sequence does not prevent EndPaint from running.
        On Error Resume Next
        Select Case message.Msg
            Case WM_PAINT
                ' Without user32 (Mono) the base TreeView paints itself and OnPaint raises Paint.
                If Environment.OSVersion.Platform = PlatformID.Unix Then Exit Select
                'This ensures the Graphics-Object is created
                If internalGraphics Is Nothing Then OnResize(System.EventArgs.Empty)

                ' Captured before BeginPaint, which validates the region. It becomes the clip
                ' rectangle handed to Paint handlers.
                Dim updateRect As Win32.RECT
                Win32.GetUpdateRect(message.HWnd, updateRect, False)

                ' BeginPaint resets the Update-Rect, that's why we take
                ' the Update-Rect with GetUpdateRect before we call BeginPaint.
                Dim ps As New Win32.PAINTSTRUCT
                Dim hdc As IntPtr = Win32.BeginPaint(message.HWnd, ps)

                Dim screenGraphics As Graphics = Graphics.FromHdc(hdc)

                'We store the INternalGraphics hDC
                Dim internalDC As IntPtr = internalGraphics.GetHdc()

                'The WM_PRINTCLIENT-Message imitates the WM_PAINT-Message
                Dim m As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(Me.Handle, WM_PRINTCLIENT, internalDC, IntPtr.Zero)

                ' We call the default WndProc Method
                Me.DefWndProc(m)

                'We release the hDC
                internalGraphics.ReleaseHdc(internalDC)

                ' We raise the Paint event with the internal Graphics
                RaiseEvent Paint(Me, New PaintEventArgs(internalGraphics, Rectangle.FromLTRB(updateRect.left, updateRect.top, updateRect.right, updateRect.bottom)))

                'After the "normal" Drawing, we copy the Bitmap from 'internalGraphics' to 'screenGraphics'
                screenGraphics.DrawImage(internalBitmap, 0, 0)
                screenGraphics.Dispose()
                Win32.EndPaint(message.HWnd, ps)
                ' Returning here skips MyBase.WndProc, so the native control does not paint the
                ' same region a second time.
                Return

            ' Each of these messages refreshes the stored position. The scroll info is read before
            ' the base WndProc processes the message.
            Case WM_VSCROLL, SBM_SETSCROLLINFO, WM_MOUSEWHEEL, WM_ERASEBKGND
                'We read the vertical scroll info and raise OnScroll

                Dim info As New Win32.ScrollInfoStruct
                info.fMask = SIF_TRACKPOS Or SIF_RANGE Or SIF_PAGE Or SIF_POS
                ' Windows requires cbSize to equal the structure's size, here seven Integers or 28
                ' bytes.
                info.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(info)
                ' Bar 1 is the vertical scroll bar; the call fills the fields selected in fMask.
                Win32.GetScrollInfo(message.HWnd, 1, info)

                ScrollValue = info.nPos
                ScrollValueDifference = info.nPos - ScrollValueLast

                Dim e As New System.Windows.Forms.ScrollEventArgs(System.Windows.Forms.ScrollEventType.EndScroll, info.nPos)

                ScrollValueLast = info.nPos
                RaiseEvent OnScroll(Me, e)

        End Select

        ' Every message except a handled WM_PAINT reaches the base TreeView, including the scroll
        ' messages inspected above.
        MyBase.WndProc(message)
    End Sub
#End Region

End Class
