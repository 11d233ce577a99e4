' Loads the keyword criteria of one search into dt, then turns them into HTML label fragments and
' counts how often a keyword sequence satisfies a criterion row. getSearchMc must run first,
' because every other member reads dt, which is Nothing until then and is released again by
' dispose. Each label is found by looking up a keyword id in the dtMc table of a DataMc.
' getNbOccur picks its counting rule from the row's cIsNext value, and it uses TestMcSequence and
' CheckMcProximity to measure how far apart the found positions lie.
Imports System.Text

Partial Public Class DataSearchMc

    ''' <summary>
    ''' Holds the rows of the last getSearchMc call, and addMc appends to it in place.
    ''' </summary>
    Public dt As DataTable
    Private dtName As String = GetTableName()

    Private strId As Integer

    Private dataGen As DataGen

    Public Sub New(ConnectionString As String)

        dataGen = New DataGen(ConnectionString)

    End Sub

    Public Sub dispose()
        If Not IsNothing(dt) Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If

        dataGen.dispose()
        dataGen = Nothing
    End Sub

    ''' <summary>
    ''' Filters on the column named MCs_ plus the id, so id 4 gives MCs_4=1. Returns False when
    ''' nothing loads or no row matches.
    ''' </summary>
    Function getSearchMc(ByVal idTSearch As Integer) As Boolean

        strId = idTSearch

        dt = dataGen.getTable(dtName, "MCs_" & _
                              CStr(idTSearch) & "=1")

        If IsNothing(dt) Then Return False
        If dt.Rows.Count <= 0 Then Return False

        Return True

    End Function
    ''' <summary>
    ''' Joins the labels of all rows with commas. Each label comes from the first dtMc row with the
    ''' same cId_DataMc, so an id with no match raises an error. A cNext of 1 adds lbET after the
    ''' label and 2 adds lbOU.
    ''' </summary>
    Public Function creaLabel(ByVal oDataMc As DataMc, ByVal lbET As String, ByVal lbOU As String) As String

        Dim stb As New StringBuilder
        For i As Integer = 0 To dt.Rows.Count - 1

            Dim mc As String = CStr(oDataMc.dtMc.Select(cId_DataMc & "=" & dt.Rows(i)(cId_DataMc))(0)(cLibelleMc))

            If i > 0 Then
                stb.Append(", ")
            End If

            stb.Append(mc)

            If dt.Rows(i)(cNext) = 1 Then
                stb.Append("<span class=""MCnextlineOU"">" & lbET & "</span>")
            ElseIf dt.Rows(i)(cNext) = 2 Then
                stb.Append("<span class=""MCnextlineOU"">" & lbOU & "</span>")
            End If

        Next
        Return stb.ToString

    End Function

    Public Function creaMcShortLabel(ByVal oDataMc As DataMc, _
                              ByVal lbGROUP As String, ByVal lbOU As String _
                              , ByVal idDt As Integer) As String

        Dim stb As New StringBuilder

        ' Column 4 holds the row's first keyword id, and without it there is no label.
        If IsDBNull(dt.Rows(idDt)(4)) Then Return ""

        Dim mc As String = CStr(oDataMc.dtMc.Select(cId_DataMc & "=" & dt.Rows(idDt)(4))(0)(cLibelleMc))
        stb.Append(mc)

        If dt.Rows(idDt)(cIsNext) = 0 Then Return stb.ToString

        If dt.Rows(idDt)(cNext) = 1 Then
            stb.Append("<span class=""MCnextlineOU"">" & lbGROUP & "</span>")
        ElseIf dt.Rows(idDt)(cNext) = 2 Then
            stb.Append("<span class=""MCnextlineET"">" & lbOU & "</span>")
        End If

        Return stb.ToString

    End Function

    ''' <summary>
    ''' Lists the extra keywords in columns 5 to 8, and only for rows whose cIsNext is 0, so other
    ''' rows give an empty string. Example: columns 5 and 6 with labels A and B, cNext 1 and
    ''' proximity 3 give the lbGROUP span, then A, B, then a span reading lbProximite 3 MC &gt;.
    ''' </summary>
    Public Function creaMcLongLabel(ByVal oDataMc As DataMc, _
                                    ByVal lbGROUP As String, ByVal lbOU As String _
                                    , ByVal lbProximite As String _
                                    , ByVal idDt As Integer) As String

        Dim Strout As New StringBuilder

        Dim inScope As Boolean

        Dim Proximite As Integer

        If dt.Rows(idDt)(cIsNext) = 0 Then

            inScope = False
            For i As Integer = 5 To 8

                If Not IsDBNull(dt.Rows(idDt)(i)) Then

                    inScope = True

                    If dt.Rows(idDt)(cNext) = 1 Then
                        ' The marker span is written only before column 5, so if column 5 is null
                        ' the first keyword shown starts with a comma.
                        If i = 5 Then
                            Strout.Append("<span class=""MCnextlineET"">" & lbGROUP & "</span>")
                        ElseIf i > 5 Then
                            Strout.Append(", ")
                        End If
                    ElseIf dt.Rows(idDt)(cNext) = 2 Then
                        If i = 5 Then
                            Strout.Append("<span class=""MCnextlineOU"">" & lbOU & "</span>")
                        ElseIf i > 5 Then
                            Strout.Append(", ")
                        End If
                    End If

                    Dim a As String = CStr(oDataMc.dtMc.Select(cId_DataMc & "=" & dt.Rows(idDt)(i))(0)(cLibelleMc))
                    Strout.Append(a)

                End If

            Next

            ' Added only for cNext 1 when at least one keyword was written. A null proximity shows
            ' as 0.
            If inScope And dt.Rows(idDt)(cNext) = 1 Then
                If IsDBNull(dt.Rows(idDt)(cRelativeProximity)) Then
                    Proximite = 0
                Else
                    Proximite = dt.Rows(idDt)(cRelativeProximity)
                End If
                Strout.Append("<span class=""MCscopeline"">" & lbProximite & " " & CStr(Proximite) & " MC ></span>")
            End If

        End If

        Return Strout.ToString

    End Function

    ''' <summary>
    ''' Copies each row present at the start under the search id idTSearch. The For bound is
    ''' evaluated once, so rows appended here are not copied again. Column 0 is not copied and keeps
    ''' the new row's default.
    ''' </summary>
    Function addMc(ByVal idTSearch As Integer) As Boolean

        Dim stb As New StringBuilder

        For col As Integer = 0 To dt.Rows.Count - 1

            Dim ligne As DataRow = dt.NewRow

            For i As Integer = 1 To dt.Columns.Count - 1

                ligne(i) = dt.Rows(col)(i)

            Next

            ligne(cId_DBSearch) = idTSearch
            dt.Rows.Add(ligne)

        Next

        stb = Nothing
        Return True

    End Function

    ''' <summary>
    ''' listMc holds keyword ids and listPos holds the position at the same index. The criterion's
    ''' keywords come from columns 4 to 13, with nulls skipped.
    ''' </summary>
    Public Function getNbOccur(ByVal idTable As Integer _
                               , ByVal listMc As List(Of Integer) _
                               , ByVal listPos As List(Of Integer)) As Integer

        Dim nbRowMc, k, indexOf, xx As Integer

        Dim posFind As New List(Of Integer)
        Dim listFind As New List(Of Integer)
        Dim mcFind As New List(Of Integer)

        Dim rw As DataRow

        Dim isC As Boolean

        Dim gMcTrouve As Boolean

        nbRowMc = 0

        rw = dt.Rows(idTable)

        For k = 4 To 13
            If Not IsDBNull(rw(k)) Then
                listFind.Add(CInt(rw(k)))
            End If
        Next

        Select Case rw(cIsNext)

            ' Counts occurrences of the first listed keyword, resuming one past each hit, so
            ' listMc {7,3,7} with keyword 7 gives 2. Column 4 must be set because listFind(0) is
            ' read.
            Case 0

                indexOf = 0
                While indexOf <> -1

                    indexOf = listMc.IndexOf(listFind(0), indexOf)
                    If indexOf <> -1 Then

                        indexOf += 1
                        nbRowMc += 1

                    End If

                End While

            Case 1

                ' Each start index k scans forward and collects the positions of the criterion's
                ' keywords, each keyword once, until it has every keyword the criterion lists.
                k = 0
                ' Example: keywords {5,9}, listMc {5,2,9}, listPos {10,11,12}, proximity 2. Start
                ' 0 finds 5 at 10 and 9 at 12, the span of 2 passes, and the row counts once if
                ' CheckMcOrder agrees. Starts 1 and 2 never find 5.
                While k < listMc.Count

                    xx = k
                    posFind.Clear()
                    mcFind.Clear()
                    isC = False

                    While xx < listMc.Count And Not isC

                        gMcTrouve = False
                        If listFind.Contains(listMc(xx)) AndAlso Not mcFind.Contains(listMc(xx)) Then
                            gMcTrouve = True
                            mcFind.Add(listMc(xx))
                        End If

                        If gMcTrouve Then

                            posFind.Add(listPos(xx))
                            isC = True

                            If posFind.Count < listFind.Count Then
                                isC = False
                            End If

                            If isC Then
                                ' When all keywords are found and isC stays True, this start's
                                ' scan ends whether or not it counted. Only an order failure whose
                                ' span equals McRange clears isC, and then the scan finds nothing
                                ' new because mcFind already holds every keyword.
                                If CheckMcProximity(posFind, CInt(rw(cRelativeProximity))) Then
                                    If CheckMcOrder(posFind, CInt(rw("McOrder"))) Then
                                        nbRowMc += 1
                                    ElseIf TestMcSequence(posFind) = rw("McRange") Then
                                        isC = False
                                    End If
                                End If
                            End If

                        End If

                        xx += 1

                    End While

                    k += 1

                End While

            ' Counts every element of listMc that is one of the criterion's keywords, repeats
            ' included.
            Case 2

                For k = 0 To listMc.Count - 1

                    If listFind.Contains(listMc(k)) Then
                        nbRowMc += 1
                    End If

                Next

        End Select

        posFind.Clear()
        posFind = Nothing
        listFind.Clear()
        listFind = Nothing

        Return nbRowMc

    End Function

    ''' <summary>
    ''' An empty list never passes.
    ''' </summary>
    Private Function CheckMcProximity(ByVal list As List(Of Integer), ByVal proximity As Integer) As Boolean

        If list.Count <= 0 Then Return False

        If TestMcSequence(list) > proximity Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Returns the largest position minus the smallest, so {12,10,15} gives 5.
    ''' </summary>
    Private Function TestMcSequence(ByVal list As List(Of Integer)) As Integer

        Dim min, max As Integer

        If list.Count <= 0 Then Return 0

        min = list(0)
        max = list(0)
        For i As Integer = 0 To list.Count - 1

            If list(i) > max Then
                max = list(i)
            End If

            If list(i) < min Then
                min = list(i)
            End If

        Next

        Return max - min

    End Function

End Class
