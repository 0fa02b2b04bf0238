' Turns the form into a per-pixel-alpha layered window whose whole appearance comes from a bitmap
' instead of normal painting. CreateParams adds the layered extended style and strips the border
' and sizing frame when the window handle is created, since UpdateLayeredWindow works only on
' layered windows. On Load, the embedded skin bitmap is pushed to the window through
' SetBackground, shared values are stored in Func, and a MainForm is shown with this form as its
' owner. DrawBackGround alpha-blends a bitmap onto a caller's device context with the same GDI
' handle sequence.
Imports System.Globalization
Imports System.Runtime.InteropServices

Public Class SkinLayer
    ''' <summary>
    ''' WS_EX_LAYERED is added to ExStyle, while the other two are masked out of Style.
    ''' </summary>
    Private Const WS_EX_LAYERED As Int32 = &H80000, _
       WS_BORDER As Int32 = &H800000, _
      WS_THICKFRAME As Int32 = &H40000


    Public Declare Function CreateCompatibleDC Lib "gdi32.dll" (ByVal hDC As IntPtr) As IntPtr
    Public Declare Function DeleteDC Lib "gdi32.dll" (ByVal hdc As IntPtr) As Boolean
    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean
    Private Declare Function SelectObject Lib "gdi32.dll" (ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr
    Private Declare Function GetDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    Private Declare Function UpdateLayeredWindow Lib "user32.dll" _
        (ByVal hwnd As IntPtr, ByVal hdcDst As IntPtr, ByRef pptDst As Point, ByRef psize As Size, _
       ByVal hdcSrc As IntPtr, ByRef pptSrc As Point, ByRef crKey As Int32, ByRef pblend As BLENDFUNCTION, ByVal dwFlags As Int32) As Boolean

    Private Declare Function AlphaBlend Lib "Msimg32.dll" _
        (ByVal hdcDst As IntPtr, ByVal nXOriginDest As Int32, ByVal nYOriginDest As Int32, ByVal nWidthDest As Int32, ByVal nHeightDest As Int32, _
       ByVal hdcSrc As IntPtr, ByVal nXOriginSrc As Int32, ByVal nYOriginSrc As Int32, ByVal nWidthSrc As Int32, ByVal nHeightSrc As Int32, ByRef pblend As BLENDFUNCTION) _
           As Boolean

    Private Const AC_SRC_OVER As Byte = &H0, AC_SRC_ALPHA As Byte = &H1, ULW_ALPHA As Int32 = 2
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Private Structure BLENDFUNCTION
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure


    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or WS_EX_LAYERED
            cp.Style = cp.Style And Not (WS_BORDER)
            cp.Style = cp.Style And Not (WS_THICKFRAME)
            Return cp
        End Get
    End Property

    Sub DrawBackGround(ByVal hdcDest As IntPtr, ByVal imgBG As Bitmap)
        ' The screen DC only serves as the template for the memory DC and is released in Finally.
        Dim hScrdc As IntPtr = GetDC(IntPtr.Zero)
        Dim hMemdc As IntPtr = CreateCompatibleDC(hScrdc)
        Dim hBitmap As IntPtr = IntPtr.Zero
        Dim hOldBitmap As IntPtr = IntPtr.Zero
        Try
            hBitmap = imgBG.GetHbitmap(Color.FromArgb(0))

            ' The previous selection is kept so the bitmap can be deselected before DeleteObject,
            ' because GDI will not delete a bitmap still selected into a DC.
            hOldBitmap = SelectObject(hMemdc, hBitmap)
            Dim blend As New BLENDFUNCTION
            blend.BlendOp = AC_SRC_OVER
            blend.BlendFlags = 0
            blend.SourceConstantAlpha = 255
            blend.AlphaFormat = AC_SRC_ALPHA
            ' Draws at the destination origin at the bitmap's own size, with no scaling, because
            ' source and destination rectangles are equal.
            AlphaBlend(hdcDest, 0, 0, imgBG.Width, imgBG.Height, hMemdc, 0, 0, imgBG.Width, imgBG.Height, blend)
        Finally
            ReleaseDC(IntPtr.Zero, hScrdc)
            ' If GetHbitmap threw, nothing was selected, so only the memory DC is deleted.
            If hBitmap <> IntPtr.Zero Then
                SelectObject(hMemdc, hOldBitmap)
                DeleteObject(hBitmap)
            End If
            DeleteDC(hMemdc)
        End Try


    End Sub

    Sub SetBackground(ByVal srcBitmap As Bitmap)

        Dim hScrdc As IntPtr = GetDC(IntPtr.Zero)
        Dim hMemdc As IntPtr = CreateCompatibleDC(hScrdc)
        Dim hBitmap As IntPtr = IntPtr.Zero
        Dim hOldBitmap As IntPtr = IntPtr.Zero
        Try

            hBitmap = srcBitmap.GetHbitmap(Color.FromArgb(0))

            hOldBitmap = SelectObject(hMemdc, hBitmap)

            Dim blend As New BLENDFUNCTION
            blend.BlendOp = AC_SRC_OVER
            blend.BlendFlags = 0
            blend.SourceConstantAlpha = 255
            ' AC_SRC_ALPHA makes the source's per-pixel alpha count, and constant
            ' alpha 255 leaves it unscaled.
            blend.AlphaFormat = AC_SRC_ALPHA


            ' Keeps the window at its current Location and sizes it to the bitmap, so a 300x200
            ' skin yields a 300x200 window; the color key 0 is ignored because only ULW_ALPHA is
            ' passed.
            UpdateLayeredWindow(Me.Handle, hScrdc, Me.Location, New Size(srcBitmap.Width, srcBitmap.Height), hMemdc, New Point(0, 0), 0, blend, ULW_ALPHA)
        Finally
            ReleaseDC(IntPtr.Zero, hScrdc)
            If hBitmap <> IntPtr.Zero Then
                SelectObject(hMemdc, hOldBitmap)
                DeleteObject(hBitmap)
            End If
            DeleteDC(hMemdc)
        End Try


    End Sub

    Private Sub SkinLayer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim assm As Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()

        ' Reads from the resource set named after the assembly plus ".ResBin"; "skin" must be
        ' stored there as a Bitmap for the cast to succeed.
        Dim rm As New Resources.ResourceManager(assm.GetName.Name + ".ResBin", assm)

        SetBackground(CType(rm.GetObject("skin"), Bitmap))
        Me.Text = rm.GetString("TitleString")
        Func.frmRoot = Me

        Dim lang As String = CultureInfo.CurrentCulture.TwoLetterISOLanguageName
        If lang Is Nothing Then
            MsgBox("none")
        End If
        ' Every language except Japanese sets the flag: "en" or "de" gives True, "ja" gives False.
        Func.bEnglish = (lang <> "ja")

        Dim frmMain As New MainForm
        ' Passing Me makes this layered form the owner of MainForm.
        frmMain.Show(Me)


    End Sub

     
End Class
