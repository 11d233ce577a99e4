' Keeps a SQLite database usable for the application. It builds connection strings, raises the
' schema one version at a time, decides whether a backup is due, copies the database file where
' the user chooses, and loads document data into the shared MData objects. updateDataBase uses
' DataBaseUpdate to read TVersion before each step and to record each step after it, and at the
' end stores the version it reached in settings. initDbCache runs initT2 on the calling thread and
' then again on a background thread, while it loads DataDoc and DataDocCount itself. initT1,
' initT2 and initT3 each rebuild their connection from settings, load one data object, dispose it
' and set their own Ended flag. DataBaseName is shared module state: step 1.28 and each initT
' routine overwrite it, so it holds whatever the most recent of them wrote.
Imports System.Threading
Imports Projet2Library

Module MSql
    ''' <summary>
    ''' Database file path as last read from settings. Writers include initT2 while it runs on thT2,
    ''' so a reader sees the value from whichever routine wrote last.
    ''' </summary>
    Public DataBaseName As String
    ''' <summary>
    ''' Created only by initDbCache when showWait is True, and disposed and set back to Nothing at
    ''' its end. TimerEventProcessor stops it on Tick, which clears Enabled and ends initDbCache's
    ''' wait loop.
    ''' </summary>
    Dim oTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Start delegates and thread handles for the initT routines. initDbCache fills thStartT2 and
    ''' thT2 and starts the thread.
    ''' </summary>
    Public thStartT1 As ThreadStart
    Public thStartT2 As ThreadStart
    Public thStartT3 As ThreadStart
    Public thT1 As Thread
    Public thT2 As Thread
    Public thT3 As Thread
    ''' <summary>
    ''' Each flag is set to True as the last statement of its initT routine, so it stays False if
    ''' that routine throws. initDbCache clears thT2Ended before starting thT2.
    ''' </summary>
    Public thT1Ended As Boolean
    Public thT2Ended As Boolean
    Public thT3Ended As Boolean

    ''' <summary>
    ''' The SQLite connection string of the database file DBName. Nothing, empty or
    ''' whitespace-only pwd gives a plain database; any other value opens it with that password.
    ''' </summary>
    Public Function majConnectionString(ByVal DBName As String, ByVal pwd As String) As String
        ' Nothing is tested before Trim so that a missing password takes the same no-password form
        ' as a blank one.
        If IsNothing(pwd) Then
            Return "Data Source=" & DBName & ";Version=3"
        ElseIf Trim(pwd) <> "" Then
            ' Example: DBName "docs.db" and pwd "abc" give "Data
            ' Source=docs.db;Version=3;Password=abc". The password is appended untrimmed.
            Return "Data Source=" & DBName & ";Version=3;Password=" & pwd
        End If

        ' Reached when pwd is empty or only spaces, for example "   ". The connection then carries
        ' no Password part.
        Return "Data Source=" & DBName & ";Version=3"
    End Function

    ' Proxy (key1 Xor key2 = 17): the last change time of a cache group, as TDbGen holds it.
    Friend Function readLastUpdate(ByVal oDataDbGen As DataDbGen, ByVal dateName As String, ByVal key1 As Integer, ByVal key2 As Integer) As Date
        ' The result depends only on dateName and comes straight from
        ' DataDbGen.getLastDateDatabase.
        Return oDataDbGen.getLastDateDatabase(dateName)
    End Function

    ''' <summary>
    ''' Walks the schema forward one step per block. Each block re-reads TVersion and acts only on
    ''' the exact version it expects. Each step records its new version with addVersion, so the next
    ''' block sees it. A database at 1.10 therefore climbs through every later block to 1.31 in one
    ''' call. A new step must go below its predecessor, or it will not run until the next call.
    ''' The SQL Server parts of the steps (stored procedures, views, triggers, functions, blank
    ''' scripts and column checks) are left out: the base is SQLite.
    ''' </summary>
    Public Sub updateDataBase(ByVal oDataSettings As DataSettings)
        Dim Version As Integer
        Dim subVersion As Integer
        Dim revision As String
        Dim nbRow As Integer
        Dim nbRowFile As Integer
        Dim connectionString As String
        Dim oDataBaseUpdate As DataBaseUpdate
        Dim ok As Boolean
        Dim oDataLogin As DataLogin
        Dim pwd As String

        ' revision is passed to getVersion to be filled and is not otherwise used for decisions in
        ' this Sub.
        revision = ""
        ok = False
        ' The DataBaseUpdate built here serves every step below and is disposed at the end of the
        ' Sub. An exception in any step skips that disposal and the final settings writes.
        oDataBaseUpdate = New DataBaseUpdate(CStr(oDataSettings.getSettingsVal(oDataSettings.DbgenTdsqlId, oDataSettings.AppVersionSettingId, "")))
        ' Both counts stay 0 unless read just below. Steps 1.21 and 1.22 write them back into
        ' TDbGen, so those steps store 0 when the counts were never read.
        nbRow = 0
        nbRowFile = 0
        ' The counts are taken before any step runs because steps 1.21 and 1.22 recreate TDbGen
        ' and then restore them. They are read only when Version > 1 or subVersion >= 13. Example:
        ' 1.12 leaves 0 and 0, while 1.20 reads both.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version > 1 Or subVersion >= 13 Then
                nbRow = MData.oDataDbGen.getNbTDocRows()
                nbRowFile = MData.oDataDbGen.getNbTDocFileRows()
            End If
        End If

        ' Only a base found at 1.25 gets this extra majTDocNumVersion call. The ladder then takes
        ' it from 1.25 to 1.26 with no other work.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 25 Then
                oDataBaseUpdate.majTDocNumVersion("")
            End If
        End If

        ' With no TVersion table, the database is treated as 1.1. The scripts that built such a
        ' base on SQL Server are left out (a base is a copy of the shipped template), so ok stays
        ' False: nothing is recorded and every block below is skipped.
        If Not oDataBaseUpdate.existTableTVersion Then
            'Pas de table TVersion
            Version = 1
            subVersion = 1
            ok = False
            If ok Then
                ' Checked again so TVersion is created only when the scripts did not already
                ' create it.
                If Not oDataBaseUpdate.existTableTVersion Then
                    If oDataBaseUpdate.creaTableTVersion Then
                        oDataBaseUpdate.addVersion(Version, subVersion, "")
                    End If
                End If
            End If
        End If

        ' Every rung has the same shape: read TVersion again, act only on one exact
        ' Version/subVersion pair, move the local pair to the next value and record it. Rungs 1.1
        ' to 1.6 only record.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 1 Then
                Version = 1
                subVersion = 2
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 2 Then
                Version = 1
                subVersion = 3
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 3 Then
                Version = 1
                subVersion = 4
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 4 Then
                Version = 1
                subVersion = 5
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 5 Then
                Version = 1
                subVersion = 6
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.6 to 1.7 creates TDbGen and seeds it from two settings. CDate throws on a value it
        ' cannot convert, which leaves the Sub before addVersion, so the base stays at 1.6.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 6 Then
                Version = 1
                subVersion = 7
                oDataBaseUpdate.creaTableTDbGen()
                oDataBaseUpdate.initTDbGen(CDate(oDataSettings.getSettingsVal(oDataSettings.DbgenTdsqlId, oDataSettings.DerniereSauvegardeSettingId, MData.DerniereSauvegardeKey)), CStr(oDataSettings.getSettingsVal(oDataSettings.DbgenTdsqlId, "", "")))
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.7 to 1.8 removes the document-count trigger.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 7 Then
                Version = 1
                subVersion = 8
                oDataBaseUpdate.remTrigDocCount()
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' Any base at 1.8 gets remTrigDocCount, including one raised to 1.8 by the block just
        ' above, so that base has it applied twice. The next block moves 1.8 to 1.9.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 8 Then
                oDataBaseUpdate.remTrigDocCount()
            End If
        End If

        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 8 Then
                Version = 1
                subVersion = 9
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.9 to 1.10 stamps application version 1.5.9 through majAppVersion.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 9 Then
                Version = 1
                subVersion = 10
                oDataBaseUpdate.majAppVersion(1, 5, 9)
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.10 to 1.11 runs majTDocNumVersion twice with two different arguments, in this order.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 10 Then
                Version = 1
                subVersion = 11
                oDataBaseUpdate.majTDocNumVersion(MData.rootDataBasePwd)
                oDataBaseUpdate.majTDocNumVersion("myDoc3D")
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 11 Then
                Version = 1
                subVersion = 12
                oDataBaseUpdate.majAppVersion(1, 6, 4)
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.12 to 1.13 calls creaTableTDbGen again. Rungs 1.20 and 1.21 call it again as well, so
        ' a base climbing from 1.6 passes through it four times.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 12 Then
                Version = 1
                subVersion = 13
                oDataBaseUpdate.creaTableTDbGen()
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.13 to 1.14 removes the document-count trigger once more. 1.14 to 1.15 only records.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 13 Then
                Version = 1
                subVersion = 14
                oDataBaseUpdate.remTrigDocCount()
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 14 Then
                Version = 1
                subVersion = 15
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.15 to 1.16 updates two TDocType parameter rows, identified by the third argument, and
        ' runs majTDocNumVersion twice.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 15 Then
                Version = 1
                subVersion = 16
                oDataBaseUpdate.updateTDocTypeParam("", "", 29, 100, 0)
                oDataBaseUpdate.updateTDocTypeParam("", "", 32, 100, 0)
                oDataBaseUpdate.majTDocNumVersion("")
                oDataBaseUpdate.majTDocNumVersion("")
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' Rungs 1.16 to 1.19 only record the version.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 16 Then
                Version = 1
                subVersion = 17
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 17 Then
                Version = 1
                subVersion = 18
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 18 Then
                Version = 1
                subVersion = 19
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.19 to 1.20 removes the document-count trigger.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 19 Then
                Version = 1
                subVersion = 20
                oDataBaseUpdate.remTrigDocCount()
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.20 to 1.21 rebuilds and reseeds TDbGen and stamps application version 1.7.2. It then
        ' writes back the counts taken at the top of the Sub and removes the trigger. The counts
        ' are written after creaTableTDbGen and initTDbGen so that they land in the table those
        ' calls prepare.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 20 Then
                Version = 1
                subVersion = 21
                oDataBaseUpdate.creaTableTDbGen()
                oDataBaseUpdate.initTDbGen(CDate(oDataSettings.getSettingsVal(oDataSettings.DbgenTdsqlId, "", "")), CStr(oDataSettings.getSettingsVal(oDataSettings.DbgenTdsqlId, "", "")))
                oDataBaseUpdate.majAppVersion(1, 7, 2)
                ' Example: a base that starts at 1.12 reaches this rung with nbRow = 0 and
                ' nbRowFile = 0, because the counts were read only from 1.13 on.
                MData.oDataDbGen.setNbTDocRows(nbRow)
                MData.oDataDbGen.setNbTDocFileRows(nbRowFile)
                oDataBaseUpdate.remTrigDocCount()
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.21 to 1.22 repeats the 1.21 work. The only difference is that initTDbGen's second
        ' argument comes from the LoginQlmDbId group.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 21 Then
                Version = 1
                subVersion = 22
                oDataBaseUpdate.creaTableTDbGen()
                oDataBaseUpdate.initTDbGen(CDate(oDataSettings.getSettingsVal(oDataSettings.DbgenTdsqlId, "", "")), CStr(oDataSettings.getSettingsVal(oDataSettings.LoginQlmDbId, "", "")))
                oDataBaseUpdate.majAppVersion(1, 7, 2)
                MData.oDataDbGen.setNbTDocRows(nbRow)
                MData.oDataDbGen.setNbTDocFileRows(nbRowFile)
                oDataBaseUpdate.remTrigDocCount()
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.22 to 1.23 purges TDocFile and updates the temporary file table, then creates the
        ' first, image and PDF temporary tables.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 22 Then
                Version = 1
                subVersion = 23
                oDataBaseUpdate.purgeTDocFile()
                oDataBaseUpdate.updateTDocFileTemp()
                oDataBaseUpdate.creaTableTDocFileTempFirst()
                oDataBaseUpdate.creaTableTDocFileTempImg()
                oDataBaseUpdate.creaTableTDocFileTempPdf()
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.23 to 1.24 runs five schema and data changes on groups, TMail, TMailTypeParam and
        ' TDocFileTemp, in the order shown.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 23 Then
                Version = 1
                subVersion = 24
                oDataBaseUpdate.chNomDuGroupe()
                oDataBaseUpdate.remFlaggedInTMail()
                oDataBaseUpdate.purgeTMailTypeParam()
                oDataBaseUpdate.remTabFilename()
                oDataBaseUpdate.addChangeUsedInTDocFileTemp()
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.24 to 1.25 only records.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 24 Then
                Version = 1
                subVersion = 25
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.25 to 1.26 only records. A base that started at 1.25 already had majTDocNumVersion
        ' applied before the ladder.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 25 Then
                Version = 1
                subVersion = 26
                oDataBaseUpdate.addVersion(Version, subVersion, "")
            End If
        End If

        ' 1.26 to 1.27 adds one TDocType parameter and one search-result parameter, and records
        ' version numbers. From here on, addVersion receives a non-empty third argument that is
        ' stored with the version.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 26 Then
                Version = 1
                subVersion = 27
                oDataBaseUpdate.updateTDocTypeParam("TDoc", "_ScanSourceType", 30, 100, 0)
                oDataBaseUpdate.updateTDocSearchResTypeParam("_ScanSourceType", "TDoc.Uri", 33, 100, 0)

                'MAJ de la version
                oDataBaseUpdate.addNumVersion("1.27")
                oDataBaseUpdate.addNumVersion("_Norvira")
                oDataBaseUpdate.addVersion(Version, subVersion, "0")
            End If
        End If

        ' 1.27 to 1.28 calls modifyPwdLength, then runs two DataLogin calls over a new connection.
        ' That connection is built from the database name and password in settings.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 27 Then
                Version = 1
                subVersion = 28
                oDataBaseUpdate.modifyPwdLength()

                'Login et Pwd de la base de données
                DataBaseName = CStr(oDataSettings.getSettingsVal(oDataSettings.DbgenTdsqlId, oDataSettings.DbgenSettingId, MData.DataBaseNameKey))
                pwd = CStr(oDataSettings.getSettingsVal(oDataSettings.LoginQlmDbId, oDataSettings.SysAdminPwdChangeSettingId, MData.rootDataBasePwd))
                ' The connection goes through majConnectionString, so a blank password setting
                ' opens the file without a Password part.
                connectionString = majConnectionString(DataBaseName, pwd)

                oDataLogin = New DataLogin(connectionString)
                oDataLogin.getLoginDatabaseVersion_1_28()
                oDataLogin.UpdateChangePwd()

                'MAJ de la version
                oDataBaseUpdate.addVersion(Version, subVersion, "_myDoc3D")
            End If
        End If

        ' 1.28 to 1.29 creates the two TDocVer tables. Each count view is removed before its
        ' replacement is created. Two parameter rows are added, their labels are registered, and
        ' TDoc version numbers are refreshed twice.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 28 Then
                Version = 1
                subVersion = 29
                'Historique des versions
                oDataBaseUpdate.creaTableTDocVer()
                oDataBaseUpdate.creaTableTDocVerDet()
                oDataBaseUpdate.remViewTDocCount()
                oDataBaseUpdate.creaViewTDocCount3()
                oDataBaseUpdate.remViewTDocCountFull()
                oDataBaseUpdate.creaViewTDocCountFull2()
                oDataBaseUpdate.updateTDocTypeParam("TDoc", "MetaProperty.Tags", 31, 100, 1)
                oDataBaseUpdate.updateTDocSearchResTypeParam("MetaProperty.Tags", "TDoc.Design", 34, 100, 1)
                oDataBaseUpdate.addLabelVersion("_ScanSourceType")
                oDataBaseUpdate.addLabelVersion("MetaProperty.Tags")
                oDataBaseUpdate.majTDocNumVersion(MData.rootDataBasePwd)
                oDataBaseUpdate.majTDocNumVersion("myDoc3D")
                oDataBaseUpdate.addVersion(Version, subVersion, "_Norvira")
            End If
        End If

        ' 1.29 to 1.30 adds a message id to TMail and purges TMailTypeParam again.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 29 Then
                Version = 1
                subVersion = 30
                oDataBaseUpdate.addMessageIdInTMail()
                oDataBaseUpdate.purgeTMailTypeParam()
                oDataBaseUpdate.addVersion(Version, subVersion, "1.32.0.0")
            End If
        End If

        ' 1.30 to 1.31 is the last rung. It checks versions and stamps application version 2.4.9.
        ' A new rung must be placed after this block to run in the same call.
        If oDataBaseUpdate.existTableTVersion Then
            oDataBaseUpdate.getVersion(Version, subVersion, revision)
            If Version = 1 And subVersion = 30 Then
                Version = 1
                subVersion = 31
                oDataBaseUpdate.ctrlVersions()
                oDataBaseUpdate.majAppVersion(2, 4, 9)
                oDataBaseUpdate.addVersion(Version, subVersion, "_pdfPro")
            End If
        End If

        ' The pair saved is whatever the locals hold after the last rung. That is 1.1 when
        ' TVersion is missing; otherwise it is the last pair read or recorded, for example 1.31
        ' after a full climb.
        oDataSettings.setDataSettings(oDataSettings.DbgenTdsqlId, oDataSettings.DbgenSettingId, MData.DbgenVersionKey, Version)               'Sauve le numéro de version du Dll de création de la base
        oDataSettings.setDataSettings(oDataSettings.DbgenTdsqlId, oDataSettings.DbgenSettingId, MData.DbgenSubVersionKey, subVersion)        'Sauve le numéro de version du Dll de création de la base

        oDataBaseUpdate.dispose()
        oDataBaseUpdate = Nothing

    End Sub

    ''' <summary>
    ''' Result codes are 2 when the application version setting is Nothing, 3 when a backup is due,
    ''' and 1 otherwise. The order matters: the Nothing check comes first, so the date is never read
    ''' in that case.
    ''' </summary>
    Public Function ctrlDbToSave(ByVal oDataSettings As DataSettings) As Integer
        Dim ctrl As Integer
        Dim dateDernierSauvegardeDb As Date
        Dim dateSauvegardeDb As Date
        Dim delaySauvegarde As TimeSpan

        If IsNothing(oDataSettings.getSettingsVal(oDataSettings.DbgenTdsqlId, oDataSettings.AppVersionSettingId, MData.AppVersionKey)) Then
            ctrl = 2
            GoTo ExitCtrlDbToSave
        End If
        'On récupère le nb de jours depuis la dernière sauvegarde
        dateDernierSauvegardeDb = CDate(oDataSettings.getSettingsVal(oDataSettings.DbgenTdsqlId, "", ""))
        dateSauvegardeDb = Now
        ' TimeSpan.Days counts whole days only. Example: a last backup 7 days and 5 hours ago
        ' gives Days = 7, and with a threshold of 7, 7 >= 7 returns 3; 6 days and 23 hours gives 6
        ' and returns 1.
        delaySauvegarde = dateSauvegardeDb.Subtract(dateDernierSauvegardeDb)
        If delaySauvegarde.Days >= oDataSettings.getSettingsVal(oDataSettings.LoginQlmDbId, oDataSettings.DerniereSauvegardeSettingId, MData.NbJoursSinceBackupKey) Then
            ctrl = 3
            GoTo ExitCtrlDbToSave
        End If

        ctrl = 1

