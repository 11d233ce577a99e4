Imports System.Text
Imports System.ComponentModel
Imports Projet2Library

Partial Public Class frmSearchResult
    Inherits System.Windows.Forms.Form

    Private WithEvents timer1 As System.Windows.Forms.Timer


    Private Sub frmSearchResult_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        showHelp(Me, "")
    End Sub


    Public Sub initCombinaisons()

        Dim sSort As String
        Dim sbTmp As StringBuilder
        Dim dtRechRes As DataRow()

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Dim idDocfMc As Integer

        Dim listIdTComb As List(Of Integer)

        Dim tIdTComb As List(Of Integer)
        Dim tIdTCount As List(Of Integer)

        Dim nbMcMaxTrouv As Integer
        Dim nbOccurMc As Integer
        Dim nbStepPbar As Integer

        Dim bufListComb As ArrayList

        dtRechRes = Nothing

        If m_idTSearch > 0 AndAlso m_oDataSearchMc.dt.Rows.Count > 0 Then

            sbTmp = New StringBuilder()
            bufListComb = New ArrayList()

            For i = 0 To m_oDataSearchMc.dt.Rows.Count - 1

                ' Columns 4 to 13 hold up to ten criteria values per row. Empty cells are skipped.
                For j = 4 To 13 'index de la première colonne qui contient UNE caractéristique

                    If Not String.IsNullOrEmpty(m_oDataSearchMc.dt.Rows(i).Item(j).ToString) Then

                        ' The separator goes only between values, e.g. "a_b_c".
                        If sbTmp.Length > 0 Then
                            sbTmp.Append("_")
                        End If

                        sbTmp.Append(m_oDataSearchMc.dt.Rows(i).Item(j).ToString)
                        ' getSearchedFilesMc looks the file's keyword codes up in this list as Long.
                        bufListComb.Add(CLng(m_oDataSearchMc.dt.Rows(i).Item(j)))

                    End If

                Next j

            Next i

            'créer la bar de progression
            If pbarEnable Then
                m_LbPbar.Text = oDataRsx.GetDataRsx("Définition Mc traités")
                m_pbar.Visible = True
                ' This step count is used only by getSearchedFilesMc. It is replaced further down
                ' for the grouping loop.
                nbStepPbar = initPBar(MData.oDataDocFileMc.listIdTDocCount, m_pbar)
            End If

            bufFilterMc = "" & sbTmp.ToString & ""
            MData.oDataDocFileMc.getSearchedFilesMc(bufListComb, m_pbar, nbStepPbar)

            sSort = ""
            dtRechRes = MData.oDataDocFileMc.dtMC.Select("", sSort)
            bufListComb.Clear()

            nbMcMaxTrouv = 0
            idDocfMc = 0

            If dtRechRes.Length > 0 Then

                For i = 0 To dtRechRes.Length - 1

                    ' This counts id changes, which is the number of groups the loop below will
                    ' close. That value sizes the progress bar.
                    If idDocfMc <> dtRechRes(i).Item("idTDocFile") Then
                        nbMcMaxTrouv = nbMcMaxTrouv + 1
                        idDocfMc = CInt(dtRechRes(i).Item("idTDocFile"))
                    End If

                Next i

            End If

            'créer la bar de progression
            If pbarEnable Then
                m_LbPbar.Text = oDataRsx.GetDataRsx("Initialisation de la recherche")
                m_pbar.Visible = True
                nbStepPbar = initPBar(nbMcMaxTrouv, m_pbar)
            End If

            ' This lets the label and bar repaint before the long loop starts.
            Application.DoEvents()

        End If

        ' create SearchTComb stockage for combination
        MData.oSearchTComb = New CSearchTComb(etDepth, mcWidth, mcHeight, mcDepth)

        ' for checking combinaison
        listIdTComb = New List(Of Integer)
        tIdTComb = New List(Of Integer)
        tIdTCount = New List(Of Integer)

        listIdTComb.Capacity = 300
        tIdTComb.Capacity = 300
        tIdTCount.Capacity = 10

        nbOccurMc = 0
        ' Each keyword's least and most counts are taken again from the files now found.
        tMcNbMin.Clear()
        tMcNbMAx.Clear()

        ' This stays 0 when m_idTSearch <= 0, when there are no criteria rows or when nothing
        ' matched. dtRechRes is then never indexed.
        If nbMcMaxTrouv > 0 Then

            foundedDoc = True

            'compute MC treatments - for each MC
            i = 0
            k = 0
            ' Seeding from the first row keeps that row from closing an empty group. dtRechRes is
            ' not empty here because nbMcMaxTrouv > 0.
            idDocfMc = CInt(dtRechRes(0).Item("idTDocFile"))

            ' Rows are grouped by runs of equal idTDocFile, so all rows of one document must be
            ' next to each other in dtRechRes. A group is closed when the id changes, before the
            ' current row is added to the next group.
            While i < dtRechRes.Length

                If idDocfMc <> dtRechRes(i).Item("idTDocFile") Then

                    k = k + 1

                    tIdTCount.Clear()

                    For j = 0 To m_oDataSearchMc.dt.Rows.Count - 1
                        ' One count is added per criteria row, so tIdTCount always has as many
                        ' entries as m_oDataSearchMc.dt has rows.
                        tIdTCount.Add(m_oDataSearchMc.getNbOccur(j, listIdTComb, tIdTComb))
                    Next

                    'min, max MC
                    majMinMaxMc(m_oDataSearchMc.dt.Rows.Count, tIdTCount, tMcNbMin, tMcNbMAx)

                    'criteria sorting - MCFile path
                    MData.oSearchTComb.addDocFile(idDocfMc, tIdTCount)

                    idDocfMc = CInt(dtRechRes(i).Item("idTDocFile"))

                    nbOccurMc = 0
                    ' The lists are emptied for the next document. The current row is added to
                    ' them just below.
                    listIdTComb.Clear()
                    tIdTComb.Clear()

                    ' The nbStepPbar > 0 test avoids an integer Mod by zero. With k counting
                    ' closed groups, the bar advances once every nbStepPbar documents.
                    If pbarEnable And nbStepPbar > 0 Then

                        If k Mod nbStepPbar = 0 Then
                            m_pbar.PerformStep()
                            Application.DoEvents()
                        End If

                    End If

                End If

                'affecter les Mcs (idMc) de la ligne à la liste de MCs qui seront étudiés
                listIdTComb.Add(CInt(dtRechRes(i).Item("idMc")))
                ' listIdTComb and tIdTComb are filled together, so the same index refers to the
                ' same row in both.
                tIdTComb.Add(CInt(dtRechRes(i).Item("numPos")))

                ' The last group is never followed by an id change, so it is closed here after its
                ' final row has been added.
                If i = dtRechRes.Length - 1 Then

                    tIdTCount.Clear()

                    For j = 0 To m_oDataSearchMc.dt.Rows.Count - 1
                        tIdTCount.Add(m_oDataSearchMc.getNbOccur(j, listIdTComb, tIdTComb))
                    Next

                    'min, max MC
                    majMinMaxMc(m_oDataSearchMc.dt.Rows.Count, tIdTCount, tMcNbMin, tMcNbMAx)

                    'criteria sorting - MCFile path - COMB
                    MData.oSearchTComb.addDocFile(idDocfMc, tIdTCount)

                End If

                nbOccurMc = nbOccurMc + 1
                i = i + 1

            End While

            tMcNbMinChoix.Clear()
            tMcNbMAxChoix.Clear()

            ' The loop runs over tMcNbMAx.Count, so tMcNbMin must have at least as many entries.
            For i = 0 To tMcNbMAx.Count - 1
                tMcNbMinChoix.Add(tMcNbMin(i))
                tMcNbMAxChoix.Add(tMcNbMAx(i))
            Next

            'basculement min, max, combinaison exists et récupération min, max
            MData.oSearchTComb.TCombTrouv.Sort()

        Else

            foundedDoc = False

        End If

        If Not IsNothing(dtRechRes) Then
            dtRechRes = Nothing
        End If

        If Not IsNothing(listIdTComb) Then
            listIdTComb = Nothing
        End If

        If Not IsNothing(tIdTComb) Then
            tIdTComb = Nothing
        End If

        If Not IsNothing(tIdTCount) Then
            tIdTCount = Nothing
        End If

    End Sub

End Class
