' Builds a QR code image from the text box content and shows it in the picture box, optionally
' centring a logo over it. The logo path lives in txtImagePath, and Panel1.BackColor doubles as
' the fill colour drawn behind the logo when chkFillColour is checked. Save As stays disabled
' until a code has been generated, then writes the current picture as JPEG.
Imports System.IO
Imports MessagingToolkit.QRCode.Codec
Imports MessagingToolkit.QRCode.Codec.Util
Public Class QRCodeGenerator

    Private Sub btnFindImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFindImage.Click
        Dim opnFile As OpenFileDialog = New OpenFileDialog

        opnFile.Filter = "Image Files(*.BMP;*.JPG;*.GIF;*.PNG)|*.BMP;*.JPG;*.GIF;*.PNG"

        If opnFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtImagePath.Text = opnFile.FileName
        End If

    End Sub

    Private Sub btnRemovePath_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemovePath.Click
        txtImagePath.Text = ""
    End Sub

    Private Sub btnGenerate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGenerate.Click
        Dim qrEncoder As QRCodeEncoder = New QRCodeEncoder()

        ' Highest error correction level, so the code can still be read with its centre covered by
        ' the logo.
        qrEncoder.QRCodeErrorCorrect = QRCodeEncoder.ERROR_CORRECTION.H
        ' Each QR module is drawn 10 pixels wide.
        qrEncoder.QRCodeScale = 10
        Dim img As Bitmap = qrEncoder.Encode(txtQRContent.Text)

        Dim gfx As Graphics = Graphics.FromImage(img)

        If txtImagePath.Text <> "" Then

            ' The logo must fit a square a quarter of the code's width: for a 330-pixel code, 330
            ' / 4 = 82.5, which integer conversion rounds to 82. ResizeImage disposes the loaded
            ' file image.
            Dim logo As Bitmap = ResizeImage(Image.FromFile(txtImagePath.Text), img.Width / 4, img.Width / 4, False)

            ' Centres the logo: a 330-pixel code with an 82-pixel logo gives 165 - 41 = 124.
            Dim positionLeft As Integer = img.Width / 2 - logo.Width / 2
            Dim positionTop As Integer = img.Height / 2 - logo.Height / 2

            ' Painting the panel colour first keeps QR modules from showing through transparent
            ' parts of the logo.
            If (chkFillColour.Checked = True) Then
                Dim canvas As SolidBrush = New SolidBrush(Panel1.BackColor)
                gfx.FillRectangle(canvas, positionLeft, positionTop, logo.Width, logo.Height)
                canvas.Dispose()
            End If

            gfx.DrawImage(logo, _
                  New Point(positionLeft, positionTop))
            logo.Dispose()

        End If

        gfx.Dispose()

        ' The old image is disposed only after the new one is assigned, so the picture box never
        ' holds a disposed image.
        Dim oldImage As Image = PictureBox1.Image
        PictureBox1.Image = img
        If oldImage IsNot Nothing Then oldImage.Dispose()
        ' Enabled here because the save handler reads PictureBox1.Image.
        btnSaveAs.Enabled = True
    End Sub

    ''' <summary>
    ''' Scales to NewWidth while keeping the aspect ratio, then shrinks to MaxHeight if needed.
    ''' Fitting 400x200 into 82x82 gives a height of 41, so 82x41. For 200x400 the height of 164 is
    ''' too tall, giving 41x82.
    ''' </summary>
    Function ResizeImage(ByVal OriginalImage As Image, ByVal NewWidth As Integer, ByVal MaxHeight As Integer, ByVal OnlyResizeIfWider As Boolean) As Image

        'Flip Randomly - not necessary for anything now
        OriginalImage.RotateFlip(RotateFlipType.Rotate180FlipNone)

        'Flip back again - so the original imageStream is left as is.
        OriginalImage.RotateFlip(RotateFlipType.Rotate180FlipNone)

        'If OnlyResizeIfWider is TRUE, then images that aren't as wide as the NewWidth variable will maintain their original width.
        If OnlyResizeIfWider And OriginalImage.Width <= NewWidth Then
            NewWidth = OriginalImage.Width
        End If

        'Get a new height based on the new width and the image's original width / height ratio
        Dim NewHeight As Integer = OriginalImage.Height * NewWidth / OriginalImage.Width

        'If the height is taller than MaxHeight, resize so it FITS within MaxHeight
        If NewHeight > MaxHeight Then
            NewWidth = OriginalImage.Width * MaxHeight / OriginalImage.Height
            NewHeight = MaxHeight
        End If

        'Result is your new image.
        Dim ResultImage As Image = OriginalImage.GetThumbnailImage(NewWidth, NewHeight, Nothing, IntPtr.Zero)

        ' The caller's image is disposed here and must not be used afterwards.
        OriginalImage.Dispose()
        Return ResultImage

    End Function

    Private Sub btnSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveAs.Click
        Dim saveFilDialog As SaveFileDialog = New SaveFileDialog
        Dim imageFormat As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Jpeg

        saveFilDialog.Filter = "JPG File(*.JPG)|*.JPG"

        ' The image is always encoded as JPEG, whatever extension is typed, and then opened in the
        ' application associated with the file.
        If saveFilDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            PictureBox1.Image.Save(saveFilDialog.FileName, imageFormat)
            Process.Start(saveFilDialog.FileName)
        End If

    End Sub


    ''' <summary>
    ''' The panel acts as the colour picker, but only while the logo fill is enabled.
    ''' </summary>
    Private Sub Panel1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Panel1.MouseClick

        If chkFillColour.Checked = True Then
            ColorDialog1.Color = Panel1.BackColor

            If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Panel1.BackColor = ColorDialog1.Color
            End If
        End If

    End Sub

    Private Sub chkFillColour_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkFillColour.CheckedChanged
        If chkFillColour.Checked = True Then
            ' Turning the fill on restores the colour last chosen in the dialog.
            Panel1.BackColor = ColorDialog1.Color
        Else
            Panel1.BackColor = SystemColors.Control
        End If
    End Sub

End Class
