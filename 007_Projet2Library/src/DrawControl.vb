' Applies stored appearance settings to a Windows Forms control, looked up by form name and
' control name in a DataSettings object. libDrawControl sorts the target by type name and paints a
' vertical gradient background when an end colour is stored. It then loads either a background
' image (forms, panels, buttons, group boxes) or a picture (PictureBox) from a path that
' DataSettings resolves. When opacity is requested, DrawImageRecto lowers every pixel's alpha to a
' level taken from the global transparency setting.
Imports System.Drawing
Imports System.Windows.Forms

Public Class DrawControl

    ''' <summary>
    ''' The target is late bound as Object, so members such as Size, BackgroundImage and Image are
    ''' resolved at run time, and a target without one throws there.
    ''' </summary>
    Public Sub libDrawControl(ByVal formName As String, ByVal controlName As String, ByVal oControlTarget As Object, ByVal oDataSettings As DataSettings, ByVal pathAppli As String, ByVal withOpacity As Boolean)

        Dim oImgStream As System.IO.FileStream

        Dim iTransparency As Integer

        Dim iLayout As Integer

        Dim strImgPath As String

        Dim oColorStart As Color
        Dim oColorEnd As Color

        Dim rectGrad As Rectangle

        Dim hrSettings As String

        If IsNothing(oDataSettings) = True Then
            Exit Sub
        End If

        ' A form subclass is reported under its base name, so any derived form matches the Form
        ' case below. Other controls use their own type name, so a subclassed Panel or Button
        ' matches no case.
        If oControlTarget.GetType().BaseType.Name = "Form" Then
            hrSettings = oControlTarget.GetType().BaseType.Name
        Else
            hrSettings = oControlTarget.GetType().Name
        End If

        ' This setting is read before the TextBox check and is later cast to ImageLayout.
        iLayout = CInt(oDataSettings.getSettingsVal(formName, controlName, "BackgroundImageLayout"))

        If hrSettings = "TextBox" Then

            Exit Sub

        End If

        'GRADIENT

        oColorStart = oDataSettings.getSettingsVal(formName, controlName, "StartColor")
        oColorEnd = oDataSettings.getSettingsVal(formName, controlName, "EndColor")

        ' A gradient is drawn only when an end colour is stored. For a Form, Panel, Button or
        ' GroupBox with an image path, the image below replaces this gradient and its Stretch
        ' layout.
        If oColorEnd <> Color.Empty Then

            rectGrad = New Rectangle(0, 0, CInt(oControlTarget.Size.Width), CInt(oControlTarget.Size.Height))

            ' The Bitmap constructor throws for a zero width or height, so such controls get no
            ' gradient.
            If rectGrad.Width > 0 And rectGrad.Height > 0 Then

                Dim g As Graphics
                Dim bi As Bitmap

                g = oControlTarget.CreateGraphics()

                bi = New Bitmap(rectGrad.Width, rectGrad.Height)

                g.Dispose()
                g = Graphics.FromImage(bi)

                Dim lgb As New Drawing2D.LinearGradientBrush(rectGrad, oColorStart, oColorEnd, Drawing2D.LinearGradientMode.Vertical)

                g.FillRectangle(lgb, rectGrad)

                lgb.Dispose()
                g.Dispose()

                oControlTarget.BackgroundImage = bi
                oControlTarget.BackgroundImageLayout = ImageLayout.Stretch

            End If

            rectGrad = Nothing

        End If

        Select Case hrSettings

            Case "Form", "Panel", "Button", "GroupBox"

                strImgPath = oDataSettings.GetImagePath(formName, controlName, "BackgroundImage", pathAppli)

                ' A Nothing path ends the whole method, and only a non-empty path opens a file.
                If IsNothing(strImgPath) = True Then

                    Exit Sub

                End If

                If strImgPath > "" Then

                    oImgStream = New System.IO.FileStream(strImgPath, IO.FileMode.Open, IO.FileAccess.Read)

                    Try

                    If withOpacity = False Then

                        ' Image.FromStream needs its stream for the image's lifetime, so copying
                        ' into a new Bitmap lets the Finally block close the stream.
                        Using oImg As Image = System.Drawing.Image.FromStream(oImgStream)
                            oControlTarget.BackgroundImage = New Bitmap(oImg)
                        End Using

                    Else

                        ' The Transparency setting is a percentage scaled to 0–255: 50 gives
                        ' 127.5, which CInt rounds to the even value 128.
                        iTransparency = CInt(oDataSettings.getSettingsVal("Settings", "BackgroundImage", "Transparency") * 255 / 100)

                        ' DrawImageRecto builds a new bitmap and hands it back through its ByRef
                        ' parameter.
                        DrawImageRecto(oImgStream, iTransparency, oControlTarget.BackgroundImage)

                    End If

                    oControlTarget.BackgroundImageLayout = iLayout

                    Finally
                        oImgStream.Close()
                        oImgStream.Dispose()
                    End Try

                    oImgStream = Nothing

                End If

            Case "PictureBox"

                strImgPath = oDataSettings.GetImagePath(formName, controlName, "Image", pathAppli)

                If IsNothing(strImgPath) = True Then

                    Exit Sub

                End If

                If strImgPath > "" Then

                    oImgStream = New System.IO.FileStream(strImgPath, IO.FileMode.Open, IO.FileAccess.Read)

                    Try
                    Using oImg As Image = System.Drawing.Image.FromStream(oImgStream)
                        oControlTarget.Image = New Bitmap(oImg)
                    End Using

                    Finally
                        oImgStream.Close()
                        oImgStream.Dispose()
                    End Try

                    oImgStream = Nothing

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Always returns True, and failures surface as exceptions.
    ''' </summary>
    Private Function DrawImageRecto(ByVal objImgStream As IO.FileStream, ByVal setTransparency As Integer, ByRef oBackImg As Bitmap) As Boolean

        Dim image As Image

        Dim recSource As Rectangle
        Dim recDest As Rectangle

        Dim g As Graphics

        image = System.Drawing.Image.FromStream(objImgStream)

        'oBackImg receives a new canvas with the size of the image
        oBackImg = New Bitmap(image.Width, image.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        ' At 255 or more no alpha byte could exceed the cap, so the image is copied unchanged.
        If setTransparency >= 255 Then

            ' The unchanged image is copied, so it does not depend on the stream the caller closes.
            oBackImg = New Bitmap(image)

        Else

            recSource = New Rectangle(0, 0, image.Width, image.Height)
            'recSource represents the original drawing dimensions of the image

            recDest = New Rectangle(0, 0, image.Width, image.Height)
            'recDest represents the image destinationsize

            g = Graphics.FromImage(oBackImg)
            g.DrawImage(image, recDest, recSource, GraphicsUnit.Pixel)

            Dim BmData As System.Drawing.Imaging.BitmapData
            BmData = oBackImg.LockBits(recSource, System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            ' Format32bppArgb stores each pixel as four bytes in B, G, R, A order. Stride times
            ' height therefore covers every row, and starting at index 3 with step 4 lands on each
            ' alpha byte.
            Dim bytes As Integer = BmData.Stride * oBackImg.Height
            Dim rgbValues() As Byte = New Byte(bytes - 1) {}

            System.Runtime.InteropServices.Marshal.Copy(BmData.Scan0, rgbValues, 0, bytes)

            ' Converting to Byte throws an OverflowException for a negative level.
            Dim level As Byte = setTransparency

            For i As Integer = 3 To rgbValues.Length - 1 Step 4
                'fait sauter l'element devant recevoir la valeur alpha
                If rgbValues(i) > level Then

                    rgbValues(i) = level
                End If
            Next i

            'Copie le tableau rgbValues dans l'image
            System.Runtime.InteropServices.Marshal.Copy(rgbValues, 0, BmData.Scan0, bytes)

            'Dépose l'image modifiée 
            oBackImg.UnlockBits(BmData)

            recSource = Nothing

            recDest = Nothing

        End If

        ' The source image can be disposed here because oBackImg holds its own pixels in both
        ' branches.
        image.Dispose()
        image = Nothing

        Return True

    End Function

End Class
