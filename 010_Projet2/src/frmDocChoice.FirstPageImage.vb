' Returns the first-page image bytes of a temporary document file for a given mode, delegating
' entirely to the document object.
Imports System.Data.SqlClient
Imports Projet2Library
Imports Projet2.Outil
Imports Projet2Library.ModelTModeleLigneAffectation
Imports BaseObjetsGraphiques


Partial Public Class frmDocChoice
    Inherits System.Windows.Forms.Form

    Friend Shared Function getImageInSearchDocFiles(ByVal doc As Projet2Library.DataDocFileTemp, ByVal codeMode As Integer, ByVal checkValue1 As Integer, ByVal checkValue2 As Integer) As Byte()

        ' Fails with NullReferenceException when doc is Nothing.
        Return doc.getFirstPageImg(codeMode)

    End Function
End Class
