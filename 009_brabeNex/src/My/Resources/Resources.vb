Namespace My.Resources

    ' The members of the resource module that its designer part lacks.
    Partial Friend Module Resources

        ' Hidden string: its text is not in the repository and is not decoded.
        Friend Function LookupString(ByVal id As Integer) As String
            Return String.Empty
        End Function

        ' Set-up of the hidden-string look-up: nothing to prepare, since no string is decoded.
        Friend Sub InitializeResolver()
        End Sub

        Friend ReadOnly Property PdfLicense() As Byte()
            Get
                Return CType(ResourceManager.GetObject("PdfLicense", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property LoadingBackground() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LoadingBackground", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend Sub SetColors(ByVal control As Control, ByVal color As Color, ByVal key1 As Integer, ByVal key2 As Integer)
            If (key1 Xor key2) = 26 Then
                control.ForeColor = color
            Else
                control.BackColor = color
            End If
        End Sub

        ''' <summary>
        ''' Logs out when the form closes, and releases the client once it is closed.
        ''' </summary>
        Friend Sub ReleaseMail(ByVal mail As Projet2LibMAil.WebMail, ByVal key1 As Integer, ByVal key2 As Integer)
            If (key1 Xor key2) = 96 Then
                mail.disConnect()
            Else
                mail.dispose()
            End If
        End Sub

        Friend Function LoadLicenses(ByVal pdf As Projet2LibPdf.PdfFile, ByVal licence As IO.Stream, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return pdf.setLicenses(licence)
        End Function

        Friend Function ToInt(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Return CInt(value)
        End Function

    End Module

End Namespace
