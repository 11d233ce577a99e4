' Holds one document filter selection: an entity type, entity, contact, document type and two
' class ids, each with a display text, plus a date mode with its range and the version options.
' The constructor needs a DataRsx resource source, which init and the later label lookups use for
' their default captions. updateCI swaps that source and relabels only the unset selections, while
' updateText reloads every caption from the database by id. copyFrom and isEqualTo let callers
' take a snapshot and detect changes, and getTitle turns the current state into a readable
' summary.
Imports System.Text

Public Class DocChoice

#Region "data"

    ''' <summary>
    ''' Each id uses -1 for nothing selected, as init sets it. getTitle treats idTentityDocType as
    ''' chosen from 0 upward, but the other ids only when above 0.
    ''' </summary>
    Public idTentityDocType As Integer
    Public idTentityDoc As Integer
    Public idTContactDoc As Integer
    Public idTDocType As Integer
    Public idTDocClass1 As Integer
    Public idTDocClass2 As Integer

    Public txtTentityDocType As String
    Public txtTentityDoc As String
    Public txtTContactDoc As String
    Public txtTDocType As String
    Public txtTDocClass1 As String
    Public txtTDocClass2 As String

    ''' <summary>
    ''' codeWhen picks a date mode from 0 to 3, matching the four entries of txtCodesWhen. isEqualTo
    ''' treats any other value as never equal.
    ''' </summary>
    Public codeWhen As Integer
    Public dateSince As DateTime
    Public dateUntil As DateTime

    Public txtCodesWhen() As String

    ''' <summary>
    ''' versionsCurrent True with versionsLast 0 is the default state, and getTitle leaves it out of
    ''' the title.
    ''' </summary>
    Public versionsCurrent As Boolean
    Public versionsLast As Integer

    ' Set by 010's profile dialog for its own choice; nothing reads it yet.
    Public NxNChoice As Boolean

    ''' <summary>
    ''' Resource source for every caption lookup. It must be set before init runs, since init reads
    ''' from it.
    ''' </summary>
    Dim oData As DataRsx

