' A layered, borderless window that shows a bitmap with per-pixel transparency. CreateParams adds
' the layered style, and click-through when ClickThrough is set, at handle creation. DrawBitmap
' then hands the image over through UpdateLayeredWindow instead of ordinary painting. On every
' call it reads the position from AppGlobals._startX/_startY and the opacity from _overlayOpacity.
Imports System.Runtime.InteropServices

Namespace Core
Public Class TransparentForm

    Private _imageWidth As Integer
    Private _imageHeight As Integer

    ''' <summary>
    ''' Win32 blend values: source-over blending, a source carrying its own alpha channel, and the
    ''' UpdateLayeredWindow flag that applies that blend.
    ''' </summary>
    Public Const AcSrcOver As Byte = 0
    Public Const AcSrcAlpha As Byte = 1
    Public Const UlwAlpha As Integer = 2
    ''' <summary>
    ''' Read only by CreateParams, so a change affects a window handle created afterwards, not an
    ''' existing one.
    ''' </summary>
    Public ClickThrough As Boolean = True

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()

    End Sub
    Private Sub Form透明_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call DrawBitmap(AppGlobals._overlayImage)
    End Sub


#Region "Win32"
    Public Declare Auto Function GetDC Lib "user32.dll" Alias "GetDC" (ByVal hWnd As IntPtr) As IntPtr

    Public Declare Auto Function CreateCompatibleDC Lib "gdi32.dll" Alias "CreateCompatibleDC" (ByVal hDC As IntPtr) As IntPtr

    Public Declare Auto Function SelectObject Lib "gdi32.dll" Alias "SelectObject" (ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr

    Public Declare Auto Function ReleaseDC Lib "user32.dll" Alias "ReleaseDC" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer

    Public Declare Auto Function DeleteObject Lib "gdi32.dll" Alias "DeleteObject" (ByVal hGDIObject As IntPtr) As Integer

    Public Declare Auto Function DeleteDC Lib "gdi32.dll" Alias "DeleteDC" (ByVal hDC As IntPtr) As Integer

    Public Declare Auto Function UpdateLayeredWindow Lib "user32.dll" Alias "UpdateLayeredWindow" (ByVal hWnd As IntPtr, ByVal hdcDst As IntPtr, <System.Runtime.InteropServices.In()> ByRef pptDst As Point, <System.Runtime.InteropServices.In()> ByRef psize As Size, ByVal hdcSrc As IntPtr, <System.Runtime.InteropServices.In()> ByRef pprSrc As Point, ByVal crKey As Integer, <[In]()> ByRef pblend As BlendFunction, ByVal dwFlags As Integer) As Integer

#End Region
    Public Sub DrawBitmap(ByVal src As Bitmap)
        Dim hScrDC As IntPtr = IntPtr.Zero
        Dim hMemDC As IntPtr = IntPtr.Zero
        Dim hBitmap As IntPtr = IntPtr.Zero
        Dim hOldBitmap As IntPtr = IntPtr.Zero
        Try
            ' UpdateLayeredWindow copies from a source DC, so the bitmap is selected into a memory
            ' DC compatible with the screen.
            hScrDC = GetDC(IntPtr.Zero)
            hMemDC = CreateCompatibleDC(hScrDC)
            hBitmap = src.GetHbitmap(System.Drawing.Color.FromArgb(0))
            hOldBitmap = SelectObject(hMemDC, hBitmap)

            Dim blend As New BlendFunction()
            blend.BlendOp = AcSrcOver
            blend.BlendFlags = 0
            blend.SourceConstantAlpha = CByte(AppGlobals._overlayOpacity)
            blend.AlphaFormat = AcSrcAlpha

            Me.Size = New Size(src.Width, src.Height)

            Dim ptDst As New Point(0, 0)
            ptDst = New Point(Me.Left, Me.Top)
            ' Only this last position is passed on, so the window lands at the shared start point
            ' wherever the form currently is.
            ptDst = New Point(AppGlobals._startX, AppGlobals._startY)

            Dim psize As New Size(Me.Width, Me.Height)
            Dim ptSrc As New Point(0, 0)
            Dim err As Integer = UpdateLayeredWindow(Me.Handle, hScrDC, ptDst, psize, hMemDC, ptSrc, 0, blend, UlwAlpha)
        Finally
            ' Cleanup runs even if a call above throws. The old bitmap goes back into the memory
            ' DC before the GDI bitmap is deleted, since a bitmap still selected into a DC cannot
            ' be deleted.
            If hScrDC <> IntPtr.Zero Then
                ReleaseDC(IntPtr.Zero, hScrDC)
            End If
            If hBitmap <> IntPtr.Zero Then
                SelectObject(hMemDC, hOldBitmap)
                DeleteObject(hBitmap)
            End If
            If hMemDC <> IntPtr.Zero Then
                DeleteDC(hMemDC)
            End If
        End Try
        src = New Bitmap(10, 10)
    End Sub
    ''' <summary>
    ''' The name MainForm redraws the overlay by.
    ''' </summary>
    Public Sub ReplaceImage(ByVal src As Bitmap)
        Call DrawBitmap(src)
    End Sub
    Public Sub RedrawOverlay()
        Dim XX As System.Windows.Forms.CreateParams = Me.CreateParams
        Call DrawBitmap(AppGlobals._overlayImage)
    End Sub
    ''' <summary>
    ''' &amp;H80000 is WS_EX_LAYERED, which UpdateLayeredWindow needs, and &amp;H20 is
    ''' WS_EX_TRANSPARENT, which lets mouse clicks pass through to windows below.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or &H80000
            If ClickThrough Then
                cp.ExStyle = (cp.ExStyle Or &H20)
            Else
                cp.ExStyle = (cp.ExStyle And Not &H20)
            End If
            If Not (Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None) Then
                cp.Style = (cp.Style And Not &H800000) 'タイトルバー削除
                cp.Style = (cp.Style And Not &H400000)
                ' With WS_BORDER and WS_DLGFRAME above, WS_THICKFRAME is cleared too, removing the
                ' sizing border.
                cp.Style = (cp.Style And Not &H40000)
            End If
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Must match the four-byte Win32 BLENDFUNCTION layout field for field, since it is passed by
    ''' reference to UpdateLayeredWindow.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure BlendFunction
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure
End Class
End Namespace
