Imports System.Drawing.Drawing2D

''' <summary>
''' The rounded look of the program's small windows (dlgInfoProgress).
''' </summary>
Module MRenderer

    ''' <summary>
    ''' Sets the icon and clips the form to a rectangle with rounded corners of 10 pixels, kept
    ''' when the form is resized.
    ''' </summary>
    Public Sub RoundMainForm(ByVal frm As Form, ByVal icon As Icon)
        frm.Icon = icon
        roundRegion(frm, EventArgs.Empty)
        AddHandler frm.Resize, AddressOf roundRegion
    End Sub

    Private Sub roundRegion(ByVal sender As Object, ByVal e As EventArgs)
        Dim frm As Form = CType(sender, Form)
        Const d As Integer = 20
        Using path As New GraphicsPath
            path.AddArc(0, 0, d, d, 180, 90)
            path.AddArc(frm.Width - d, 0, d, d, 270, 90)
            path.AddArc(frm.Width - d, frm.Height - d, d, d, 0, 90)
            path.AddArc(0, frm.Height - d, d, d, 90, 90)
            path.CloseFigure()
            frm.Region = New Region(path)
        End Using
    End Sub

End Module
