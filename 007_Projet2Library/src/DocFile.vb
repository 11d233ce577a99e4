' Wraps one document file from intake through storage and back out: it holds the file's folder,
' name, dates, numeric type code and extracted text, and it moves the content between disk,
' memory, compressed blobs and database rows. The intake methods read the file, set fileTypeNum
' with getFileType, convert to PDF on a worker thread with a per-type time limit, render a
' first-page JPEG, extract text and compress the results. They then stage a row in DataDocFileTemp
' or write DataDoc, DataDocFile and DataDocImg rows directly. The read methods load a stored row,
' decompress it and rebuild or reuse a PDF. Call order matters because the instance fields are
' shared state: a conversion reads fileTypeNum and can rewrite docFilename, fileTypeNum, sender
' and recipient, and later inserts read those fields.
Imports System.IO
Imports Projet2LibScan
Imports System.Windows.Forms
Imports System.Threading

Public Class DocFile

    ''' <summary>
    ''' Neither value is read here except to pass it unchanged to each new ImgDoc, so every image,
    ''' text and PDF-rotation call depends on it being set in the constructor.
    ''' </summary>
    Private GdLn1 As String
    Private GdLn2 As String
    ''' <summary>
    ''' Passed, together with zipPwd, to every Projet2LibZip.FileZip this class creates. The
    ''' constructors that leave it unset cannot be followed by compression or decompression calls
    ''' that need it.
    ''' </summary>
    Private zipLx As String
    ''' <summary>
    ''' Folder part of the current file, without a trailing backslash. filePathName and the date
    ''' setters put the backslash back. It is empty when the path had no backslash at all.
    ''' </summary>
    Private DirFile As String
    ''' <summary>
    ''' Bare file name with extension. getFileType reads its extension, and convertFileToPdf may
    ''' replace it with an .ODS, .ODP or .ODT name when the second conversion attempt succeeds. The
    ''' inserts that follow store it in its changed form.
    ''' </summary>
    Private docFilename As String
    ''' <summary>
    ''' Numeric type code that drives the whole pipeline: the converter and time limit in
    ''' convertFileToPdf and convertWorker, and whether a PDF copy is kept (12, 15 and 22 only). It
    ''' is set by getFileType, by a caller's FileType override, or from a database row's idFileType.
    ''' </summary>
    Private fileTypeNum As Integer
    Private docIdTDoc As Integer
    ''' <summary>
    ''' Password handed both to the FileZip constructor and to each zip or unzip call.
    ''' </summary>
    Private zipPwd As String
    ''' <summary>
    ''' Folder where convertFileToPdf places the temporary file path handed to the
    ''' OfficeToPdfConverter. The worker deletes that file after each conversion.
    ''' </summary>
    Private DirTemp As String
    ''' <summary>
    ''' Kept no later than fileMajDate by the constructors and setFileDoc. The explicit setters can
    ''' break that order.
    ''' </summary>
    Private fileCreaDate As Date
    Private fileMajDate As Date
    ''' <summary>
    ''' Text pulled from the last converted PDF. The staging inserts store it, and rotateDocFileTemp
    ''' writes whatever it holds at that moment.
    ''' </summary>
    Private textFile As String
    Private Db As String
    Private CultureName As String
    ''' <summary>
    ''' Handed to ImgDoc.getPdfaFromPdf as the OCR dictionary folder.
    ''' </summary>
    Private PathDictionary As String
    ''' <summary>
    ''' Set to True as the worker's last step. runConvertThread polls it to know when convertResult
    ''' is ready.
    ''' </summary>
    Private convertDone As Boolean
    ''' <summary>
    ''' Mail sender stored with the document. runConvertThread overwrites it with the value passed
    ''' for each conversion, which is Nothing for the convertToPdf overloads that take no sender.
    ''' </summary>
    Private sender As String
    Private recipient As String
    ''' <summary>
    ''' Input bytes for the worker thread. ThreadStart takes no arguments, so convertSource,
    ''' convertFileName, convertAction and convertResult carry the call's data between
    ''' runConvertThread and convertWorker.
    ''' </summary>
    Private convertSource() As Byte
    Private convertResult() As Byte
    Private convertFileName As String
    ''' <summary>
    ''' Held as Object and compared with 1 and 2 in convertWorker. It selects the first attempt (1)
    ''' or the OfficeToPdfConverter retry (2).
    ''' </summary>
    Private convertAction As Object
    ''' <summary>
    ''' Created lazily by convertFileToPdf the first time an ODF type or the retry needs it, then
    ''' reused for later conversions. dispose releases it.
    ''' </summary>
    Private coo As Projet2LibPdf.OfficeToPdfConverter
    ''' <summary>
    ''' Shared delegate: runConvertThread builds a new Thread from it for every conversion, because
    ''' a Thread object can only be started once.
    ''' </summary>
    Private convertThreadStart As ThreadStart = New ThreadStart(AddressOf convertWorker)
    Private convertThread As Thread = New Thread(convertThreadStart)

    ''' <summary>
    ''' Leaves zipLx, DirTemp and both dates unset. The compression, conversion and date-writing
    ''' methods read those fields, so this form fits lookups such as getFile, getNotes or
    ''' deleteDocFile.
    ''' </summary>
    Public Sub New(ConnectionString As String, GdLn1 As String, GdLn2 As String, cultureName As String, DictionaryPath As String)
        Db = ConnectionString
        Me.GdLn1 = GdLn1
        Me.GdLn2 = GdLn2
        DirFile = ""
        docFilename = ""
        zipPwd = ""
        Me.CultureName = cultureName
        Me.PathDictionary = DictionaryPath
    End Sub

    ''' <summary>
    ''' File name and folder start empty. setFileDoc, setFileNAme or a database read must fill them
    ''' before any method that reads the file or stores its name.
    ''' </summary>
    Public Sub New(ConnectionString As String, GdLn1 As String, GdLn2 As String, lx As String, tempDirPdf As String, pwdZip As String, cultureName As String, DictionaryPath As String)
        Db = ConnectionString
        Me.GdLn1 = GdLn1
        Me.GdLn2 = GdLn2
        Me.zipLx = lx
        Me.DirTemp = tempDirPdf
        DirFile = ""
        docFilename = ""
        zipPwd = pwdZip
        Me.CultureName = cultureName
        Me.PathDictionary = DictionaryPath
    End Sub

    ''' <summary>
    ''' Dates are taken from the file on disk at vpath joined to vname with a backslash.
    ''' </summary>
    Public Sub New(ConnectionString As String, GdLn1 As String, GdLn2 As String, lx As String, tempDirPdf As String, vpath As String, vname As String, pwdZip As String, cultureName As String, DictionaryPath As String)
        Db = ConnectionString
        Me.GdLn1 = GdLn1
        Me.GdLn2 = GdLn2
        Me.zipLx = lx
        Me.DirTemp = tempDirPdf
        Me.DirFile = vpath
        Me.docFilename = vname
        zipPwd = pwdZip
        Me.CultureName = cultureName
        Me.PathDictionary = DictionaryPath
        Me.fileCreaDate = CType(File.GetCreationTime(vpath & "\" & vname), Date)
        Me.fileMajDate = CType(File.GetLastWriteTime(vpath & "\" & vname), Date)
        ' A creation time later than the last write time is pulled back to the write time. For
        ' example, created 10:00 and written 09:00 gives 09:00 for both, so creation never follows
        ' the update.
        If Me.fileCreaDate.CompareTo(Me.fileMajDate) > 0 Then Me.fileCreaDate = CType(File.GetLastWriteTime(vpath & "\" & vname), Date)
    End Sub

    Public Sub New(ConnectionString As String, GdLn1 As String, GdLn2 As String, lx As String, tempDirPdf As String, vpathname As String, pwdZip As String, cultureName As String, DictionaryPath As String)
        Db = ConnectionString
        Me.GdLn1 = GdLn1
        Me.GdLn2 = GdLn2
        Me.zipLx = lx
        Me.DirTemp = tempDirPdf
        Me.CultureName = cultureName
        Me.PathDictionary = DictionaryPath
        ' Finds the last backslash by repeated InStr from just past the previous hit. For
        ' "C:\in\a.pdf" the hits are 3 and then 6, the next search returns 0, and i ends at 6, so
        ' DirFile becomes "C:\in".
        Dim i As Integer = 0
        Dim j As Integer = 1
        Do While j > 0
            j = InStr(i + 1, vpathname, "\")
            If j > 0 Then i = j
        Loop
        If i > 0 Then
            Me.DirFile = Mid(vpathname, 1, i - 1)
            Me.docFilename = Mid(vpathname, i + 1, InStrRev(vpathname, vbNullString) - i)
        Else
            ' A bare name with no backslash keeps an empty folder, so filePathName later becomes
            ' "\" followed by the name.
            Me.DirFile = ""
            Me.docFilename = vpathname
        End If
        zipPwd = pwdZip

        ' A path that File rejects, such as an empty string, throws here. The exception is
        ' swallowed and both dates keep their default Date value.
        Try
            Me.fileCreaDate = CType(File.GetCreationTime(vpathname), Date)
            Me.fileMajDate = CType(File.GetLastWriteTime(vpathname), Date)
            If Me.fileCreaDate.CompareTo(Me.fileMajDate) > 0 Then Me.fileCreaDate = CType(File.GetLastWriteTime(vpathname), Date)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Points the instance at another file on disk and re-reads its dates. Same last-backslash
    ''' split as the constructor, so "D:\scan\f.docx" gives folder "D:\scan" and name "f.docx".
    ''' </summary>
    Public Sub setFileDoc(ByVal vpathname As String)
        Dim i As Integer = 0
        Dim j As Integer = 1
        Do While j > 0
            j = InStr(i + 1, vpathname, "\")
            If j > 0 Then
                i = j
            End If
        Loop
        If i > 0 Then
            Me.DirFile = Mid(vpathname, 1, i - 1)
            ' Without a length argument Mid returns everything after the last backslash.
            Me.docFilename = Mid(vpathname, i + 1)
        Else
            Me.DirFile = ""
            Me.docFilename = vpathname
        End If
        ' As in the constructor, errors leave the dates untouched, so a failed read keeps the
        ' previous file's dates, not the defaults.
        Try
            Me.fileCreaDate = CType(File.GetCreationTime(vpathname), Date)
            Me.fileMajDate = CType(File.GetLastWriteTime(vpathname), Date)
            If Me.fileCreaDate.CompareTo(Me.fileMajDate) > 0 Then Me.fileCreaDate = CType(File.GetLastWriteTime(vpathname), Date)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the cached strings and dates and releases coo. coo is the only member on which
    ''' Dispose is called.
    ''' </summary>
    Public Sub dispose()
        If Not IsNothing(fileCreaDate) Then
            fileCreaDate = Nothing
        End If
        If Not IsNothing(fileMajDate) Then
            fileMajDate = Nothing
        End If
        If Not IsNothing(sender) Then
            sender = Nothing
        End If
        If Not IsNothing(recipient) Then
            recipient = Nothing
        End If
        If Not IsNothing(textFile) Then
            textFile = Nothing
        End If
        If Not IsNothing(coo) Then
            coo.Dispose()
            coo = Nothing
        End If
    End Sub

#Region "Propries"
    ''' <summary>
    ''' Setting this changes only the folder. Unlike setFileDoc, it does not re-read the file dates.
    ''' </summary>
    Public Property filePath() As String
        Get
            filePath = Me.DirFile
        End Get
        Set(ByVal Value As String)
            DirFile = Value
        End Set
    End Property

    Public Property fileName() As String
        Get
            fileName = docFilename
        End Get

        Set(ByVal Value As String)
            docFilename = Value
        End Set
    End Property

    ''' <summary>
    ''' Joins folder and name with one backslash. convertFileToBytes and getFileSize read this path.
    ''' </summary>
    Public ReadOnly Property filePathName() As String
        Get
            filePathName = Me.DirFile & "\" & docFilename
        End Get
    End Property

    ''' <summary>
    ''' fileTypeNum as a string. addChangeMail, addNewPJ and replaceFile turn it back with CDbl and
    ''' CInt right after getFileType has set it.
    ''' </summary>
    Public ReadOnly Property fileType() As String
        Get
            fileType = CStr(fileTypeNum)
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 unless Dir finds something at filePathName, so a missing file reads as -1 rather
    ''' than throwing. Otherwise returns the byte length from FileInfo.
    ''' </summary>
    Public Function getFileSize() As Long
        getFileSize = -1
        If filePathName > "" Then
            If Dir(filePathName, FileAttribute.Normal) > "" Then
                Dim f As New FileInfo(filePathName)
                getFileSize = f.Length
                f = Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Upper-cases the extension so that "Report.Docx" and "report.DOCX" both map to 15. A name
    ''' without an extension gives 12, and any unlisted extension gives 0. The result is written to
    ''' fileTypeNum as well as returned, replacing whatever type a database read had put there.
    ''' </summary>
    Public Function getFileType() As Integer
        Dim fileDocType As String
        fileDocType = UCase(Path.GetExtension(Me.docFilename))
        Select Case fileDocType
            Case ".TXT"
                fileTypeNum = 1
            Case ".XLS"
                fileTypeNum = 2
            Case ".PPT"
                fileTypeNum = 3
            Case ".DOC"
                fileTypeNum = 4
            Case ".TBP"
                fileTypeNum = 33
            Case ".PDF"
                fileTypeNum = 10
            Case ".ZIP"
                fileTypeNum = 11
            Case ".XLSX"
                fileTypeNum = 14
            Case ""
                fileTypeNum = 12
            Case ".DOCX"
                fileTypeNum = 15
            Case ".MSG"
                fileTypeNum = 13
            Case ".ODS"
                fileTypeNum = 20
            Case ".ODP"
                fileTypeNum = 21
            Case ".ODT"
                fileTypeNum = 22
            Case ".TBE"
                fileTypeNum = 31
            Case ".TBR"
                fileTypeNum = 32
            Case Else
                fileTypeNum = 0
        End Select
        getFileType = fileTypeNum
    End Function

    ''' <summary>
    ''' Maps a type code back to an extension without its dot. Unused codes and 12 give "", and 33
    ''' gives "DOC", so getFileType and this method do not round-trip for those codes.
    ''' </summary>
    Public Function getFileTypeProg(ByVal fileType As Integer) As String
        Select Case fileType
            Case 1
                getFileTypeProg = "TXT"
            Case 2
                getFileTypeProg = "XLS"
            Case 3
                getFileTypeProg = "PPT"
            Case 4
                getFileTypeProg = "DOC"
            Case 5, 6, 7, 8, 9
                getFileTypeProg = ""
            Case 10
                getFileTypeProg = "PDF"
            Case 11
                getFileTypeProg = "ZIP"
            Case 12
                getFileTypeProg = ""
            Case 13
                getFileTypeProg = "MSG"
            Case 14
                getFileTypeProg = "XLSX"
            Case 15
                getFileTypeProg = "DOCX"
            Case 16, 17, 18, 19
                getFileTypeProg = ""
            Case 20
                getFileTypeProg = "ODS"
            Case 21
                getFileTypeProg = "ODP"
            Case 22
                getFileTypeProg = "ODT"
            Case 23, 24, 25, 26, 27, 28, 29, 30
                getFileTypeProg = ""
            Case 31
                getFileTypeProg = "TBE"
            Case 32
                getFileTypeProg = "TBR"
            Case 33
                getFileTypeProg = "DOC"
            Case Else
                getFileTypeProg = ""
        End Select
    End Function

    ''' <summary>
    ''' Codes 1, 2, 13, 31, 32 and 33 are False. Every other value is True, including 0 and codes
    ''' outside 1 to 33. getOriginFile uses this to choose return code 2.
    ''' </summary>
    Public Function getUpdatableFile(ByVal fileType As Integer) As Boolean
        Select Case fileType
            Case 1, 2
                getUpdatableFile = False
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11, 12
                getUpdatableFile = True
            Case 13
                getUpdatableFile = False
            Case 14 To 30
                getUpdatableFile = True
            Case 31, 32, 33
                getUpdatableFile = False
            Case Else
                getUpdatableFile = True
        End Select
    End Function

    Public Function getCreaDate() As DateTime
        getCreaDate = fileCreaDate
    End Function

    Public Function getMajDate() As DateTime
        getMajDate = fileMajDate
    End Function

    ''' <summary>
    ''' The field is updated first, so it holds the new date even when this returns False. The
    ''' method returns True whenever Dir finds the file, even if SetCreationTime throws and the date
    ''' on disk stays as it was.
    ''' </summary>
    Public Function setFileCreaDate(ByVal fileCreaDate As DateTime) As Boolean
        Me.fileCreaDate = fileCreaDate

        If Dir(Me.DirFile & "\" & docFilename) > "" Then
            Try
                File.SetCreationTime(Me.DirFile & "\" & docFilename, fileCreaDate)
            Catch ex As Exception

            End Try
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Field only; nothing is written to disk.
    ''' </summary>
    Public Function setCreaDate(ByVal valCreaDate As DateTime) As Boolean
        Me.fileCreaDate = valCreaDate
        Return True
    End Function

    ''' <summary>
    ''' Same rule as setFileCreaDate: True means the file was found, not that its write time
    ''' changed.
    ''' </summary>
    Public Function setFileMajDate(ByVal fileMajDate As DateTime) As Boolean
        Me.fileMajDate = fileMajDate

        If Dir(Me.DirFile & "\" & docFilename) > "" Then
            Try
                File.SetLastWriteTime(Me.DirFile & "\" & docFilename, fileMajDate)
            Catch ex As Exception

            End Try
            Return True
        End If
        Return False
    End Function

    Public Function setMajDate(ByVal valMajDate As DateTime) As Boolean
        Me.fileMajDate = valMajDate
        Return True
    End Function

    ''' <summary>
    ''' Only Nothing is refused; an empty name is accepted and stored.
    ''' </summary>
    Public Function setFileNAme(ByVal docFileName As String) As Boolean
        If docFileName Is Nothing Then Return False
        fileName = docFileName
        Return True
    End Function

    ''' <summary>
    ''' Must be called before addChangeMail or the staging inserts read the field. A conversion
    ''' started afterwards replaces it with the sender passed to convertFileToPdf.
    ''' </summary>
    Public Function setSender(ByVal mailSender As String) As Boolean
        If mailSender Is Nothing Then Return False
        Me.sender = mailSender
        Return True
    End Function

    Public Function setRecipient(ByVal mailRecipient As String) As Boolean
        If mailRecipient Is Nothing Then Return False
        Me.recipient = mailRecipient
        Return True
    End Function
#End Region

#Region "content functions"
    ''' <summary>
    ''' Reads the whole file at filePathName into blobFile with one Read call. The length is cast to
    ''' Integer, so a file over Integer.MaxValue bytes overflows into the Catch. An empty file
    ''' leaves a zero-length array and returns False. On any exception the message is shown in a
    ''' message box and blobFile is set to Nothing.
    ''' </summary>
    Public Function convertFileToBytes(ByRef blobFile() As Byte) As Boolean
        Dim fi As FileStream = Nothing
        Try
            fi = New FileStream(filePathName, FileMode.Open, FileAccess.Read)
            ReDim blobFile(CType(fi.Length - 1, Integer))
            fi.Read(blobFile, 0, CType(fi.Length, Integer))
            fi.Close()
            fi.Dispose()
            fi = Nothing
            If blobFile.Length > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            If Not IsNothing(fi) Then fi.Dispose()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "")
            blobFile = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The streams are opened before the Try, so a Nothing array or an unwritable path throws to
    ''' the caller instead of returning False. FileMode.Create replaces an existing file.
    ''' </summary>
    Public Function convertBytesToFile(ByVal bFile() As Byte, ByVal filename As String) As Boolean
        Dim ms As New MemoryStream(bFile)
        Dim fs As New FileStream(filename, FileMode.Create, FileAccess.Write)
        Dim returnCode As Integer
        ' Upper bound 32768 gives a 32769-byte buffer. For example, 70000 bytes are written as
        ' 32769, 32769 and then 4462.
        Dim byteTab(32768) As Byte
        Try
            returnCode = ms.Read(byteTab, 0, byteTab.Length)
            Do While returnCode > 0
                fs.Write(byteTab, 0, returnCode)
                returnCode = ms.Read(byteTab, 0, byteTab.Length)
            Loop
            convertBytesToFile = True
        Catch ex As Exception
            convertBytesToFile = False
        Finally
            fs.Close()
            ms.Close()
            fs.Dispose()
            ms.Dispose()
            fs = Nothing
            ms = Nothing
            byteTab = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True whatever ZipBytesToBytes produced. Callers that need to know whether
    ''' compression worked test the output array for Nothing, as addNewDocFileTemp does with
    ''' bZipFile.
    ''' </summary>
    Public Function convertUnZipBytesToZipBytes(blobFile() As Byte, ByRef bZip() As Byte) As Boolean
        Dim oZip As New Projet2LibZip.FileZip(zipLx, zipPwd)
        oZip.ZipBytesToBytes(zipPwd, blobFile, bZip)
        oZip.Dispose()
        oZip = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Same rule as the compression call: the True result says nothing about bFile, which the
    ''' caller must check.
    ''' </summary>
    Private Function convertZipBytesToUnZipBytes(bZip() As Byte, ByRef bFile() As Byte) As Boolean
        Dim oZip As New Projet2LibZip.FileZip(zipLx, zipPwd)
        oZip.UnZipBytesToBytes(zipPwd, bZip, bFile)
        oZip.Dispose()
        oZip = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Unlike the two calls above, this passes on FileZip's own result, which getOriginFile turns
    ''' into return code -3.
    ''' </summary>
    Private Function convertZipBytesToFile(bZip() As Byte, ByVal filename As String) As Boolean
        Dim oZip As New Projet2LibZip.FileZip(zipLx, zipPwd)
        Dim result As Boolean
        result = oZip.UnZipBytesToFile(zipPwd, bZip, filename)
        oZip.Dispose()
        oZip = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Stages the file at filePathName: reads it, sets the type, converts to PDF, renders the
    ''' thumbnail, extracts text, compresses and inserts one DataDocFileTemp row. Returns the
    ''' insert's result, or -1 when the file cannot be read or compression yields nothing.
    ''' importState ends as 1 (converted), 0 (no converter for the type), -2 (conversion or
    ''' thumbnail failed) or 2 (a type 1 file whose PDF has no text).
    ''' </summary>
    Public Function addNewDocFileTemp(ByVal idTLogin As Integer, ByVal changeUsed As Integer, ByVal oDataDocFileTemp As DataDocFileTemp, ByVal idTDocFileMain As Integer, ByVal DocFileNiv As Integer, ByVal Url As String, ByVal FileType As Integer) As Integer
        Dim bZipFile() As Byte = Nothing
        Dim bpdf() As Byte = Nothing
        Dim bFirstPageImg() As Byte = Nothing
        Dim bZipPdf() As Byte = Nothing
        Dim blobFile() As Byte = Nothing
        Dim returnCode As Integer = -1
        Dim importState As Integer
        Dim errCode As Integer
        If convertFileToBytes(blobFile) Then
            getFileType()
            ' A positive FileType from the caller replaces the extension-based code. Zero or less
            ' keeps what getFileType found.
            If FileType > 0 Then
                fileTypeNum = FileType
            End If

            ' The conversion can rename docFilename and change fileTypeNum when the
            ' OfficeToPdfConverter retry succeeds, so the insert below stores the renamed file
            ' under its new type.
            convertToPdf(importState, blobFile, docFilename, bpdf)

            If Not IsNothing(bpdf) Then
                If getFirstPageJpegBytes(errCode, bpdf, 591, 836, bFirstPageImg) Then
                    textFile = convertPdfToAscii(bpdf)
                    ' Only text files are flagged for having no extractable text. Other types with
                    ' an empty textFile keep state 1.
                    If fileTypeNum = 1 And Len(textFile) = 0 Then
                        importState = 2
                    End If
                    ' Only types 12, 15 and 22 keep a compressed PDF copy. For every other type,
                    ' getPdfBytes converts the stored original again each time it is read.
                    If fileTypeNum = 12 Or fileTypeNum = 15 Or fileTypeNum = 22 Then
                        convertUnZipBytesToZipBytes(bpdf, bZipPdf)
                    End If
                Else
                    ' errCode -2 from thumbnail rendering shows the file name, then Environment.Exit
                    ' stops the whole application at once. No row is inserted and no disposal or
                    ' Finally block runs.
                    If errCode = -2 Then
                        MsgBox("" & docFilename, MsgBoxStyle.OkOnly, "")
                        Environment.Exit(0)
                    End If
                    importState = -2
                End If
            End If
            ' The original bytes are compressed after the conversion. A row is inserted whenever
            ' this yields bytes, including rows with importState 0 or -2.
            convertUnZipBytesToZipBytes(blobFile, bZipFile)
            If Not IsNothing(bZipFile) Then
                ' sender and recipient here are the fields. This overload converts with none, so a
                ' conversion that ran has already set both fields to Nothing.
                returnCode = oDataDocFileTemp.insertDocFileTemp(idTLogin, changeUsed, idTDocFileMain, fileCreaDate, fileMajDate, fileTypeNum, DocFileNiv, docFilename, Url, sender, recipient, bZipFile, bFirstPageImg, textFile, importState, bZipPdf)
            End If
        End If

        blobFile = Nothing
        bZipFile = Nothing
        bpdf = Nothing
        bFirstPageImg = Nothing
        bZipPdf = Nothing
        Return returnCode
    End Function

    ''' <summary>
    ''' Same pipeline as the overload above, except that the caller's sender and recipient shadow
    ''' the fields. They go to the mail converter and to the inserted row.
    ''' </summary>
    Public Function addNewDocFileTemp(ByVal idTLogin As Integer, ByVal changeUsed As Integer, ByVal oDataDocFileTemp As DataDocFileTemp, ByVal idTDocFileMain As Integer, ByVal DocFileNiv As Integer, ByVal Url As String, ByVal FileType As Integer, ByVal sender As String, ByVal recipient As String) As Integer
        Dim bZipFile() As Byte = Nothing
        Dim bpdf() As Byte = Nothing
        Dim bFirstPageImg() As Byte = Nothing
        Dim bZipPdf() As Byte = Nothing
        Dim blobFile() As Byte = Nothing
        Dim returnCode As Integer = -1
        Dim importState As Integer
        Dim errCode As Integer
        If convertFileToBytes(blobFile) Then
            ' Here the original is compressed before conversion, and the row is inserted only when
            ' that compression produced bytes.
            convertUnZipBytesToZipBytes(blobFile, bZipFile)
            getFileType()
            If FileType > 0 Then
                fileTypeNum = FileType
            End If

            convertToPdf(importState, blobFile, docFilename, sender, recipient, bpdf)

            If Not IsNothing(bpdf) Then
                If getFirstPageJpegBytes(errCode, bpdf, 591, 836, bFirstPageImg) Then
                    textFile = convertPdfToAscii(bpdf)
                    If fileTypeNum = 1 And Len(textFile) = 0 Then
                        importState = 2
                    End If
                    If fileTypeNum = 12 Or fileTypeNum = 15 Or fileTypeNum = 22 Then
                        convertUnZipBytesToZipBytes(bpdf, bZipPdf)
                    End If
                Else
                    ' Same outcome as in the first overload: error code -2 from thumbnail
                    ' rendering ends the process right after the message box.
                    If errCode = -2 Then
                        MsgBox("" & docFilename, MsgBoxStyle.OkOnly, "")
                        Environment.Exit(0)
                    End If
                    importState = -2
                End If
            End If
            If Not IsNothing(bZipFile) Then
                returnCode = oDataDocFileTemp.insertDocFileTemp(idTLogin, changeUsed, idTDocFileMain, fileCreaDate, fileMajDate, fileTypeNum, DocFileNiv, docFilename, Url, sender, recipient, bZipFile, bFirstPageImg, textFile, importState, bZipPdf)
            End If
        End If

        blobFile = Nothing
        bZipFile = Nothing
        bpdf = Nothing
        bFirstPageImg = Nothing
        bZipPdf = Nothing
        Return returnCode
    End Function

    ''' <summary>
    ''' Stages bytes already in memory under the instance's current name and dates; nothing is read
    ''' from disk. Returns -1 when bFileUnzip is Nothing.
    ''' </summary>
    Public Function addNewDocFileTemp(ByVal idTLogin As Integer, ByVal changeUsed As Integer, ByVal oDataDocFileTemp As DataDocFileTemp, ByVal bFileUnzip() As Byte, ByVal idTDocFileMain As Integer, ByVal DocFileNiv As Integer, ByVal Url As String, ByVal FileType As Integer) As Integer
        Dim bZip() As Byte = Nothing
        Dim bpdf() As Byte = Nothing
        Dim bFirstPageImg() As Byte = Nothing
        Dim bZipPdf() As Byte = Nothing
        Dim returnCode As Integer = -1
        Dim errCode As Integer
        Dim importState As Integer
        If Not IsNothing(bFileUnzip) Then
            convertUnZipBytesToZipBytes(bFileUnzip, bZip)
            getFileType()
            If FileType > 0 Then
                fileTypeNum = FileType
            End If

            ' This overload discards the conversion's state, so the row is stored with importState
            ' 1 even when no PDF came out.
            convertToPdf(bFileUnzip, docFilename, bpdf)

            textFile = convertPdfToAscii(bpdf)
            getFirstPageJpegBytes(errCode, bpdf, 591, 836, bFirstPageImg)
            importState = 1

            If fileTypeNum = 12 Or fileTypeNum = 15 Or fileTypeNum = 22 Then
                convertUnZipBytesToZipBytes(bpdf, bZipPdf)
            End If
            If Not IsNothing(bZip) Then
                returnCode = oDataDocFileTemp.insertDocFileTemp(idTLogin, changeUsed, idTDocFileMain, fileCreaDate, fileMajDate, fileTypeNum, DocFileNiv, docFilename, Url, sender, recipient, bZip, bFirstPageImg, textFile, importState, bZipPdf)
            End If
        End If
        bZip = Nothing
        bpdf = Nothing
        bFirstPageImg = Nothing
        bZipPdf = Nothing
        Return returnCode
    End Function

    ''' <summary>
    ''' Moves one staged row into the archive and returns the new file id. idTDocFileTempRow is a
    ''' row index into oDataDocFileTemp.dt; the stored id is read from that row's idTDocFileTemp.
    ''' </summary>
    Public Function saveNewDocFileTemp(ByRef idTDoc As Integer, ByVal oDataDocFileTemp As DataDocFileTemp, ByVal idTDocFileTempRow As Integer, ByVal idTentityDoc As Integer, ByVal idTDocType As Integer, ByVal idTContactDoc As Integer, ByVal idTDocClass1 As Integer, ByVal idTDocClass2 As Integer) As Integer
        Dim docFile() As Byte = Nothing
        Dim docFilePdf() As Byte = Nothing
        Dim docFirstPageImg() As Byte = Nothing
        Dim creaDate As Date
        Dim majDate As Date
        Dim docName As String
        Dim fileTypeDoc As Integer
        Dim docFileNiv As Integer
        Dim retCode As Integer
        Dim newIdDocFile As Integer
        Dim FoundRow As Integer
        Dim docNotes As String
        Dim oDataDoc As DataDoc
        Dim oDataDocFile As DataDocFile
        Dim oDataDocImg As DataDocImg
        Dim docRef As String
        Dim mailSender As String
        Dim mailRecipient As String

        retCode = -1
        ' The row at index idTDocFileTempRow supplies its idTDocFileTemp, and the blob reads below
        ' are by that id, not by the row index.
        FoundRow = CInt(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("idTDocFileTemp"))
        docFile = oDataDocFileTemp.getDocFile(FoundRow)
        docFilePdf = oDataDocFileTemp.getDocFilePdf(FoundRow)
        oDataDoc = New DataDoc(Db)
        oDataDocFile = New DataDocFile(Db)
        ' Dates and name come from the staged row, not from this instance's fields, so the
        ' instance need not point at any file.
        creaDate = CDate(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("creaDate"))
        majDate = CDate(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("updateDate"))
        docName = CStr(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("fileName"))

        If IsDBNull(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("Notes")) Then
            docNotes = Nothing
        Else
            docNotes = CStr(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("Notes"))
        End If

        ' A level-0 row creates the document and returns its id through idTDoc. Other levels
        ' attach to the idTDoc the caller passes, so a main row has to be saved before its
        ' attachments. docRef (the Url column) is read with CStr and must not be DBNull, unlike
        ' notes, sender and recipient.
        If oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("docFileNiv") = 0 Then
            docRef = CStr(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("Url"))

            If IsDBNull(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("sender")) Then
                mailSender = Nothing
            Else
                mailSender = CStr(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("sender"))
            End If

            If IsDBNull(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("recipient")) Then
                mailRecipient = Nothing
            Else
                mailRecipient = CStr(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("recipient"))
            End If

            idTDoc = oDataDoc.insert(idTDocType, idTentityDoc, idTContactDoc, idTDocClass1, idTDocClass2, Nothing,
                                     docRef, docNotes, creaDate, majDate, mailSender, mailRecipient, docName, 0)

            ' The thumbnail is attached only when a new document is created. Attachments at other
            ' levels add no image.
            docFirstPageImg = oDataDocFileTemp.getFirstPageImg(FoundRow)
            If Not IsNothing(docFirstPageImg) Then
                oDataDocImg = New DataDocImg(Db)
                oDataDocImg.insert(idTDoc, docFirstPageImg)
                oDataDocImg.dispose()
                oDataDocImg = Nothing
            End If
        Else
            oDataDoc.setAttachment(idTDoc)
        End If

        fileTypeDoc = CInt(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("fileType"))
        docFileNiv = CInt(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("docFileNiv"))

        ' Marks the staged row as consumed before the file insert. Only the in-memory DataTable
        ' changes here; writing it back is left to the caller.
        oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("importState") = -1
        ' The staged blobs are already compressed and pass through unchanged, so the archive holds
        ' the same bytes as the staging row.
        newIdDocFile = oDataDocFile.insertDocFile(idTDoc, docName, creaDate, majDate, fileTypeDoc, docFileNiv, docFile, docFilePdf)

        retCode = newIdDocFile
        docFile = Nothing
        docFirstPageImg = Nothing
        docFilePdf = Nothing
        oDataDoc.dispose()
        oDataDoc = Nothing
        oDataDocFile.dispose()
        oDataDocFile = Nothing
        Return retCode
    End Function

#End Region
#Region "updating importState"

    ''' <summary>
    ''' Writes the state into the in-memory row at that index and always returns True. Nothing is
    ''' saved to the database here.
    ''' </summary>
    Public Function setImportState(ByVal oDataDocFileTemp As DataDocFileTemp, ByVal idTDocFileTempRow As Integer, ByVal importState As Integer) As Boolean
        oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("importState") = importState
        Return True
    End Function

#End Region
#Region "content express functions"
    ''' <summary>
    ''' Prepares the file the same way as addNewDocFileTemp, then archives it directly when
    ''' possible. Returns the new DataDocFile id on that path, -2 when the file was staged instead,
    ''' or -1 when the file cannot be read or compression yields nothing.
    ''' </summary>
    Public Function addNewDocFileExpress(ByVal idTLogin As Integer, ByVal changeUsed As Integer, ByVal oDataDocFileTemp As DataDocFileTemp, ByVal idTDocFileMain As Integer, ByVal DocFileNiv As Integer, ByVal Url As String, ByVal FileType As Integer, ByVal oDocChoice As DocChoice) As Integer
        Dim bZipFile() As Byte = Nothing
        Dim bpdf() As Byte = Nothing
        Dim bFirstPageImg() As Byte = Nothing
        Dim bZipPdf() As Byte = Nothing
        Dim blobFile() As Byte = Nothing
        Dim returnCode As Integer = -1
        Dim errCode As Integer
        Dim idTDoc As Integer
        Dim idTDocFile As Integer
        Dim importState As Integer
        Dim docNotes As String
        Dim oDataDoc As DataDoc
        Dim oDataDocFile As DataDocFile
        Dim oDataDocImg As DataDocImg
        Dim mailSender As String
        Dim mailRecipient As String
        If convertFileToBytes(blobFile) Then
            getFileType()
            If FileType > 0 Then
                fileTypeNum = FileType
            End If

            convertToPdf(importState, blobFile, docFilename, bpdf)

            If Not IsNothing(bpdf) Then
                If getFirstPageJpegBytes(errCode, bpdf, 591, 836, bFirstPageImg) Then
                    textFile = convertPdfToAscii(bpdf)
                    If fileTypeNum = 1 And Len(textFile) = 0 Then
                        importState = 2
                    End If
                    If fileTypeNum = 12 Or fileTypeNum = 15 Or fileTypeNum = 22 Then
                        convertUnZipBytesToZipBytes(bpdf, bZipPdf)
                    End If
                Else
                    If errCode = -2 Then
                        MsgBox("" & docFilename, MsgBoxStyle.OkOnly, "")
                        Environment.Exit(0)
                    End If
                    importState = -2
                End If
            End If

            convertUnZipBytesToZipBytes(blobFile, bZipFile)
            ' Not binds looser than =, so this reads as importState <> 1 or a missing choice. For
            ' example, state 1 with idTDocType 5, idTentityDoc 3 and idTentityDocType 2 archives
            ' directly, while any of those at -1, or state -2, stages the file.
            If Not importState = 1 Or (oDocChoice.idTentityDocType = -1 Or oDocChoice.idTentityDoc = -1 Or oDocChoice.idTDocType = -1) Then
                If Not IsNothing(bZipFile) Then
                    returnCode = oDataDocFileTemp.insertDocFileTemp(idTLogin, changeUsed, idTDocFileMain, fileCreaDate, fileMajDate, fileTypeNum, DocFileNiv, docFilename, Url, sender, recipient, bZipFile, bFirstPageImg, textFile, importState, bZipPdf)
                    ' The staging insert's own result is replaced, so callers see -2 for every
                    ' staged file, never the staging row id.
                    returnCode = -2
                End If
            Else
                oDataDoc = New DataDoc(Db)
                oDataDocFile = New DataDocFile(Db)
                docNotes = Nothing
                ' The Url argument is cleared, so a directly archived document has no reference,
                ' notes, sender or recipient.
                Url = Nothing
                mailSender = Nothing
                mailRecipient = Nothing
                idTDoc = oDataDoc.insert(oDocChoice.idTDocType, oDocChoice.idTentityDoc, oDocChoice.idTContactDoc, oDocChoice.idTDocClass1, oDocChoice.idTDocClass2, Nothing,
                      Url, docNotes, fileCreaDate, fileMajDate, mailSender, mailRecipient, docFilename, 0)
                If Not IsNothing(bFirstPageImg) Then
                    oDataDocImg = New DataDocImg(Db)
                    oDataDocImg.insert(idTDoc, bFirstPageImg)
                    oDataDocImg.dispose()
                    oDataDocImg = Nothing
                End If
                DocFileNiv = 0
                ' fileName reads docFilename, which may carry the ODF name given by a conversion
                ' retry. The PDF copy is Nothing unless the type is 12, 15 or 22.
                idTDocFile = oDataDocFile.insertDocFile(idTDoc, fileName, fileCreaDate, fileMajDate, fileTypeNum, DocFileNiv, bZipFile, bZipPdf)
                returnCode = idTDocFile
                oDataDoc.dispose()
                oDataDoc = Nothing
                oDataDocFile.dispose()
                oDataDocFile = Nothing
            End If
        End If

        blobFile = Nothing
        bZipFile = Nothing
        bpdf = Nothing
        bFirstPageImg = Nothing
        bZipPdf = Nothing
        Return returnCode
    End Function

    ''' <summary>
    ''' Forcing idTDoc to -1 makes addChangeMail insert a new document. Its id comes back through
    ''' the ByRef idTDoc.
    ''' </summary>
    Public Function addNewMail(ByRef idTDoc As Integer, ByRef idTDocFile As Integer, ByVal oDocChoice As DocChoice, ByRef bbFile() As Byte, ByRef bbFilePdf() As Byte, ByRef bbFirstPageImg() As Byte, ByRef textFile As String, ByVal attachment As Integer) As Integer
        idTDoc = -1
        Return addChangeMail(idTDoc, idTDocFile, oDocChoice, bbFile, bbFilePdf, bbFirstPageImg, textFile, attachment)
    End Function
#End Region

#Region "change Mail"
    ''' <summary>
    ''' Passes the caller's idTDoc through unchanged, so an id of -1 also ends up inserting a new
    ''' document.
    ''' </summary>
    Public Function changeMail(ByRef idTDoc As Integer, ByRef idTDocFile As Integer, ByVal oDocChoice As DocChoice, ByRef bbFile() As Byte, ByRef bbFilePdf() As Byte, ByRef bbFirstPageImg() As Byte, ByRef textFile As String, ByVal attachment As Integer) As Integer
        Return addChangeMail(idTDoc, idTDocFile, oDocChoice, bbFile, bbFilePdf, bbFirstPageImg, textFile, attachment)
    End Function

#End Region
#Region "content Mail functions"
    ''' <summary>
    ''' Stores mail bytes as the level-0 file of a new document (idTDoc = -1) or an existing one,
    ''' together with the thumbnail when given. The dates, sender, recipient and docFilename come
    ''' from the instance, so setSender, setRecipient and the name and dates must be set first.
    ''' Returns 1, because the compression call it tests always reports True.
    ''' </summary>
    Public Function addChangeMail(ByRef idTDoc As Integer, ByRef idTDocFile As Integer, ByVal oDocChoice As DocChoice, ByRef bbFile() As Byte, ByRef bbFilePdf() As Byte, ByRef bbFirstPageImg() As Byte, ByRef textFile As String, ByVal attachment As Integer) As Integer
        Dim bZip() As Byte = Nothing
        Dim returnCode As Integer = -1
        Dim oDataDocImg As DataDocImg
        If convertUnZipBytesToZipBytes(bbFile, bZip) Then
            getFileType()
            If CDbl(fileType) > 0 Then
                fileTypeNum = CInt(fileType)
            End If
            ' The passed text is kept in the textFile field only when a PDF was passed. Neither
            ' the text nor the PDF is written by this method.
            If Not IsNothing(bbFilePdf) Then
                Me.textFile = textFile
            End If
            Dim oDataDoc As New DataDoc(Db)
            Dim oDataDocFile As New DataDocFile(Db)

            Dim docNotes As String = Nothing
            If idTDoc = -1 Then
                idTDoc = oDataDoc.insert(oDocChoice.idTDocType, oDocChoice.idTentityDoc, oDocChoice.idTContactDoc, oDocChoice.idTDocClass1, oDocChoice.idTDocClass2,
                  Nothing, "", docNotes, Me.fileCreaDate, Me.fileMajDate, sender, recipient, docFilename, attachment)
            Else
                ' An existing document gets its metadata replaced. The file insert below then adds
                ' another file row to it, and any thumbnail is inserted again.
                oDataDoc.changeDocFile(idTDoc, Nothing, Nothing, docNotes, Me.fileCreaDate, Me.fileMajDate, sender, recipient, docFilename, attachment)
            End If

            If Not bbFirstPageImg Is Nothing Then
                oDataDocImg = New DataDocImg(Db)
                oDataDocImg.insert(idTDoc, bbFirstPageImg)
                oDataDocImg.dispose()
                oDataDocImg = Nothing
            End If
            idTDocFile = oDataDocFile.insertDocFile(idTDoc, fileName, Me.fileCreaDate, Me.fileMajDate, fileTypeNum, 0, bZip, Nothing)
            returnCode = 1
            oDataDoc.dispose()
            oDataDoc = Nothing
            oDataDocFile.dispose()
            oDataDocFile = Nothing
        End If
        bZip = Nothing
        Return returnCode
    End Function
#End Region

#Region "content PJ functions"
    ''' <summary>
    ''' Adds an attachment at level 1 to document idTDoc under PjName and returns the new file id,
    ''' or -1. The type comes from docFilename's extension, not from PjName, so the instance must
    ''' carry the attachment's name before the call.
    ''' </summary>
    Public Function addNewPJ(ByVal idTDoc As Integer, ByRef idTDocFile As Integer, ByVal PjName As String, ByVal oDocChoice As DocChoice, ByRef bbFile() As Byte, ByRef bbFilePdf() As Byte, ByRef textFile As String) As Integer
        Dim bZip() As Byte = Nothing
        Dim bPdfZip() As Byte = Nothing
        Dim retCode As Integer = -1
        If convertUnZipBytesToZipBytes(bbFile, bZip) Then
            getFileType()
            If CDbl(fileType) > 0 Then
                fileTypeNum = CInt(fileType)
            End If
            If Not IsNothing(bbFilePdf) Then
                Me.textFile = textFile
            End If
            ' Only types 12, 15 and 22 store the given PDF, compressed; for other types, bPdfZip
            ' stays Nothing.
            If fileTypeNum = 12 Or fileTypeNum = 15 Or fileTypeNum = 22 Then
                convertUnZipBytesToZipBytes(bbFilePdf, bPdfZip)
            End If
            Dim oFile As New DataDocFile(Db)
            idTDocFile = oFile.insertDocFile(idTDoc, PjName, Me.fileCreaDate, Me.fileMajDate, fileTypeNum, 1, bZip, bPdfZip)
            oFile.dispose()
            oFile = Nothing

            retCode = 1
            retCode = idTDocFile
        End If
        bZip = Nothing
        Return retCode
    End Function

#End Region
#Region "content Mail express functions"

    ''' <summary>
    ''' Stages mail bytes with no conversion. The thumbnail, text and state are the caller's values,
    ''' and the type stored is whatever fileTypeNum already holds.
    ''' </summary>
    Public Function addNewMailTemp(ByVal idTLogin As Integer, ByVal changeUsed As Integer, ByVal oDataDocFileTemp As DataDocFileTemp, ByVal idTDocFileMain As Integer, ByVal DocFileNiv As Integer, ByVal Url As String, ByVal FileType As Integer, ByVal sender As String, ByVal recipient As String, ByVal ImportState As Integer, ByRef textFile As String, ByRef bFile() As Byte, ByRef bFilePdf() As Byte, ByRef bFirstPageImg() As Byte) As Integer
        Dim bZip() As Byte = Nothing
        Dim retCode As Integer = -1
        If convertUnZipBytesToZipBytes(bFile, bZip) Then
            retCode = oDataDocFileTemp.insertDocFileTemp(idTLogin, changeUsed, idTDocFileMain, fileCreaDate, fileMajDate, fileTypeNum, DocFileNiv, docFilename, Url, sender, recipient, bZip, bFirstPageImg, textFile, ImportState, Nothing)
            bZip = Nothing
        End If
        Return retCode
    End Function

    ''' <summary>
    ''' Same as addNewMailTemp, except that types 12, 15 and 22 also store the caller's PDF,
    ''' compressed.
    ''' </summary>
    Public Function addNewPJTemp(ByVal idTLogin As Integer, ByVal changeUsed As Integer, ByVal oDataDocFileTemp As DataDocFileTemp, ByVal idTDocFileMain As Integer, ByVal DocFileNiv As Integer, ByVal Url As String, ByVal FileType As Integer, ByVal sender As String, ByVal recipient As String, ByVal ImportState As Integer, ByRef textFile As String, ByRef bFile() As Byte, ByRef bFilePdf() As Byte, ByRef bFirstPageImg() As Byte) As Integer
        Dim bZip() As Byte = Nothing
        Dim bZipPdf() As Byte = Nothing
        Dim retCode As Integer = -1
        If convertUnZipBytesToZipBytes(bFile, bZip) Then
            If fileTypeNum = 12 Or fileTypeNum = 15 Or fileTypeNum = 22 Then
                convertUnZipBytesToZipBytes(bFilePdf, bZipPdf)
            End If
            retCode = oDataDocFileTemp.insertDocFileTemp(idTLogin, changeUsed, idTDocFileMain, fileCreaDate, fileMajDate, fileTypeNum, DocFileNiv, docFilename, Url, sender, recipient, bZip, bFirstPageImg, textFile, ImportState, bZipPdf)
            bZip = Nothing
        End If
        Return retCode
    End Function

#End Region

#Region "deleting docFile"
    ''' <summary>
    ''' Delegates the deletion to DataDocFile for document idTDoc and returns its result.
    ''' </summary>
    Public Function deleteDocFile(ByVal idTDoc As Integer) As Boolean
        Dim fileNeed As New DataDocFile(Db)
        deleteDocFile = fileNeed.deleteDocFile(idTDoc)
        fileNeed.dispose()
        fileNeed = Nothing
    End Function

#End Region

#Region "saveChangeDocFileTemp variables"
    ''' <summary>
    ''' Like saveNewDocFileTemp, but it updates the existing document at row irowDtDoc of
    ''' oDataDoc.dt instead of inserting one. The new file row is attached to that row's idtDoc.
    ''' Each changeDocFile is written at once through UpdateChange(False), before the file insert,
    ''' so the document change is saved even if the insert later fails.
    ''' </summary>
    Public Function saveChangeDocFileTemp(ByVal irowDtDoc As Integer, ByVal oDataDoc As DataDoc, ByVal oDataDocFileTemp As DataDocFileTemp, ByVal idTDocFileTempRow As Integer) As Integer
        Dim docFile() As Byte = Nothing
        Dim docFilePdf() As Byte = Nothing
        Dim docFirstPageImg() As Byte = Nothing
        Dim creaDate As Date
        Dim majDate As Date
        Dim docName As String
        Dim fileTypeDoc As Integer
        Dim docFileNiv As Integer
        Dim retCode As Integer
        Dim newIdDocFile As Integer
        Dim FoundRow As Integer
        Dim docNotes As String
        Dim oDataDocFile As DataDocFile
        Dim oDataDocImg As DataDocImg
        Dim docRef As String
        Dim mailSender As String
        Dim mailRecipient As String

        retCode = -1
        FoundRow = CInt(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("idTDocFileTemp"))
        docFile = oDataDocFileTemp.getDocFile(FoundRow)
        docFilePdf = oDataDocFileTemp.getDocFilePdf(FoundRow)
        oDataDocFile = New DataDocFile(Db)
        creaDate = CDate(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("creaDate"))
        majDate = CDate(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("updateDate"))
        docName = CStr(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("fileName"))

        If IsDBNull(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("Notes")) Then
            docNotes = Nothing
        Else
            docNotes = CStr(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("Notes"))
        End If

        ' Only a level-0 row replaces the document's reference, notes, dates, sender, recipient
        ' and name, and adds its thumbnail. Other levels only touch the document row through the
        ' short changeDocFile form.
        If oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("docFileNiv") = 0 Then
            ' CStr on a DBNull Url throws, while notes, sender and recipient are checked for
            ' DBNull first.
            docRef = CStr(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("Url"))

            If IsDBNull(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("sender")) Then
                mailSender = Nothing
            Else
                mailSender = CStr(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("sender"))
            End If

            If IsDBNull(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("recipient")) Then
                mailRecipient = Nothing
            Else
                mailRecipient = CStr(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("recipient"))
            End If

            oDataDoc.changeDocFile(irowDtDoc, oDataDoc.dt, Nothing, docRef, docNotes, creaDate, majDate, mailSender, mailRecipient, docName)
            oDataDoc.UpdateChange(False)

            docFirstPageImg = oDataDocFileTemp.getFirstPageImg(FoundRow)
            If Not IsNothing(docFirstPageImg) Then
                oDataDocImg = New DataDocImg(Db)
                oDataDocImg.insert(CInt(oDataDoc.dt.Rows(irowDtDoc).Item("idtDoc")), docFirstPageImg)
                oDataDocImg.dispose()
                oDataDocImg = Nothing
            End If
        Else
            oDataDoc.changeDocFile(irowDtDoc, oDataDoc.dt)
            oDataDoc.UpdateChange(False)
        End If

        fileTypeDoc = CInt(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("fileType"))
        docFileNiv = CInt(oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("docFileNiv"))

        ' Same in-memory consumed mark as saveNewDocFileTemp; saving the staging table is left to
        ' the caller.
        oDataDocFileTemp.dt.Rows(idTDocFileTempRow).Item("importState") = -1
        newIdDocFile = oDataDocFile.insertDocFile(CInt(oDataDoc.dt.Rows(irowDtDoc).Item("idtDoc")),
                                                docName, creaDate, majDate, fileTypeDoc, docFileNiv, docFile, docFilePdf)

        retCode = newIdDocFile
        docFile = Nothing
        docFirstPageImg = Nothing
        docFilePdf = Nothing
        oDataDocFile.dispose()
        oDataDocFile = Nothing
        Return retCode
    End Function
#End Region

#Region "content variables"
    ''' <summary>
    ''' Returns the text cached by the last conversion or extraction, not anything read from the
    ''' database.
    ''' </summary>
    Public Function getDocFileText() As String
        Return textFile
    End Function

    ''' <summary>
    ''' Extracts text from the given PDF and also caches it in textFile, where the staging inserts
    ''' and rotateDocFileTemp pick it up.
    ''' </summary>
    Public Function getDocFileText(bFilePdf() As Byte) As String
        textFile = convertPdfToAscii(bFilePdf)

        Return textFile
    End Function

#End Region

#Region "content functions"
    ''' <summary>
    ''' Renders the first page through a new ImgDoc. Returns False when no image or an empty one
    ''' comes back. errCode is set by getBytesJpeg, and callers test it for -2.
    ''' </summary>
    Public Function getFirstPageJpegBytes(ByRef errCode As Integer, ByVal bFilePdf() As Byte, ByVal ww As Integer, ByVal hh As Integer, ByRef bFirstPageImg() As Byte) As Boolean
        Dim fileImgDoc As ImgDoc
        fileImgDoc = New ImgDoc(Me.GdLn1, Me.GdLn2)
        fileImgDoc.getBytesJpeg(errCode, bFilePdf, ww, hh, bFirstPageImg)
        If IsNothing(bFirstPageImg) Then
            fileImgDoc.dispose()
            fileImgDoc = Nothing
            Return False
        End If
        fileImgDoc.dispose()
        fileImgDoc = Nothing
        If bFirstPageImg.Length > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copying into a new Bitmap of ww by hh stretches the image to exactly that size. The copy
    ''' does not depend on the stream, so the decoded image and the stream can be released before
    ''' returning. The caller owns img.
    ''' </summary>
    Public Function getFirstPageResized(ByVal bFirstPageImg() As Byte, ByVal ww As Integer, ByVal hh As Integer, ByRef img As System.Drawing.Image) As Boolean
        Dim ms As IO.MemoryStream
        Dim im As System.Drawing.Image
        If Not bFirstPageImg Is Nothing Then
            ms = New IO.MemoryStream(bFirstPageImg)
            im = System.Drawing.Image.FromStream(ms)
            img = New System.Drawing.Bitmap(im, ww, hh)
            im.Dispose()
            im = Nothing
            ms.Close()
            ms.Dispose()
            ms = Nothing
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Resizes and turns the image by angle through ImgDoc.resizeImg. Returns True when an image
    ''' came back.
    ''' </summary>
    Public Function getFirstPageResized(ByVal bFirstPageImg() As Byte, ByVal ww As Integer, ByVal hh As Integer, ByVal angle As Integer, ByRef img As System.Drawing.Bitmap) As Boolean
        Dim imgDoc As ImgDoc
        imgDoc = New ImgDoc(Me.GdLn1, Me.GdLn2)
        imgDoc.resizeImg(bFirstPageImg, ww, hh, angle, img)
        If Not img Is Nothing Then
            imgDoc.dispose()
            imgDoc = Nothing
            Return True
        End If
        imgDoc.dispose()
        imgDoc = Nothing
        Return False
    End Function
#End Region

#Region "DocFileTemps variables"
    ''' <summary>
    ''' idDataDocFileTemp is a row index into oDataDocFileTemp.dt. The turned thumbnail replaces
    ''' bFirstPageImg in that in-memory row only.
    ''' </summary>
    Public Function rotateFirstPageImgDocFileTemp(ByVal idDataDocFileTemp As Integer, ByVal oDataDocFileTemp As DataDocFileTemp, ByVal angle As Integer, ByVal ww As Integer, ByVal hh As Integer) As Integer
        Dim fileImgDoc As ImgDoc
        Dim bFirstPageImg() As Byte
        Dim retCode As Integer

        bFirstPageImg = Nothing
        fileImgDoc = New ImgDoc(Me.GdLn1, Me.GdLn2)
        fileImgDoc.rotateImg(CType(oDataDocFileTemp.dt.Rows(idDataDocFileTemp).Item("bFirstPageImg"), Byte()), angle, ww, hh, bFirstPageImg)
        oDataDocFileTemp.dt.Rows(idDataDocFileTemp).Item("bFirstPageImg") = bFirstPageImg
        fileImgDoc.dispose()
        fileImgDoc = Nothing
        bFirstPageImg = Nothing
        Return retCode
    End Function

    ''' <summary>
    ''' Loads the staged original by the row's idTDocFileTemp, decompresses it and has
    ''' ImgDoc.rotatePdf produce a rotated PDF. rotatePdf updates the progress label and bar as it
    ''' goes. On success the thumbnail is rebuilt, the compressed PDF replaces the staged file, and
    ''' the row's state becomes 2.
    ''' </summary>
    Public Function rotateDocFileTemp(ByVal idDataDocFileTemp As Integer, ByVal oDataDocFileTemp As DataDocFileTemp, ByVal angle As Integer, ByVal vLabel As Object, ByVal vPG As Object, ByVal ww As Integer, ByVal hh As Integer, ByVal btnStopProcess As Button) As Boolean
        Dim foundRow As Integer
        Dim oFile As ImgDoc
        Dim bFileZip() As Byte
        Dim bFile() As Byte
        Dim bFilePdf() As Byte
        Dim bFilePdfZip() As Byte
        Dim bFirstPageImg() As Byte
        Dim okprocess As Boolean
        Dim errCode As Integer

        bFile = Nothing
        bFilePdfZip = Nothing
        bFilePdf = Nothing
        bFirstPageImg = Nothing
        okprocess = True
        foundRow = CInt(oDataDocFileTemp.dt.Rows(idDataDocFileTemp).Item("idTDocFileTemp"))
        getFileType()
        bFileZip = oDataDocFileTemp.getDocFile(foundRow)
        convertZipBytesToUnZipBytes(bFileZip, bFile)
        oFile = New ImgDoc(Me.GdLn1, Me.GdLn2)

        oFile.rotatePdf(bFile, angle, vLabel, vPG, btnStopProcess, bFilePdf)
        oFile.dispose()
        oFile = Nothing
        ' A disabled btnStopProcess counts as a stopped run, so nothing is written and False is
        ' returned, even when a PDF was produced.
        If IsNothing(bFilePdf) Or Not btnStopProcess.Enabled Then
            okprocess = False
        Else
            getFirstPageJpegBytes(errCode, bFilePdf, 591, 836, bFirstPageImg)
            convertUnZipBytesToZipBytes(bFilePdf, bFilePdfZip)
            oDataDocFileTemp.setFirstPageImg(foundRow, bFirstPageImg)
            oDataDocFileTemp.setDocFile(foundRow, bFilePdfZip)
            ' The text written is whatever textFile already held. This method does not extract
            ' text from the rotated PDF.
            oDataDocFileTemp.setTextAscii(foundRow, textFile)
            oDataDocFileTemp.dt.Rows(idDataDocFileTemp).Item("importState") = 2
        End If
        bFileZip = Nothing
        bFile = Nothing
        bFilePdfZip = Nothing
        bFilePdf = Nothing
        bFirstPageImg = Nothing
        Return okprocess
    End Function

    ''' <summary>
    ''' OCRs the staged file into a PDF with ImgDoc.getPdfaFromPdf, using the dictionary short name
    ''' and PathDictionary. The text is taken before the PDF is reduced, the reduced PDF is stored
    ''' compressed, and the row's state becomes 1. Returns False when no PDF came back or the stop
    ''' button was disabled.
    ''' </summary>
    Public Function OcrDocFileTemp(ByVal idDataDocFileTemp As Integer, ByVal oDataDocFileTemp As DataDocFileTemp, ByVal vLabel As Object, ByVal vPG As Object, ByVal btnStopProcess As Button, ByVal dictShortName As String, ByVal msg1 As String, ByVal tempoOcr As Integer) As Boolean
        Dim foundRow As Integer
        Dim oFile As ImgDoc
        Dim bFileZip() As Byte
        Dim bFile() As Byte
        Dim bFilePdf() As Byte
        Dim bFilePdfZip() As Byte
        Dim okprocess As Boolean
        Dim factor As Single
        Dim tempoOcrFirstPage As Integer
        Dim tempoConvert As Integer
        Dim oTool As McTool

        bFile = Nothing
        bFilePdfZip = Nothing
        bFilePdf = Nothing
        factor = 1
        tempoOcrFirstPage = 20
        tempoConvert = 50
        okprocess = True
        foundRow = CInt(oDataDocFileTemp.dt.Rows(idDataDocFileTemp).Item("idTDocFileTemp"))
        getFileType()
        bFileZip = oDataDocFileTemp.getDocFile(foundRow)
        convertZipBytesToUnZipBytes(bFileZip, bFile)
        oFile = New ImgDoc(Me.GdLn1, Me.GdLn2)

        oFile.getPdfaFromPdf(bFile, dictShortName, PathDictionary, vLabel, vPG, btnStopProcess, msg1, tempoOcr, bFilePdf)

        ' OrElse lets a Nothing button through, so callers without a stop button still get the
        ' result saved. An existing, disabled button cancels.
        If IsNothing(bFilePdf) Or Not (IsNothing(btnStopProcess) OrElse btnStopProcess.Enabled) Then
            okprocess = False
        Else
            textFile = convertPdfToAscii(bFilePdf)
            ' bFile held the source; it is cleared so that it can receive reducePdf's output,
            ' which is the version that gets stored.
            bFile = Nothing
            oFile.reducePdf(factor, tempoOcrFirstPage, tempoConvert, bFilePdf, bFile)

            convertUnZipBytesToZipBytes(bFile, bFilePdfZip)
            oTool = New McTool()
            oDataDocFileTemp.setDocFile(foundRow, bFilePdfZip)
            oDataDocFileTemp.setTextAscii(foundRow, oTool.getAscii(textFile))
            oDataDocFileTemp.dt.Rows(idDataDocFileTemp).Item("importState") = 1
            oTool = Nothing
        End If
        oFile.dispose()
        oFile = Nothing
        bFileZip = Nothing
        bFile = Nothing
        bFilePdfZip = Nothing
        bFilePdf = Nothing
        Return okprocess
    End Function
#End Region

#Region "content functions"

    ''' <summary>
    ''' Builds a PDF for file number indDoc of document idTDoc. Types 12, 15 and 22 use the PDF copy
    ''' cached in DataDocFile: initPpt True rebuilds and updates it, False reuses it, and a missing
    ''' copy is built and inserted. Every other type is converted again on each call. Conversion
    ''' needs DirTemp and the zip settings, so this needs a constructor that sets them. Returns
    ''' Nothing when the document has no file rows or the stored file is missing.
    ''' </summary>
    Public Function getPdfBytes(ByVal idTDoc As Integer, ByVal indDoc As Integer, ByVal notes As Object, ByVal initPpt As Boolean) As Byte()
        Dim bFile() As Byte = Nothing
        Dim bFileUnzip() As Byte = Nothing
        Dim bzipPdf() As Byte = Nothing
        Dim bPdf() As Byte = Nothing
        Dim oFile As DataDocFile
        Dim idtDocFile As Integer
        oFile = New DataDocFile(Db)
        If oFile.getDocFileOfDoc(idTDoc) Then
            docFilename = CStr(oFile.dt.Rows(indDoc).Item("NameFile"))
            ' The conversion below is chosen from this stored type, and it may rename docFilename
            ' and change fileTypeNum on this instance.
            fileTypeNum = CInt(oFile.dt.Rows(indDoc).Item("idFileType"))
            idtDocFile = CInt(oFile.dt.Rows(indDoc).Item("idTDocFile"))

            bFile = oFile.getImage(idtDocFile)
            If IsNothing(bFile) Then
                oFile.dispose()
                oFile = Nothing
                Return Nothing
            End If
            convertZipBytesToUnZipBytes(bFile, bFileUnzip)
            If fileTypeNum = 12 Or fileTypeNum = 15 Or fileTypeNum = 22 Then
                bzipPdf = oFile.getDocFilePdf(idtDocFile)
                If Not IsNothing(bzipPdf) Then
                    If initPpt Then
                        convertToPdf(bFileUnzip, docFilename, bPdf)
                        If Not IsNothing(bPdf) Then
                            convertUnZipBytesToZipBytes(bPdf, bzipPdf)
                            oFile.updateDocFilePdf(idtDocFile, bzipPdf)
                        End If
                    Else
                        convertZipBytesToUnZipBytes(bzipPdf, bPdf)
                    End If
                Else
                    convertToPdf(bFileUnzip, docFilename, bPdf)
                    If Not IsNothing(bPdf) Then
                        convertUnZipBytesToZipBytes(bPdf, bzipPdf)
                        oFile.insertDocFilePdf(idtDocFile, bzipPdf)
                    End If
                End If
            Else
                convertToPdf(bFileUnzip, docFilename, bPdf)
            End If

            bFile = Nothing
            bFileUnzip = Nothing
            bzipPdf = Nothing

            oFile.dispose()
            oFile = Nothing
            ' notes is an Object, so > "" compares it as text. For example, "see p.2" appends a
            ' notes page, while "" returns the bare PDF.
            If Not IsNothing(notes) Then
                If notes > "" Then
                    Return addNotesToPdf(bPdf, CStr(notes))
                End If
            End If
            Return bPdf
        Else
            oFile.dispose()
            oFile = Nothing
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Same as getPdfBytes, but for one file id. With initInfo False, the name and type already on
    ''' the instance are used, so getFile(idTDocFile) or a similar read must come first.
    ''' </summary>
    Public Function getPdfBytes2(ByVal idTDocFile As Integer, ByVal notes As Object, ByVal initInfo As Boolean, ByVal initPpt As Boolean) As Byte()
        Dim bFile() As Byte = Nothing
        Dim bFileUnzip() As Byte = Nothing
        Dim bzipPdf() As Byte = Nothing
        Dim bPdf() As Byte = Nothing
        Dim oFile As DataDocFile
        oFile = New DataDocFile(Db)
        If initInfo Then
            If oFile.getDocFile(idTDocFile) Then
                docFilename = CStr(oFile.dt.Rows(0).Item("NameFile"))
                fileTypeNum = CInt(oFile.dt.Rows(0).Item("idFileType"))
            End If
        End If

        bFile = oFile.getImage(idTDocFile)
        If IsNothing(bFile) Then
            oFile.dispose()
            oFile = Nothing
            Return Nothing
        End If
        convertZipBytesToUnZipBytes(bFile, bFileUnzip)
        If fileTypeNum = 12 Or fileTypeNum = 15 Or fileTypeNum = 22 Then
            bzipPdf = oFile.getDocFilePdf(idTDocFile)
            If Not IsNothing(bzipPdf) Then
                If initPpt Then
                    convertToPdf(bFileUnzip, docFilename, bPdf)
                    If Not IsNothing(bPdf) Then
                        convertUnZipBytesToZipBytes(bPdf, bzipPdf)
                        oFile.updateDocFilePdf(idTDocFile, bzipPdf)
                    End If
                Else
                    convertZipBytesToUnZipBytes(bzipPdf, bPdf)
                End If
            Else
                convertToPdf(bFileUnzip, docFilename, bPdf)
                If Not IsNothing(bPdf) Then
                    convertUnZipBytesToZipBytes(bPdf, bzipPdf)
                    oFile.insertDocFilePdf(idTDocFile, bzipPdf)
                End If
            End If
        Else
            convertToPdf(bFileUnzip, docFilename, bPdf)
        End If

        bFile = Nothing
        bFileUnzip = Nothing
        bzipPdf = Nothing

        oFile.dispose()
        oFile = Nothing
        If Not IsNothing(notes) Then
            If notes > "" Then
                Return addNotesToPdf(bPdf, CStr(notes))
            End If
        End If
        Return bPdf
    End Function

    ''' <summary>
    ''' Returns the decompressed original of file indDoc and leaves its name and type on the
    ''' instance. Returns Nothing when the document has no files.
    ''' </summary>
    Public Function getOriginBytes(ByVal idTDoc As Integer, ByVal indDoc As Integer) As Byte()
        Dim bOrig() As Byte = Nothing
        Dim bOrigZip() As Byte = Nothing
        Dim docFile As DataDocFile

        docFile = New DataDocFile(Db)

        If docFile.getDocFileOfDoc(idTDoc) Then
            docFilename = CStr(docFile.dt.Rows(indDoc).Item("NameFile"))
            fileTypeNum = CInt(docFile.dt.Rows(indDoc).Item("idFileType"))
            bOrigZip = docFile.getImage(docFile.dt.Rows(indDoc).Item("idTDocFile"))
            convertZipBytesToUnZipBytes(bOrigZip, bOrig)
            bOrigZip = Nothing
            docFile.dispose()
            docFile = Nothing
            Return bOrig
        Else
            docFile.dispose()
            docFile = Nothing
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same as the indexed form, but by file id; row 0 is the only row read.
    ''' </summary>
    Public Function getOriginBytes(ByVal idTDocFile As Integer) As Byte()
        Dim bOrig() As Byte = Nothing
        Dim bOrigZip() As Byte = Nothing
        Dim docFile As DataDocFile

        docFile = New DataDocFile(Db)

        If docFile.getDocFile(idTDocFile) Then
            docFilename = CStr(docFile.dt.Rows(0).Item("NameFile"))
            fileTypeNum = CInt(docFile.dt.Rows(0).Item("idFileType"))
            bOrigZip = docFile.getImage(docFile.dt.Rows(0).Item("idTDocFile"))
            convertZipBytesToUnZipBytes(bOrigZip, bOrig)
            bOrigZip = Nothing
            docFile.dispose()
            docFile = Nothing
            Return bOrig
        Else
            docFile.dispose()
            docFile = Nothing
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Only the first file row of the document is looked at, and only a type 2 file returns bytes.
    ''' Any other type, or a document without files, gives Nothing.
    ''' </summary>
    Public Function getWebPdfBytes(ByVal idTDoc As Integer) As Byte()
        Dim bFile() As Byte = Nothing
        Dim bPdf() As Byte = Nothing
        Dim oFile As DataDocFile
        oFile = New DataDocFile(Db)

        If oFile.getDocFileOfDoc(idTDoc) Then
            If oFile.dt.Rows(0).Item("idFileType") = 2 Then
                bFile = oFile.getImage(oFile.dt.Rows(0).Item("idTDocFile"))
                convertZipBytesToUnZipBytes(bFile, bPdf)
                bFile = Nothing
                oFile.dispose()
                oFile = Nothing
                Return bPdf
            Else
                oFile.dispose()
                oFile = Nothing
                Return Nothing
            End If
        Else
            oFile.dispose()
            oFile = Nothing
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Loads only the name and type onto the instance, without any bytes, and reports whether the
    ''' row exists.
    ''' </summary>
    Public Function getFile(ByVal idTDocFile As Integer) As Boolean
        Dim FileNeed As DataDocFile
        Dim found As Boolean
        FileNeed = New DataDocFile(Db)
        If FileNeed.getDocFile(idTDocFile) Then
            docFilename = CStr(FileNeed.dt.Rows(0).Item("NameFile"))
            fileTypeNum = CInt(FileNeed.dt.Rows(0).Item("idFileType"))
            found = True
        Else
            found = False
        End If
        FileNeed.dispose()
        FileNeed = Nothing
        Return found
    End Function

    Public Function getFile(ByVal idTDoc As Integer, ByVal indDoc As Integer) As Boolean
        Dim FileNeed As DataDocFile
        Dim found As Boolean
        found = True
        FileNeed = New DataDocFile(Db)

        If FileNeed.getDocFileOfDoc(idTDoc) Then
            docFilename = CStr(FileNeed.dt.Rows(indDoc).Item("NameFile"))
            fileTypeNum = CInt(FileNeed.dt.Rows(indDoc).Item("idFileType"))
            found = True
        Else
            found = False
        End If
        FileNeed.dispose()
        FileNeed = Nothing
        Return found
    End Function

    ''' <summary>
    ''' Writes the decompressed original to disk. With a Nothing or empty filename the path becomes
    ''' dirFile, a backslash and the stored name, and that path is returned through filename.
    ''' Returns 2 for an updatable type at level 0, 1 otherwise, -1 when an existing file cannot be
    ''' deleted, -2 when the document has no files, and -3 when the write fails.
    ''' </summary>
    Public Function getOriginFile(ByRef filename As String, ByVal idTDoc As Integer, ByVal indDoc As Integer, ByVal dirFile As String) As Integer
        Dim bFileZip() As Byte = Nothing
        Dim docFile As DataDocFile
        Dim returnCode As Integer

        returnCode = 1

        docFile = New DataDocFile(Db)

        If docFile.getDocFileOfDoc(idTDoc) Then
            docFilename = CStr(docFile.dt.Rows(indDoc).Item("NameFile"))
            fileTypeNum = CInt(docFile.dt.Rows(indDoc).Item("idFileType"))

            bFileZip = docFile.getImage(docFile.dt.Rows(indDoc).Item("idTDocFile"))

            If IsNothing(filename) Then
                filename = dirFile & "\" & docFilename
            ElseIf Not filename > "" Then
                filename = dirFile & "\" & docFilename
            End If

            ' For example, a level-0 type 15 gives 2, the same file at level 1 gives 1, and a
            ' level-0 type 13 gives 1.
            If getUpdatableFile(fileTypeNum) And docFile.dt.Rows(indDoc).Item("docFileNiv") = 0 Then
                returnCode = 2
            Else
                returnCode = 1
            End If

            ' An existing file is deleted first. If Kill throws, as for a file held open
            ' elsewhere, the code drops to -1 and nothing is written.
            If Dir(filename, FileAttribute.Normal) > "" Then
                Try
                    Kill(filename)
                Catch ex As Exception
                    returnCode = -1
                End Try
            End If
            If returnCode > 0 Then
                If Not convertZipBytesToFile(bFileZip, filename) Then
                    returnCode = -3
                End If
            End If
        Else
            returnCode = -2
        End If
        bFileZip = Nothing
        docFile.dispose()
        docFile = Nothing
        Return returnCode
    End Function

    ''' <summary>
    ''' Same steps and return codes as the indexed overload, but for one file id.
    ''' </summary>
    Public Function getOriginFile(ByRef filename As String, ByVal idTDocFile As Integer, ByVal dirFile As String) As Integer
        Dim bFileZip() As Byte = Nothing
        Dim docFile As DataDocFile
        Dim returnCode As Integer

        returnCode = 1

        docFile = New DataDocFile(Db)

        If docFile.getDocFile(idTDocFile) Then
            docFilename = CStr(docFile.dt.Rows(0).Item("NameFile"))
            fileTypeNum = CInt(docFile.dt.Rows(0).Item("idFileType"))

            bFileZip = docFile.getImage(docFile.dt.Rows(0).Item("idTDocFile"))

            If IsNothing(filename) Then
                filename = dirFile & "\" & docFilename
            ElseIf Not filename > "" Then
                filename = dirFile & "\" & docFilename
            End If

            If getUpdatableFile(fileTypeNum) And docFile.dt.Rows(0).Item("docFileNiv") = 0 Then
                returnCode = 2
            Else
                returnCode = 1
            End If

            If Dir(filename, FileAttribute.Normal) > "" Then
                Try
                    Kill(filename)
                Catch ex As Exception
                    returnCode = -1
                End Try
            End If
            If returnCode > 0 Then
                If Not convertZipBytesToFile(bFileZip, filename) Then
                    returnCode = -3
                End If
            End If
        Else
            returnCode = -2
        End If
        bFileZip = Nothing
        docFile.dispose()
        docFile = Nothing
        Return returnCode
    End Function

#End Region

#Region "informations"
    Public Function getNotes(ByVal idTDoc As Integer, ByVal idTDocFile As Integer) As String
        Dim oDataDoc As New DataDoc(Db)
        Dim docNotes As String
        docNotes = oDataDoc.getDocNotes(idTDoc, idTDocFile)
        oDataDoc.dispose()
        oDataDoc = Nothing
        Return docNotes
    End Function

    ''' <summary>
    ''' A cached name wins, so idTDocFile is read only when docFilename is empty. In VB, a Nothing
    ''' string also equals "", which triggers the lookup too.
    ''' </summary>
    Public Function getFileName(ByVal idTDocFile As Integer) As String
        Dim ofile As DataDoc
        Dim FileName As String
        If docFilename <> "" Then
            Return docFilename
        End If

        ofile = New DataDoc(Db)
        FileName = ofile.getDocFileName(idTDocFile)
        ofile.dispose()
        ofile = Nothing
        Return FileName
    End Function

    ''' <summary>
    ''' The label of version idTDoc among the versions of its document (DataDocVer); every file
    ''' of a version (indDoc, as getPdfBytes numbers them) shares it. Nothing when idTDoc has no
    ''' version row.
    ''' </summary>
    Public Function getVersionLabel(ByVal idTDoc As Integer, ByVal indDoc As Integer) As String
        Dim oDataDocVer As New DataDocVer(Db)
        Dim label As String = Nothing
        If oDataDocVer.getDocVer(idTDoc) Then
            For Each row As DataRow In oDataDocVer.dt.Rows
                ' The version rows can belong to several documents, so only the first row whose
                ' IdTDoc matches gives the label.
                If CInt(row(OrmDocVer.Col.IdTDoc.ToString())) = idTDoc Then
                    label = CStr(row(OrmDocVer.Col.LabelVersion.ToString()))
                    Exit For
                End If
            Next
        End If
        oDataDocVer.dispose()
        Return label
    End Function

    ''' <summary>
    ''' The document that an import into an existing document adds this file to.
    ''' </summary>
    Public Sub setIdTDoc(ByVal idTDoc As Integer)
        docIdTDoc = idTDoc
    End Sub

    ''' <summary>
    ''' A stored file title as the import grid shows it: its name without the folder. A title that
    ''' is not a valid path throws.
    ''' </summary>
    Public Function TitreFormate(ByVal titre As String) As String
        ' For example, "C:\in\a.pdf" becomes "a.pdf", and a name with no folder comes back
        ' unchanged.
        Return Path.GetFileName(titre)
    End Function

    ''' <summary>
    ''' Renames only the first file row of document idtDoc, and only when it is at level 0 and its
    ''' type is not 13, 31 or 32. Both the file row and document row irowDataDoc get the new name,
    ''' and both are written back. Returns False without changes otherwise.
    ''' </summary>
    Public Function renameFileName(ByVal odataDoc As DataDoc, ByVal irowDataDoc As Integer, idtDoc As Integer, ByVal newFilename As String) As Boolean
        Dim odataDocFile As New DataDocFile(Db)
        renameFileName = False
        If odataDocFile.getDocFileOfDoc(idtDoc) Then
            If odataDocFile.dt.Rows(0).Item("docFileNiv") = 0 And odataDocFile.dt.Rows(0).Item("idFileType") <> 13 And odataDocFile.dt.Rows(0).Item("idFileType") <> 31 And odataDocFile.dt.Rows(0).Item("idFileType") <> 32 Then
                odataDocFile.dt.Rows(0).Item("NameFile") = newFilename
                odataDoc.dt.Rows(irowDataDoc).Item("name") = newFilename
                odataDocFile.UpdateChange()
                odataDoc.UpdateChange(False)
                renameFileName = True
            End If
        End If
        odataDocFile.dispose()
        odataDocFile = Nothing
    End Function

#End Region

#Region "Converting to pdf"
    ''' <summary>
    ''' All three overloads return True whatever happened. The outcome is in bPdf, and in
    ''' importState for the two forms that expose it.
    ''' </summary>
    Public Function convertToPdf(ByVal bFile() As Byte, ByVal fileName As String, ByRef bPdf() As Byte) As Boolean
        Dim importState As Integer
        convertFileToPdf(importState, bFile, fileName, Nothing, Nothing, bPdf)
        Return True
    End Function

    Public Function convertToPdf(ByRef importState As Integer, ByVal bFile() As Byte, ByVal fileName As String, ByRef bPdf() As Byte) As Boolean
        convertFileToPdf(importState, bFile, fileName, Nothing, Nothing, bPdf)
        Return True
    End Function

    Public Function convertToPdf(ByRef importState As Integer, ByVal bFile() As Byte, ByVal fileName As String, ByVal sender As String, ByVal recipient As String, ByRef bPdf() As Byte) As Boolean
        convertFileToPdf(importState, bFile, fileName, sender, recipient, bPdf)
        Return True
    End Function

    ''' <summary>
    ''' Converts bFile to PDF according to fileTypeNum. importState ends as 1 on success, 0 when the
    ''' type has no converter, or -2 when a supported type produced no PDF. Each attempt runs on a
    ''' worker thread with a time limit in seconds. For example, type 15 gets 30, which
    ''' runConvertThread turns into up to 3000 polls of 10 ms.
    ''' </summary>
    Public Function convertFileToPdf(ByRef importState As Integer, ByVal bFile() As Byte, ByVal fileName As String, ByVal sender As String, ByVal recipient As String, ByRef bPdf() As Byte) As Boolean
        Dim newFileType As Integer
        Dim pdfFileName As String
        Dim importTempo As Integer

        bPdf = Nothing
        importState = 1
        ' Temporary path for the OfficeToPdfConverter. The worker unlocks and deletes it after
        ' each attempt.
        pdfFileName = DirTemp & "\" & fileName
        Select Case fileTypeNum
            Case 1
                importTempo = 5
            Case 2
                importTempo = 10
            Case 3
                importTempo = 5
            Case 4
                importTempo = 10
            Case 5, 6, 7, 8, 9
                importState = 0
            Case 10
                importTempo = 10
            Case 11
                importTempo = 10
            Case 12
                importTempo = 30
            Case 13
                importTempo = 20
            Case 14
                importTempo = 10
            Case 15
                importTempo = 30
            Case 16, 17, 18, 19
                importState = 0
            Case 20
                importTempo = 10
            Case 21
                importTempo = 10
            Case 22
                importTempo = 30
            Case 23, 24, 25, 26, 27, 28, 29, 30
                importState = 0
            Case 31
                importTempo = 20
            Case 32
                importState = 0
            Case 33
                importTempo = 10
            Case Else
                importState = 0
        End Select

        If importState = 1 Then
            Select Case fileTypeNum
                ' ODF types call coo on their first attempt, so the converter must exist before
                ' the worker starts.
                Case 20, 21, 22
                    If IsNothing(coo) Then
                        coo = New Projet2LibPdf.OfficeToPdfConverter(Path.GetDirectoryName(pdfFileName))
                    End If
            End Select
            runConvertThread(1, importTempo, pdfFileName, sender, recipient, bFile, bPdf)
            If IsNothing(bPdf) Then
                Select Case fileTypeNum
                    ' These types get a second attempt through coo. On success the instance takes
                    ' the ODF type and name, so for example type 15 "notes.docx" becomes type 22
                    ' "notes.ODT". Type 13 gets no second attempt.
                    Case 10, 11, 12, 14, 15
                        If IsNothing(coo) Then
                            coo = New Projet2LibPdf.OfficeToPdfConverter(Path.GetDirectoryName(pdfFileName))
                        End If
                        runConvertThread(2, importTempo, pdfFileName, sender, recipient, bFile, bPdf)
                        If Not IsNothing(bPdf) Then
                            newFileType = fileTypeNum
                            Select Case fileTypeNum
                                Case 10
                                    newFileType = 20
                                    docFilename = Path.GetFileNameWithoutExtension(docFilename) & ".ODS"
                                Case 11
                                    newFileType = 21
                                    docFilename = Path.GetFileNameWithoutExtension(docFilename) & ".ODP"
                                Case 12
                                    newFileType = 22
                                    docFilename = Path.GetFileNameWithoutExtension(docFilename) & ".ODT"
                                Case 14
                                    newFileType = 21
                                    docFilename = Path.GetFileNameWithoutExtension(docFilename) & ".ODP"
                                Case 15
                                    newFileType = 22
                                    docFilename = Path.GetFileNameWithoutExtension(docFilename) & ".ODT"
                            End Select
                            fileTypeNum = newFileType
                        End If
                    Case 13
                End Select
            End If
        End If

        ' A supported type that timed out or produced nothing ends at -2, which the intake methods
        ' store with the row.
        If importState = 1 And IsNothing(bPdf) Then
            importState = -2
        End If

        System.GC.Collect()

        Return True
    End Function

    ''' <summary>
    ''' Hands the inputs to convertWorker through the shared fields, starts a new foreground thread
    ''' and polls until the worker finishes or timeOut*100 polls of 10 ms have passed. DoEvents
    ''' keeps the window responsive during the wait. Only one conversion can run per instance at a
    ''' time, because the inputs and result sit in the shared fields.
    ''' </summary>
    Private Sub runConvertThread(ByVal action As Integer, ByVal timeOut As Integer, ByVal pdfFileName As String, ByVal mailSender As String, ByVal mailRecipient As String, ByVal source As Byte(), ByRef result As Byte())
        Dim _th As Thread
        Dim i As Integer

        convertSource = source
        sender = mailSender
        recipient = mailRecipient
        convertFileName = pdfFileName
        convertAction = action
        convertDone = False
        convertResult = Nothing

        _th = New Thread(convertThreadStart)
        _th.Priority = ThreadPriority.Highest
        ' A foreground thread keeps the process alive until the conversion ends.
        _th.IsBackground = False
        _th.Start()

        i = 0
        Do While i < timeOut * 100 And Not convertDone
            Application.DoEvents()
            Thread.Sleep(10)
            i += 1
        Loop
        ' On timeout the worker is aborted and the caller gets Nothing, whatever the worker may
        ' have set later.
        If Not convertDone Then
            _th.Abort()
            result = Nothing
        Else
            result = convertResult
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Action 1 picks the converter by fileTypeNum: type 10 passes
    ''' through unchanged, type 12 falls back to text conversion, and the ODF types try coo first,
    ''' then a CAspose converter. Action 2 is the coo retry that convertFileToPdf asks for. Types
    ''' with no case leave convertResult Nothing.
    ''' </summary>
    Private Sub convertWorker()
        If convertAction = 1 Then
            Select Case fileTypeNum
                Case 1
                    convertTextToPdf(convertSource, convertResult)
                Case 2
                    convertXlsToPdf(convertSource, convertResult)
                Case 3
                    convertPptToPdf(convertSource, convertResult)
                Case 4
                    convertDocToPdf(convertSource, convertResult)
                Case 10
                    convertResult = convertSource
                Case 11
                    convertPptxToPdf(convertSource, convertResult)
                Case 12
                    convertDocxToPdf(convertSource, convertResult)
                    If IsNothing(convertResult) Then
                        convertTextToPdf(convertSource, convertResult)
                    End If
                Case 13
                    convertMailToPdf(convertSource, sender, recipient, convertResult)
                Case 14
                    convertXlsxToPdf(convertSource, convertResult)
                Case 15
                    convertWordToPdf(convertSource, convertResult)
                Case 20
                    If Not coo.convertOdsToPdf(convertSource, convertFileName, convertResult) Then
                        convertXlsToPdf(convertSource, convertResult)
                    End If
                Case 21
                    If Not coo.convertOdpToPdf(convertSource, convertFileName, convertResult) Then
                        convertPresentationToPdf(convertSource, convertResult)
                    End If
                Case 22
                    If Not coo.convertOdtToPdf(convertSource, convertFileName, convertResult) Then
                        convertWordToPdf(convertSource, convertResult)
                    End If
                Case 31
                    convertTbeToPdf(convertSource, convertResult)
                Case 33
                    convertTbpToPdf(convertSource, convertResult)
            End Select

            Select Case fileTypeNum
                Case 20, 21, 22
                    If Not IsNothing(coo) Then
                        coo.unlockFile(convertFileName)
                        Try
                            Kill(convertFileName)
                        Catch ex As Exception
                        End Try
                    End If
            End Select
        ElseIf convertAction = 2 Then
            Select Case fileTypeNum
                Case 10
                    coo.convertOdsToPdf(convertSource, convertFileName, convertResult)
                Case 11
                    coo.convertOdsToPdf(convertSource, convertFileName, convertResult)
                Case 12
                    coo.convertOdpToPdf(convertSource, convertFileName, convertResult)
                Case 14
                    coo.convertOdsToPdf(convertSource, convertFileName, convertResult)
                Case 15
                    coo.convertOdpToPdf(convertSource, convertFileName, convertResult)
            End Select
        End If

        ' Errors from Kill are ignored, so a temp file that was never written does not stop the
        ' worker from setting convertDone.
        If Not IsNothing(coo) Then
            coo.unlockFile(convertFileName)
            Try
                Kill(convertFileName)
            Catch ex As Exception
            End Try
        End If
        ' Set last, so the polling loop reads convertResult only after the worker has filled it.
        convertDone = True
    End Sub

    ''' <summary>
    ''' Renders the notes as a PDF of their own and appends it after bPdf. With bPdf Nothing, the
    ''' notes PDF is returned alone. With empty or Nothing notes, bPdf comes back unchanged.
    ''' </summary>
    Public Function addNotesToPdf(ByVal bPdf() As Byte, ByVal notes As String) As Byte()
        Dim bNotes() As Byte
        Dim pdf1 As Projet2LibPdf.PdfFile
        Dim bPdfNotes() As Byte
        bNotes = Nothing
        pdf1 = New Projet2LibPdf.PdfFile
        bPdfNotes = Nothing
        If Not IsNothing(notes) AndAlso notes > "" Then
            textToPdfBytes(notes, bNotes)
            If Not IsNothing(bPdf) Then
                pdf1.concatene(bPdf, bNotes, bPdfNotes)
            Else
                bPdfNotes = bNotes
            End If
        Else
            bPdfNotes = bPdf
        End If
        pdf1.Dispose()
        pdf1 = Nothing
        bNotes = Nothing
        Return bPdfNotes
    End Function

    ''' <summary>
    ''' Uses a new ImgDoc for each call, so the text comes from ImgDoc.getPdfText on the bytes
    ''' given.
    ''' </summary>
    Public Function convertPdfToAscii(ByVal bFile() As Byte) As String
        Dim pdfToText As ImgDoc
        pdfToText = New ImgDoc(Me.GdLn1, Me.GdLn2)
        convertPdfToAscii = pdfToText.getPdfText(bFile)
        pdfToText.dispose()
        pdfToText = Nothing
    End Function

#End Region

#Region "word document"
    ''' <summary>
    ''' Returns Nothing when the conversion gives no image.
    ''' </summary>
    Public Function convertWordToImg(ByVal bFile() As Byte) As System.Drawing.Bitmap
        Dim img As System.Drawing.Bitmap
        img = Nothing
        converWordtoImgByte(bFile, img)
        Return img
    End Function

#End Region

    ''' <summary>
    ''' Hands the bytes to PdfFile.getImageFromPdf and returns whatever image it sets, or Nothing.
    ''' </summary>
    Public Function getImgFromPdfByte(ByVal bFile() As Byte) As System.Drawing.Bitmap
        Dim img As System.Drawing.Bitmap
        Dim pdf1 As Projet2LibPdf.PdfFile
        pdf1 = New Projet2LibPdf.PdfFile
        img = Nothing
        pdf1.getImageFromPdf(bFile, img)
        pdf1.Dispose()
        pdf1 = Nothing
        Return img
    End Function

#Region "Replacing file"
    ''' <summary>
    ''' Replaces stored file idTDocFile with the file at filename. The path is split on its last
    ''' backslash, the file is read, compressed, converted, and its thumbnail and text rebuilt. Then
    ''' the file row is updated, followed by document idTDoc's image. Each step runs only when the
    ''' previous one returned True, so False may leave the file row changed but not the image. A
    ''' file that cannot be read changes nothing.
    ''' </summary>
    Public Function replaceFile(ByVal idTDoc As Integer, ByVal idTDocFile As Integer, ByVal filename As String, ByVal dateMaj As Date) As Boolean
        Dim bFile() As Byte = Nothing
        Dim bZip() As Byte = Nothing
        Dim bPdf() As Byte = Nothing
        Dim bFirstPageImg() As Byte = Nothing
        Dim cpt As Integer
        Dim cptPoint As Integer
        Dim okTranspose As Boolean
        Dim errCode As Integer
        Dim oDataDocFile As DataDocFile
        Dim oDataDocImg As DataDocImg

        okTranspose = False
        cpt = 0
        cptPoint = 1
        Do While cptPoint > 0
            cptPoint = InStr(cpt + 1, filename, "\")
            If cptPoint > 0 Then
                cpt = cptPoint
            End If
        Loop
        If cpt > 0 Then
            Me.DirFile = Mid(filename, 1, cpt - 1)
            Me.docFilename = Mid(filename, cpt + 1)
        Else
            DirFile = ""
            docFilename = filename
        End If

        bFile = Nothing
        If convertFileToBytes(bFile) Then
            convertUnZipBytesToZipBytes(bFile, bZip)
            getFileType()
            If CDbl(fileType) > 0 Then
                fileTypeNum = CInt(fileType)
            End If
            convertToPdf(bFile, docFilename, bPdf)
            If getFirstPageJpegBytes(errCode, bPdf, 591, 836, bFirstPageImg) Then
                textFile = convertPdfToAscii(bPdf)
            ElseIf errCode = -2 Then
                MsgBox("" & docFilename, MsgBoxStyle.OkOnly, "")
                Environment.Exit(0)
            End If
            ' Set even when conversion or thumbnail rendering failed, so the row is still updated,
            ' with no PDF in that case.
            okTranspose = True
        End If

        If okTranspose Then
            oDataDocFile = New DataDocFile(Db)
            ' The stored PDF is compressed, as getPdfBytes reads it.
            Dim bZipPdf() As Byte = Nothing
            If Not IsNothing(bPdf) Then convertUnZipBytesToZipBytes(bPdf, bZipPdf)
            okTranspose = oDataDocFile.updateFile(idTDocFile, dateMaj, bZip, bZipPdf)
            oDataDocFile.dispose()
            oDataDocFile = Nothing
        End If
        If okTranspose Then
            oDataDocImg = New DataDocImg(Db)
            okTranspose = oDataDocImg.updateFile(idTDoc, bFirstPageImg)
            oDataDocImg.dispose()
            oDataDocImg = Nothing
        End If

        bZip = Nothing
        bPdf = Nothing
        bFirstPageImg = Nothing
        Return okTranspose
    End Function

#End Region

#Region "Conversions through Projet2LibPdf"
    ' The converters that convertWorker, addNotesToPdf and convertWordToImg call, each handing on
    ' to the matching CAspose conversion.
    Private Function convertPptToPdf(ByVal bFile() As Byte, ByRef bPdf() As Byte) As Boolean
        Return Projet2LibPdf.CAspose.ConvertPptToPdf(bFile, bPdf)
    End Function
    ''' <summary>
    ''' The fallback for ODP files in convertWorker, using the same CAspose call as
    ''' convertPptxToPdf.
    ''' </summary>
    Private Function convertPresentationToPdf(ByVal bFile() As Byte, ByRef bPdf() As Byte) As Boolean
        Return Projet2LibPdf.CAspose.ConvertPptxToPdf(bFile, bPdf)
    End Function
    Private Function convertPptxToPdf(ByVal bFile() As Byte, ByRef bPdf() As Byte) As Boolean
        Return Projet2LibPdf.CAspose.ConvertPptxToPdf(bFile, bPdf)
    End Function
    Private Function convertDocToPdf(ByVal bFile() As Byte, ByRef bPdf() As Byte) As Boolean
        Return Projet2LibPdf.CAspose.ConvertWordToPdf(bFile, bPdf)
    End Function
    Private Function convertDocxToPdf(ByVal bFile() As Byte, ByRef bPdf() As Byte) As Boolean
        Return Projet2LibPdf.CAspose.ConvertWordToPdf(bFile, bPdf)
    End Function
    Private Function convertWordToPdf(ByVal bFile() As Byte, ByRef bPdf() As Byte) As Boolean
        Return Projet2LibPdf.CAspose.ConvertWordToPdf(bFile, bPdf)
    End Function
    Private Function convertXlsToPdf(ByVal bFile() As Byte, ByRef bPdf() As Byte) As Boolean
        Return Projet2LibPdf.CAspose.ConvertXlsToPdf(bFile, bPdf)
    End Function
    Private Function convertXlsxToPdf(ByVal bFile() As Byte, ByRef bPdf() As Byte) As Boolean
        Return Projet2LibPdf.CAspose.ConvertXlsxToPdf(bFile, bPdf)
    End Function
    Private Function convertTextToPdf(ByVal bFile() As Byte, ByRef bPdf() As Byte) As Boolean
        Return Projet2LibPdf.CAspose.ConvertTextToPdf(bFile, bPdf)
    End Function
    Private Function convertMailToPdf(ByVal bFile() As Byte, ByVal mailSender As String, ByVal mailRecipient As String, ByRef bPdf() As Byte) As Boolean
        Return Projet2LibPdf.CAspose.ConvertMsgToPdf(bFile, mailSender, mailRecipient, bPdf)
    End Function
    ''' <summary>
    ''' Type 31 files go through CAspose's EML conversion.
    ''' </summary>
    Private Function convertTbeToPdf(ByVal bFile() As Byte, ByRef bPdf() As Byte) As Boolean
        Return Projet2LibPdf.CAspose.ConvertEmlToPdf(bFile, bPdf)
    End Function
    ''' <summary>
    ''' Type 33 files go through the MSG conversion, with the sender and recipient fields that
    ''' runConvertThread set for this conversion.
    ''' </summary>
    Private Function convertTbpToPdf(ByVal bFile() As Byte, ByRef bPdf() As Byte) As Boolean
        Return Projet2LibPdf.CAspose.ConvertMsgToPdf(bFile, sender, recipient, bPdf)
    End Function
    ''' <summary>
    ''' addNotesToPdf uses this to turn the notes text into the PDF it appends.
    ''' </summary>
    Private Function textToPdfBytes(ByVal text As String, ByRef bPdf() As Byte) As Boolean
        Return Projet2LibPdf.CAspose.ConvertStringToPdf(text, bPdf)
    End Function
    Private Function converWordtoImgByte(ByVal bFile() As Byte, ByRef img As System.Drawing.Bitmap) As Boolean
        Return Projet2LibPdf.CAspose.convertWordBytesToImg(bFile, img)
    End Function
#End Region

End Class