ExitCtrlDbToSave:
        Return ctrl
    End Function

    ''' <summary>
    ''' Copies the database file to a user-chosen path. The user first confirms, seeing the file
    ''' size, and then the Save As dialog repeats until a copy is attempted or the dialog is
    ''' cancelled. After a copy it records today as the last backup date and remembers the
    ''' destination folder.
    ''' </summary>
    Public Sub saveDb(ByVal owner As Control)
        Dim source As String
        Dim dest As String
        Dim oDataRsx As DataRsx
        Dim dlgMsg As DlgQuestion
        Dim sourceFile As System.IO.FileInfo
        Dim mainFolder As String
        Dim SFDlg As SaveFileDialog
        Dim ctrl As Boolean
        Dim fileDate As String
        Dim nbeMo As Long
        Dim msg As String

        SFDlg = New SaveFileDialog        'Boite de dialogue windows standard "enregistrer sous (SaveAs)"
        msg = My.Resources.ResourceManager.BaseName
        oDataRsx = New DataRsx(Trim(msg), "", GetType(frmLogin).Assembly, New Globalization.CultureInfo(My.Application.UICulture.Name))
        source = CStr(MData.oDataSettings.getSettingsVal(MData.oDataSettings.DbgenTdsqlId, MData.oDataSettings.DbgenSettingId, MData.DataBaseNameKey))
        mainFolder = CStr(MData.oDataSettings.getSettingsVal(MData.oDataSettings.LoginQlmDbId, MData.oDataSettings.SysAdminPwdChangeSettingId, ""))
        sourceFile = New System.IO.FileInfo(source)
        ' A missing source file ends the Sub with no message; only the dialog is disposed.
        If Not sourceFile.Exists Then
            GoTo Exitsub
        End If

        ' nbeMo holds the size in bytes; MGen.getStrSize formats it for the confirmation text.
        nbeMo = sourceFile.Length
        dlgMsg = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx("") & MGen.getStrSize(nbeMo) & "" & oDataRsx.GetDataRsx(""), True)
        dlgMsg.ShowDialog()
        If dlgMsg.DialogResult <> DialogResult.OK Then
            GoTo Exitsub
        End If

        ' The proposed file name is built from the current time text through two Replace passes
        ' and a fixed prefix and suffix.
        fileDate = Now.ToString() & "" & Now.ToString()
        dest = Replace(fileDate, "", "", 1, -1, CompareMethod.Binary)
        dest = Replace(dest, "", "", 1, -1, CompareMethod.Binary)
        dest = "" & dest & ""
        SFDlg.InitialDirectory = mainFolder
        SFDlg.FileName = dest
        SFDlg.OverwritePrompt = True
        SFDlg.OverwritePrompt = True
        SFDlg.CheckFileExists = False
        SFDlg.CheckPathExists = True
        SFDlg.CreatePrompt = False
        SFDlg.CheckPathExists = True
        SFDlg.InitialDirectory = oDataRsx.GetDataRsx("") & ""
        SFDlg.FilterIndex = 1

        ctrl = True
        ' The loop ends in only two ways: one copy attempt, successful or not, or cancelling Save
        ' As.
        Do While ctrl
            If SFDlg.ShowDialog() = DialogResult.OK Then
                dest = SFDlg.FileName
                ' A chosen name that has an extension triggers a message, and dest is rebuilt from
                ' the trimmed name.
                If System.IO.Path.GetExtension(dest) <> "" Then
                    dlgMsg = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), False)
                    dlgMsg.ShowDialog()
                    dest = Trim(dest) & ""
                End If
                If dest <> "" Then
                    ' Dir returns a non-empty name when dest already exists as a normal file. A
                    ' message is shown and the loop opens Save As again instead of overwriting.
                    If Dir(dest, FileAttribute.Normal) <> "" Then
                        dlgMsg = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), False)
                        dlgMsg.ShowDialog()
                    Else
                        owner.Cursor = Cursors.WaitCursor
                        Try
                            ' AllDialogs shows the Windows copy progress dialog. With
                            ' ThrowException, cancelling it raises an exception, which is handled
                            ' by the Catch below. FileIO.FileSystem is called itself: under Mono,
                            ' My.Computer.FileSystem.CopyFile with a UIOption copies a folder.
                            Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(source, dest, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                            ' Today's date is stored as the last backup, both in settings and,
                            ' through SettingsToDbgenMajdate, in the database whose name this call
                            ' receives. ctrlDbToSave measures its delay from a backup date kept in
                            ' settings.
                            MData.oDataSettings.setSettingsVal(MData.oDataSettings.CallProcess, MData.oDataSettings.AppVersionSettingId, MData.DerniereSauvegardeKey, Date.Today)
                            MData.oDataSettings.SettingsToDbgenMajdate(CStr(MData.oDataSettings.getSettingsVal(MData.oDataSettings.LoginQlmDbId, MData.oDataSettings.SysAdminPwdChangeSettingId, "")), Date.Today)
                            dlgMsg = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx("") & dest, False)
                            dlgMsg.Owner = owner
                            dlgMsg.ShowDialog()
                        Catch ex As Exception 'cas où l'utilisateur aurait cliqué sur "Cancel"
                            ' A failed or cancelled copy still ends the loop, because ctrl is set
                            ' False after the Try.
                            dlgMsg = New DlgQuestion(oDataRsx.GetDataRsx(""), ex.Message & oDataRsx.GetDataRsx(""), False)
                            dlgMsg.Owner = owner
                            dlgMsg.ShowDialog()
                        End Try
                        ' The wait cursor is reset on both paths, since this line follows the Try
                        ' block.
                        owner.Cursor = Cursors.Default
                        ctrl = False
                    End If
                End If
            Else
                ctrl = False
                ' Cancelling clears dest so that no folder is saved below.
                dest = ""
            End If
        Loop

        ' dest still holds the chosen path after a failed copy, so its folder is saved in that
        ' case too.
        If dest <> "" Then
            MData.oDataSettings.setDataSettings(MData.oDataSettings.DbgenTdsqlId, MData.oDataSettings.DbgenSettingId, "", System.IO.Path.GetDirectoryName(dest))
        End If

