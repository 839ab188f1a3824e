<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.btnList = New System.Windows.Forms.Button
        Me.lstPictures = New System.Windows.Forms.ListBox
        Me.picPicture = New System.Windows.Forms.PictureBox
        Me.chkLogon = New System.Windows.Forms.CheckBox
        Me.btnSetWallpaper = New System.Windows.Forms.Button
        Me.btnSetFile = New System.Windows.Forms.Button
        Me.btnAbout = New System.Windows.Forms.Button
        CType(Me.picPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(12, 12)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(468, 20)
        '
        'btnList
        '
        Me.btnList.Location = New System.Drawing.Point(486, 10)
        Me.btnList.Name = "btnList"
        Me.btnList.Size = New System.Drawing.Size(126, 23)
        Me.btnList.Text = "List pictures"
        '
        'lstPictures
        '
        Me.lstPictures.Location = New System.Drawing.Point(12, 40)
        Me.lstPictures.Name = "lstPictures"
        Me.lstPictures.Size = New System.Drawing.Size(200, 316)
        '
        'picPicture
        '
        Me.picPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPicture.Location = New System.Drawing.Point(218, 40)
        Me.picPicture.Name = "picPicture"
        Me.picPicture.Size = New System.Drawing.Size(394, 316)
        Me.picPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        '
        'chkLogon
        '
        Me.chkLogon.Location = New System.Drawing.Point(12, 366)
        Me.chkLogon.Name = "chkLogon"
        Me.chkLogon.Size = New System.Drawing.Size(140, 24)
        Me.chkLogon.Text = "Logon wallpaper"
        '
        'btnSetWallpaper
        '
        Me.btnSetWallpaper.Location = New System.Drawing.Point(158, 366)
        Me.btnSetWallpaper.Name = "btnSetWallpaper"
        Me.btnSetWallpaper.Size = New System.Drawing.Size(150, 23)
        Me.btnSetWallpaper.Text = "Set as wallpaper"
        '
        'btnSetFile
        '
        Me.btnSetFile.Location = New System.Drawing.Point(314, 366)
        Me.btnSetFile.Name = "btnSetFile"
        Me.btnSetFile.Size = New System.Drawing.Size(150, 23)
        Me.btnSetFile.Text = "Set a picture file..."
        '
        'btnAbout
        '
        Me.btnAbout.Location = New System.Drawing.Point(537, 366)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(75, 23)
        Me.btnAbout.Text = "About"
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 401)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.btnList)
        Me.Controls.Add(Me.lstPictures)
        Me.Controls.Add(Me.picPicture)
        Me.Controls.Add(Me.chkLogon)
        Me.Controls.Add(Me.btnSetWallpaper)
        Me.Controls.Add(Me.btnSetFile)
        Me.Controls.Add(Me.btnAbout)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Text = "dradeLio"
        CType(Me.picPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents btnList As System.Windows.Forms.Button
    Friend WithEvents lstPictures As System.Windows.Forms.ListBox
    Friend WithEvents picPicture As System.Windows.Forms.PictureBox
    Friend WithEvents chkLogon As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetWallpaper As System.Windows.Forms.Button
    Friend WithEvents btnSetFile As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button
End Class
