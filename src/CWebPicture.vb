' Collects picture addresses from a web page and downloads single pictures. ParsePictures fetches
' an HTML page and cuts the source address out of each img tag. It resolves that address against
' the page address and keeps it only if IsSupportedImage accepts it; IsSupportedImage requests the
' address and reads its content type. GetWebPicture runs the same check, then fetches the picture
' again and decodes it into a Bitmap.
Imports System.Net
Imports System.IO

Public Class CWebPicture

    ''' <summary>
    ''' Verilen Adresteki Tüm Resimlerin Adresini Verir.
    ''' </summary>
    ''' <param name="uri">Adres.</param>
    Public Shared Function ParsePictures(ByVal uri As Uri) As Hashtable

        '<img src="5.Bölüm/Images/resim548.jpg" width="250" height="175"> örnek
        Dim sayfa As String
        Dim sr As StreamReader
        Dim s As Stream
        Dim StartIndex As Integer
        Dim htResim As Hashtable = New Hashtable
        Dim kaynak_resim, etiket As String
        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(uri), HttpWebRequest)
        ' MaximumResponseHeadersLength is measured in kilobytes, so headers are capped at 4 KB.
        ' Unlike the picture requests, the page request sends the user's default credentials.
        request.MaximumAutomaticRedirections = 4
        request.MaximumResponseHeadersLength = 4
        request.Credentials = CredentialCache.DefaultCredentials

        ' Resim HTML ise
        Dim response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)

        ' A response that is not HTML yields Nothing, while an HTML page with no usable pictures
        ' yields an empty table.
        If response.ContentType.Contains("text/html") = False Then
            response.Close()
            Return Nothing
        End If

        s = response.GetResponseStream
        sr = New StreamReader(s, System.Text.Encoding.GetEncoding(response.CharacterSet))

        sayfa = sr.ReadToEnd

        Do Until sayfa = String.Empty
            ' Matches only the exact, case-sensitive text <img src with a single space.
            StartIndex = sayfa.IndexOf("<img src")
            If StartIndex = -1 Then
                Exit Do
            Else
                sayfa = sayfa.Substring(StartIndex)

                Dim EndIndex As Integer
                EndIndex = sayfa.IndexOf(">")
                If EndIndex = -1 Then
                    Exit Do
                Else
                    etiket = sayfa.Substring(0, EndIndex + 1)
                    sayfa = sayfa.Substring(EndIndex + 1)
                    StartIndex = etiket.IndexOf("=")
                    ' For <img src="a/b.jpg" width="250">, the text after the first = is cut at
                    ' the first space, leaving "a/b.jpg" with its quotes; the quotes are then
                    ' removed.
                    etiket = etiket.Substring(StartIndex + 1, etiket.Length - StartIndex - 1)
                    EndIndex = etiket.IndexOf(" ")
                    If EndIndex = -1 Then
                        EndIndex = etiket.IndexOf(">")
                    End If
                    kaynak_resim = etiket.Substring(0, EndIndex)
                    kaynak_resim = kaynak_resim.Replace("""", "").Replace("'", "")

                    ' Eğer resim adresinde domain adı yoksa
                    Dim adres As Uri = Nothing
                    If Uri.TryCreate(uri, kaynak_resim, adres) = True Then
                        ' A relative address is resolved against the page's address; an absolute one stays.
                        kaynak_resim = adres.ToString()
                    End If

                    ' Any failure, such as a malformed address or a failed request, silently skips
                    ' this candidate. The address is both key and value, so a duplicate is stored
                    ' only once.
                    Try
                        If IsSupportedImage(New Uri(kaynak_resim)) = True Then
                            If htResim.Contains(kaynak_resim) = False Then
                                htResim.Add(kaynak_resim, kaynak_resim)
                            End If
                        End If
                    Catch ex As Exception

                    End Try


                End If

            End If
        Loop

        sr.Close()
        s.Close()
        response.Close()

        Return htResim

    End Function

    Private Shared Function IsSupportedImage(ByVal uri As Uri) As Boolean

        Dim SupportedImage As Boolean = False

        'Resim türü JPEG veya BMP ise
        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(uri), HttpWebRequest)
        request.MaximumAutomaticRedirections = 4
        request.MaximumResponseHeadersLength = 4
        ' The picture's host is named by the page, so the user's credentials are not offered to it.
        request.UseDefaultCredentials = False

        Dim response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)

        ' Only image/jpeg and image/x-ms-bmp pass; other types, including image/bmp and PNG, give
        ' False. The response body is closed without being read.
        If response.ContentType.Contains("image/jpeg") = True Or response.ContentType.Contains("image/x-ms-bmp") = True Then
            SupportedImage = True
        End If

        response.Close()
        Return SupportedImage

    End Function

    Shared Function GetWebPicture(ByVal uri As Uri) As Bitmap
        ' The check makes a full request of its own, so each picture is requested twice; an
        ' unsupported type gives Nothing.
        If IsSupportedImage(uri) = False Then
            Return Nothing
        End If
        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(uri), HttpWebRequest)
        request.MaximumAutomaticRedirections = 4
        request.MaximumResponseHeadersLength = 4

        request.UseDefaultCredentials = False

        Dim response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)

        Dim receiveStream As Stream = response.GetResponseStream()

        ' The bytes are copied to memory because a Bitmap built from a stream needs that stream
        ' for its whole lifetime, and the network stream is closed below. Position is reset so
        ' decoding starts at byte 0.
        Dim s As New IO.MemoryStream
        receiveStream.CopyTo(s)
        s.Position = 0

        receiveStream.Close()
        response.Close()

        Return New Bitmap(s)


    End Function

End Class