' Both the early exits and the normal path end here, so the dialog is always disposed.
Exitsub:
        sourceFile = Nothing
        SFDlg.Dispose()
        SFDlg = Nothing
    End Sub

    ''' <summary>
    ''' getDbGen is called before setNbTableRows so that the counts are written onto freshly read
    ''' DbGen data. The ConnectionString argument is not passed on.
    ''' </summary>
    Public Sub saveNbTableRows(ByVal ConnectionString As String)
        MData.oDataDbGen.getDbGen()
        MData.oDataDbGen.setNbTableRows()
    End Sub

    ''' <summary>
    ''' Loads TDoc, TDocFile and document-count data. DataDoc and DataDocCount are loaded on the
    ''' calling thread into MData; TDocFile is loaded by initT2, which also runs on thT2. With
    ''' showWait True, a progress dialog shows the loading of TDoc rows.
    ''' </summary>
    Public Sub initDbCache(ByVal oDataSettings As DataSettings, ByVal ConnectionString As String, ByVal showWait As Boolean, ByVal x As Integer, y As Integer)
        Dim nbRowTDoc As Integer
        Dim oInfo As dlgInfoProgress
        Dim pBarPos As Integer
        Dim oDataRsx As DataRsx
        Dim msg As String

        oInfo = Nothing

        ' The dialog is shown before the long loads, and DoEvents lets it paint before this thread
        ' is kept busy.
        If showWait Then
            oTimer = New System.Windows.Forms.Timer
            oTimer.Interval = 1000
            oTimer.Stop()
            AddHandler oTimer.Tick, AddressOf TimerEventProcessor

            msg = My.Resources.ResourceManager.BaseName
            oDataRsx = New DataRsx(Trim(msg), "", GetType(frmLogin).Assembly, New Globalization.CultureInfo(My.Application.UICulture.Name))
            oInfo = New dlgInfoProgress(2, oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""))
            oInfo.StartPosition = FormStartPosition.CenterScreen
            oInfo.Show()
            My.Application.DoEvents()
        End If

        ' The TDoc row count sets the progress bar range through MForm.initPBar.
        nbRowTDoc = MData.oDataDbGen.getNbTDocRows()    'récupère le nb d'enregistrements dans TDoc
        ' initT2 is called synchronously first, so TDocFile data is loaded once before the method
        ' continues.
        initT2()
        ' Cleared after the synchronous initT2, which has already set it True; a True value read
        ' after this point comes from the background run.
        thT2Ended = False
        thStartT2 = AddressOf initT2
        thT2 = New Thread(thStartT2)
        thT2.Priority = ThreadPriority.Normal
        thT2.IsBackground = True      'Permet de quitter l'application sas attendre la fin du thread
        thT2.Start()
        Application.DoEvents()

        If showWait Then
            ' When showWait is False, pBarPos stays 0 and Nothing is passed as the progress bar.
            pBarPos = MForm.initPBar(nbRowTDoc, oInfo.pBarSource)
        End If
        'Thread 1 = TDoc
        MData.oDataDoc = New DataDoc(ConnectionString)
        ' VB's If operator evaluates only the chosen branch, so oInfo.pBarSource is never touched
        ' while oInfo is Nothing.
        MData.oDataDoc.loadDataDoc(If(showWait, oInfo.pBarSource, Nothing), pBarPos)

        MData.oDataDocCount = New DataDocCount(ConnectionString)        'initialisation de la variable de données
        MData.oDataDocCount.loadDataDoc(If(showWait, oInfo.pBarSource, Nothing), pBarPos)          'récupère les données pour cet objet de données dédié
        If showWait Then
            ' DoEvents pumps messages so that the timer's Tick can run and clear Enabled.
            Do While oTimer.Enabled
                Application.DoEvents()
            Loop
            oInfo.Close()
        End If

        ' oTimer is Nothing when showWait was False, hence the check before Dispose.
        If Not IsNothing(oTimer) Then
            oTimer.Dispose()
        End If
        oTimer = Nothing
    End Sub

    ''' <summary>
    ''' Reads the database name and password from settings, loads TDoc into a local DataDoc separate
    ''' from MData.oDataDoc, and applies correctTdoc. It then disposes that object and sets
    ''' thT1Ended.
    ''' </summary>
    Public Sub initT1()
        Dim pwd As String
        Dim ConnectionString As String
        Dim oDataDoc As DataDoc

        ' Overwrites the shared DataBaseName.
        DataBaseName = CStr(MData.oDataSettings.getSettingsVal(MData.oDataSettings.CallProcess, MData.oDataSettings.AppVersionSettingId, MData.DataBaseNameKey))             'Base de données de myDoc3D
        pwd = CStr(MData.oDataSettings.getSettingsVal(MData.oDataSettings.DbgenTdsqlId, MData.oDataSettings.AppVersionSettingId, _
                                                   MData.AppVersionKey))
        ConnectionString = majConnectionString(DataBaseName, pwd)

        'Thread 1 = TDoc
        oDataDoc = New DataDoc(ConnectionString)
        oDataDoc.loadDataDoc()
        ' correctTdoc runs after loadDataDoc, on the rows that call has just loaded.
        oDataDoc.correctTdoc()

        oDataDoc.dispose()
        oDataDoc = Nothing
        thT1Ended = True
    End Sub

    ''' <summary>
    ''' Loads TDocFile data through a local DataDocFile and disposes it. initDbCache calls it both
    ''' on its own thread and on thT2, so two runs can read settings and write DataBaseName at the
    ''' same time.
    ''' </summary>
    Public Sub initT2()
        Dim pwd As String
        Dim ConnectionString As String
        Dim oDataDocFile As DataDocFile

        DataBaseName = CStr(MData.oDataSettings.getSettingsVal(MData.oDataSettings.CallProcess, "", MData.DataBaseNameKey))             'Base de données de myDoc3D
        pwd = CStr(MData.oDataSettings.getSettingsVal(MData.oDataSettings.DbgenTdsqlId, MData.oDataSettings.AppVersionSettingId, _
                                                   MData.AppVersionKey))
        ConnectionString = majConnectionString(DataBaseName, pwd)

        oDataDocFile = New DataDocFile(ConnectionString)
        oDataDocFile.loadDataDoc()
        oDataDocFile.dispose()
        oDataDocFile = Nothing
        ' Reached only when loading and disposal succeed; an exception on thT2 leaves the flag
        ' False.
        thT2Ended = True
    End Sub

    ''' <summary>
    ''' Same pattern for TDocFileMc. It takes its database name and password from setting groups
    ''' different from those of initT1 and initT2, and it sets thT3Ended at the end.
    ''' </summary>
    Public Sub initT3()
        Dim pwd As String
        Dim ConnectionString As String
        Dim oDataDocFileMc As DataDocFileMc

        DataBaseName = CStr(MData.oDataSettings.getSettingsVal(MData.oDataSettings.DbgenTdsqlId, MData.oDataSettings.DataBaseNameSettingId, _
                                                    MData.DataBaseNameKey))           'Base de données de myDoc3D
        pwd = CStr(MData.oDataSettings.getSettingsVal(MData.oDataSettings.CallProcess, "", MData.DerniereSauvegardeKey))

        ConnectionString = majConnectionString(DataBaseName, pwd)
        'Thread 3 = TDocFileMc
        oDataDocFileMc = New DataDocFileMc(ConnectionString)
        oDataDocFileMc.loadDataDoc()
        oDataDocFileMc.dispose()
        oDataDocFileMc = Nothing
        thT3Ended = True
    End Sub

    ''' <summary>
    ''' The only Tick handler. Stopping the timer is what releases initDbCache's wait loop.
    ''' </summary>
    Private Sub TimerEventProcessor(ByVal myObject As Object, ByVal myEventArgs As EventArgs)
        oTimer.Stop()
    End Sub

End Module
