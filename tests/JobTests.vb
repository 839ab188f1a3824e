Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' One test for each job of dradeLio, then the rules they rest on. They share the registry keys
''' and the saved BMP, so they stand in one class and run one after another.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' Built once, when the class is first used, so every test talks to the same server on the same
    ''' port.
    ''' </summary>
    Private Shared ReadOnly Site As String = StartSite()
    Private Shared ReadOnly SystemFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.System)

    'A page on 127.0.0.1 that names a JPEG twice, a PNG and, by a relative address, a BMP, and those pictures, drawn when asked for.
    Private Shared Function StartSite() As String
        ' Port 0 makes the system choose a free port. The probe is stopped only to learn that
        ' number for the HttpListener prefix, which must end in a slash.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim address As String = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        Dim listener As New HttpListener
        listener.Prefixes.Add(address)
        listener.Start()
        ' Serves one request at a time, forever. GetContext blocks until the next request arrives.
        Dim serve As New Threading.Thread(
            Sub()
                Do
                    Dim ctx As HttpListenerContext = listener.GetContext()
                    Dim body As New MemoryStream
                    ' Any other path gets no content type and an empty body.
                    Select Case ctx.Request.Url.AbsolutePath
                        Case "/page.html"
                            ctx.Response.ContentType = "text/html; charset=utf-8"
                            ' The JPEG appears twice: once in double quotes with a width
                            ' attribute, once in single quotes. The BMP appears by a relative
                            ' address. The listing test therefore expects duplicates merged, the
                            ' PNG dropped and blue.bmp resolved against the page's address.
                            Dim page As String = String.Format("<img src=""{0}red.jpg"" width=""9""><img src='{0}red.jpg'><img src=""{0}red.png""><img src=""blue.bmp"">", address)
                            body.Write(System.Text.Encoding.UTF8.GetBytes(page), 0, page.Length)
                        Case "/red.jpg"
                            ctx.Response.ContentType = "image/jpeg"
                            Solid(800, 600, Color.Red).Save(body, ImageFormat.Jpeg)
                        Case "/red.png"
                            ctx.Response.ContentType = "image/png"
                            Solid(80, 60, Color.Red).Save(body, ImageFormat.Png)
                        Case "/blue.bmp"
                            ctx.Response.ContentType = "image/x-ms-bmp"
                            Solid(80, 60, Color.Blue).Save(body, ImageFormat.Bmp)
                    End Select
                    'A client that reads only the headers may hang up before the body is written.
                    Try
                        ctx.Response.OutputStream.Write(body.ToArray(), 0, CInt(body.Length))
                        ctx.Response.Close()
                    Catch ex As Exception
                    End Try
                Loop
            End Sub)
        ' A background thread does not keep the test process alive after the last test.
        serve.IsBackground = True
        serve.Start()
        Return address
    End Function

    Private Shared Function Solid(ByVal width As Integer, ByVal height As Integer, ByVal colour As Color) As Bitmap
        ' A fixed 24-bit format gives three bytes per pixel, the row layout the GetCommonColor
        ' cases are chosen for.
        Dim img As New Bitmap(width, height, PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(img)
            g.Clear(colour)
        End Using
        Return img
    End Function

    Private Shared Function Desktop() As RegistryKey
        ' Opened for writing so that ClearWallpaper can delete values.
        Return Registry.CurrentUser.OpenSubKey("Control Panel\Desktop", True)
    End Function

    Private Shared Function LogonDesktop() As RegistryKey
        ' HKEY_USERS\.DEFAULT holds the settings used before anyone logs on, as opposed to the
        ' current user's.
        Return Registry.Users.OpenSubKey(".DEFAULT\Control Panel\Desktop", True)
    End Function

    'Removes what the wallpaper jobs write, so that each test sees only its own.
    Private Shared Sub ClearWallpaper()
        ' Deletes every value under both keys, not only the wallpaper ones, so the assertions on
        ' absent values hold whatever an earlier test wrote.
        For Each key As RegistryKey In {Desktop(), LogonDesktop()}
            For Each name As String In key.GetValueNames()
                key.DeleteValue(name)
            Next
        Next
        ' File.Delete does nothing when the file is absent, so this also works before any
        ' wallpaper has been saved.
        File.Delete(SystemFolder & "\calriLin.bmp")
        File.Delete(SystemFolder & "\calriLinLogon.bmp")
    End Sub

    'Opens the main window and lists the test page's pictures, as a user does.
    Private Shared Function OpenPage() As frmMain
        Dim main As New frmMain
        ' PerformClick raises Click only when the button can be selected, which needs the form to
        ' be shown.
        main.Show()
        main.txtAddress.Text = Site & "page.html"
        main.btnList.PerformClick()
        Return main
    End Function

    <Fact>
    Public Sub Start_MakesFrmMainTheMainForm()
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        ' OnCreateMainForm and MainForm are protected members of the Visual Basic application base
        ' class, so they are reached by reflection on the instance.
        Dim app As New Global.dradeLio.My.MyApplication
        app.GetType().GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        Assert.IsType(Of frmMain)(app.GetType().GetProperty("MainForm", flags).GetValue(app))
    End Sub

    <Fact>
    Public Sub ListPictures_ListsEachJpegAndBmpOnceAndNoPng()
        ' Sorted because a Hashtable's keys come out in no fixed order.
        Dim listed As String() = OpenPage().lstPictures.Items.Cast(Of String)().OrderBy(Function(s) s).ToArray()
        Assert.Equal({Site & "blue.bmp", Site & "red.jpg"}, listed)
    End Sub

    <Fact>
    Public Sub ListPictures_GivesNothingForAnAddressThatIsNotHtml()
        ' red.jpg is served as image/jpeg, not as a page.
        Assert.Null(CWebPicture.ParsePictures(New Uri(Site & "red.jpg")))
    End Sub

    <Fact>
    Public Sub ShowPicture_DownloadsTheChosenOne()
        Dim main As frmMain = OpenPage()
        ' Setting SelectedItem raises SelectedIndexChanged, which downloads the picture. 800 by
        ' 600 is the size the server draws for red.jpg.
        main.lstPictures.SelectedItem = Site & "red.jpg"
        Assert.Equal(New Size(800, 600), main.picPicture.Image.Size)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub SetWallpaper_SetsTheShownPictureOnTheDesktopOrAtLogon(ByVal logon As Boolean)
        ' Cleared first, so any registry value or file checked below came from this click.
        ClearWallpaper()
        Dim main As frmMain = OpenPage()
        main.lstPictures.SelectedItem = Site & "red.jpg"
        main.chkLogon.Checked = logon
        main.btnSetWallpaper.PerformClick()
        ' With logon set, the desktop key must stay without WallpaperStyle and the .DEFAULT key
        ' must point at calriLinLogon.bmp. Without it, the reverse holds.
        Assert.Equal(Not logon, Desktop().GetValue("WallpaperStyle") IsNot Nothing)
        Assert.Equal(If(logon, SystemFolder & "\calriLinLogon.bmp", Nothing), LogonDesktop().GetValue("Wallpaper"))
        Assert.True(File.Exists(SystemFolder & If(logon, "\calriLinLogon.bmp", "\calriLin.bmp")))
    End Sub

    <Fact>
    Public Sub SetWallpaper_SetsAPictureFileAtLogonOrOnTheDesktop()
        Dim fileName As String = Path.GetTempFileName()
        ' The temporary file keeps its own extension but holds JPEG data.
        Solid(100, 100, Color.Green).Save(fileName, ImageFormat.Jpeg)
        ClearWallpaper()
        Call New CWallpaper().SetAsWallpaper(fileName, True)
        Assert.Equal(SystemFolder & "\calriLinLogon.bmp", LogonDesktop().GetValue("Wallpaper"))
        Assert.Null(Desktop().GetValue("WallpaperStyle"))
        ClearWallpaper()
        Call New CWallpaper().SetAsWallpaper(fileName, False)
        Assert.NotNull(Desktop().GetValue("WallpaperStyle"))
        Assert.Null(LogonDesktop().GetValue("Wallpaper"))
    End Sub

    <Fact>
    Public Sub About_ShowsTheVersionAndCloses()
        Dim about As New frmAbout
        about.Show()
        Assert.StartsWith("Version ", about.Label3.Text)
        ' Closing a form shown without ShowDialog disposes it, so IsDisposed shows that the button
        ' closed the window.
        about.Button1.PerformClick()
        Assert.True(about.IsDisposed)
    End Sub

    <Theory>
    <InlineData(PixelFormat.Format24bppRgb)>
    <InlineData(PixelFormat.Format8bppIndexed)>
    Public Sub SetWallpaper_ScalesAPictureLargerThanTheScreenToFit(ByVal format As PixelFormat)
        Dim bounds As Rectangle = Screen.PrimaryScreen.Bounds
        ' A picture twice the screen width and half its height must shrink by half to fit. For
        ' example, on a 1920x1080 screen, 3840x540 becomes 1920x270 in calriLin.bmp. The indexed
        ' case expects the same result.
        Call New CWallpaper().SetAsWallpaper(New Bitmap(bounds.Width * 2, bounds.Height \ 2, format))
        ' A Bitmap loaded from a file keeps the file locked until disposed, so Using frees it for
        ' later tests to delete or overwrite.
        Using saved As New Bitmap(SystemFolder & "\calriLin.bmp")
            Assert.Equal(New Size(bounds.Width, bounds.Height \ 4), saved.Size)
        End Using
    End Sub

    <Theory>
    <InlineData(100, 100, "1", "1")>
    <InlineData(800, 600, "2", "0")>
    <InlineData(700, 700, "1", "0")>
    Public Sub SetWallpaper_TilesSmallStretchesWideAndCentresTheRest(ByVal width As Integer, ByVal height As Integer, ByVal style As String, ByVal tile As String)
        ClearWallpaper()
        ' The one-argument call is checked against the current user's key, as a desktop wallpaper.
        Call New CWallpaper().SetAsWallpaper(Solid(width, height, Color.Gray))
        ' Both values are compared as strings. 100x100 expects style 1 with tiling, 800x600 style
        ' 2 without, and 700x700 style 1 without.
        Assert.Equal(style, Desktop().GetValue("WallpaperStyle"))
        Assert.Equal(tile, Desktop().GetValue("TileWallpaper"))
    End Sub

    'A width of 50 leaves two bytes of padding at the end of each row; a 16x16 white tile once overflowed.
    <Theory>
    <InlineData(50, 40, 255, 0, 0)>
    <InlineData(16, 16, 255, 255, 255)>
    Public Sub CommonColor_IsTheMeanOfEveryPixel(ByVal width As Integer, ByVal height As Integer, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Dim colour As Color = Color.FromArgb(r, g, b)
        ' GetCommonColor is private, so it is called by reflection, and an exception inside it
        ' arrives wrapped in a TargetInvocationException.
        Dim common As Object = GetType(CWallpaper).GetMethod("GetCommonColor", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(New CWallpaper, {Solid(width, height, colour)})
        ' ToArgb compares only the channel values, whereas Color equality also weighs whether a
        ' colour is named.
        Assert.Equal(colour.ToArgb(), CType(common, Color).ToArgb())
    End Sub
End Class
