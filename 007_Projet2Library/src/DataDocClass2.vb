''' <summary>
''' Wraps one document-class table. Each getDocClass2 overload builds a SELECT over dbTableName,
''' loads it through the DataGen helper into dt under the name m_dtName, and returns False when no
''' table comes back. Comma-separated id lists are rewritten by ToIdList before they go into an IN
''' clause. Edits made to dt are then saved or discarded by that same name through gen. After
''' dispose, gen is Nothing, so the instance cannot be used again.
''' </summary>
Public Class DataDocClass2
    Public dt As DataTable
    Public dbTableName As String = "tDocClass2"
    ''' <summary>
    ''' Only the three-argument constructor sets this. With the one-argument constructor it stays
    ''' Nothing for every load, save and reject.
    ''' </summary>
    Private m_dtName As String
    Private gen As DataGen
#Region "Constructors"
    Public Sub New(ConnectionString As String)
        gen = New DataGen(ConnectionString)
    End Sub
    Public Sub New(ConnectionString As String, dtName As String, tableName As String)
        m_dtName = dtName
        dbTableName = tableName
        gen = New DataGen(ConnectionString)
    End Sub
#End Region
    ''' <summary>
    ''' dt is released only if a load produced it, but gen is disposed every time. A second call
    ''' therefore meets a gen that is Nothing.
    ''' </summary>
    Public Sub dispose()
        If Not IsNothing(dt) Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        gen.dispose()
        gen = Nothing
    End Sub
#Region "Functions"
    Public Function getDocClass2() As Boolean
        dt = gen.getTable(m_dtName, "SELECT * FROM " + dbTableName + " ORDER BY idTDocType,idTdocClass1")
        If IsNothing(dt) Then Return False
        Return True
    End Function
    Public Function getDocClass2(idTDocType As Integer) As Boolean
        dt = gen.getTable(m_dtName, "SELECT * FROM " + dbTableName + " WHERE  idTdoctype=" + idTDocType.ToString() + " ORDER BY idTDocType,idTdocClass1")
        If IsNothing(dt) Then Return False
        Return True
    End Function
    Public Function getDocClass2(idTDocType As Integer, idTdocClass1 As Integer) As Boolean
        dt = gen.getTable(m_dtName, "SELECT * FROM " + dbTableName + " WHERE  idTdoctype=" + idTDocType.ToString() + " AND idTdocclass1=" + idTdocClass1.ToString() + " ORDER BY idTDocType,idTdocClass1")
        If IsNothing(dt) Then Return False
        Return True
    End Function
    Public Function getDocClass2(liC2 As String) As Boolean
        ' A Nothing list means no id filter, so only the type and class1 exclusions apply.
        If IsNothing(liC2) Then
            dt = gen.getTable(m_dtName, "SELECT * FROM " + dbTableName + " WHERE  idTdoctype1<>1 AND idTDocClass1 <> 1 ORDER BY idTDocType,idTdocClass1")
        Else
            Dim idList As String = ToIdList(liC2)
            ' A list holding any non-numeric entry returns False and leaves the previously loaded
            ' dt unchanged.
            If IsNothing(idList) Then Return False
            dt = gen.getTable(m_dtName, "SELECT * FROM " + dbTableName + " WHERE  idTDocClass2 IN(" + idList + ") AND idTdoctype1<>1 AND idTDocClass1 <> 1 ORDER BY idTDocType,idTdocClass1")
        End If
        If IsNothing(dt) Then Return False
        Return True
    End Function

    'Retourne la table des DocClass2 selon les doctype et docclass1 demandés
    Public Function getIdDocClass2(lIdTDocType As String, lIdTDocClass1 As String) As DataTable
        Dim docTypeList As String = ToIdList(lIdTDocType)
        Dim docClass1List As String = ToIdList(lIdTDocClass1)
        If IsNothing(docTypeList) OrElse IsNothing(docClass1List) Then Return Nothing
        ' The result goes into a local table, so the dt field keeps whatever was loaded before.
        Dim dt As DataTable = gen.getTable(m_dtName, "SELECT * FROM " + dbTableName + " WHERE  idTDocType IN(" + docTypeList + ") AND idTdoctypeclass1 IN(" + docClass1List + ") ORDER BY idTDocClass2")
        Return dt
    End Function

    ''' <summary>
    ''' Splits on commas, parses each trimmed piece as a Long and joins the canonical forms. For
    ''' example, " 3, -07 ,12" becomes "3,-7,12". A blank input gives "", while "3,a" or "3,,4"
    ''' gives Nothing.
    ''' </summary>
    Private Shared Function ToIdList(ids As String) As String
        If IsNothing(ids) Then Return Nothing
        If ids.Trim().Length = 0 Then Return ""
        Dim parts As New System.Collections.Generic.List(Of String)
        For Each part As String In ids.Split(","c)
            Dim id As Long
            ' Only a leading sign is accepted, so "1.5" or "1e3" fails.
            If Not Long.TryParse(part.Trim(), System.Globalization.NumberStyles.AllowLeadingSign, System.Globalization.CultureInfo.InvariantCulture, id) Then Return Nothing
            parts.Add(id.ToString(System.Globalization.CultureInfo.InvariantCulture))
        Next
        Return String.Join(",", parts)
    End Function
#End Region
#Region "Delete"
    ''' <summary>
    ''' Only checks: it returns -1 if any tdoc row refers to this id, otherwise 1, and deletes
    ''' nothing.
    ''' </summary>
    Public Function CtrlRemoveRow(idTDocClass2 As Integer) As Integer
        'Check if is associated with a tdoc
        If gen.getInt("SELECt COUNT(*) FROM tdoc WHERE idTdocClass2=" + idTDocClass2.ToString() + "") > 0 Then Return -1
        Return 1
    End Function
#End Region
    Public Function deleteDocClass2(ByVal idTDocType As Integer, ByVal idTdocClass1 As Integer) As Integer
        ' Removes every row for the type and class1 pair in one statement and returns gen.update's
        ' result.
        Return gen.update("DELETe FROM " + dbTableName + " WHERE  idTdoctype=" + idTDocType.ToString() + " AND idTdocclass1=" + idTdocClass1.ToString() + "")
    End Function
    Public Function containsId(ByVal idTDocClass2 As Object) As Boolean
        ' Searches the in-memory dt, so a getDocClass2 load must run first.
        If dt.Select("idTDocClass2=" & idTDocClass2).Count() > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function UpdateChange() As Integer
        Return gen.UpdateChangeGetId(m_dtName)
    End Function
    Public Function RejectChange() As Integer
        Return gen.RejectChange(m_dtName)
    End Function
    ''' <summary>
    ''' Called first by the shared constructors of DataSearchMc, DataTag and Proxies.KeyCheckedHelpers; nothing there
    ''' reads any state from it, so there is nothing to set up.
    ''' </summary>
    Friend Shared Sub Initialize()
    End Sub
End Class
