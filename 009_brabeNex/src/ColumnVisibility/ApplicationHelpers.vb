Imports System.ComponentModel.Design

Namespace ColumnVisibility
    ''' <summary>
    ''' Thin pass-through helpers, where each member makes one framework or library call and returns
    ''' its result unchanged, with no shared state or required call order.
    ''' </summary>
    <HideModuleName()>
    Friend Module ApplicationHelpers
        <HelpKeyword("My.Settings")>
        Friend ReadOnly Property AppSettings() As My.MySettings
            Get
                ' Every caller gets the same shared default settings instance.
                Return My.MySettings.Default
            End Get
        End Property

        ''' <summary>
        ''' SortedColumn is Nothing when the grid has not been sorted, so callers must check for
        ''' Nothing before using the column.
        ''' </summary>
        Friend Function GetSortedColumn(ByVal grid As DataGridView, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridViewColumn
            Return grid.SortedColumn
        End Function

        Friend Sub ApplyParamColumns(ByVal parameters As Projet2Library.DataTypeParam, ByVal columns As DataGridViewColumnCollection, ByVal key1 As Integer, ByVal key2 As Integer)
            parameters.setParamColumn(columns)
        End Sub

        ''' <summary>
        ''' Directory.Exists returns False rather than throwing for an empty or invalid path or one
        ''' the process cannot access.
        ''' </summary>
        Friend Function DirectoryExists(ByVal path As String, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return IO.Directory.Exists(path)
        End Function

        ''' <summary>
        ''' GetFiles lists only files at the top level, as full paths in no guaranteed order, and
        ''' throws if the directory is missing, which is why checking DirectoryExists first matters.
        ''' </summary>
        Friend Function ListFiles(ByVal path As String, ByVal key1 As Integer, ByVal key2 As Integer) As String()
            Return IO.Directory.GetFiles(path)
        End Function

        Friend Sub DisposeParam(ByVal parameters As Projet2Library.DataTypeParam, ByVal key1 As Integer, ByVal key2 As Integer)
            parameters.dispose()
        End Sub

        Friend Function GetFormSize(ByVal form As Form, ByVal key1 As Integer, ByVal key2 As Integer) As Size
            Return form.Size
        End Function

        Friend Sub LoadFolders(ByVal mail As Projet2LibMAil.ExchangeOwa, ByVal tree As TreeView, ByVal key1 As Integer, ByVal key2 As Integer)
            mail.getFolders(tree)
        End Sub

        ''' <summary>
        ''' Read may return fewer bytes than count (asking for 4096 can yield 100) and returns 0 at
        ''' end of stream, so callers must loop.
        ''' </summary>
        Friend Function ReadCipherBytes(ByVal source As IO.Stream, ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Return source.Read(buffer, offset, count)
        End Function

        Friend Function ReadDataTypeParam(ByVal parameters As Projet2Library.DataTypeParam, ByVal code As Integer, ByVal idDataType As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return parameters.getDataTypeParam(code, idDataType)
        End Function
    End Module
End Namespace
