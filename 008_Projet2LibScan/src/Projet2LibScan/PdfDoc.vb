' Wraps GdPicture PDF objects for two jobs: merging several in-memory PDFs into one output buffer,
' and rendering pages of a PDF file to thumbnail image bytes. The constructor registers two
' license keys built from its arguments before any document work. Merging runs initToMerge, then
' addPdfToMerge for each slot, then MergePdf, which saves the merged result to memory and passes
' those bytes through ScanHelpers.ConvertPdfPageToImage. Rendering uses the single document in
' myPdfDoc: getPdfImg_Init loads it, getPdfImg_Page renders each page, and getPdfImg_End closes
' it. dispose releases whatever is still held.
Imports GdPicture
Imports Imaging.Utilities

Namespace Projet2LibScan
Public Class PdfDoc

    Private myPdfDoc As GdPicturePDF

    Private bPdfToMerge() As GdPicturePDF
    Private msPdfToMerge As System.IO.MemoryStream

    Public Sub New(ByVal ln1 As String, ByVal ln2 As String)
        myPdfDoc = New GdPicturePDF()
        Dim myLic As New LicenseManager()
        myLic.RegisterKEY(ScanHelpers.BuildThumbnailKey(ln1))
        myLic.RegisterKEY(ScanHelpers.BuildThumbnailKey(ln2))
    End Sub

    Public Sub dispose()
        If (Not IsNothing(myPdfDoc)) Then
            myPdfDoc.CloseDocument()
            myPdfDoc.Dispose()
            myPdfDoc = Nothing
        End If
        If (Not IsNothing(bPdfToMerge)) Then
            For Each pdfToClose As GdPicturePDF In bPdfToMerge
                If (Not IsNothing(pdfToClose)) Then
                    pdfToClose.CloseDocument()
                    pdfToClose.Dispose()
                End If
            Next
            bPdfToMerge = Nothing
        End If
        If Not IsNothing(msPdfToMerge) Then
            msPdfToMerge.Close()
            msPdfToMerge = Nothing
        End If
    End Sub

    'initialisé la table de PDF à fusioner
    Public Function initToMerge(ByVal nbPdfToMerge As Integer) As Boolean
        ' Sizes the table for 1-based slots, so nbPdfToMerge 3 gives indices 0 to 2. This must run
        ' before addPdfToMerge or MergePdf.
        ReDim bPdfToMerge(nbPdfToMerge - 1)
        Return True
    End Function
    'ajout du y-éme. Pdf a la table de PDF à fusioner
    Public Function addPdfToMerge(ByVal numPdf As Integer, ByVal bPdfToMerge() As Byte) As Boolean
        ' The field keeps only the stream from the latest call. MergePdf and dispose close that
        ' one.
        msPdfToMerge = New System.IO.MemoryStream(bPdfToMerge)
        ' numPdf is 1-based, so numPdf 1 fills slot 0. Every slot must be filled before MergePdf
        ' runs.
        Me.bPdfToMerge(numPdf - 1) = New GdPicturePDF
        If (Me.bPdfToMerge(numPdf - 1).LoadFromStream(msPdfToMerge) <> GdPicture.GdPictureStatus.OK) Then Return False

        Return True
    End Function

    'fusionné tous les Pdf, selon le type et la qulaité. de sortie :bPdfOut
    Public Function MergePdf(ByVal PdfCompress As Integer, ByRef bPdfOut() As Byte) As Boolean
        Dim bNewPdf() As Byte
        Dim msNewPdf As System.IO.MemoryStream
        Dim myReaderPdf As System.IO.BinaryReader
        Dim myPdfMain As GdPicturePDF = Nothing

        msNewPdf = New System.IO.MemoryStream
        ' With one PDF there is nothing to merge, so it is saved as is. With more than one, the
        ' first document's MergeDocuments combines the whole table.
        If (bPdfToMerge.Length > 1) Then
            myPdfMain = bPdfToMerge(0).MergeDocuments(bPdfToMerge)
            myPdfMain.SaveToStream(msNewPdf)
        Else
            bPdfToMerge(0).SaveToStream(msNewPdf)
        End If
        ReDim bNewPdf(CInt(msNewPdf.Length - 1))
        myReaderPdf = New System.IO.BinaryReader(msNewPdf)

        'lecture de la stream
        myReaderPdf.BaseStream.Position = 0
        ' Position is reset first because SaveToStream leaves it at the end, and ReadBytes would
        ' then return nothing.
        bNewPdf = myReaderPdf.ReadBytes(CInt(msNewPdf.Length))

        myReaderPdf.Close()
        myReaderPdf = Nothing
        msNewPdf.Close()
        msNewPdf.Dispose()
        msNewPdf = Nothing

        If IsNothing(msPdfToMerge) = False Then
            msPdfToMerge.Close()
            msPdfToMerge = Nothing
        End If

        ' PdfCompress is passed for both quality arguments. The result returns through the ByRef
        ' bPdfOut, and the function returns True on every path that does not throw.
        ScanHelpers.ConvertPdfPageToImage(1.0F, PdfCompress, PdfCompress, bNewPdf, bPdfOut)
        bNewPdf = Nothing
        If (IsNothing(myPdfMain) = False) Then
            myPdfMain.CloseDocument()
            myPdfMain = Nothing
        End If

        Return True
    End Function


    'selection du document à convertir
    Public Function getPdfImg_Init(ByVal pdfFilePath As String) As Integer
        ' If the load fails or throws, the function returns -1. Otherwise it returns the page
        ' count.
        Dim NbPage As Integer = -1

        Try
            'ouverture du document
            If (myPdfDoc.LoadFromFile(pdfFilePath, True) = GdPicture.GdPictureStatus.OK) Then

                'récupération du nombre de page
                NbPage = myPdfDoc.GetPageCount()
            End If
        Catch ex As Exception

        End Try

        Return NbPage
    End Function

    'convertir la page numPage en image
    Public Function getPdfImg_Page(ByVal numPage As Integer, ByRef bPageImg() As Byte) As Boolean
        Dim imgLength As Integer
        Dim imgID As Integer
        Dim bResult As Boolean = False
        Dim size As Integer = 200
        Dim myImaging As New GdPicture.GdPictureImaging()

        Try
            'selection de la page
            If (myPdfDoc.SelectPage(numPage) = True) Then

                'converison the page en image
                imgID = myPdfDoc.RenderPageToGdPictureImage(size, True)

                'Compression de l'image pour la vignette
                Dim saveStatus As GdPicture.GdPictureStatus = myImaging.SaveAsByteArray(imgID, bPageImg, imgLength, CType(7, GdPicture.DocumentFormat), 4)

                'libération de l'image
                myImaging.ReleaseGdPictureImage(imgID)

                bResult = (saveStatus = GdPicture.GdPictureStatus.OK)
            End If
        Catch ex As Exception

        End Try

        myImaging.Dispose()
        myImaging = Nothing
        Return bResult
    End Function

    'fin de la convenrtion du Pdf en image
    Public Function getPdfImg_End() As Boolean
        Try
            myPdfDoc.CloseDocument()
            ' After this, dispose skips the main document. A later getPdfImg_Init hits Nothing
            ' inside its Try and returns -1.
            myPdfDoc = Nothing

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
End Namespace
