' Turns a document supplied as bytes into converted output bytes by driving a late-bound
' automation object created with CreateObject. The input is written to a temporary file, loaded
' through a second object obtained from the first, saved under a derived output path with filter
' properties, closed, and read back as bytes. Three public wrappers pick the format string that
' selects the save filter; one of them also enables a per-sheet pass before saving. The automation
' objects and the loaded document live in fields, so calls on one instance share them, and Dispose
' and unlockFile close whatever document a field still holds. convert cleans up in its Finally
' block by releasing both automation objects and deleting the input and output files.
Imports System.IO

Public Class OfficeToPdfConverter
    ''' <summary>
    ''' Automation root created by CreateObject. ObjAspose is obtained from it, and convert and
    ''' OpenCloseFile release both by calling the same method on each.
    ''' </summary>
    Dim automat As Object = Nothing
    Dim ObjAspose As Object = Nothing
    ''' <summary>
    ''' Currently loaded document. It is set back to Nothing after each close so that a Finally
    ''' block or Dispose does not close it a second time.
    ''' </summary>
    Dim pdfDocument As Object = Nothing
    Dim sheet As Object = Nothing
    Dim tempDirPdf As String
    Sub New(tempDirPdf As String)
        Me.tempDirPdf = tempDirPdf
    End Sub
    'Libérék la mémoire
    Public Sub Dispose()
        ' Closes the held document with the same method and argument convert uses, then drops the
        ' references. Any exception is swallowed, so Dispose does not throw.
        Try
            If Not IsNothing(pdfDocument) Then
                CallByName(pdfDocument, My.MyApplication.LookupString(1111907672), CallType.Method, True)
                pdfDocument = Nothing
            End If
            If Not IsNothing(automat) Then
                automat = Nothing
            End If
            If Not IsNothing(ObjAspose) Then
                ObjAspose = Nothing
            End If
        Catch ex As Exception

        End Try

    End Sub
    'ouvre le fichiers 
    Public Function convertOdtToPdf(ByVal bFile As Byte(), ByVal unzipFileName As String, ByRef pPdf As Byte()) As Boolean
        ' The three wrappers differ only in the looked-up format string they pass to convert. The
        ' value passed by convertOdsToPdf also triggers the sheet pass inside convert.
        Return convert(bFile, unzipFileName, My.MyApplication.LookupString(1111907673), pPdf)
    End Function
    Public Function convertOdsToPdf(ByVal bFile As Byte(), ByVal unzipFileName As String, ByRef pPdf As Byte()) As Boolean
        Return convert(bFile, unzipFileName, My.MyApplication.LookupString(1111907674), pPdf)
    End Function
    Public Function convertOdpToPdf(ByVal bFile As Byte(), ByVal unzipFileName As String, ByRef pPdf As Byte()) As Boolean

        Return convert(bFile, unzipFileName, My.MyApplication.LookupString(1111907675), pPdf)
    End Function
    Private Function convert(ByVal bFile As Byte(), ByVal unzipFileName As String, ByVal extensionFileToPdf As String, ByRef pConvert As Byte()) As Boolean
        ' Starts as the looked-up string also used in the deletion checks, so the Finally block
        ' has a value even if the output path is never built.
        Dim tempFileOutputPdf As String = My.MyApplication.LookupString(1111907676)
        ' If the bytes cannot be written, the function returns False before any automation object
        ' is created.
        If convertByteToFile(bFile, unzipFileName) Then
            Try
                ' Both objects are stored in fields so the Finally block can release them
                ' whichever step fails.
                automat = CreateObject(My.MyApplication.LookupString(1111907677), My.MyApplication.LookupString(1111907676))
                ObjAspose = CallByName(automat, My.MyApplication.LookupString(1111907678), CallType.Get, My.MyApplication.LookupString(1111907679))

                ' Two property structs built by MakePropertyValue, both set to True, passed as the
                ' last argument of the load call.
                Dim loadProps(1) As Object
                loadProps(0) = MakePropertyValue(My.MyApplication.LookupString(1111907648), True)
                loadProps(1) = MakePropertyValue(My.MyApplication.LookupString(1111907649), True)
                ' Loads the temporary file by URL. ConvertToUrl rewrites the path before it is
                ' passed.
                pdfDocument = CallByName(ObjAspose, My.MyApplication.LookupString(1111907650), CallType.Get,
                                ConvertToUrl(unzipFileName),
                                My.MyApplication.LookupString(1111907651),
                                0,
                                loadProps)

                ' Runs only when the format string equals the one convertOdsToPdf passes.
                If extensionFileToPdf = My.MyApplication.LookupString(1111907674) Then
                    sheet = CallByName(pdfDocument, My.MyApplication.LookupString(1111907678), CallType.Get, My.MyApplication.LookupString(1111907652))
                    ' The loop bound is a count read from the document's collection. i is an
                    ' Object because each value is passed back through CallByName to fetch the
                    ' sheet by index.
                    For i As Object = 0 To CallByName(CallByName(pdfDocument, My.MyApplication.LookupString(1111907653), CallType.Get), My.MyApplication.LookupString(1111907654), CallType.Get) - 1
                        sheet = CallByName(CallByName(pdfDocument, My.MyApplication.LookupString(1111907653), CallType.Get), My.MyApplication.LookupString(1111907655), CallType.Get, i)
                        ' UBound + 1 gives the element count: three areas give UBound 2 and a
                        ' count of 3, while an empty array gives UBound -1 and a count of 0. Only
                        ' sheets with no areas get the property set to True.
                        Dim printAreaCount As Long = UBound(CType(CallByName(sheet, My.MyApplication.LookupString(1111907656), CallType.Get), Array), 1) + 1
                        If printAreaCount = 0 Then
                            CallByName(sheet, My.MyApplication.LookupString(1111907657), CallType.Let, True)
                        End If
                    Next
                End If

                ' The output path joins two parts of the input path from GetPathPart with the same
                ' looked-up separator that ConvertToUrl replaces, then appends a looked-up suffix.
                tempFileOutputPdf = Global.Helpers.AppHelpers.GetPathPart(unzipFileName, 582, 519) &
                                    My.MyApplication.LookupString(1111907658) &
                                    Global.Helpers.AppHelpers.GetPathPart(unzipFileName, 295, 357) &
                                    My.MyApplication.LookupString(1111907659)

                '--------Save Pdf Options for preserve file format----------
                Dim filterProps(1) As Object
                ' The format string chosen by the public wrapper becomes the first filter
                ' property; the second is the number 1.
                filterProps(0) = MakePropertyValue(My.MyApplication.LookupString(1111907660), extensionFileToPdf)
                filterProps(1) = MakePropertyValue(My.MyApplication.LookupString(1111907661), 1)
                CallByName(pdfDocument, My.MyApplication.LookupString(1111907662), CallType.Method, ConvertToUrl(tempFileOutputPdf), filterProps)

                ' Closing before the read releases the saved file. Setting the field to Nothing
                ' keeps the Finally block from closing it again.
                CallByName(pdfDocument, My.MyApplication.LookupString(1111907672), CallType.Method, True)
                pdfDocument = Nothing

                ' If the read back fails, convertFileToByte returns Nothing, so pConvert can be
                ' Nothing while convert still reports True.
                pConvert = convertFileToByte(tempFileOutputPdf)
                convert = True
            Catch ex As Exception

                convert = False
            Finally
                ' Reached on the error path when the save or the sheet pass failed after the
                ' document was loaded.
                If Not IsNothing(pdfDocument) Then
                    CallByName(pdfDocument, My.MyApplication.LookupString(1111907672), CallType.Method, True)
                    pdfDocument = Nothing
                End If
                ' Each release has its own Try, so one failure does not skip the other release or
                ' the file deletion.
                Try
                    CallByName(ObjAspose, My.MyApplication.LookupString(1111907663), CallType.Method)
                Catch
                End Try
                Try
                    CallByName(automat, My.MyApplication.LookupString(1111907663), CallType.Method)
                Catch
                End Try
                Try
                    ' Dir returns a name only for an existing file. Each file is deleted only when
                    ' that result compares greater than the looked-up string also used to
                    ' initialize the output path.
                    If Dir(unzipFileName) > My.MyApplication.LookupString(1111907676) Then
                        Kill(unzipFileName)
                    End If
                    If Dir(tempFileOutputPdf) > My.MyApplication.LookupString(1111907676) Then
                        Kill(tempFileOutputPdf)
                    End If

                Catch ex As Exception

                End Try

            End Try
        Else
            Return False
        End If

    End Function
    'unlock file 
    Public Function unlockFile(ByVal FileName As String) As Boolean
        ' Requires FileName to exist but never opens it. It closes whatever document the field
        ' holds, so if none is held CallByName throws and the result is False.
        If Dir(FileName, 0) > My.MyApplication.LookupString(1111907676) Then
            Try
                CallByName(pdfDocument, My.MyApplication.LookupString(1111907672), CallType.Method, True)

                Return True
            Catch ex As Exception
                unlockFile = False
            Finally
                ' The reference is dropped in every case, even when closing failed.
                If Not IsNothing(pdfDocument) Then
                    pdfDocument = Nothing
                End If
            End Try
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Opens and immediately closes the file with a fresh automation object, using only the first
    ''' load property. True means both steps succeeded; either way, both objects are released.
    ''' </summary>
    Public Function OpenCloseFile(ByVal FileName As String) As Boolean
        If Dir(FileName, 0) > My.MyApplication.LookupString(1111907676) Then
            Try
                automat = CreateObject(My.MyApplication.LookupString(1111907677), My.MyApplication.LookupString(1111907676))
                ObjAspose = CallByName(automat, My.MyApplication.LookupString(1111907678), CallType.Get, My.MyApplication.LookupString(1111907679))
                Dim loadProps(0) As Object
                loadProps(0) = MakePropertyValue(My.MyApplication.LookupString(1111907648), True)
                pdfDocument = CallByName(ObjAspose, My.MyApplication.LookupString(1111907650), CallType.Get,
                                ConvertToUrl(FileName),
                                My.MyApplication.LookupString(1111907651),
                                0,
                                loadProps)
                CallByName(pdfDocument, My.MyApplication.LookupString(1111907672), CallType.Method, True)
                pdfDocument = Nothing
                Try
                    CallByName(ObjAspose, My.MyApplication.LookupString(1111907663), CallType.Method)
                Catch
                End Try
                Try
                    CallByName(automat, My.MyApplication.LookupString(1111907663), CallType.Method)
                Catch ex As Exception

                End Try
                Return True
            Catch ex As Exception

                ' Performs the same releases as the success path, so a failed load does not leave
                ' the objects held.
                Try
                    CallByName(ObjAspose, My.MyApplication.LookupString(1111907663), CallType.Method)
                Catch
                End Try
                Try
                    CallByName(automat, My.MyApplication.LookupString(1111907663), CallType.Method)
                Catch
                End Try
                Return False
            End Try
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Replaces every occurrence of the looked-up separator with another looked-up string, then
    ''' adds a looked-up prefix to form the URL passed to the load and save calls.
    ''' </summary>
    Private Function ConvertToUrl(ByVal file As String) As Object
        Dim url As String = file
        url = Replace(url, My.MyApplication.LookupString(1111907658), My.MyApplication.LookupString(1111907696))
        Return My.MyApplication.LookupString(1111907697) & url
    End Function
    Private Function MakePropertyValue(ByVal propertyName As Object, ByVal propertyValue As Object) As Object
        ' A new automation object is created on each call, so building loadProps or filterProps
        ' creates one per property.
        Dim serviceManager As Object = CreateObject(My.MyApplication.LookupString(1111907677), My.MyApplication.LookupString(1111907676))
        Dim propertyStruct As Object = CallByName(serviceManager, My.MyApplication.LookupString(1111907698), CallType.Get, My.MyApplication.LookupString(1111907699))
        ' Sets the struct's two properties, name and then value, and returns the struct for use in
        ' an Object array.
        CallByName(propertyStruct, My.MyApplication.LookupString(1111907700), CallType.Let, propertyName)
        CallByName(propertyStruct, My.MyApplication.LookupString(1111907701), CallType.Let, propertyValue)
        Return propertyStruct
    End Function

    Public Function convertByteToFile(ByVal bFile As Byte(), ByVal fileName As String) As Boolean
        Dim docStream As FileStream = Nothing
        Dim nwriter As BinaryWriter
        Try
            ' Create replaces an existing file instead of failing.
            docStream = New FileStream(fileName, FileMode.Create, FileAccess.Write)
            nwriter = New BinaryWriter(docStream)
            nwriter.Write(bFile)
            nwriter.Flush()
            nwriter.Close()
            docStream.Close()
            Return True
        Catch ex As Exception
            Return False
        Finally
            ' Close on an already closed stream does nothing, so this close only matters when a
            ' write throws.
            If docStream IsNot Nothing Then
                Try
                    docStream.Close()
                Catch
                End Try
            End If
        End Try
    End Function
    Public Function convertFileToByte(ByVal fileName As String) As Byte()
        Dim tempData As Byte()
        Dim docStream As FileStream = Nothing
        Try
            docStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' ReDim takes the upper bound, so Length - 1 gives Length bytes. A 10-byte file gets
            ' indices 0 to 9, and an empty file gets a zero-length array.
            ReDim tempData((docStream.Length - 1))
            docStream.Read(tempData, 0, CInt(docStream.Length))
            docStream.Close()
            Return tempData
        Catch ex As Exception
            ' Returns Nothing when the file cannot be opened or read, including lengths too large
            ' for the array or for CInt.
            Return Nothing
        Finally
            If docStream IsNot Nothing Then
                Try
                    docStream.Close()
                Catch
                End Try
            End If
        End Try
    End Function
End Class
