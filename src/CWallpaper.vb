''' <summary>
''' Sets a bitmap as the desktop or logon wallpaper. SetAsWallpaper shrinks an image that is larger
''' than the primary screen, sets a system colour from the image's average pixel colour, saves it as
''' a BMP in the system folder and picks a style from its size and shape. SetWallpaper then writes
''' the current user's desktop registry values and applies the file through SystemParametersInfo.
''' SetLogonWallpaper only writes those values under the default profile.
''' </summary>
Public Class CWallpaper

#Region "Win32 Fonksiyonları"

    'SystemParametersInfo Win32 Fonksiyonu
    Private Declare Function _
    SystemParametersInfo Lib "user32" _
    Alias "SystemParametersInfo" _
    (ByVal uAction As Integer, _
     ByVal uParam As Integer, _
     ByVal lpvParam As String, _
     ByVal fuWinIni As Integer) As Integer

    'SetSysColors Win32 Fonksiyonu
    Private Declare Function _
    SetSysColors Lib "user32" _
    Alias "SetSysColors" _
    (ByVal cElements As Integer, _
     ByRef lpaElements As Integer, _
     ByRef lpaRgbValues As Integer) As Integer

    Private Const SPI_SETDESKWALLPAPER = 20
    ''' <summary>
    ''' These two flags are combined with Or in SetWallpaper, so the change is stored in the user
    ''' profile and broadcast to running windows.
    ''' </summary>
    Private Const SPIF_UPDATEINIFILE = 1
    Private Const SPIF_SENDWININICHANGE = 2

#End Region

    Enum Style
        Tiled
        Centered
        Stretched
    End Enum

    Sub SetAsWallpaper(ByVal img As Bitmap, Optional ByVal logonwallpaper As Boolean = False)
        Dim strFileName As String
        Dim SSBoyutları As Rectangle
        Dim resizeOran As Decimal = 1
        SSBoyutları = Screen.PrimaryScreen.Bounds

        'Görüntü boyutlarını Ekran boyutlarına göre düzelt
        Dim widthOran, heightOran As Decimal
        ' Scales by the larger ratio so both sides fit and the shape is kept. For 2000x1000 on a
        ' 1920x1080 screen the ratios are 1.0417 and 0.9259, so the image becomes 1920x960.
        If img.Width > SSBoyutları.Width Or img.Height > SSBoyutları.Height Then
            heightOran = img.Height / SSBoyutları.Height
            widthOran = img.Width / SSBoyutları.Width

            resizeOran = widthOran
            If heightOran > widthOran Then resizeOran = heightOran

            ' The new bitmap keeps the source pixel format, except that an indexed one, for which
            ' Graphics.FromImage throws, becomes 24-bit RGB.
            Dim newimg As Bitmap = New Bitmap(CInt(img.Width / resizeOran), CInt(img.Height / resizeOran), If((img.PixelFormat And Imaging.PixelFormat.Indexed) = 0, img.PixelFormat, Imaging.PixelFormat.Format24bppRgb))

            Dim g As Graphics = Graphics.FromImage(newimg)
            g.DrawImage(img, 0, 0, newimg.Width + 1, newimg.Height + 1)
            img = newimg
            g.Dispose()
        End If

        'System.Drawing.Rectangle yerine ComonColor'u kullan.
        Dim aspectOran As Decimal
        Dim CommonColor As Color
        ' GetCommonColor returns black for any format but 24-bit RGB, and resizing keeps the
        ' source format, so a 32-bit image sets black here.
        CommonColor = GetCommonColor(img)
        SetSysColors(1, 1, RGB(CommonColor.R, CommonColor.G, CommonColor.B))

        'Kaydettikten sonra c:\windows\system32 klasöründeki calriLin.bmp dosyasını
        'Görsel Stile göre arkaplan olarak ayarla.
        If logonwallpaper Then
            strFileName = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\calriLinLogon.bmp"
        Else
            strFileName = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\calriLin.bmp"
        End If

        ' Both setters below receive this path, so the file must stay in place. If the save fails,
        ' it throws before any wallpaper setting is written.
        img.Save(strFileName, System.Drawing.Imaging.ImageFormat.Bmp)
        aspectOran = img.Height / img.Width

        Dim Stil As Style
        ' An image under 640x480, such as 320x240, is tiled. Otherwise a height/width ratio
        ' strictly between 0.55 and 1.0 is stretched, so 1920x1080 (0.5625) is stretched, while
        ' 1920x960 (0.5) or a square is centered.
        If img.Width < 640 And img.Height < 480 Then
            Stil = Style.Tiled
        ElseIf aspectOran > 0.55 And aspectOran < 1.0 Then
            Stil = Style.Stretched
        Else
            Stil = Style.Centered
        End If

        If logonwallpaper = False Then
            SetWallpaper(strFileName, Stil)
        Else
            SetLogonWallpaper(strFileName, Stil)
        End If


    End Sub
    ''' <summary>
    ''' Disposing the loaded image releases the lock that GDI+ keeps on the file while the image is
    ''' open.
    ''' </summary>
    Sub SetAsWallpaper(ByVal DosyaAdı As String, Optional ByVal logonwallpaper As Boolean = False)
        Dim img As Bitmap = DirectCast(System.Drawing.Image.FromFile(DosyaAdı), Bitmap)
        If Not logonwallpaper Then
            SetAsWallpaper(img, False)
        Else
            SetAsWallpaper(img, True)
        End If
        img.Dispose()
    End Sub

    'Ortak bir Renk Çıkartan fonksiyon.
    Private Function GetCommonColor(ByVal img As Bitmap) As Color
        If Not img.PixelFormat = Imaging.PixelFormat.Format24bppRgb Then
            Return Color.Black
        End If

        Dim totalR, totalG, totalB As Decimal
        Dim ImageByte() As Byte
        Dim bmData As System.Drawing.Imaging.BitmapData
        Dim PixelIdx, PixelCount As Integer
        Dim rect As System.Drawing.Rectangle = New Rectangle(0, 0, _
        img.Width, img.Height)
        bmData = img.LockBits(rect, Imaging.ImageLockMode.ReadOnly, img.PixelFormat)
        ReDim ImageByte(bmData.Stride * bmData.Height)
        ' The whole buffer, padding included, is copied so the bitmap can be unlocked before the
        ' loop. Stride, width and height are then read from bmData.
        System.Runtime.InteropServices.Marshal.Copy(bmData.Scan0, ImageByte, 0, bmData.Stride * bmData.Height)
        img.UnlockBits(bmData)

        PixelCount = bmData.Width * bmData.Height
        For PixelIdx = 0 To PixelCount - 1
            ' Each row starts at a multiple of the stride, which may hold padding past the pixels.
            Dim i As Integer = (PixelIdx \ bmData.Width) * bmData.Stride + (PixelIdx Mod bmData.Width) * 3
            ' 24-bit pixels are stored in blue, green, red order. For width 3 and stride 12, pixel
            ' 4 is in row 1, column 1, at byte 12 + 3 = 15.
            totalB += ImageByte(i) / 255
            totalG += ImageByte(i + 1) / 255
            totalR += ImageByte(i + 2) / 255
        Next PixelIdx
        ' Channels are summed as fractions from 0 to 1, averaged, then scaled back to 0 to 255;
        ' Convert.ToInt32 rounds halves to even.
        totalR = totalR / PixelCount
        totalG = totalG / PixelCount
        totalB = totalB / PixelCount
        Return Color.FromArgb(Convert.ToInt32(totalR * 255), Convert.ToInt32(totalG * 255), Convert.ToInt32(totalB * 255))

    End Function

    Sub SetWallpaper(ByVal path As String, ByVal selectedStyle As Style)

        Dim regKey As Microsoft.Win32.RegistryKey
        regKey = My.Computer.Registry.CurrentUser.OpenSubKey("Control Panel\Desktop", True)

        ' set the style
        Select Case selectedStyle

            ' WallpaperStyle 2 with TileWallpaper 0 stretches, 1 with 0 centers, and 1 with 1
            ' tiles.
            Case Style.Stretched
                regKey.SetValue("WallpaperStyle", "2")
                regKey.SetValue("TileWallpaper", "0")

            Case Style.Centered
                regKey.SetValue("WallpaperStyle", "1")
                regKey.SetValue("TileWallpaper", "0")

            Case Style.Tiled
                regKey.SetValue("WallpaperStyle", "1")
                regKey.SetValue("TileWallpaper", "1")
        End Select

        ' This runs after the style values are written, so the refresh it triggers picks them up
        ' together with the new file.
        SystemParametersInfo(SPI_SETDESKWALLPAPER, 0, path, SPIF_UPDATEINIFILE Or SPIF_SENDWININICHANGE)
        regKey.Close()

    End Sub

    ''' <summary>
    ''' Writes the style and path under HKEY_USERS\.DEFAULT, which needs write access there. Because
    ''' there is no SystemParametersInfo call, the running desktop is left unchanged.
    ''' </summary>
    Sub SetLogonWallpaper(ByVal path As String, ByVal selectedStyle As Style)

        Dim regKey As Microsoft.Win32.RegistryKey
        regKey = My.Computer.Registry.Users.OpenSubKey(".DEFAULT\Control Panel\Desktop", True)

        ' set the style
        Select Case selectedStyle

            Case Style.Stretched
                regKey.SetValue("WallpaperStyle", "2")
                regKey.SetValue("TileWallpaper", "0")
            Case Style.Centered
                regKey.SetValue("WallpaperStyle", "1")
                regKey.SetValue("TileWallpaper", "0")

            Case Style.Tiled
                regKey.SetValue("WallpaperStyle", "1")
                regKey.SetValue("TileWallpaper", "1")
        End Select
        regKey.SetValue("Wallpaper", path)
        regKey.Close()


    End Sub

End Class
