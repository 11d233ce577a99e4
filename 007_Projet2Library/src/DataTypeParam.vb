' Loads a document type's grid column layout from a database table into the DataTable dt through
' DataGen, applies it to a DataGridView's columns, copies the user's edits back into dt, and
' commits or discards them. A typical sequence is the four-argument constructor, then
' getDataTypeParam to fill dt, then getParamColumn and setParamColumn, then UpdateChange or
' RejectChange. addRow, the row accessors, setParamColumn and getControlParam all read or write
' dt, so getDataTypeParam must succeed before any of them is called. The one-argument constructor
' sets no table or column names, so the SQL-building methods need the four-argument form.
Imports System.Windows.Forms

''' <summary>
''' CLasse permettant la gestion graphique du Detail des documemntations, pour les données de DataGrid Grid_COL.
''' </summary>
''' <remarks>Permet de creation et retourner à la BD et le DataGrid les parametrages d'affichage.
''' </remarks>
Public Class DataTypeParam
    ' Table and column names of the column layouts that 010's frmDocSearchResult opens.
    Public Const T_TYPEPARAM As String = "TYPEPARAM"
    Public Const F_DTYID As String = "DTYID"
    Public Const F_PARAM As String = "PARAM"
    ''' <summary>
    ''' In-memory layout rows, replaced on each getDataTypeParam call; row order here, not display
    ''' order, is what the integer-index accessors use.
    ''' </summary>
    Public dt As DataTable
    Public dbTableName As String
    Private m_dbParamTypeColName As String
    Private m_dataTableName As String
    ''' <summary>
    ''' Database helper that runs every query and holds the table named m_dataTableName for
    ''' UpdateChange and RejectChange.
    ''' </summary>
    Dim bs As DataGen

    Private m_strSelect As String

    Public Sub New(ByVal ConnectionString As String)
        bs = New DataGen(ConnectionString)

    End Sub

    ''' <summary>
    ''' dbName is the SQL table, dbTypeColName its document-type column, and dtName the name passed
    ''' to DataGen for loading, saving and rejecting.
    ''' </summary>
    Public Sub New(ByVal ConnectionString As String, ByVal dbName As String, ByVal dbTypeColName As String, ByVal dtName As String)
        'l'initialisation est nécéssaire pour accéder ultérieurement à la base de données.
        'set BD
        dbTableName = dbName
        m_dbParamTypeColName = dbTypeColName
        m_dataTableName = dtName
        bs = New DataGen(ConnectionString)
    End Sub

    ''' <summary>
    ''' Must not be called twice, because the second call reaches bs.dispose with bs already set to
    ''' Nothing.
    ''' </summary>
    Public Sub dispose()
        'libère les objets ayant pu soufrir de fuite mémoire.
        If Not IsNothing(dt) Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        bs.dispose()
        bs = Nothing
    End Sub

    ''' <summary>
    ''' code 3 falls back to the shared layout when the type has none, and code 2 hides every
    ''' column. Returns False when no rows were found. Example: id 5 with code 3 and no rows for 5
    ''' reloads with "select * from T where C=0".
    ''' </summary>
    Public Function getDataTypeParam(ByVal code As Integer, _
                               ByVal idDataType As Integer) As Boolean
        'retourne les paramétres de DataGrid dans un DataTable.
        Dim idType As Integer
        Dim rows As DataRow()
        If idDataType <> -1 Then
            idType = idDataType
        Else
            'code pour tous les documents
            idType = 0
        End If
        dt = bs.getTable(m_dataTableName, "select * from " + dbTableName + " where " + m_dbParamTypeColName + "=" + CStr(idType))
        If code = 3 Then
            If IsNothing(dt) OrElse dt.Rows.Count = 0 Then
                'chargement de la configuration des colonnes par defaut.
                idType = 0
                dt = bs.getTable(m_dataTableName, "select * from " + dbTableName + " where " + m_dbParamTypeColName + "=" + CStr(idType))
            End If
        End If

        If IsNothing(dt) Then
            Return False
        End If
        If dt.Rows.Count <= 0 Then
            Return False
        End If

        ' Changes are made only in dt, so the hidden state reaches the database only through
        ' UpdateChange.
        If code = 2 Then
            rows = dt.Select("")

            For IndexTermCompteElement = 0 To rows.Length - 1
                If rows(IndexTermCompteElement).Item("Visible") = 1 Then
                    rows(IndexTermCompteElement).Item("Visible") = 0
                End If
            Next
        End If

        m_strSelect = "select * from " + dbTableName
        Return True
    End Function

    ''' <summary>
    ''' The parameter shadows the field: the source query filters on the field's column, while each
    ''' copied row is keyed on the parameter's column. Rows go into dt through addRow, so dt must
    ''' already be loaded and UpdateChange is needed to persist them.
    ''' </summary>
    Public Function copyDataTypeParam(ByVal m_dbParamTypeColName As String, ByVal idDataTypeSource As Integer, ByVal idDataTypeDest As Integer) As Boolean
        'crée une copie de dataTypeParam dans une autre TypeDocument.
        Dim dtR As DataTable
        dtR = bs.getTable(DataBaseArchiv.tblnameDbParamType, "select * from " + dbTableName + " where " + Me.m_dbParamTypeColName + "=" + CStr(idDataTypeSource) + " order by " + DataBaseArchiv.columNameDbTypeDoc)
        If Not IsNothing(dtR) Then
            If dtR.Rows.Count > 0 Then
                For IndexTermCompteElement = 0 To dtR.Rows.Count - 1
                    'Parcourir table et ajouter éléments
                    addRow(m_dbParamTypeColName, CStr(idDataTypeDest), CStr(dtR.Rows(IndexTermCompteElement).Item(DataBaseArchiv.columNameDbLabelCol)), CStr(dtR.Rows(IndexTermCompteElement).Item(DataBaseArchiv.columNameDbLabelName)), CInt(dtR.Rows(IndexTermCompteElement).Item(DataBaseArchiv.columNameDbDisplayIndex)), CInt(dtR.Rows(IndexTermCompteElement).Item(DataBaseArchiv.columNameDbWidthColumn)), CInt(dtR.Rows(IndexTermCompteElement).Item(DataBaseArchiv.columNameDbVisibleColumn)), CStr(dtR.Rows(IndexTermCompteElement).Item(DataBaseArchiv.columNameDbDatatype)))
                Next

                ' Returns True whenever the source had rows, whatever each addRow call returned.
                Return True

            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The same labelName fills both the tooltip and the label-name columns. Any exception, such as
    ''' dt not loaded or a missing column, returns False and adds nothing.
    ''' </summary>
    Public Function addRow(ByVal m_dbParamTypeColName As String, _
                           ByVal m_idTentityDocType As String, _
                           ByVal nameColumn As String, _
                           ByVal labelName As String, _
                           ByVal displayIndexColumn As Integer, _
                           ByVal withColumn As Integer, _
                           ByVal display As Integer, _
                           ByVal dataType As String) As Boolean
        'ajoute une ligne
        Try

            Dim dr As DataRow
            dr = dt.NewRow()

            If Not m_idTentityDocType = -1 Then

                dr(m_dbParamTypeColName) = CStr(m_idTentityDocType)
            Else
                dr(m_dbParamTypeColName) = 0
            End If

            dr(DataBaseArchiv.columNameDbLabelCol) = nameColumn
            dr(DataBaseArchiv.columNameDbToolTip) = labelName
            dr(DataBaseArchiv.columNameDbLabelName) = labelName
            dr(DataBaseArchiv.columNameDbDisplayIndex) = displayIndexColumn
            dr(DataBaseArchiv.columNameDbWidthColumn) = withColumn
            dr(DataBaseArchiv.columNameDbVisibleColumn) = display
            dr(DataBaseArchiv.columNameDbDatatype) = dataType
            dt.Rows.Add(dr)
            Return True
        Catch ex As Exception
            Return False

        End Try
    End Function

    ''' <summary>
    ''' With code 2, the rows selected by a filter expression made only of the frozen column's name
    ''' get their frozen value set to 0.
    ''' </summary>
    Public Function endAddRow(ByVal code As Integer, _
                              ByVal idDataType As Integer) As Boolean
        If Not IsNothing(dt) Then

            If code = 2 Then
                Dim dr As DataRow()
                dr = dt.Select(DataBaseArchiv.columnNameFrozen)

                For IndexTermCompteElement = 0 To dr.Length - 1
                    'réinitialiser les colonnes gelées
                    dr(IndexTermCompteElement).Item(DataBaseArchiv.columnNameFrozen) = 0
                Next
            End If

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Checks the index against the row count of dt only.
    ''' </summary>
    Public Function existRow(ByVal iRow As Integer) As Boolean
        Dim bReturn As Boolean = False
        If Not iRow >= dt.Rows.Count Then
            If Not IsNothing(dt.Rows(iRow)) Then
                'il exist une ligne
                bReturn = True
            End If
        End If
        Return bReturn
    End Function


    ''' <summary>
    ''' Counts rows for the type whose label name equals DataBaseArchiv.CommonName. Example: id 4
    ''' gives "select count(*) from T where &lt;typecol&gt;=4 AND &lt;label&gt;
    ''' ='&lt;CommonName&gt;'", and any non-zero count returns True.
    ''' </summary>
    Public Function existDocType(ByVal idTDocType As Integer) As Boolean
        'permet de savoir si un TypeDocument est dans le registre.
        Dim m_sql(4) As String
        m_sql(0) = "select count(*) from "
        m_sql(1) = dbTableName
        m_sql(2) = " where " + DataBaseArchiv.columNameDbTypeDoc + "="
        m_sql(3) = CStr(idTDocType)
        m_sql(4) = " AND " + DataBaseArchiv.columNameDbLabelName + " ='" + DataBaseArchiv.CommonName + "'"
        If bs.getInt(String.Concat(m_sql)) <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each accessor comes in two forms: one indexes dt.Rows by position, the other reads a DataRow
    ''' the caller already holds, such as one from a sorted Select.
    ''' </summary>
    Public Function getHearderText(ByVal irow As Integer) As String
        Return Trim(CStr(dt.Rows(irow).Item(DataBaseArchiv.columNameDbLabelName)))
    End Function

    Public Function getHearderText(ByVal row As DataRow) As String
        Return Trim(CStr(row.Item(DataBaseArchiv.columNameDbLabelName)))
    End Function

    Public Function getDisplayIndex(ByVal irow As Integer) As Integer
        Return CInt(Trim(CStr(dt.Rows(irow).Item(DataBaseArchiv.columNameDbDisplayIndex))))
    End Function

    Public Function getDisplayIndex(ByVal row As DataRow) As Integer
        Return CInt(Trim(CStr(row.Item(DataBaseArchiv.columNameDbDisplayIndex))))
    End Function

    Public Function getDisplayWidth(ByVal irow As Integer) As Integer
        Return CInt(Trim(CStr(dt.Rows(irow).Item(DataBaseArchiv.columNameDbWidthColumn))))
    End Function

    Public Function getDisplayWidth(ByVal row As DataRow) As Integer
        Return CInt(Trim(CStr(row.Item(DataBaseArchiv.columNameDbWidthColumn))))
    End Function

    Public Function getToolTipText(ByVal irow As Integer) As String
        Return Trim(CStr(dt.Rows(irow).Item(DataBaseArchiv.columNameDbToolTip)))

    End Function

    Public Function getToolTipText(ByVal row As DataRow) As String
        Return Trim(CStr(row.Item(DataBaseArchiv.columNameDbToolTip)))
    End Function

    ''' <summary>
    ''' Builds a DataTag from the row's data type and folder index and returns its tag string, which
    ''' getParamColumn stores in the column's Tag.
    ''' </summary>
    Public Function getTag(ByVal irow As Integer) As String
        Dim dataTag As DataTag
        dataTag = New DataTag(CStr(dt.Rows(irow).Item(DataBaseArchiv.columNameDbDatatype)), dt.Rows(irow).Item(DataBaseArchiv.columNameFolderIndex))
        getTag = dataTag.getValTag()
        dataTag = Nothing

    End Function

    Public Function getTag(ByVal row As DataRow) As String
        Dim dataTag As DataTag
        dataTag = New DataTag(CStr(row.Item(DataBaseArchiv.columNameDbDatatype)), row.Item(DataBaseArchiv.columNameFolderIndex))
        getTag = dataTag.getValTag()
        dataTag = Nothing

    End Function

    ''' <summary>
    ''' Any positive value counts as visible: 1 gives True, while 0 or -1 gives False.
    ''' </summary>
    Public Function getVisible(ByVal irow As Integer) As Boolean
        Dim iVisible As Integer = CInt(dt.Rows(irow).Item(DataBaseArchiv.columNameDbVisibleColumn))
        If iVisible > 0 Then
            getVisible = True
        Else
            getVisible = False
        End If
    End Function

    Public Function getVisible(ByVal row As DataRow) As Boolean
        Dim iVisible As Integer = CInt(row.Item(DataBaseArchiv.columNameDbVisibleColumn))
        If iVisible > 0 Then
            getVisible = True
        Else
            getVisible = False
        End If
    End Function
    ''' <summary>
    ''' Unlike visibility, only -1 means frozen: a stored 1 returns False.
    ''' </summary>
    Public Function getFrozen(ByVal irow As Integer) As Boolean
        Dim iFrozen As Integer = CInt(dt.Rows(irow).Item(DataBaseArchiv.columnNameFrozen))
        If iFrozen = -1 Then

            getFrozen = True
        Else
            getFrozen = False
        End If
    End Function

    Public Function getFrozen(ByVal row As DataRow) As Boolean
        Dim iFrozen As Integer = CInt(row.Item(DataBaseArchiv.columnNameFrozen))
        If iFrozen = -1 Then
            getFrozen = True
        Else
            getFrozen = False
        End If
    End Function


    ''' <summary>
    ''' Uses the first row whose column-label value equals columnName. The label and the text box
    ''' get the same visibility. Without a match, the ByRef arguments keep the values the caller
    ''' passed in.
    ''' </summary>
    Public Sub getControlParam(ByVal columnName As String, ByRef labelText As String, ByRef labelVisible As Boolean, ByRef textboxVisible As Boolean)
        'parametrer visibilté de labels,carretcontrol,telxtbox .
        Dim dr As DataRow
        Dim index As Integer
        Dim found As DataRow() = dt.Select(DataBaseArchiv.columNameDbLabelCol + "='" + columnName + "'")
        If found.Length > 0 Then dr = found(0)
        index = dt.Rows.IndexOf(dr)

        If Not IsNothing(dr) Then
            labelText = getHearderText(index)
            labelVisible = getVisible(index)
            textboxVisible = getVisible(index)
        End If
    End Sub


    ''' <summary>
    ''' Deletes straight in the database through bs.update and returns its count; dt is left
    ''' unchanged.
    ''' </summary>
    Public Function deleteDataTypeParam(ByVal idDataType As Integer) As Integer
        'Supprimer ligne correspondant à this.idDataType dans dbparamtype
        Return bs.update("delete from " + dbTableName + " where " + m_dbParamTypeColName + "=" + CStr(idDataType))
    End Function

    ''' <summary>
    ''' Rows are visited sorted by display index but applied to the grid column at the row's
    ''' position in dt. Example: dt holds A (display 2) then B (display 0), so dr is [B, A] and x=0
    ''' writes B's settings to oColumns(1).
    ''' </summary>
    Public Sub getParamColumn(ByVal Code As Integer, ByRef oColumns As DataGridViewColumnCollection)
        Dim bByPosition As Boolean
        Dim dr As DataRow()
        Dim x As Integer
        Dim Y As Integer
        ' Code 1 maps rows to grid columns by position only when the first row's parameter type
        ' (m_dbParamTypeColName) is Nothing.
        ' Code 2 and any other code map each row through its index in dt. The grid columns must be
        ' in the same order as the dt rows.
        If Code = 1 Then
            If IsNothing(dt.Rows(0).Item(m_dbParamTypeColName)) Then
                bByPosition = True
            Else
                bByPosition = False
            End If
        ElseIf Code = 2 Then
            bByPosition = False
        End If

        dr = dt.Select("", DataBaseArchiv.columNameDbDisplayIndex)
        For x = 0 To dr.Length - 1
            'on charge les informations de parametrage de type de document qui corespond aux information de la base historique
            If existRow(x) Then
                If bByPosition Then
                    Y = x
                Else
                    Y = dt.Rows.IndexOf(dr(x))
                End If

                oColumns(Y).HeaderText = getHearderText(dr(x))
                oColumns(Y).DisplayIndex = getDisplayIndex(dr(x))
                oColumns(Y).Width = getDisplayWidth(dr(x))
                oColumns.Item(Y).ToolTipText = getToolTipText(dr(x))
                oColumns(Y).Tag = getTag(dr(x))
                oColumns(Y).Visible = getVisible(dr(x))
                oColumns(Y).Frozen = getFrozen(dr(x))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes grid column i back into dt row i, so columns and rows must be in the same order and
    ''' dt needs at least as many rows as the grid has columns. It does nothing when dt has one row
    ''' or none.
    ''' </summary>
    Public Sub setParamColumn(ByVal oColumns As DataGridViewColumnCollection)
        Dim iRowIndex As Integer
        Dim oDataTag As DataTag
        Dim iResultSearch As Integer
        If dt.Rows.Count > 1 Then
            For iRowIndex = 0 To oColumns.Count - 1 'pour chacun de ces colonnes
                oDataTag = New DataTag(CStr(oColumns(iRowIndex).Tag))
                iResultSearch = CInt(oDataTag.getDisplay())
                oDataTag = Nothing
                ' Columns whose tag display value is below 0 keep their stored settings; frozen
                ' state and tooltip are never written back.
                If iResultSearch > -1 Then
                    dt.Rows(iRowIndex).Item(DataBaseArchiv.columNameDbLabelName) = oColumns(iRowIndex).HeaderText
                    dt.Rows(iRowIndex).Item(DataBaseArchiv.columNameDbDisplayIndex) = oColumns(iRowIndex).DisplayIndex
                    dt.Rows(iRowIndex).Item(DataBaseArchiv.columNameDbWidthColumn) = oColumns(iRowIndex).Width
                    ' Stored as 1 or 0 so that getVisible reads it back unchanged.
                    If oColumns(iRowIndex).Visible Then
                        dt.Rows(iRowIndex).Item(DataBaseArchiv.columNameDbVisibleColumn) = 1
                    Else
                        dt.Rows(iRowIndex).Item(DataBaseArchiv.columNameDbVisibleColumn) = 0
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Commits the pending dt changes from getDataTypeParam, addRow, endAddRow and setParamColumn
    ''' through DataGen under the name dt was loaded with, and returns DataGen's result.
    ''' </summary>
    Public Function UpdateChange() As Integer
        UpdateChange = bs.UpdateChange(m_dataTableName)

    End Function

    ''' <summary>
    ''' Discards the same pending changes through DataGen without touching the database.
    ''' </summary>
    Public Function RejectChange() As Integer
        RejectChange = bs.RejectChange(m_dataTableName)

    End Function


End Class
