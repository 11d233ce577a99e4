''' <summary>
''' Wraps one database table, held in dt, and loads and saves it through a DataGen built from the
''' connection string. getSearch must run before getLabel, add or UpdateChange, because each of them
''' reads dt and fails while it is Nothing. setIdTSearch chooses the row that getLabel looks up. add
''' appends a row and saves it through UpdateChange, which issues a separate statement for each
''' deleted row before saving the rest. purgeMc rewrites the stored rows against a DataMc list and
''' reloads dt.
''' </summary>
Public Class DataSearch

  Private Table As String = DataSearchMc.Ⴈ(907187795)

  Private mConnectionString As String
  Private Dg As DataGen

  Public dt As DataTable
  Private idTSearch As Integer

  Public Sub New(ByVal ConnectionString As String)

    mConnectionString = ConnectionString
    Dg = New DataGen(ConnectionString)

  End Sub

  ''' <summary>
  ''' Clears and drops dt only if it was loaded, then releases Dg, so no other method can be called
  ''' afterwards.
  ''' </summary>
  Public Sub dispose()
    If Not IsNothing(dt) Then
      dt.Clear()
      dt.Dispose()
      dt = Nothing
    End If

    Dg.dispose()
    Dg = Nothing
  End Sub


  Public Function getSearch() As Boolean

    dt = Dg.getTable(Table, DataSearchMc.Ⴗ(154108404))
    If IsNothing(dt) Then
      Return False
    End If
    Return True
  End Function

  Public Function setIdTSearch(idTSearch As Integer) As Boolean

    Me.idTSearch = idTSearch
    Return True
  End Function

  Public Function getLabel() As String
    ' The filter is a DataSearchMc string with idTSearch appended, so id 5 gives that prefix
    ' followed by "5"; only the first match is read.
    Dim rows() As DataRow = dt.Select(DataSearchMc.Ⴈ(907187792) & idTSearch)

    If rows.Length > 0 Then
      Return CStr(rows(0)(DataSearchMc.Ⴈ(907187793)))
    Else
      Return DataSearchMc.Ⴅ(1518919732)
    End If
  End Function

  Public Function add(label As String) As Integer

    Dim dr As DataRow = dt.NewRow

    dr(DataSearchMc.Ⴗ(154108405)) = label
    dr(DataSearchMc.Ⴗ(154108402)) = Now

    dt.Rows.Add(dr)

    UpdateChange()

    ' Reads the id from the last row, which relies on UpdateChange having filled it in for the row
    ' just added.
    Return CInt(dt.Rows(dt.Rows.Count - 1)(DataSearchMc.Ⴗ(154108403)))
  End Function

  Public Function UpdateChange() As Integer

    Dim sql As String
    ' This local dt hides the field; GetChanges returns Nothing when nothing is pending, and both
    ' checks below handle that case.
    Dim dt As DataTable = Me.dt.GetChanges()

    If Not IsNothing(dt) Then
      For i As Integer = 0 To dt.Rows.Count - 1

        If dt.Rows(i).RowState = DataRowState.Deleted Then
          ' A deleted row keeps only its Original version, so the id has to be read from that
          ' version.
          Dim id As Integer = CInt(dt.Rows(i)(DataSearchMc.Ⴅ(1518920082), DataRowVersion.Original))
          sql = DataSearchMc.Ⴅ(1518920083) & CStr(id)
          Dg.update(sql)
        End If
      Next
    End If

    If Not IsNothing(dt) Then
      dt.Clear()
      dt = Nothing
    End If

    Return Dg.UpdateChangeGetId(Table)
  End Function

  Public Function remmAllSearch() As Boolean

    If Dg.update(DataSearchMc.Ⴈ(907187799)) > 0 Then
      Return True
    End If
    Return False
  End Function

  Public Function RejectChange() As Integer
    Return Dg.RejectChange(Table)
  End Function

  Public Function purgeMc(oDataMc As DataMc) As Boolean

    Dim sql As System.Text.StringBuilder = New System.Text.StringBuilder()

    ' Collects each index i where alMc holds unusedMc, joined by a separator; matches at 2 and 5
    ' give "2", then the separator, then "5".
    For i As Integer = 0 To oDataMc.alMc.Count - 1

      If oDataMc.alMc.Item(i) = oDataMc.unusedMc Then

        If sql.Length > 0 Then
          sql.Append(DataSearchMc.Ⴈ(907188183))
        End If

        sql.Append(i)

      End If

    Next

    If sql.Length > 0 Then

      Dg.update(DataSearchMc.Ⴅ(1518920093) & sql.ToString() & DataSearchMc.Ⴈ(907188198))

      Dim sqlUpdate As System.Text.StringBuilder = New System.Text.StringBuilder()
      sqlUpdate.Append(DataSearchMc.Ⴗ(154108302))
      sqlUpdate.Append(DataSearchMc.Ⴗ(154108303))

      Dg.update(sqlUpdate.ToString())

      dt = Dg.getTable(Table, DataSearchMc.Ⴗ(154108404))

      ' A separate DataGen serves the per-row lookups and is disposed once the loop ends.
      Dim oDgP As DataGen = New DataGen(mConnectionString)

      If Not IsNothing(dt) Then

        For ix As Integer = 0 To dt.Rows.Count - 1

          Dim str As String = CStr(dt.Rows(ix)(DataSearchMc.Ⴈ(907187803)))
          Dim dtMc As DataTable = oDgP.getTable(DataSearchMc.Ⴅ(1518920089), DataSearchMc.Ⴈ(907187800) & str & DataSearchMc.Ⴅ(1518919687))

          Dim sbLabel As System.Text.StringBuilder = New System.Text.StringBuilder

          If Not IsNothing(dtMc) Then
            For y As Integer = 0 To dtMc.Rows.Count - 1
              If sbLabel.Length > 0 Then
                sbLabel.Append(DataSearchMc.Ⴅ(1518919928))
              End If
              ' Each looked-up value is used as an index into alMc, so every label is rebuilt from
              ' the current list.
              sbLabel.Append(oDataMc.alMc.Item(CInt(dtMc.Rows(y)(DataSearchMc.Ⴈ(907187801)))))
            Next

            dt.Rows(ix)(DataSearchMc.Ⴈ(907187793)) = sbLabel.ToString()
          End If

        Next

        Dg.UpdateChange(Table)

      End If

      oDgP.dispose()
      oDgP = Nothing

    End If

    ' Returns True whether or not any entry was purged.
    Return True
  End Function
    ''' <summary>
    ''' Uses VB's 1-based Mid, so a start of 1 means the first character.
    ''' </summary>
    Friend Shared Function MidText(ByVal value As String, ByVal start As Integer, ByVal length As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return Mid(value, start, length)
    End Function

End Class
