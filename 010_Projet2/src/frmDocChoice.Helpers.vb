Imports Projet2Library

Partial Public Class frmDocChoice
    Inherits System.Windows.Forms.Form


    ' Proxy (key1 Xor key2 = 126): whether an object is Nothing.
    Friend Shared Function IsNothingValue(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return IsNothing(value)
    End Function

    ' The same proxy (key1 Xor key2 = 126) under the name MData calls.
    Friend Shared Function IsNothingObject(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return IsNothing(value)
    End Function

    ' Proxy (key1 Xor key2 = 24): the assembly of a type.
    Friend Shared Function GetAssembly(ByVal type As Type, ByVal key1 As Integer, ByVal key2 As Integer) As System.Reflection.Assembly
        Return type.Assembly
    End Function

    ''' <summary>The assembly that holds the program's resources (dlgImportOption builds its DataRsx on it).</summary>
    Friend Shared Function getCulture() As System.Reflection.Assembly
        Return GetType(frmDocChoice).Assembly
    End Function

    ''' <summary>Title shown by the form (DlgProfClass sets it on the embedded choice).</summary>
    Public Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>Set by DlgProfClass on the embedded choice.</summary>
    Public Property NoTab() As Boolean

    ''' <summary>
    ''' Counts the document files of the current choice (v_doc_count through MData.oDataDocCount):
    ''' level 0 rereads the counts first (after a date or list change); 1 (entity side) and 2 (type
    ''' side) count again from the counts already read. The count goes to the picture title and to
    ''' the label the caller handed in; with the type filter on, the type grid keeps only the types
    ''' that hold documents for the chosen entity.
    ''' </summary>
    Public Sub refreshData(ByVal level As Integer)
        If level = 0 OrElse MData.oDataDocCount Is Nothing Then
            Call MData.readDataDocCount(updateDate)
        End If
        nbDoc = MData.oDataDocCount.getDocumentsCount(m_oDocChoice.idTentityDocType, m_oDocChoice.idTentityDoc, m_oDocChoice.idTContactDoc,
                                                      m_oDocChoice.idTDocType, m_oDocChoice.idTDocClass1, m_oDocChoice.idTDocClass2,
                                                      m_oDocChoice.codeWhen, m_oDocChoice.dateSince, m_oDocChoice.dateUntil, MData.oCtrPrf.liD)
        If enableTDocTypeFilter Then
            Dim ids As New List(Of String)
            For Each dr As DataRow In MData.oDataDocCount.dt.Select(entityFilter())
                If Not ids.Contains(CStr(dr("id_t_doc_type"))) Then ids.Add(CStr(dr("id_t_doc_type")))
            Next
            ids.Add("-1")
            bindingSource3.Filter = "id_doc_type IN (" & String.Join(", ", ids) & ")"
        Else
            bindingSource3.Filter = Nothing
        End If
        If m_labelNbDoc IsNot Nothing Then
            m_labelNbDoc.Text = CStr(nbDoc)
        End If
        PictureBox1.Refresh()
    End Sub

    ''' <summary>v_doc_count filter of the chosen entity type, entity and contact ("" when none).</summary>
    Private Function entityFilter() As String
        Dim f As New List(Of String)
        If m_oDocChoice.idTentityDocType > -1 Then f.Add("id_t_entity_doc_type = " & m_oDocChoice.idTentityDocType)
        If m_oDocChoice.idTentityDoc > -1 Then f.Add("id_t_entity_doc = " & m_oDocChoice.idTentityDoc)
        If m_oDocChoice.idTContactDoc > -1 Then f.Add("id_t_contact_doc = " & m_oDocChoice.idTContactDoc)
        Return String.Join(" AND ", f)
    End Function

    ''' <summary>The control the menu was opened on, or its nearest parent that has a name.</summary>
    Private Function getSourceParentWithName(ByVal cms As ContextMenuStrip) As Control
        Dim c As Control = cms.SourceControl
        Do While c IsNot Nothing AndAlso String.IsNullOrEmpty(c.Name) AndAlso c.Parent IsNot Nothing
            c = c.Parent
        Loop
        Return c
    End Function

    Private Function getRsxMsg(ByVal rsx As DataRsx, ByVal key As String) As String
        Return rsx.GetDataRsx(key)
    End Function

    ''' <summary>Shows the rows of a pick list again after its editor saved them.</summary>
    Private Sub refreshBindingSource(ByVal bs As BindingSource)
        bs.ResetBindings(False)
    End Sub

    ''' <summary>
    ''' Arrow from a panel to the documents picture: down from the period panel (code 3), to the
    ''' right from the two choice panels (codes 1 and 2).
    ''' </summary>
    Private Sub traceFleches(ByVal canvas As Graphics, ByVal code As Integer, ByVal w As Integer, ByVal h As Integer, ByVal color As Color, ByVal lightColor As Color)
        If code = 3 Then
            MForm.TraceFlecheVB(canvas, w, h, lightColor, True)
        Else
            MForm.TraceFlecheHD(canvas, w, h, 2, 0, 0, lightColor, True)
        End If
    End Sub
End Class
