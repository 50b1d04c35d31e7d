' Loads, adjusts and converts GDI+ images, and every member is Shared with no state kept between
' calls. Loading copies the file into memory first. Gamma is changed by redrawing onto a new
' bitmap. The window level/width pass rewrites 24- or 32-bit pixels in place, copying the locked
' buffer to a byte array and back. The last two members convert between Image and Byte() through
' ImageConverter.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices.Marshal

Public Class clsImageControl
    ''' <summary>
    ''' Any failure, such as a missing file or bytes that are not an image, is swallowed and the
    ''' function returns Nothing, so callers must check the result.
    ''' </summary>
    Public Shared Function createImage(ByVal filename As String) As Image
        Try
            ' GDI+ reads the stream for the image's lifetime, so the image is made from the file's
            ' bytes in memory; the file itself is closed at once, also when decoding fails.
            Dim fs As New MemoryStream(File.ReadAllBytes(filename))
            Return Image.FromStream(fs)
        Catch
        End Try
    End Function

    Public Shared Function chengeGammaAdjusted(ByVal img As Image, val As Single) As Image
        Dim adjusted As Image = New Bitmap(img.Width, img.Height)
        Dim g As Graphics = Graphics.FromImage(adjusted)
        Dim attr As New ImageAttributes()
        ' The gamma is the inverse of val, so val 2 sets 0.5 and val 1 leaves the image as it is.
        attr.SetGamma(1.0F / val)

        g.DrawImage(img,
                    New Rectangle(0, 0, img.Width, img.Height),
                    0, 0, img.Width, img.Height,
                    GraphicsUnit.Pixel,
                    attr)

        g.Dispose()
        ' The source is disposed here, so callers must use only the returned image afterwards.
        img.Dispose()

        Return adjusted
    End Function

    Public Shared Sub chengeWindowLevelWidth(img As Bitmap, level As Integer, width As Integer)
        '「img」のピクセル形式を取得
        Dim pf As PixelFormat = img.PixelFormat
        'PixelFormatから1ピクセルあたりのバイト数を求める
        Dim bpp As Integer = CInt(Image.GetPixelFormatSize(pf) / 8)
        '24または32ビットのイメージでなければ例外をスロー
        If bpp < 3 OrElse 4 < bpp Then
            Throw New ArgumentException(
                "1ピクセルあたり24または32ビットの形式のイメージのみ有効です。",
                "img")
        End If

        '上限と下限を求める
        Dim lower As Integer = CInt(level - width / 2)
        Dim upper As Integer = CInt(level + width / 2)

        'Bitmapをロックする
        Dim bmpData As BitmapData =
            img.LockBits(
                New Rectangle(0, 0, img.Width, img.Height),
                ImageLockMode.ReadWrite, pf)

        'Strideが負であるか調べ、そうであれば例外をスロー
        'ボトムアップのイメージであるかを確認するために必要
        If bmpData.Stride < 0 Then
            ' The bits are unlocked before throwing so the caller's bitmap is not left locked.
            img.UnlockBits(bmpData)
            Throw New ArgumentException(
                "ボトムアップ形式のイメージには対応していません。",
                "img")
        End If

        'ピクセルデータの格納されているメモリの先頭アドレスを取得
        Dim p As IntPtr = bmpData.Scan0

        'ストライドはbmpData.Strideを使用してバイト数に変換
        Dim stride As Integer = bmpData.Stride
        Dim imgHeight As Integer = img.Height
        'ピクセル値をコピーするための配列を作成
        Dim values(stride * imgHeight - 1) As Byte
        'ピクセルデータを配列にコピー
        Copy(p, values, 0, values.Length)

        Dim w As Integer = bmpData.Width
        Dim h As Integer = bmpData.Height
        For y As Integer = 0 To h - 1
            For x As Integer = 0 To w - 1
                ' Rows are addressed by stride because each row may end in padding bytes, which
                ' are copied back unchanged.
                Dim idx As Integer = y * stride + x * bpp

                ' The three colour bytes are averaged, e.g. 10, 20 and 31 give 61 / 3 ≈ 20.3,
                ' rounded to 20; the fourth byte of a 32-bit pixel is never touched.
                Dim val As Integer = CInt((CInt(values(idx)) + CInt(values(idx + 1)) + CInt(values(idx + 2))) / 3)
                ' Means below lower become black and means above upper become white; means inside
                ' the window, the bounds included, keep their colour unchanged.
                If val < lower Then
                    values(idx) = 0
                    values(idx + 1) = 0
                    values(idx + 2) = 0
                ElseIf upper < val Then
                    values(idx) = 255
                    values(idx + 1) = 255
                    values(idx + 2) = 255
                End If
            Next
        Next


        'ピクセルデータをBitmapにコピーする
        Copy(values, 0, p, values.Length)

        'Bitmapをアンロック
        img.UnlockBits(bmpData)
    End Sub


    '                                                  ************************************************
    '                                                  **                                            **
    '                                                  **               共通:メモリ操作              **
    '                                                  **                                            **
    '                                                  ************************************************


    ' ******************************************************************
    ' * 機能：バイト列をイメージに変換/イメージをバイト列に変換
    '*******************************************************************	

    '*** バイト列をImageに変換
    Public Shared Function ByteArrayToImage(ByVal b() As Byte) As Image
        Dim imgConv As System.Drawing.ImageConverter = New System.Drawing.ImageConverter
        Return DirectCast(imgConv.ConvertFrom(b), Image)
    End Function

    '*** ImageをByte配列に変換
    Public Shared Function ImageToByteArray(ByVal img As Image) As Byte()
        Dim imgConv As System.Drawing.ImageConverter = New System.Drawing.ImageConverter
        Return DirectCast(imgConv.ConvertTo(img, GetType(Byte())), Byte())
    End Function


End Class
