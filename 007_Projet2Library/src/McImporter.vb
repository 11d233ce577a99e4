' Turns document text into a compact list of word numbers, and finds which words of a text fall at
' wanted positions so they can be highlighted. Text is split on separators, and each segment is
' checked by isIdMc. Words are looked up in the word list held by DataMc, and new ones are added
' as they appear. The resulting indexes are stored as 4-byte integers in the DataDocFileMc table.
' insertFile only buffers rows and grows the in-memory word list, so endInsertFiles (or
' majInsertFile for rows only) must follow to save them.
Imports System.Text.RegularExpressions

Public Class McImporter

    Private oDataMc As DataMc
    Private oDataDocFileMc As DataDocFileMc
    Private strConnection As String

    ''' <summary>
    ''' Set to 1 when the connection-string constructor created and loaded the data objects, and to
    ''' 2 when they were passed in; dispose relies on it to release only objects this instance
    ''' created.
    ''' </summary>
    Private iScreen As Integer
    ''' <summary>
    ''' Read once at construction from existUnusedMc and handed to UpdateChangeAl when saving; it
    ''' stays False with the second constructor.
    ''' </summary>
    Private bFindMcUnused As Boolean

    ''' <summary>
    ''' Loads the word list and the file table (getMc(-1)) before any import, so getBytesTextReplace
    ''' can look words up in alMc.
    ''' </summary>
    Public Sub New(ByVal ConnectionString As String)
        Me.iScreen = 1
        Me.strConnection = ConnectionString
        Me.oDataMc = New DataMc(2, Me.strConnection)
        Me.oDataDocFileMc = New DataDocFileMc(Me.strConnection)
        Me.oDataMc.getMcAl()
        Me.oDataDocFileMc.getMc(-1)
        Me.bFindMcUnused = Me.oDataMc.existUnusedMc
    End Sub

    ''' <summary>
    ''' Works on data objects supplied by the caller; the connection string is not set here, and
    ''' dispose leaves these objects alone.
    ''' </summary>
    Public Sub New(ByVal oDataMc As DataMc, ByVal oDataDocFileMc As DataDocFileMc)
        Me.iScreen = 2
        Me.oDataMc = oDataMc
        Me.oDataDocFileMc = oDataDocFileMc
    End Sub

    Public Sub dispose()
        If Me.iScreen = 1 Then
            Me.oDataMc.dispose()
            Me.oDataMc = Nothing
            Me.oDataDocFileMc.dispose()
            Me.oDataDocFileMc = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Encodes the text and buffers one new row for idTDocFile. True is returned even when no word
    ''' is recognised, and in that case no row is added.
    ''' </summary>
    Public Function insertFile(ByVal idTDocFile As Integer, ByVal sTexte As String) As Boolean
        Dim oRowTDocFileMc As DataRow
        Dim bytesDocFile As Byte()

        If IsNothing(sTexte) Then
            Return False
        End If
        ' This is a string comparison: empty text and any text that sorts at or before "$%" is
        ' rejected.
        If sTexte <= "$%" Then
            Return False
        End If
        bytesDocFile = getBytesTextReplace(sTexte)
        If Not IsNothing(bytesDocFile) Then
            ' The row only goes into the in-memory table; endInsertFiles or majInsertFile writes
            ' it out.
            oRowTDocFileMc = Me.oDataDocFileMc.dt.NewRow()
            oRowTDocFileMc(DataColBaseMc.Id) = idTDocFile
            oRowTDocFileMc(DataColBaseMc.TextOri) = bytesDocFile
            Me.oDataDocFileMc.dt.Rows.Add(oRowTDocFileMc)
            bytesDocFile = Nothing
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs the same checks and encoding as insertFile, but writes the word numbers at once through
    ''' a separate DataDocFileMc, which is disposed straight after.
    ''' </summary>
    Public Function majFile(ByVal idTDocFile As Integer, ByVal sTexte As String) As Boolean
        Dim bytesDocFile As Byte()
        Dim oDataDocFileMc As DataDocFileMc

        If IsNothing(sTexte) Then
            Return False
        End If
        If sTexte <= "$%" Then
            Return False
        End If
        bytesDocFile = getBytesTextReplace(sTexte)
        If Not IsNothing(bytesDocFile) Then
            oDataDocFileMc = New DataDocFileMc(Me.strConnection)
            oDataDocFileMc.updateMc(idTDocFile, bytesDocFile)
            oDataDocFileMc.dispose()
            oDataDocFileMc = Nothing
            bytesDocFile = Nothing
        End If
        Return True
    End Function

    ''' <summary>
    ''' Splits text on "$" and turns each recognised word into its index in oDataMc.alMc. Those
    ''' indexes are packed as consecutive 4-byte integers in text order; Nothing is returned when no
    ''' word is recognised. Example: for "$abc$xyz", the empty segment before the first "$" is
    ''' skipped. If "abc" and "xyz" have indexes 5 and 2, the result is 8 bytes: 5 in the first four
    ''' and 2 in the next four.
    ''' </summary>
    Private Function getBytesTextReplace(ByVal text As String) As Byte()
        Dim i_start As Integer = 3
        Dim alNumberMc As New ArrayList
        Dim bytesDocFile As Byte() = Nothing
        Dim j As Integer
        Dim nbLu As Integer
        Dim nbToLook As Integer
        Dim sMc As String
        Dim bytesNume As Byte()
        Dim mcFind As String
        Dim mcOther As String
        Dim iPos As Integer

        nbLu = 1
        nbToLook = 1
        j = 0
        While nbLu <= Len(text)
            'search the separator from the current position
            If Mid(text, nbLu, 1) = "$" Or nbLu = Len(text) Then
                If nbLu = Len(text) Then
                    nbLu += 1
                End If
                ' Only segments of at least three characters (i_start - 1 = 2) are considered, and
                ' the length is measured before trimming.
                If nbLu - nbToLook > i_start - 1 Then
                    sMc = Mid(text, nbToLook, nbLu - nbToLook)
                    mcFind = Trim(Replace(sMc, DataSearchMc.sepEnd, DataSearchMc.sepBegin))
                    If Me.isIdMc(mcFind) Then
                        'finds mc in alMc
                        iPos = Me.oDataMc.alMc.IndexOf(mcFind)
                        If iPos = -1 Then
                            ' A trailing sepPlural is dropped to match the singular. Failing that,
                            ' an entry equal to the word plus sepPlural2 is replaced by the word
                            ' itself, keeping its index.
                            If Mid(mcFind, Len(mcFind), 1) = DataSearchMc.sepPlural Then
                                mcOther = Left(mcFind, Len(mcFind) - 1)
                                iPos = Me.oDataMc.alMc.IndexOf(mcOther)
                            End If
                            If iPos = -1 Then
                                mcOther = mcFind & DataSearchMc.sepPlural2
                                iPos = Me.oDataMc.alMc.IndexOf(mcOther)
                                If iPos > -1 Then
                                    Me.oDataMc.alMc(iPos) = mcFind
                                End If
                            End If
                            ' An unknown word is appended, so its number is the new last index;
                            ' endInsertFiles saves the grown list.
                            If iPos = -1 Then
                                Me.oDataMc.alMc.Add(mcFind)
                                iPos = Me.oDataMc.alMc.Count - 1
                            End If
                        End If
                        j += 1
                        alNumberMc.Add(iPos)
                    End If
                End If
                nbToLook = nbLu + 1
            End If
            nbLu += 1
        End While

        If alNumberMc.Count > 0 Then
            ' Each index takes four bytes, so n words give 4n bytes.
            ReDim bytesDocFile(alNumberMc.Count * 4 - 1)
            ReDim bytesNume(3)
            For nbLu = 0 To alNumberMc.Count - 1
                bytesNume = BitConverter.GetBytes(alNumberMc(nbLu))
                bytesNume.CopyTo(bytesDocFile, nbLu * 4)
            Next
        End If

        alNumberMc.Clear()
        alNumberMc = Nothing
        Return bytesDocFile
    End Function

    ''' <summary>
    ''' Accepts a non-empty candidate only if each separator pattern stays within its limit and the
    ''' text then matches sepAlphNum. Most patterns reject at two matches, sep4 at three, and Sep3
    ''' and Sep12 at four. The checks run in order and stop at the first limit exceeded.
    ''' </summary>
    Private Function isIdMc(ByVal iddoc As String) As Boolean
        Dim i As Integer
        Dim bytesId As Byte()
        Dim bIsId As Boolean

        bIsId = True
        ReDim bytesId(Len(iddoc) - 1)
        For i = 0 To Len(iddoc) - 1
            bytesId(i) = CByte(Asc(iddoc(i)))
        Next
        If Len(iddoc) > 0 Then
            If Me.getNbOccurChar(iddoc, DataSearchMc.sep) > 1 Then
                bIsId = False
            ElseIf Me.getNbOccurChar(iddoc, DataSearchMc.Sep2) > 1 Then
                bIsId = False
            ElseIf Me.getNbOccurChar(iddoc, DataSearchMc.Sep3) > 3 Then
                bIsId = False
            ElseIf Me.getNbOccurChar(iddoc, DataSearchMc.sep4) > 2 Then
                bIsId = False
            ElseIf Me.getNbOccurChar(iddoc, DataSearchMc.Sep5) > 1 Then
                bIsId = False
            ElseIf Me.getNbOccurChar(iddoc, DataSearchMc.sep6) > 1 Then
                bIsId = False
            ElseIf Me.getNbOccurChar(iddoc, DataSearchMc.Sep7) > 1 Then
                bIsId = False
            ElseIf Me.getNbOccurChar(iddoc, DataSearchMc.Sep8) > 1 Then
                bIsId = False
            ElseIf Me.getNbOccurChar(iddoc, DataSearchMc.Sep9) > 1 Then
                bIsId = False
            ElseIf Me.getNbOccurChar(iddoc, DataSearchMc.Sep10) > 1 Then
                bIsId = False
            ElseIf Me.getNbOccurChar(iddoc, DataSearchMc.Sep11) > 1 Then
                bIsId = False
            ElseIf Me.getNbOccurChar(iddoc, DataSearchMc.Sep12) > 3 Then
                bIsId = False
            Else
                bIsId = Me.isAlphNum(iddoc)
            End If
        Else
            bIsId = False
        End If
        bytesId = Nothing
        Return bIsId
    End Function

    ''' <summary>
    ''' oChar is compiled as a regular expression, not a literal, so this counts non-overlapping
    ''' pattern matches.
    ''' </summary>
    Public Function getNbOccurChar(ByVal oText As String, ByVal oChar As String) As Integer
        Dim oRegEx As New Regex(oChar)
        Return oRegEx.Matches(oText).Count
    End Function

    ''' <summary>
    ''' True if the sepAlphNum pattern matches anywhere in the text, unless the pattern itself is
    ''' anchored.
    ''' </summary>
    Public Function isAlphNum(ByVal oText As String) As Boolean
        Dim oRegEx As New Regex(DataSearchMc.sepAlphNum)
        Return oRegEx.IsMatch(oText)
    End Function

    ''' <summary>
    ''' Saves the word list first, then the file rows buffered by insertFile.
    ''' </summary>
    Public Function endInsertFiles() As Boolean
        Me.oDataMc.UpdateChangeAl(Me.bFindMcUnused, Me.strConnection)
        Me.oDataDocFileMc.UpdateChange(False)
        Return True
    End Function

    ''' <summary>
    ''' Saves only the buffered file rows; words added to alMc stay unsaved.
    ''' </summary>
    Public Function majInsertFile() As Boolean
        Me.oDataDocFileMc.UpdateChange(False)
        Return True
    End Function

    ''' <summary>
    ''' Clears search data, then files, then the word list, using a temporary DataSearch on the
    ''' stored connection string.
    ''' </summary>
    Public Function resetAllfileMc() As Boolean
        Dim oDataSearch As DataSearch
        oDataSearch = New DataSearch(Me.strConnection)
        oDataSearch.remmAllSearch()
        Me.oDataDocFileMc.remAllFiles()
        Me.oDataMc.remAllMc()
        oDataSearch.dispose()
        oDataSearch = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Walks the text split on sepBegin and counts every valid word in numOccurFile. Each word is
    ''' looked up in dtMc as it stands, without a trailing sepPlural, or with one added. When found,
    ''' its procedure number goes to getHL with the listMc/listPos pairs. Only items that getHL
    ''' marks bRecur are appended to the three ByRef arrays. These arrays grow together, so they
    ''' must be passed either all Nothing or with equal lengths.
    ''' </summary>
    Public Function getHighLighMc(ByVal pdfTextAsciiOri As String,
                                  ByVal listMc As Integer(),
                                  ByVal listPos As Integer(),
                                  ByRef listHLMcText As String(),
                                  ByRef listHLMcTextOri As String(),
                                  ByRef listHLMcOccur As Integer()) As Boolean
        Dim sMc As String
        Dim oRowsDocFileMc As DataRow()
        Dim nbLu As Integer
        Dim posBegin As Integer
        Dim i_start As Integer
        Dim mcTool As McTool
        Dim numOccurFile As Integer
        Dim listMcHL As HLMc.McHLItem()
        Dim poProLoc As Integer
        Dim mc As String
        Dim lastDoc As String
        Dim sMcText As String

        oRowsDocFileMc = Nothing
        i_start = 3
        listMcHL = Nothing
        mcTool = New McTool
        nbLu = 1
        posBegin = 1
        numOccurFile = 0
        While nbLu <= Len(pdfTextAsciiOri)
            'search the separator from the current position
            If Mid(pdfTextAsciiOri, nbLu, 1) = DataSearchMc.sepBegin Or nbLu = Len(pdfTextAsciiOri) Then
                If nbLu = Len(pdfTextAsciiOri) Then
                    nbLu += 1
                End If
                sMc = Mid(pdfTextAsciiOri, posBegin, nbLu - posBegin)
                ' sepReplace is turned back into "$" before getAscii converts the segment into the
                ' form used in the dtMc filters.
                sMcText = Trim(Replace(sMc, DataSearchMc.sepReplace, "$"))

                'get mc
                mc = mcTool.getAscii(sMcText)
                If Len(mc) >= i_start Then
                    If Me.isIdMc(mc) Then
                        oRowsDocFileMc = Me.oDataMc.dtMc.Select(DataSearchMc.ProLocMcDs & mc & DataSearchMc.filterMcEnd)
                        ' numOccurFile is the 1-based position of this word among all valid words,
                        ' and getHL compares it with listPos.
                        numOccurFile += 1
                        lastDoc = mc
                        If oRowsDocFileMc.Length <> 0 Then
                            poProLoc = CInt(oRowsDocFileMc(0)(DataSearchMc.ProLocMcCol))
                        Else
                            poProLoc = -1
                            If Mid(mc, Len(mc), 1) = DataSearchMc.sepPlural Then
                                lastDoc = Left(mc, Len(mc) - 1)
                                oRowsDocFileMc = Me.oDataMc.dtMc.Select(DataSearchMc.filterMc2Begin & lastDoc & DataSearchMc.filterMc2End)
                                If oRowsDocFileMc.Length > 0 Then
                                    poProLoc = CInt(oRowsDocFileMc(0)(DataSearchMc.ProLocMcCol2))
                                End If
                            End If
                            If poProLoc = -1 Then
                                ' This overrides the singular form from the previous attempt;
                                ' lastDoc is the text handed to getHL for the item.
                                lastDoc = mc & DataSearchMc.sepPlural
                                oRowsDocFileMc = Me.oDataMc.dtMc.Select(DataSearchMc.filterMc3Begin & lastDoc & DataSearchMc.filterMc3End)
                                If oRowsDocFileMc.Length > 0 Then
                                    poProLoc = CInt(oRowsDocFileMc(0)(DataSearchMc.ProLocMcCol3))
                                End If
                            End If
                        End If

                        If poProLoc <> -1 Then
                            ' procedure exist in table for mc
                            Me.getHL(poProLoc, lastDoc, sMcText, numOccurFile, listMc, listPos, listMcHL)
                        End If
                    End If
                End If
                posBegin = nbLu + 1
            End If
            nbLu += 1
        End While

        ' Existing output entries are kept and marked items are added after them, so several calls
        ' accumulate into the same arrays.
        If Not IsNothing(listMcHL) Then
            If listMcHL.Length > 0 Then
                For nbLu = 0 To listMcHL.Length - 1
                    If listMcHL(nbLu).bRecur Then
                        If IsNothing(listHLMcText) Then
                            ReDim listHLMcText(0)
                            ReDim listHLMcTextOri(0)
                            ReDim listHLMcOccur(0)
                        Else
                            ReDim Preserve listHLMcText(listHLMcText.Length)
                            ReDim Preserve listHLMcTextOri(listHLMcTextOri.Length)
                            ReDim Preserve listHLMcOccur(listHLMcOccur.Length)
                        End If
                        listHLMcText(listHLMcText.Length - 1) = listMcHL(nbLu).mcText
                        listHLMcTextOri(listHLMcText.Length - 1) = listMcHL(nbLu).mcTextOri
                        listHLMcOccur(listHLMcOccur.Length - 1) = listMcHL(nbLu).nbOccur
                    End If
                Next
            End If
        End If

        If Not IsNothing(oRowsDocFileMc) Then
            oRowsDocFileMc = Nothing
        End If

        If Not IsNothing(mcTool) Then
            mcTool = Nothing
        End If

        If Not IsNothing(listMcHL) Then
            listMcHL = Nothing
        End If

        Return True
    End Function

    ''' <summary>
    ''' listMc and listPos are parallel: entry i asks for word listMc(i) at valid-word position
    ''' listPos(i). Each item counts the occurrences of one word. An item that reaches a wanted
    ''' position is marked bRecur and frozen, and later occurrences start a new item that continues
    ''' the count. Example: word 7 appears at positions 1, 4 and 6, with listMc={7} and listPos={4}.
    ''' Position 1 adds an item with nbOccur 1. Position 4 raises it to 2 and marks it. Position 6
    ''' adds an unmarked item with nbOccur 3, so only 2 is reported.
    ''' </summary>
    Private Sub getHL(ByVal progLoc As Integer,
                      ByVal doc As String,
                      ByVal mc As String,
                      ByVal numOccurDoc As Integer,
                      ByVal listMc As Integer(),
                      ByVal listPos As Integer(),
                      ByRef listMcHL As HLMc.McHLItem())
        Dim proLocLu As Boolean
        Dim bIncrement As Boolean
        Dim i As Integer
        Dim docLu As Boolean
        Dim iMc As Integer
        Dim lastNumOccurMc As Boolean
        Dim iNumOccurMc As Integer

        docLu = False
        lastNumOccurMc = False
        'search mc in listMc
        For i = 0 To listMc.Length - 1
            If progLoc = listMc(i) Then
                'same doc
                docLu = True
                If listPos(i) = numOccurDoc Then
                    'same ocurrence in doc
                    lastNumOccurMc = True
                    Exit For
                Else
                    iNumOccurMc = 1
                End If
            End If
        Next

        ' A word whose number is absent from listMc leaves listMcHL unchanged.
        If docLu Then
            proLocLu = False
            bIncrement = False
            If Not IsNothing(listMcHL) Then
                If listMcHL.Length > 0 Then
                    For i = 0 To listMcHL.Length - 1
                        If listMcHL(i).idProLoc = progLoc Then
                            proLocLu = True
                            ' A marked item is left untouched, and iMc carries its count forward
                            ' for the new item.
                            If listMcHL(i).bRecur Then
                                iMc = listMcHL(i).nbOccur + 1
                            Else
                                bIncrement = True
                                listMcHL(i).nbOccur += 1
                                If lastNumOccurMc Then
                                    listMcHL(i).bRecur = True
                                End If
                            End If
                        End If
                    Next
                End If
            End If

            ' A new item is added when no unmarked item for this word existed; it starts at 1, or
            ' continues from the marked item's count.
            If Not bIncrement Then
                If IsNothing(listMcHL) Then
                    ReDim listMcHL(0)
                Else
                    ReDim Preserve listMcHL(listMcHL.Length)
                End If
                listMcHL(listMcHL.Length - 1) = New HLMc.McHLItem()
                listMcHL(listMcHL.Length - 1).idProLoc = progLoc
                If proLocLu Then
                    listMcHL(listMcHL.Length - 1).nbOccur = iMc
                Else
                    listMcHL(listMcHL.Length - 1).nbOccur = 1
                End If
                listMcHL(listMcHL.Length - 1).mcText = doc
                listMcHL(listMcHL.Length - 1).mcTextOri = mc
                listMcHL(listMcHL.Length - 1).bRecur = lastNumOccurMc
            End If
        End If
    End Sub

End Class
