' Drives the state of a multi-step document import form and feeds dropped files or messages into
' it. setIhm turns the temporary document rows and the current document choice into the pb2OK,
' pb3OK and pb4OK step flags and panel visibility, while initPanelChoix only fills the choice
' labels. updateCI rebuilds the localized resource table, then reloads texts and images from it. A
' drop helper is registered when the window handle is created and unregistered when it is
' destroyed. DragEnter decides whether a drag is acceptable and snapshots the choice, DragOver
' reuses that verdict, and DragDrop hands the event to a background worker guarded by
' dragDropInEnCours.
Imports Projet2Library

Partial Public Class frmImport
    Inherits System.Windows.Forms.Form

    Public Sub setIhm()
        Dim classOk As Boolean, entityOk As Boolean, typeOk As Boolean

        ' One or more rows in the temporary document table mark steps 2 and 3 done and the type
        ' valid, while an empty table clears all three.
        If oDataDocFileTemp.dt.Rows.Count >= 1 Then

            pb2OK = True
            pb3OK = True
            typeOk = True
        Else
            pb2OK = False
            pb3OK = False
            typeOk = False
        End If

        ' A value of -1 means that id was not chosen, so entity type, entity and document type
        ' must all be set, and pb3OK true, before the class check runs.
        If Not m_oDocChoice.idTentityDocType = -1 And Not m_oDocChoice.idTentityDoc = -1 And Not m_oDocChoice.idTDocType = -1 And pb3OK Then

            ' CtrlClass judges the whole combination, including contact and both classes, and its
            ' result alone sets entityOk.
            If oCtrPrf.CtrlClass(m_oDocChoice.idTentityDocType, m_oDocChoice.idTentityDoc, m_oDocChoice.idTContactDoc, m_oDocChoice.idTDocType, m_oDocChoice.idTDocClass1, m_oDocChoice.idTDocClass2) Then
                entityOk = True
            Else
                entityOk = False
            End If
        Else
            entityOk = False
        End If

        ' When valid, the choice texts go to the labels and both choice panels appear; otherwise
        ' the panels are hidden and classOk stays false.
        If entityOk Then

            pb3bis.Visible = True

            classOk = True

            lbText1.Text = m_oDocChoice.txtTentityDocType

            lbText2.Text = m_oDocChoice.txtTentityDoc
            lbText21.Text = m_oDocChoice.txtTContactDoc

            lbText3.Text = m_oDocChoice.txtTDocType
            lbText4.Text = m_oDocChoice.txtTDocClass1
            lbText5.Text = m_oDocChoice.txtTDocClass2

            PanelChoix1.Visible = True
            PanelChoix2.Visible = True
        Else
            pb3bis.Visible = False
            classOk = False
            PanelChoix1.Visible = False
            PanelChoix2.Visible = False
        End If

        ' pb4OK needs rows present and an accepted class, but pb4bis and PanelImport stay hidden
        ' in both branches, so only the flag differs.
        If typeOk And classOk Then
            pb4OK = True

            pb4bis.Visible = False
            PanelImport.Visible = False

        Else
            pb4OK = False
            pb4bis.Visible = False
            PanelImport.Visible = False


        End If


        ' Refresh repaints the step picture boxes at once so they reflect the new flags.
        pb2.Refresh()
        pb3.Refresh()
        pb4.Refresh()
        pb4bis.Refresh()

    End Sub

    Public Sub initPanelChoix()
        ' Runs only once step 1 is done and uses the same -1 test as setIhm, but skips CtrlClass
        ' and hides nothing when the test fails.
        If pb1Ok Then
            If Not m_oDocChoice.idTentityDocType = -1 And Not m_oDocChoice.idTentityDoc = -1 And Not m_oDocChoice.idTDocType = -1 Then

                lbText1.Text = m_oDocChoice.txtTentityDocType
                lbText2.Text = m_oDocChoice.txtTentityDoc
                lbText21.Text = m_oDocChoice.txtTContactDoc

                lbText3.Text = m_oDocChoice.txtTDocType
                lbText4.Text = m_oDocChoice.txtTDocClass1
                lbText5.Text = m_oDocChoice.txtTDocClass2
                PanelChoix1.Visible = True
                PanelChoix2.Visible = True

                pb2.Visible = True
                pb3bis.Visible = True

            End If

        End If


    End Sub


    Public Sub updateCI()
        Dim s As String


        s = My.Resources.ResourceManager.BaseName
        ' The resource table is rebuilt on every call for the current language.
        ' Every text and image lookup below depends on it, so it must come first.
        oDataRsx = New DataRsx(s, Me.Name, GetType(frmLogin).Assembly, New Globalization.CultureInfo(My.Application.Culture.Name))


        ' The tool strip is rebuilt only when m_changeUsed is 0 and the form is not shown as a
        ' dialog.
        If m_changeUsed = 0 And Not m_useAsDlg Then

            IniToolStrip3()

        End If

        ' Image keys join app name, theme and a suffix, are mapped through oDataRsx, then loaded
        ' from the resources.
        pb12.Image = CType(My.Resources.ResourceManager.GetObject(oDataRsx.GetDataRsx(My.Settings.AppName & "_" & CI.Theme & "_pb12")), Drawing.Image)
        pb4.Image = CType(My.Resources.ResourceManager.GetObject(oDataRsx.GetDataRsx(My.Settings.AppName & "_" & CI.Theme & "_OrPixMaPhoAppOut_lg")), Drawing.Image)

        initCMS2(My.Settings)

        Label1.Text = oDataRsx.GetDataRsx(My.Settings.AppName & "_PanelCriteres_Grp2_text")
        Label2.Text = oDataRsx.GetDataRsx(My.Settings.AppName & "_PanelCriteres_Grp3_text")
        lb1.Text = oDataRsx.GetDataRsx(My.Settings.AppName & "_Grp3_lb01")

        lb2.Text = oDataRsx.GetDataRsx(My.Settings.AppName & "_Grp3_lb02")
        lb21.Text = oDataRsx.GetDataRsx(My.Settings.AppName & "_contact")
        Lb3.Text = oDataRsx.GetDataRsx(My.Settings.AppName & "_Tform7")


        Lb4.Text = oDataRsx.GetDataRsx(My.Settings.AppName & "_GRS")
        Lb5.Text = oDataRsx.GetDataRsx(My.Settings.AppName & "_Tform9")

        ' Picks the unreadable-document placeholder by comparing the current culture with
        ' IdClientEdit, scaled to firstImgSize.
        If My.Application.Culture.Name = My.Settings.IdClientEdit Then


            docIllisible = New Bitmap(My.Resources.DocIllisble1_Fr, firstImgSize.Width, firstImgSize.Height)
        Else

            docIllisible = New Bitmap(My.Resources.DocIllisble1_En, firstImgSize.Width, firstImgSize.Height)
        End If


        ' The name of the second grid column comes from the resource table, keyed by a value from
        ' CVol.
        dgr1.Columns(1).Name = oDataRsx.GetDataRsx(CVol.Ⴈ(1709634065))

    End Sub




    ''' <summary>
    ''' The helper needs a window handle to register against, so it is built here with the import
    ''' file limit before base handling.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)

        oDropOutlook = New Projet2LibMAil.DropOutlook(Me, True, nbMaxFileToImport)
        oDropOutlook.EnsureRegistered(Me)


        MyBase.OnHandleCreated(e)
    End Sub

    Protected Overrides Sub OnHandleDestroyed(ByVal e As System.EventArgs)

        ' Unregistered before base handling so the helper is released while the handle still
        ' exists.
        oDropOutlook.EnsureUnRegistered(Me)
        MyBase.OnHandleDestroyed(e)
    End Sub

    Private Sub frmProjet2_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver

        ' DragOver reuses the DropOk verdict from DragEnter, and while a drop is running or the
        ' drop preference is off the effect is None.
        If Not dragDropInEnCours And oCtrPrf.gapu(CI.IdApp & "_DropDocumentsAllowed") Then


            If oDropOutlook.DropOk Then
                e.Effect = DragDropEffects.Copy

            End If

        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub frmProjet2_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If Not dragDropInEnCours And oCtrPrf.gapu(CI.IdApp & "_DropDocumentsAllowed") Then

            ' DropOk is reset on every enter so an earlier drag's verdict never carries over.
            oDropOutlook.DropOk = False


            If e.Data.GetDataPresent(DataFormats.FileDrop) Then

                e.Effect = DragDropEffects.Copy
                oDropOutlook.DropOk = True

            ElseIf e.Data.GetDataPresent(CVol.Ⴃ(1062258644)) Then

                e.Effect = DragDropEffects.Copy
                oDropOutlook.DropOk = True

            ElseIf e.Data.GetDataPresent(DataFormats.Serializable) Then
                e.Effect = DragDropEffects.Copy
                oDropOutlook.DropOk = True
            ElseIf e.Data.GetDataPresent(DataFormats.Text) Then

                ' Plain text is accepted only if the format list also holds "DATAM901".
                Dim format() As String = e.Data.GetFormats

                If format.Contains("DATAM901") Then

                    e.Effect = DragDropEffects.Copy

                    oDropOutlook.DropOk = True


                Else
                    e.Effect = DragDropEffects.None

                End If


            Else
                e.Effect = DragDropEffects.None


            End If

            ' The current document choice is copied at drag start, so the drop uses the selection
            ' as it stood then.
            If oDropOutlook.DropOk Then

                dragDropDocChoice = New Projet2Library.DocChoice(oDataRsx)
                dragDropDocChoice.copyFrom(oDocChoice)

            End If
        Else
            e.Effect = DragDropEffects.None
        End If


    End Sub

    Private Sub frmProjet2_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        ' dragDropInEnCours blocks a second drop while it is set, and the event args are stored
        ' because the worker is started without an argument.
        If Not dragDropInEnCours Then

            dragDropEnCours = True
            dragDropInEnCours = True
            dragEventArgs = e

            ' A new worker is made per drop, so IsBusy is false and RunWorkerAsync always starts
            ' it.
            bgwDragDrop = New ComponentModel.BackgroundWorker
            bgwDragDrop.WorkerSupportsCancellation = False
            bgwDragDrop.WorkerReportsProgress = False


            If Not bgwDragDrop.IsBusy Then
                bgwDragDrop.RunWorkerAsync()
            End If


        End If
    End Sub

End Class