#End Region

    ''' <summary>
    ''' oData is assigned before init(True) because init calls GetDataRsx on it. ReDim with 3 gives
    ''' four slots, indexes 0 to 3.
    ''' </summary>
    Sub New(ByVal oDataRsx As DataRsx)
        oData = oDataRsx
        init(True)
        ReDim txtCodesWhen(3)
        txtCodesWhen(0) = oData.GetDataRsx(135)  'ever selected
        txtCodesWhen(1) = oData.GetDataRsx(136)  'at a date
        txtCodesWhen(2) = oData.GetDataRsx(133)  'since
        txtCodesWhen(3) = oData.GetDataRsx(134)  'between

    End Sub

    ''' <summary>
    ''' Passing False clears every selection but keeps the current date range. Each text is reset to
    ''' the resource caption that goes with its -1 id. txtCodesWhen is left as it is.
    ''' </summary>
    Sub init(ByVal resetDates As Boolean)

        'entity
        idTentityDocType = -1
        idTentityDoc = -1
        idTContactDoc = -1
        idTDocType = -1
        idTDocClass1 = -1
        idTDocClass2 = -1

        txtTentityDocType = oData.GetDataRsx(189)  'all  doc - clic
        txtTentityDoc = oData.GetDataRsx(135)  'Tall - clic
        txtTContactDoc = oData.GetDataRsx(123)  'all - clic

        'doctype
        txtTDocType = oData.GetDataRsx(189)  'all  doc - clic
        txtTDocClass1 = oData.GetDataRsx(135)  'Tall - clic
        txtTDocClass2 = oData.GetDataRsx(123)  'all - clic

        codeWhen = 0
        If resetDates Then
            dateSince = #1/1/2006#
            dateUntil = #6/6/2011#
        End If

        versionsCurrent = True
        versionsLast = 0

    End Sub

    ''' <summary>
    ''' Copies the selection fields only. oData, txtCodesWhen and NxNChoice of the target are left
    ''' untouched.
    ''' </summary>
    Sub copyFrom(ByVal oDocChoice As DocChoice)

        'entity
        idTentityDocType = oDocChoice.idTentityDocType
        idTentityDoc = oDocChoice.idTentityDoc
        idTContactDoc = oDocChoice.idTContactDoc
        idTDocType = oDocChoice.idTDocType

        'doctype
        idTDocClass1 = oDocChoice.idTDocClass1
        idTDocClass2 = oDocChoice.idTDocClass2

        txtTentityDocType = oDocChoice.txtTentityDocType
        txtTentityDoc = oDocChoice.txtTentityDoc
        txtTContactDoc = oDocChoice.txtTContactDoc
        txtTDocType = oDocChoice.txtTDocType
        txtTDocClass1 = oDocChoice.txtTDocClass1
        txtTDocClass2 = oDocChoice.txtTDocClass2

        codeWhen = oDocChoice.codeWhen
        dateSince = oDocChoice.dateSince
        dateUntil = oDocChoice.dateUntil
        versionsCurrent = oDocChoice.versionsCurrent
        versionsLast = oDocChoice.versionsLast

    End Sub

    ''' <summary>
    ''' Ids, version options and codeWhen must match first. Dates are then compared only as far as
    ''' the mode uses them, and display texts are never compared. Example: two choices with codeWhen
    ''' 0 and different dateSince are equal, but with codeWhen 3 both dateSince and dateUntil must
    ''' match.
    ''' </summary>
    Function isEqualTo(ByVal oDocChoice As DocChoice) As Boolean

        'entity
        If idTentityDocType <> oDocChoice.idTentityDocType Then Return False
        If idTentityDoc <> oDocChoice.idTentityDoc Then Return False
        If idTContactDoc <> oDocChoice.idTContactDoc Then Return False
        If idTDocType <> oDocChoice.idTDocType Then Return False

        'doctype
        If idTDocClass1 <> oDocChoice.idTDocClass1 Then Return False
        If idTDocClass2 <> oDocChoice.idTDocClass2 Then Return False

        If versionsCurrent <> oDocChoice.versionsCurrent Then Return False
        If versionsLast <> oDocChoice.versionsLast Then Return False

        If codeWhen <> oDocChoice.codeWhen Then Return False

        'When
        If codeWhen = 0 Then
            Return True
        ElseIf codeWhen = 1 Then
            If dateSince <> oDocChoice.dateSince Then Return False
        ElseIf codeWhen = 2 Then
            If dateSince <> oDocChoice.dateSince Then Return False
        ElseIf codeWhen = 3 Then
            If dateSince <> oDocChoice.dateSince Then Return False
            If dateUntil <> oDocChoice.dateUntil Then Return False
        Else
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Starts with the entity type caption, or the default caption when the id is below 0. Each
    ''' other id above 0 then adds its text after a " - contact " or " - document " separator,
    ''' followed by the date clause and the versions clause.
    ''' </summary>
    Function getTitle() As String
        Dim txt As New StringBuilder
        Dim txtCont, txtDoc As String

        txtCont = " - contact "
        txtDoc = " - document "

        'entity
        If idTentityDocType >= 0 Then
            txt.Append(txtTentityDocType)
        Else
            txt.Append(oData.GetDataRsx(189))  'all  doc - clic
        End If

        If idTentityDoc > 0 Then
            txt.Append(txtCont & txtTentityDoc)
        End If

        If idTContactDoc > 0 Then
            txt.Append(txtCont & txtTContactDoc)
        End If

        'class
        If idTDocType > 0 Then
            txt.Append(txtDoc & txtTDocType)
        End If
        If idTDocClass1 > 0 Then
            txt.Append(txtCont & txtTDocClass1)
        End If
        If idTDocClass2 > 0 Then
            txt.Append(txtCont & txtTDocClass2)
        End If

        'When
        If codeWhen > 0 Then
            ' Adds the separator only when some text already precedes the date clause.
            If txt.Length > 0 And codeWhen > 0 Then
                txt.Append(txtDoc)
            End If

            Select Case codeWhen
                Case 1
                    ' Dates use the current culture's short date format through ToShortDateString.
                    txt.Append(oData.GetDataRsx("le ") & dateSince.ToShortDateString)
                Case 2
                    txt.Append(oData.GetDataRsx("depuis le ") & dateSince.ToShortDateString)
                Case 3
                    txt.Append(oData.GetDataRsx("entre le ") & dateSince.ToShortDateString & oData.GetDataRsx(" et le ") & dateUntil.ToShortDateString)
            End Select

        End If

        ' Example: versionsCurrent True with versionsLast 0 adds nothing. versionsCurrent False
        ' with versionsLast 3 adds the separator, then caption 233 followed by 3.
        If Not (versionsCurrent And versionsLast = 0) Then
            txt.Append(txtDoc)
            'versions
            If versionsCurrent Then
                txt.Append(oData.GetDataRsx(230) & "version ")
            End If
            If versionsLast > 0 Then
                txt.Append(oData.GetDataRsx(233) & versionsLast)  'the last
            End If

        End If

        Return txt.ToString

    End Function

#Region "recuperation of data"

    ''' <summary>
    ''' Replaces the resource source and refills txtCodesWhen from different resource ids than the
    ''' constructor uses. Only texts whose id is still -1 are relabelled, so a chosen item keeps the
    ''' text it already has.
    ''' </summary>
    Sub updateCI(ByVal oDataRsx As DataRsx)

        oData = Nothing
        oData = oDataRsx

        txtCodesWhen(0) = oData.GetDataRsx(137)  'ever selected
        txtCodesWhen(1) = oData.GetDataRsx(220)  'at a date
        txtCodesWhen(2) = oData.GetDataRsx(221)  'since
        txtCodesWhen(3) = oData.GetDataRsx(222)  'between

        If idTentityDocType = -1 Then
            txtTentityDocType = oData.GetDataRsx(189)  '<- select the type(s) of document(s)
        End If

        If idTentityDoc = -1 Then
            txtTentityDoc = oData.GetDataRsx(135)
        End If
        If idTContactDoc = -1 Then
            txtTContactDoc = oData.GetDataRsx(123)
        End If

        If idTDocType = -1 Then
            txtTDocType = oData.GetDataRsx(189)
        End If
        If idTDocClass1 = -1 Then
            txtTDocClass1 = oData.GetDataRsx(135)
        End If
        If idTDocClass2 = -1 Then
            txtTDocClass2 = oData.GetDataRsx(123)
        End If

    End Sub


    ''' <summary>
    ''' Opens one DataGen on the given connection string and runs one scalar query per id. When
    ''' getObj returns Nothing, such as when no row matches, the matching default caption is used
    ''' instead.
    ''' </summary>
    Public Sub updateText(ByVal ConnectionString As String)

        Dim txt As String

        Dim oDataGen As DataGen
        oDataGen = New DataGen(ConnectionString)

        'entity
        txt = "SELECT TEXT FROM DOCTYPE WHERE IDTDOC = " & idTentityDocType & " AND MODE = 0"
        ' The id is concatenated straight into the SQL text, so it is always a plain integer here.
        txtTentityDocType = oDataGen.getObj(txt.ToString)

        If IsNothing(txtTentityDocType) Then
            txtTentityDocType = oData.GetDataRsx(189)  '<- select the type(s) of document(s)
        End If

        txt = "SELECT TEXT FROM DOC WHERE IDTDOC = " & idTentityDoc & " AND MODE = 1"
        txtTentityDoc = oDataGen.getObj(txt.ToString)
        If IsNothing(txtTentityDoc) Then
            txtTentityDoc = oData.GetDataRsx(135)
        End If

        ' CONTACT lookups match on IDCT and take a single row with LIMIT 1, rather than filtering
        ' by MODE as the DOC and DOCTYPE queries do.
        txt = "SELECT TEXT FROM CONTACT WHERE IDCT = " & idTContactDoc & " LIMIT 1"
        txtTContactDoc = oDataGen.getObj(txt.ToString)
        If IsNothing(txtTContactDoc) Then
            txtTContactDoc = oData.GetDataRsx(123)
        End If

        'doctype
        txt = "SELECT TEXT FROM DOCTYPE WHERE IDTDOC = " & idTDocType & " AND MODE = 0"
        txtTDocType = oDataGen.getObj(txt.ToString)
        If IsNothing(txtTDocType) Then
            txtTDocType = oData.GetDataRsx(189)  '<- select the type(s) of document(s)
        End If

        ' Class 1 is looked up in DOC with MODE 1, just as the entity id is.
        txt = "SELECT TEXT FROM DOC WHERE IDTDOC = " & idTDocClass1 & " AND MODE = 1"
        txtTDocClass1 = oDataGen.getObj(txt.ToString)
        If IsNothing(txtTDocClass1) Then
            txtTDocClass1 = oData.GetDataRsx(135)
        End If

        ' Class 2 is looked up in CONTACT, just as the contact id is.
        txt = "SELECT TEXT FROM CONTACT WHERE IDCT = " & idTDocClass2 & " LIMIT 1"
        txtTDocClass2 = oDataGen.getObj(txt.ToString)
        If IsNothing(txtTDocClass2) Then
            txtTDocClass2 = oData.GetDataRsx(123)
        End If

        ' Releases the DataGen once all six lookups are done.
        oDataGen.dispose()
        oDataGen = Nothing

    End Sub

#End Region 'recuperation of data

End Class
