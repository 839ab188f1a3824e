''' <summary>
''' Lets a user list the picture addresses that CWebPicture.ParsePictures finds at a typed web
''' address, preview one, and pass either the shown picture or a JPEG or BMP file from disk to one
''' shared CWallpaper. Listing fills lstPictures, and choosing an entry downloads it into
''' picPicture. The wallpaper button then uses that image, so it does nothing until a picture is
''' shown. chkLogon is read at each call and passed as the second argument.
''' </summary>
Public Class frmMain

    Private Wallpaper As New CWallpaper

    Private Sub btnList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnList.Click
        Dim htResim As Hashtable = CWebPicture.ParsePictures(New Uri(txtAddress.Text))
        ' The list is cleared before the Nothing check, so a listing that finds no page leaves it
        ' empty.
        lstPictures.Items.Clear()
        ' ParsePictures returns Nothing when the address is not an HTML page.
        If htResim Is Nothing Then
            MessageBox.Show("The address is not an HTML page.", Me.Text)
            Exit Sub
        End If
        ' Only the keys are listed, in the Hashtable's own unfixed order.
        For Each adres As String In htResim.Keys
            lstPictures.Items.Add(adres)
        Next
    End Sub

    Private Sub lstPictures_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPictures.SelectedIndexChanged
        If lstPictures.SelectedItem Is Nothing Then Exit Sub
        picPicture.Image = CWebPicture.GetWebPicture(New Uri(lstPictures.SelectedItem.ToString))
    End Sub

    Private Sub btnSetWallpaper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetWallpaper.Click
        If picPicture.Image Is Nothing Then Exit Sub
        Wallpaper.SetAsWallpaper(DirectCast(picPicture.Image, Bitmap), chkLogon.Checked)
    End Sub

    Private Sub btnSetFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetFile.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "JPEG, BMP (*.jpg;*.jpeg;*.bmp)|*.jpg;*.jpeg;*.bmp"
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                Wallpaper.SetAsWallpaper(dlg.FileName, chkLogon.Checked)
            End If
        End Using
    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        frmAbout.ShowDialog(Me)
    End Sub
End Class
