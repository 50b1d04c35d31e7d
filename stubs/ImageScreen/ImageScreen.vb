' 画像表示コントロール ImageScreen (外部ライブラリ ImageScreen.dll) の代替
' 渡された画像の画素をすぐ写し取って保持し、縦横比を保ったまま枠に収めて描く
Public Class ImageScreen
    Inherits UserControl

    Private _image As Bitmap     '最後に showImage された画像の写し
    Private _shown As Bitmap     '描く画像 (重ね合わせ後)

    Public Sub New()
        DoubleBuffered = True
    End Sub

    ''' <summary>画像を表示する (画素はすぐ写すので、呼び出し側は直後に破棄してよい)。Nothing は消去。</summary>
    Public Sub showImage(ByVal img As Image)
        If img Is Nothing Then
            clearImage()
            Return
        End If
        Dim copy As New Bitmap(img.Width, img.Height)
        Using g As Graphics = Graphics.FromImage(copy)
            g.DrawImage(img, 0, 0, img.Width, img.Height)
        End Using
        clearImage()
        _image = copy
        _shown = New Bitmap(copy)
        Invalidate()
    End Sub

    ''' <summary>表示中の画像に重ね画像を不透明度 level (%) で重ねて表示する。</summary>
    Public Sub showOverlayImage(ByVal img As Image, ByVal level As Integer)
        If img Is Nothing OrElse _image Is Nothing Then Return
        Dim blended As New Bitmap(_image)
        ' 重ね画像は 32 bit に写してから描く (Mono の libgdiplus は 24 bit の画像を不透明度付きで描くと下地を黒にする)
        Using g As Graphics = Graphics.FromImage(blended), attr As New Imaging.ImageAttributes, src As New Bitmap(img)
            attr.SetColorMatrix(New Imaging.ColorMatrix With {.Matrix33 = Math.Max(0, Math.Min(100, level)) / 100.0F})
            g.DrawImage(src, New Rectangle(0, 0, blended.Width, blended.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, attr)
        End Using
        If _shown IsNot Nothing Then _shown.Dispose()
        _shown = blended
        Invalidate()
    End Sub

    ''' <summary>表示を消し、保持している画像を解放する。</summary>
    Public Sub clearImage()
        If _image IsNot Nothing Then _image.Dispose()
        If _shown IsNot Nothing Then _shown.Dispose()
        _image = Nothing
        _shown = Nothing
        Invalidate()
    End Sub

    ''' <summary>最後に表示した元画像の幅 (画素)。表示なしは 0。</summary>
    Public Function getImageWidth() As Integer
        Return If(_image Is Nothing, 0, _image.Width)
    End Function

    ''' <summary>最後に表示した元画像の高さ (画素)。表示なしは 0。</summary>
    Public Function getImageHeight() As Integer
        Return If(_image Is Nothing, 0, _image.Height)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If _shown Is Nothing Then Return
        Dim scale As Double = Math.Min(ClientSize.Width / _shown.Width, ClientSize.Height / _shown.Height)
        Dim w As Integer = CInt(_shown.Width * scale)
        Dim h As Integer = CInt(_shown.Height * scale)
        e.Graphics.DrawImage(_shown, (ClientSize.Width - w) \ 2, (ClientSize.Height - h) \ 2, w, h)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        Invalidate()
    End Sub
End Class
