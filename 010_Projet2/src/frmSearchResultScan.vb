' Builds and tears down the 3D search-result view of this form. initGraphiques turns each found
' shelf into a label and scales the drawing origins by the screen zoom. It then creates the
' header, the combination view, the scrollbar and the grid in that order, because the last three
' are shifted right by the header's width. Closing first releases the timer, the temp files and
' the search bitmap and saves the splitter position; the closed handler then disposes and clears
' the drawing objects and the shared combination set. majMinMaxMc tracks per-shelf minimum and
' maximum counts, and Verif dumps the combinations to the console.
Imports System.Text
Imports System.Windows.Forms
Imports Projet2Library
Imports myDoc3DLibrary
Imports myDoc3DLibScan
Imports myDoc3DLibWeb


Partial Public Class frmSearchResult
    Inherits System.Windows.Forms.Form

    'searchTComb avec l'ensemble des Mc de la recherche
    'oSearchTComb : structure db ou sont stockées les vol à afficher

    'les 3 objets principaux

    'progress bar

    'dimensionnement des Mc

    'variable de comptage des nombres de volumes de mc

    'liste des labels des étagères

    'variables de décalage


    Public Sub initGraphiques()

        ' Both flags stay false until every drawing object below has been created, and they are
        ' set back to true at the end of this method.
        splitterEvtEnable = False
        enableMove = False

        'init tmcLabels
        ReDim tMcLabel(m_oDataSearchMc.dt.Rows.Count - 1)
        ' There is one label per row of the search's shelf table, in row order, so tMcLabel.Length
        ' is the shelf count given to the scrollbar and the grid; an empty table gives a
        ' zero-length array.
        For lineI = 0 To m_oDataSearchMc.dt.Rows.Count - 1
            tMcLabel(lineI) = MData.oDataMc.getMcCustomString(Int32.Parse(m_oDataSearchMc.dt.Rows(lineI)("mcId").ToString), AppConst.MC_FACE_COVER, AppConst.CUSTOM_STRING4, Nothing, Nothing)
        Next

        'constante réduites avec le zoom...
        Dim zoomr As Single
        ' zoomScreen is divided by 100, so a value of 150 gives a factor of 1.5: 2D origins of 75
        ' and 150, 3D origins of 300, 225 and 27, and a shelf depth of 30.
        zoomr = CSng(MData.zoomScreen / 100)
        ori2Dx = zoomr * 50
        ori2Dy = zoomr * 100
        ori3Dx = zoomr * 200
        ori3Dy = zoomr * 150
        ori3Dz = zoomr * 18

        'caméra non utilisée
        camx = zoomr * 10000
        camy = 0
        camz = zoomr * 1000

        alpha = pi / 6

        etDepth = zoomr * 20

        '==== header ====
        oSearchHeader = New CSearchHeader(alpha, ori2Dx, ori2Dy, ori3Dx, ori3Dy, ori3Dz, camx, camy, camz, etDepth, mcWidth, mcHeight, mcDepth,
                                          pb1.Width, pb1.Height, tMcNbMin, tMcNbMAx, tMcLabel,
                                          oDataRsx.GetDataRsx(My.MySettings.Default.pref_COLOR3), oDataRsx.GetDataRsx(My.MySettings.Default.pref_COLOR1), oDataRsx.GetDataRsx(My.MySettings.Default.pref_COLOR5))
        ' The header is positioned first because its totalWidth, read after this call, shifts the
        ' x origin of the combinations, the scrollbar and the grid that follow.
        oSearchHeader.calculPosGraphic(alpha, 0)

        'init du searchTcomb avec le dernier calcul du header
        MData.oSearchTComb.initTCombVol(alpha, ori2Dx, ori2Dy, ori3Dx + oSearchHeader.totalWidth, ori3Dy, ori3Dz, camx, camy, camz,
                                        tMcNbMin, tMcNbMAx, pb1.Width, pb1.Height)
        MData.oSearchTComb.calculPosGraphic(alpha, offsetX)

        '==== scrollbar ====
        oScrollbar = New C3DScrool(alpha, ori2Dx, ori2Dy, ori3Dx + oSearchHeader.totalWidth, ori3Dy + (tMcLabel.Length + 1) * mcHeight, ori3Dz,
                                   camx, camy, camz, mcWidth, mcHeight, pb1.Width, tMcLabel.Length, MData.oSearchTComb.TCombTrouv.Count,
                                   MData.oSearchTComb.getnbShowedComb())
        ' The scrollbar sits one row below the last shelf: with 3 labels its y origin is ori3Dy
        ' plus 4 times mcHeight. It is then positioned from the index of the first shown
        ' combination.
        oScrollbar.calculPosGraphic(alpha, MData.oSearchTComb.getfirstIndTComb())

        '==== grille ====
        oSearchGrid = New CSearchGrid(alpha, ori2Dx, ori2Dy, ori3Dx + oSearchHeader.totalWidth, ori3Dy, ori3Dz - etDepth, camx, camy, camz, etDepth,
                                      mcWidth, mcHeight, mcDepth, tMcLabel.Length, MData.oSearchTComb.TCombTrouv.Count, oDataRsx.GetDataRsx(My.MySettings.Default.pref_COLOR2))
        ' The grid lies etDepth behind the shelves on z and, like the scrollbar, starts at the
        ' first shown combination.
        oSearchGrid.calculPosGraphic(alpha, 0, MData.oSearchTComb.getfirstIndTComb())

        '======================

        pb1.Refresh()
        ' The Shown handler sets pbarEnable to false, so the progress bar is hidden here only when
        ' this runs before the first display.
        If pbarEnable = True Then
            'progress bar
            m_pbar.Visible = False
        End If
        moveMouse = False

        ' All ids are sent to getDocFileNameOfList in a single call; with no combinations the
        ' string stays empty.
        Dim ssQuery As New StringBuilder
        ' Comma-separated file ids of every found combination; a file found in several
        ' combinations is listed more than once.
        For lineJ = 0 To CInt(MData.oSearchTComb.TCombTrouv.Count) - 1

            For lineI = 0 To CInt(MData.oSearchTComb.TCombTrouv(lineJ).TCDocFileTrouv.Count - 1)
                If ssQuery.Length > 0 Then
                    ssQuery.Append(",")
                End If
                ssQuery.Append(MData.oSearchTComb.TCombTrouv(lineJ).TCDocFileTrouv.Item(lineI).idTDocFile)
            Next
        Next

        MData.oDataDocFile.getDocFileNameOfList(ssQuery.ToString)

        ' The timer is created disabled and is disposed in FormClosing.
        timer1 = New Timer
        timer1.Enabled = False

        ' The image helper is built on the folder stored under pref_TEMP_FILE in the global
        ' section, with the application's own setting also passed in.
        oDataDocImg = New DataDocImg(CStr(MData.oDataSettings.getSettingsVal("pref_TEMP_FILE", "global", My.MySettings.Default.pref_TEMP_FILE)))

        splitterEvtEnable = True
        enableMove = True

    End Sub

    'evenement d'affichage, le premier
    Private Sub frmSearchResult_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        ' Shown runs once, after the first display, so the flags set here hold for any later call
        ' to initGraphiques.
        splitterEvtEnable = True    ' évènement de modif de splitter activé
        lastOkAffich = True
        pbarEnable = False ' evite les pb d'affichage du pgrbar

    End Sub

    Private Sub frmSearchResult_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' FormClosing runs before FormClosed, so the timer, temp files and bitmap are released
        ' here, while the drawing objects are left to the closed handler.
        timer1.Dispose()
        MDoc.purgeTempFiles(TempDirFile)

        ' The current splitter distance is stored in the global section under the
        ' pref_SEARCHRESULT_SPLITTERX key.
        MData.oDataSettings.setDataSettings(My.MySettings.Default.pref_SEARCHRESULT_SPLITTERX, "global", My.MySettings.Default.pref_SEARCHRESULT_SPLITTERX,
                                            SplitContainer1.SplitterDistance)

        If Not IsNothing(MData.bmpSearch) Then
            MData.bmpSearch.Dispose()
            MData.bmpSearch = Nothing
        End If

        GC.Collect()
    End Sub

    Private Sub frmSearchResult_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The shared combination set is disposed and cleared here, so a new one must exist before
        ' initGraphiques can run again.
        MData.oSearchTComb.Dispose()
        MData.oSearchTComb = Nothing

        oSearchHeader.Dispose()
        oSearchHeader = Nothing
        oSearchGrid.Dispose()
        oSearchGrid = Nothing
        oScrollbar.Dispose()
        oScrollbar = Nothing

        oDataDocImg.Dispose()
        oDataDocImg = Nothing

        If Not IsNothing(rowDocFile) Then
            rowDocFile = Nothing
        End If
        If Not IsNothing(rowDoc) Then
            rowDoc = Nothing
        End If

        GC.Collect()

    End Sub

    'majMinMaxMc()
    ' mise à jour du min et max des etageres
    Public Sub majMinMaxMc(ByVal nbMc As Integer, ByVal listNbMc As List(Of Integer), ByRef tMcNbMin As List(Of Integer), ByRef tMcNbMax As List(Of Integer))
        Dim I As Integer

        ' An empty max list marks the first call: both lists are cleared and seeded with the first
        ' nbMc counts. Later calls widen each range in place; for example, min [2,5] and max [2,5]
        ' with counts [4,1] become min [2,1] and max [4,5]. listNbMc, and after the first call
        ' both lists, must hold at least nbMc items.
        If tMcNbMax.Count = 0 Then

            tMcNbMin.Clear()
            tMcNbMax.Clear()
            For I = 0 To nbMc - 1
                tMcNbMin.Add(listNbMc(I))
                tMcNbMax.Add(listNbMc(I))
            Next
        Else
            'calcul du min et max pour chaque list
            For I = 0 To nbMc - 1
                If tMcNbMin.Item(I) > listNbMc(I) Then
                    tMcNbMin.Item(I) = listNbMc(I)
                End If
                If tMcNbMax.Item(I) < listNbMc(I) Then
                    tMcNbMax.Item(I) = listNbMc(I)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' For each combination it prints the index, each document id (an empty line for a missing
    ''' document), then each volume's mcId with its document ids on one line, each id prefixed by a
    ''' bracket.
    ''' </summary>
    Public Sub Verif()
        For J As Integer = 0 To MData.oSearchTComb.TCombTrouv.Count - 1

            Console.WriteLine("" & Str(J))
            Console.WriteLine("")
            Console.WriteLine("")
            For i As Integer = 0 To CInt(MData.oSearchTComb.TCombTrouv(J).tDoc.Count - 1)
                If IsNothing(MData.oSearchTComb.TCombTrouv(J).tDoc(i)) Then
                    Console.WriteLine("")
                Else
                    Console.WriteLine("" & Str(MData.oSearchTComb.TCombTrouv(J).tDoc(i).docId))
                End If
            Next

            Console.WriteLine()
            Console.WriteLine("")
            For i As Integer = 0 To CInt(MData.oSearchTComb.TCombTrouv(J).tVol.Count - 1)
                Console.WriteLine("" & Str(MData.oSearchTComb.TCombTrouv(J).tVol.Item(i).mcId))
                Console.WriteLine("")
                Console.WriteLine("")
                For k As Integer = 0 To CInt(MData.oSearchTComb.TCombTrouv(J).tVol.Item(i).tDocId.Count - 1)
                    Console.Write("[" & Str(MData.oSearchTComb.TCombTrouv(J).tVol.Item(i).tDocId(k)))
                Next
                Console.WriteLine("")
            Next

            Console.WriteLine()

        Next
    End Sub


End Class
