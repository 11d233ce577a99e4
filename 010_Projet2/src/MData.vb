' Keeps the program's shared data objects in module fields and reloads them from the database only
' when needed. Most readData functions first read a stored last-update date through
' MSql.readLastUpdate. They then ask whatToDo or whatToDoMc whether to create the object (1),
' refresh it (2) or leave it as it is (0). After loading, they copy that date into the matching
' lastRead field, so the next call skips the work until the database date moves on. readDataQQQ
' fills the lookup lists in oCtrPrf that the count and document reads pass on as filters, and
' readDataDoc also reloads when the document criteria change. resetAllData drops every cached
' object so the next reads rebuild them, and purgeMC cleans the MC data of the current or of
' another database.
Imports Projet2Library
Imports System.Globalization

Module MData

    Public oDataSettings As DataSettings
    ''' <summary>
    ''' Holds the lookup lists (liET, liE, liC, liDT, liC1, liC2, liD) that the read functions fill
    ''' and then pass back as filters.
    ''' </summary>
    Public oCtrPrf As MGen.CtrPrf
    Public oDataDbGen As DataDbGen

    ''' <summary>
    ''' oDocChoice holds the current document criteria; lastDocChoice holds the criteria of the last
    ''' document load, which readDataDoc compares against to decide whether a reload is needed.
    ''' </summary>
    Public oDocChoice As DocChoice
    Public lastDocChoice As DocChoice

    ''' <summary>
    ''' Each lastRead/lastUpdate pair guards one group of data: lastUpdate is the date just read
    ''' from the database, lastRead the date in force at the last load, so lastRead earlier than
    ''' lastUpdate marks the group as stale.
    ''' </summary>
    Public lastReadQQQ As Date
    Public lastUpdateQQQ As Date
    Public oDataEntityType As DataEntityType
    Public oDataEntity As DataEntity
    Public oDataContact As DataContact
    Public oDataDocType As DataDocType
    Public oDataDocClass1 As DataDocClass1
    Public oDataDocClass2 As DataDocClass2

    Public lastReadDocCount As Date
    Public lastUpdateDocCount As Date
    Public oDataDocCount As DataDocCount

    Public lastReadDocCountFull As Date
    Public lastUpdateDocCountFull As Date
    Public oDataDocCountFull As DataDocCountFull

    Public lastReadDoc As Date
    Public lastUpdateDoc As Date
    Public oDataDoc As DataDoc
    Public oDataDocFile As DataDocFile

    Public lastReadMC As Date
    Public lastUpdateMC As Date
    Public oDataDocFileMc As DataDocFileMc
    Public oDataMc As DataMc
    Public oDataSearch As DataSearch
    Public oDataSearchMc As DataSearchMc
    Public oDataDocFileTemp As DataDocFileTemp

    Public updateSettingsfDoc As Boolean
    Public updateSettingsfDocList As Boolean
    Public updateSettingsfImport As Boolean
    Public updateSettingsfSearch As Boolean
    Public updateSettingsfExport As Boolean
    Public updateCulturefDoc As Boolean
    Public updateCulturefDocList As Boolean
    Public updateCulturefImport As Boolean
    Public updateCulturefSearch As Boolean
    Public updateCulturefExport As Boolean
    Public updateAutofDoc As Boolean
    Public updateAutofDocList As Boolean
    Public updateAutofImport As Boolean
    Public updateAutofSearch As Boolean
    Public updateAutofExport As Boolean
    Public zoomScreen As Integer

    Public oSearchTComb As CSearchTComb
    Public bFirstPage As Byte()
    Public bmpSearch As System.Drawing.Bitmap
    Public docImg As System.Drawing.Image
    Public docVide As System.Drawing.Image
    Public docIllisible As System.Drawing.Image

#Region "Initialise"

    ''' <summary>
    ''' Runs once, before the first access to any member of the module, so frmDocList is initialized
    ''' before any data is read.
    ''' </summary>
    Sub New()
        Call frmDocList.Initialize()
    End Sub
    '============================================================================
    ' Get Data for code and libellé
    ' get entity types, entities, contact, documebt types, class 1 , class 2 
    Public Function readDataQQQ(ByVal updateDate As Boolean) As Integer
        Dim readData As Boolean
        Dim WhattoDo As Integer
        '=================================================================
        Do While True
            ' get qlast update
            lastUpdateQQQ = MSql.readLastUpdate(oDataDbGen, CTableName(CbkTable.tbqqq), 876, 893)
            ' The Do loop runs only once: it either leaves with a code above zero or returns at
            ' once. Only oDataEntityType is tested, and the other five lookup objects are created
            ' and refreshed together with it.
            WhattoDo = MData.whatToDo(oDataEntityType, lastReadQQQ, lastUpdateQQQ)
            If WhattoDo > 0 Then
                Exit Do
            Else
                ' A result of 0 returns before the oCtrPrf lists are touched; otherwise the caller
                ' gets 1 (objects created) or 2 (existing objects refreshed).
                Return WhattoDo
            End If
        Loop
        ' On 1 all six lookup objects are rebuilt from connection strings read from oDataSettings;
        ' on 2 the existing objects are reused and only their lists are read again.
        If WhattoDo = 1 Then
            '=================================================================
            oDataEntityType = New DataEntityType(dlgMcBuild.ValueToString(DlgColDisplay.GetSettingsValue(oDataSettings, GSTR_APPNAME_NAME, GSTR_Version_User, GSTR_CurrentUser, 248, 183), 594, 612))
            oDataEntity = New DataEntity(dlgMcBuild.ValueToString(DlgColDisplay.GetSettingsValue(oDataSettings, GSTR_Machine_Version, My.Application.Info.Version.ToString, GSTR_Version_User, 138, 197), 52, 2))
            oDataContact = New DataContact(dlgMcBuild.ValueToString(DlgColDisplay.GetSettingsValue(oDataSettings, GSTR_Version_User, GSTR_CurrentUser, GSTR_APPNAME_NAME, 153, 214), 20, 34))
            oDataDocType = New DataDocType(dlgMcBuild.ValueToString(DlgColDisplay.GetSettingsValue(oDataSettings, GSTR_APPNAME_NAME, GSTR_Version_User, GSTR_CurrentUser, 714, 645), 374, 320))
            oDataDocClass1 = New DataDocClass1(dlgMcBuild.ValueToString(DlgColDisplay.GetSettingsValue(oDataSettings, GSTR_Machine_Version, My.Application.Info.Version.ToString, GSTR_Version_User, 802, 877), 277, 291), "", GSTR_CurrentUser2)
            oDataDocClass2 = New DataDocClass2(dlgMcBuild.ValueToString(DlgColDisplay.GetSettingsValue(oDataSettings, GSTR_APPNAME_NAME, GSTR_Version_User, GSTR_CurrentUser, 12, 67), 215, 225), "", GSTR_Machine_User)
        End If
        '=================================================================
        oDataEntityType.getEntityTypes(oCtrPrf.liET)
        ' These fills run for both 1 and 2, and the lists they fill in oCtrPrf are the filters
        ' that readDataDocCount, readDataDocCountFull and readDataDoc pass on.
        oDataEntity.getEntities(oCtrPrf.liE)
        oDataContact.getContacts(oCtrPrf.liC)
        oDataDocType.getDocTypes(oCtrPrf.liDT)
        oDataDocClass1.getDocClass1(oCtrPrf.liC1)
        oDataDocClass2.getDocClass2(oCtrPrf.liC2)
        ' Storing the update date here makes the next call return 0 until the database date
        ' changes.
        lastReadQQQ = lastUpdateQQQ
        readData = True
        '=================================================================
        Return WhattoDo
    End Function
    '============================================================================
    Public Function readDataDocCount(ByVal updateDate As Boolean) As Boolean
        Dim readData As Boolean
        Dim WhattoDo As Integer
        '=================================================================
        Do While True
            ' get qlast update
            lastUpdateDocCount = MSql.readLastUpdate(oDataDbGen, GSTR_CurrentUser, 52, 37)

            ' Unlike readDataQQQ, this returns a Boolean: False when whatToDo gives 0, True once
            ' the counts have been read again.
            WhattoDo = MData.whatToDo(oDataDocCount, lastReadDocCount, lastUpdateDocCount)
            If WhattoDo > 0 Then
                Exit Do
            Else
                Return readData
            End If
        Loop
        ' The counts are filtered by the oCtrPrf lists and the date from oCtrPrf.getDtPuDoc, so
        ' they reflect whatever readDataQQQ last loaded.
        If WhattoDo = 1 Then
            '=================================================================
            oDataDocCount = New DataDocCount(dlgMcBuild.ValueToString(DlgColDisplay.GetSettingsValue(oDataSettings, GSTR_Machine_Version, My.Application.Info.Version.ToString, GSTR_Version_User, 765, 690), 490, 476))
        End If
        '=================================================================
        oDataDocCount.getDocCount(oCtrPrf.liET, oCtrPrf.liE, oCtrPrf.liC, oCtrPrf.liDT, oCtrPrf.liC1, oCtrPrf.liC2, oCtrPrf.getDtPuDoc)
        lastReadDocCount = lastUpdateDocCount
        readData = True
        '=================================================================
        Return readData
    End Function
    '============================================================================
    Public Function readDataDocCountFull(ByVal updateDate As Boolean) As Boolean
        Dim readData As Boolean
        Dim WhattoDo As Integer
        '=================================================================
        Do While True
            ' get qlast update
            lastUpdateDocCountFull = MSql.readLastUpdate(oDataDbGen, GSTR_Version_User, 636, 621)

            ' Same pattern as readDataDocCount, with its own date pair and its own
            ' DataDocCountFull object.
            WhattoDo = MData.whatToDo(oDataDocCountFull, lastReadDocCountFull, lastUpdateDocCountFull)
            If WhattoDo > 0 Then
                Exit Do
            Else
                Return readData
            End If
        Loop
        ' A fresh DataDocCountFull is built only when none exists; on 2 the existing object is
        ' filled again.
        If WhattoDo = 1 Then
            '=================================================================
            oDataDocCountFull = New DataDocCountFull(dlgMcBuild.ValueToString(DlgColDisplay.GetSettingsValue(oDataSettings, GSTR_APPNAME_NAME, GSTR_Machine_Version, GSTR_CurrentUser, 1008, 959), 848, 870))
        End If
        '=================================================================
        oDataDocCountFull.getDocCount(oCtrPrf.liET, oCtrPrf.liE, oCtrPrf.liC, oCtrPrf.liDT, oCtrPrf.liC1, oCtrPrf.liC2, oCtrPrf.getDtPuDoc)
        lastReadDocCountFull = lastUpdateDocCountFull
        readData = True
        '=================================================================
        Return readData
    End Function
    '============================================================================
    Public Function readDataDoc(ByVal updateDate As Boolean, ByVal m_oDocChoice As DocChoice, ByVal versionsEnabled As Boolean) As Boolean
        Dim readData As Boolean
        Dim WhattoDo As Integer
        Dim rsx As DataRsx
        Dim sText As String
        '=================================================================
        ' si criter3es
        ' si zeone critere saisir et qeu critere change ==> recharger
        ' sinon rien
        ' if criteres change alors reload
        '=================================================================

        Do While True
            '=================================================================
            If versionsEnabled = False Then
                ' With versions disabled, versionsLast is forced to 0, so the versions flag later
                ' passed as (versionsLast <> 0) is False and the current versions are asked for.
                m_oDocChoice.versionsCurrent = True
                m_oDocChoice.versionsLast = 0
            End If
            '=================================================================
            If frmDocChoice.IsNothingObject(lastDocChoice, 493, 403) Then
                '=================================================================
                sText = DlgWait.GetResourceBaseName(My.Resources.ResourceManager, 137, 192)
                ' On the first call, lastDocChoice does not exist yet. It is built here from a
                ' DataRsx made from the resource base name, the assembly of frmLogin and the
                ' application culture, and then handed with m_oDocChoice to CopyDocChoice.
                rsx = New DataRsx(DlgNotesVersion.TrimText(sText, 610, 553), GSTR_Version_User, frmDocChoice.GetAssembly(DlgSourceWeb.GetTypeFromHandle(GetType(frmLogin).TypeHandle, 355, 330), 516, 540), New System.Globalization.CultureInfo(DlgBdChoice.GetCultureName(My.Resources.GetAppCulture(My.Application, 301, 357), 387, 444)))
                lastDocChoice = New DocChoice(rsx)
                DlgParamScan.CopyDocChoice(lastDocChoice, m_oDocChoice, 223, 152)
            End If
            '=================================================================
            ' get qlast update
            lastUpdateDoc = MSql.readLastUpdate(oDataDbGen, GSTR_APPNAME_NAME, 999, 1014)
            ' Both branches leave the loop, so whatToDo's code is always handled below rather than
            ' ending the call.
            WhattoDo = MData.whatToDo(oDataDoc, lastReadDoc, lastUpdateDoc)
            If WhattoDo > 0 Then
                Exit Do
            Else
                Exit Do
            End If
        Loop

        ' Code 0 means oDataDoc exists and is up to date, so the only reason left to reload is a
        ' change in the criteria.
        If WhattoDo <= 0 Then
            ' When the criteria match lastDocChoice, the call returns False and nothing is read.
            If DlgListeValues.IsSameChoice(m_oDocChoice, lastDocChoice, 87, 19) Then Return readData
            ' Reads the documents into oCtrPrf.liD through the existing oDataDoc. With
            ' versionsLast 3, for example, the flag is True and 3 is passed as the version count.
            oDataDoc.getDocuments(1, m_oDocChoice.idTentityDocType, m_oDocChoice.idTentityDoc, m_oDocChoice.idTContactDoc, m_oDocChoice.idTDocType, m_oDocChoice.idTDocClass1, m_oDocChoice.idTDocClass2, m_oDocChoice.codeWhen, m_oDocChoice.dateSince, m_oDocChoice.dateUntil, (m_oDocChoice.versionsLast <> 0), m_oDocChoice.versionsLast, oCtrPrf.liD)
            If updateDate Then
                lastReadDoc = lastUpdateDoc
                lastDocChoice.copyFrom(m_oDocChoice)
            End If
            readData = True
            Return readData
        End If

        ' Code 1 builds a new DataDoc; code 2 keeps the existing one. In both cases
        ' dlgVerLi.LoadDocuments then fills it with the same criteria as in the 0 branch.
        If WhattoDo = 1 Then
            oDataDoc = New DataDoc(dlgMcBuild.ValueToString(DlgColDisplay.GetSettingsValue(oDataSettings, GSTR_Version_User, GSTR_CurrentUser, GSTR_APPNAME_NAME, 647, 712), 359, 337))
        End If
        Call dlgVerLi.LoadDocuments(oDataDoc, 1, m_oDocChoice.idTentityDocType, m_oDocChoice.idTentityDoc, m_oDocChoice.idTContactDoc, m_oDocChoice.idTDocType, m_oDocChoice.idTDocClass1, m_oDocChoice.idTDocClass2, m_oDocChoice.codeWhen, m_oDocChoice.dateSince, m_oDocChoice.dateUntil, (m_oDocChoice.versionsLast <> 0), m_oDocChoice.versionsLast, oCtrPrf.liD, 529, 559)

        '=================================================================
        If updateDate Then
            ' When updateDate is False, neither the date nor lastDocChoice moves, so the next call
            ' still sees the same staleness and criteria difference.
            lastReadDoc = lastUpdateDoc
            DlgParamScan.CopyDocChoice(lastDocChoice, m_oDocChoice, 934, 993)
        End If
        readData = True
        '=================================================================
        Return readData
    End Function
    '============================================================================
    Public Function readDataDocFile() As Boolean
        Dim readData As Boolean
        Dim WhattoDo As Integer
        '=================================================================
        Do While True
            ' Creates the DataDocFile only once; the return value is True only on the call that
            ' creates it, and False while the object already exists.
            If frmDocChoice.IsNothingObject(oDataDocFile, 672, 734) Then
                oDataDocFile = New DataDocFile(dlgMcBuild.ValueToString(DlgColDisplay.GetSettingsValue(oDataSettings, GSTR_APPNAME_NAME, GSTR_Version_User, GSTR_CurrentUser, 725, 666), 356, 338))
                readData = True
                Exit Do
            Else
                Exit Do
            End If
        Loop
        Return readData
    End Function
    '============================================================================
    Public Function readDataMc(ByVal updateDate As Boolean, ByVal DtAl As Integer) As Boolean
        Dim readData As Boolean
        Dim WhattoDo As Integer
        '=================================================================
        Do While True
            ' get qlast update
            lastUpdateMC = MSql.readLastUpdate(oDataDbGen, GSTR_Version_User, 518, 535)
            ' DtAl selects the MC form: 1 works on the table oDataMc.dtMc, 2 on the list
            ' oDataMc.alMc.
            WhattoDo = whatToDoMc(DtAl, oDataMc, lastReadMC, lastUpdateMC)
            If WhattoDo > 0 Then
                Exit Do
            Else
                Return readData
            End If
        Loop
        ' On 1, both DataMc (built with DtAl) and DataDocFileMc are rebuilt from settings; on 2
        ' they are reused.
        If WhattoDo = 1 Then
            '=================================================================
            oDataMc = New DataMc(DtAl, dlgMcBuild.ValueToString(DlgColDisplay.GetSettingsValue(oDataSettings, GSTR_Machine_Version, My.Application.Info.Version.ToString, GSTR_Version_User, 315, 372), 92, 106))
            oDataDocFileMc = New DataDocFileMc(dlgMcBuild.ValueToString(DlgColDisplay.GetSettingsValue(oDataSettings, GSTR_Version_User, GSTR_CurrentUser, GSTR_APPNAME_NAME, 307, 380), 451, 501))
        End If
        '=================================================================
        ' get profils data
        If DtAl = 1 Then
            ' Any DtAl other than 1 or 2 loads neither form. In that case whatToDoMc returns 0
            ' unless oDataMc is missing, so the call returns False.
            frmProfils.getMcDt(oDataMc, 3, 114)
        ElseIf DtAl = 2 Then
            oDataMc.getMcAl()
        End If
        ' The date is recorded only on request, so with updateDate False the next call still finds
        ' the data stale.
        If updateDate Then
            lastReadMC = lastUpdateMC
        End If
        readData = True
        '=================================================================
        Return readData
    End Function
    '============================================================================
    Public Function whatToDo(ByVal dataObject As Object, ByVal lastRead As Date, ByVal lastUpdate As Date) As Integer
        ' Decides the work for a cached object: 1 when the object is Nothing; 2 when its dt member
        ' is Nothing or lastRead is earlier than lastUpdate; otherwise 0. The first test that
        ' matches wins.
        Dim readData As Integer
        '=================================================================
        readData = 0
        Do While True
            '=================================================================
            If frmDocChoice.IsNothingObject(dataObject, 253, 131) Then
                ' no data object ==> create and read on bd
                readData = 1
                '=================================================================
                Exit Do
            End If
            '=================================================================
            If frmDocChoice.IsNothingObject(dataObject.dt, 1016, 902) Then
                '=================================================================
                ' do from file ==> read on bd
                readData = 2
                ' dt is reached through late binding on Object, so any object passed here must
                ' expose a dt member.
                Exit Do
            End If
            '=================================================================            
            If lastRead < lastUpdate Then
                '=================================================================
                readData = 2
                Exit Do
            End If
            ' Reached when the object and its dt exist and lastRead is not earlier than
            ' lastUpdate, so 0 is returned.
            Exit Do
        Loop
        '=================================================================
        Return readData
    End Function
    '============================================================================
    Public Function whatToDoMc(ByVal DtAl As Integer, ByVal oDataMc As DataMc, ByVal lastRead As Date, ByVal lastUpdate As Date) As Integer
        ' oDataMc here is the parameter, which shadows the module field of the same name. A
        ' missing object gives 1 for any DtAl.
        Dim readData As Integer
        '=================================================================
        readData = 0
        Do While True
            '=================================================================
            If frmDocChoice.IsNothingObject(oDataMc, 498, 396) Then
                ' no data object ==> create and read on bd
                readData = 1
                '=================================================================
                Exit Do
            End If
            ' For DtAl 1, a missing dtMc or a table with zero rows gives 1 (rebuild). A table with
            ' rows gives 2 only when DlgProfClass.CompareDates returns a negative value for
            ' lastRead against lastUpdate, and otherwise 0.
            If DtAl = 1 Then
                '=================================================================
                If frmDocChoice.IsNothingObject(oDataMc.dtMc, 5, 123) Then
                    '=================================================================
                    ' do from file ==> read on bd
                    readData = 1
                    Exit Do
                End If
                '=================================================================
                If DlgExtractEmail.GetRowCount(DlgSourceScanner.GetRows(oDataMc.dtMc, 266, 326), 916, 917) > 0 Then
                    If DlgProfClass.CompareDates(lastRead, lastUpdate, 77, 61) < 0 Then
                        '=================================================================
                        readData = 2
                    End If
                Else
                    '=================================================================
                    ' do from file ==> read on bd
                    readData = 1
                End If
            ElseIf DtAl = 2 Then
                '=================================================================
                If frmDocChoice.IsNothingObject(oDataMc.alMc, 861, 803) Then
                    ' do from file ==> read on bd
                    readData = 1
                ElseIf oDataMc.alMc.Count <= 0 Then
                    ' do from file ==> read on bd
                    readData = 1
                ElseIf lastRead < lastUpdate Then
                    '=================================================================
                    readData = 2
                End If
            End If
            ' For DtAl 2, a missing or empty alMc gives 1, a lastRead earlier than lastUpdate
            ' gives 2, and otherwise 0. Unlike whatToDo, missing inner data here asks for a full
            ' rebuild rather than a refresh.
            Exit Do
        Loop
        '=================================================================
        Return readData
    End Function
#End Region
#Region "Reset all filters"
    Public Function resetAllData()
        ' Rebuilds the database object from a connection read from settings, so the later reads
        ' work against the database now configured.
        oDataDbGen = New DataDbGen(dlgMcBuild.ValueToString(DlgColDisplay.GetSettingsValue(oDataSettings, "", "", "", 689, 766), 953, 911))
        Call C3DArrow.InitDbGen(oDataDbGen, 45, 7)
        ' Setting every cached object to Nothing makes whatToDo and whatToDoMc return 1 on the
        ' next read, whatever the lastRead dates still hold.
        oDataDocCount = Nothing
        oDataDocCountFull = Nothing
        oDataEntityType = Nothing
        oDataEntity = Nothing
        oDataContact = Nothing
        oDataDocType = Nothing
        oDataDocClass1 = Nothing
        oDataDocClass2 = Nothing
        oDataDoc = Nothing
        oDataDocFile = Nothing
        oDataMc = Nothing
        oDataDocFileMc = Nothing
        oDataSearch = Nothing
        oDataSearchMc = Nothing
        ' The criteria object is reset only if it exists; lastDocChoice is left as it is.
        If frmDocChoice.IsNothingObject(oDocChoice, 67, 61) Then
            ' do nothing
        Else
            Call DlgListeBind.ResetDocChoice(oDocChoice, True, 15, 10)
        End If
        ' oDataDocFile was just set to Nothing, so this call creates it again at once.
        Call readDataDocFile()
        ' The temporary file object is disposed before its reference is dropped.
        If IsNothing(oDataDocFileTemp) = False Then
            Call oDataDocFileTemp.dispose()
            oDataDocFileTemp = Nothing
        End If
        Return True
    End Function
#End Region
#Region "Purge des fichiers"
    ''' <summary>
    ''' Returns False if any step throws and True otherwise.
    ''' </summary>
    Public Function purgeMC(ByVal dbConnection As String) As Boolean
        Try
            ' When the given connection matches the one in settings, the shared cached objects are
            ' used and kept.
            If CSearchComb.SameConnection(dbConnection, DlgColDisplay.GetSettingsValue(oDataSettings, GSTR_APPNAME_NAME, GSTR_Version_User, GSTR_CurrentUser, 174, 225), False, 569, 575) = True Then
                ' purges des fichiers ncessaires.
                Call readDataMc(True, 2)
                ' readDataMc(True, 2) first makes sure oDataMc holds the current MC list before
                ' the doc-file links are purged against it.
                Call DlgTool.PurgeDocFileMc(oDataDocFileMc, oDataMc, 678, 695)
                ' rechrecher les fichiers sans MC. tble DocFileMC -is not in ( ISNULL(idfile=select distinct idfile from tbDocFileMC) = fichier a suppirmer
                If frmDocChoice.IsNothingObject(oDataSearch, 841, 823) Then
                    oDataSearch = New DataSearch(dlgMcBuild.ValueToString(DlgColDisplay.GetSettingsValue(oDataSettings, GSTR_APPNAME_NAME, GSTR_Version_User, GSTR_CurrentUser, 934, 1001), 651, 701))
                End If
                ' oDataSearch is created only when missing, so an existing search cache is reused
                ' for the purge.
                Call CSearchTComb.PurgeSearchMc(oDataSearch, oDataMc, 303, 298)
            Else
                Try
                    ' For another database, temporary objects are built on dbConnection and the MC
                    ' list is loaded before the purges run.
                    oDataMc = New DataMc(2, dbConnection)
                    Call DlgListeBind.LoadMcAl(oDataMc, 506, 463)
                    oDataDocFileMc = New DataDocFileMc(dbConnection)
                    Call DlgTool.PurgeDocFileMc(oDataDocFileMc, oDataMc, 220, 205)
                    oDataSearch = New DataSearch(dbConnection)
                    oDataSearch.purgeMc(oDataMc)
                Finally
                    ' These lines clear the shared module fields as well, so after a purge of
                    ' another database the next readDataMc rebuilds oDataMc from scratch.
                    oDataMc = Nothing
                    oDataDocFileMc = Nothing
                    oDataSearch = Nothing
                End Try
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
#End Region
#Region "Named stand-ins"
    ' Parts of setting names, table names and TDbGen date names the first commit lost: prfName is
    ' the part of App_Screen_Zoom and App_Screen_Location, DataBaseNameKey of App_DataBase_Name
    ' (the database MSql.saveDb copies); the names read as change dates are
    ' TDbGen's date columns, GSTR_CurrentUser2 and GSTR_Machine_User DataDocClass1/2's tables; the
    ' others keep their own names.
    Public Const prfName As String = "Screen"
    Public Const DataBaseNameKey As String = "Name"
    Public Const rootDataBasePwd As String = "rootDataBasePwd"
    Public Const AppVersionKey As String = "AppVersionKey"
    Public Const DbgenVersionKey As String = "DbgenVersionKey"
    Public Const DbgenSubVersionKey As String = "DbgenSubVersionKey"
    Public Const DerniereSauvegardeKey As String = "DerniereSauvegardeKey"
    Public Const NbJoursSinceBackupKey As String = "NbJoursSinceBackupKey"
    Public Const GSTR_APPNAME_NAME As String = "DbGenDateMajDoc"
    Public Const GSTR_Version_User As String = "dateVersion"
    Public Const GSTR_CurrentUser As String = "DbGenDateMajDbFile"
    Public Const GSTR_CurrentUser2 As String = "TDocClass1"
    Public Const GSTR_Machine_Version As String = "GSTR_Machine_Version"
    Public Const GSTR_Machine_User As String = "TDocClass2"
    ''' <summary>
    ''' Has a single member, and CTableName returns the same column name for it.
    ''' </summary>
    Public Enum CbkTable
        tbqqq
    End Enum

    ' The TDbGen date column of a group of tables.
    Public Function CTableName(ByVal table As CbkTable) As String
        ' The result does not depend on the table argument.
        Return "dateModif"
    End Function

    ' Hidden string: the text is not in the repository and is not decoded.
    Public Function getTitre_ID(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' Writes the current values of the given settings object to its store through
    ''' ApplicationSettingsBase.Save.
    ''' </summary>
    Public Sub saveBindList(ByVal settings As System.Configuration.ApplicationSettingsBase)
        settings.Save()
    End Sub
#End Region
#Region "Helpers"
    ' The DataRsx base name of DlgDatesChoice: the resource base name ("Projet2.Resources"),
    ' then its first part ("Projet2").
    Public Function getConnString(ByVal rm As Resources.ResourceManager) As String
        Return rm.BaseName
    End Function

    ''' <summary>
    ''' Strips any directory part and the last extension: a name such as "a.b.c" gives "a.b".
    ''' </summary>
    Public Function getProviderConnString(ByVal connString As String) As String
        Return IO.Path.GetFileNameWithoutExtension(connString)
    End Function

    Friend Sub SetAnchor(ByVal ctl As Control, ByVal anchor As AnchorStyles, ByVal key1 As Integer, ByVal key2 As Integer)
        ' The anchor is set only once key2 Xor key1 equals 47; for example, key1 3 and key2 44
        ' pass, since 3 Xor 44 = 47.
        Do While (key2 Xor key1) <> 47
        Loop
        ctl.Anchor = anchor
    End Sub

    ''' <summary>
    ''' key2 Xor key1 picks the operation: 45 concatenates, 46 subtracts and 47 applies And, all
    ''' late-bound on the two Objects.
    ''' </summary>
    Friend Function CombineObjects(ByVal left As Object, ByVal right As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        Do
            Select Case key2 Xor key1
                Case 45
                    Return left & right
                Case 46
                    Return left - right
                Case 47
                    Return left And right
            End Select
        Loop
    End Function

    ''' <summary>
    ''' key2 Xor key1 picks the target: 5 sets the bound DataPropertyName, 4 sets the visible
    ''' HeaderText.
    ''' </summary>
    Friend Sub SetColumnText(ByVal column As DataGridViewColumn, ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer)
        Do
            Select Case key2 Xor key1
                Case 5
                    column.DataPropertyName = text
                    Exit Sub
                Case 4
                    column.HeaderText = text
                    Exit Sub
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' Returns the control's binding collection once key2 Xor key1 equals 19.
    ''' </summary>
    Friend Function GetDataBindings(ByVal ctl As Control, ByVal key1 As Integer, ByVal key2 As Integer) As ControlBindingsCollection
        Do While (key2 Xor key1) <> 19
        Loop
        Return ctl.DataBindings
    End Function

    ''' <summary>
    ''' Repaints the given row once key2 Xor key1 equals 105.
    ''' </summary>
    Friend Sub InvalidateGridRow(ByVal grid As DataGridView, ByVal rowIndex As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        Do While (key2 Xor key1) <> 105
        Loop
        grid.InvalidateRow(rowIndex)
    End Sub

    ''' <summary>
    ''' Sets the table's key columns once key2 Xor key1 equals 106; setting a new PrimaryKey
    ''' replaces any earlier one.
    ''' </summary>
    Friend Sub SetPrimaryKey(ByVal table As DataTable, ByVal columns As DataColumn(), ByVal key1 As Integer, ByVal key2 As Integer)
        Do While (key2 Xor key1) <> 106
        Loop
        table.PrimaryKey = columns
    End Sub
#End Region

    ' Proxy: key1 Xor key2 = 46 subtracts b from a, 45 joins a and b as text.
    Friend Function SubtractOrJoin(ByVal a As Object, ByVal b As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        ' Any value other than 46 falls through to concatenation, so 47 joins a and b as text just
        ' as 45 does.
        If (key1 Xor key2) = 46 Then
            Return Microsoft.VisualBasic.CompilerServices.Operators.SubtractObject(a, b)
        End If
        Return Microsoft.VisualBasic.CompilerServices.Operators.ConcatenateObject(a, b)
    End Function
End Module
