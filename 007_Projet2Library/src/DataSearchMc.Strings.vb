Imports System
Imports System.Data.OleDb
Imports System.Reflection
Imports System.Data.SQLite

Partial Public Class DataSearchMc

    ''' <summary>
    ''' For mode 1, an empty list returns False, and equal neighbours still count as ascending, so
    ''' {1, 2, 2, 3} gives True. Any other mode returns True without reading the list.
    ''' </summary>
    Private Function CheckMcOrder(ByVal values As System.Collections.Generic.List(Of Integer), ByVal mode As Integer) As Boolean
        If mode = 1 Then
            If values.Count > 0 Then
                Dim sorted As Boolean = True
                Dim lastIndex As Integer = (values.Count - 1)
                ' The loop never exits early, so every pair is compared even after a drop is
                ' found.
                For i As Integer = 1 To lastIndex
                    If (values.Item(i) < values.Item((i - 1))) Then
                        sorted = False
                    End If
                Next
                Return sorted
            End If
            Return False
        End If
        Return True
    End Function

    Public Function UpdateChange() As Integer
        Return dataGen.UpdateChange(dtName)
    End Function

    Public Function RejectChange() As Integer
        Return dataGen.RejectChange(dtName)
    End Function

    Private Shared ReadOnly s_keyChars1 As Char()
    Private Shared ReadOnly s_strings1 As String()
    Private Shared ReadOnly s_keyChars3 As Char()
    Private Shared ReadOnly s_strings3 As String()
    Private Shared ReadOnly s_keyChars2 As Char()
    Private Shared ReadOnly s_strings2 As String()

    ''' <summary>
    ''' DataDocClass2.Initialize runs before any table here is filled.
    ''' </summary>
    Shared Sub New()
        DataDocClass2.Initialize()

        Dim token1 As Byte() = System.Reflection.Assembly.GetExecutingAssembly().GetName().GetPublicKeyToken()
        Dim length1 As Integer = token1.Length
        Dim chars1 As Char() = New Char(length1 - 1) {}
        For i As Integer = 0 To length1 - 1
            Dim value As Integer = token1(i) And 255
            ' The result can exceed 255: a byte of 0x12 gives 0x12 Xor 0x120 = 0x132.
            chars1(i) = ChrW(value Xor (value << 4))
        Next
        s_keyChars1 = chars1
        ' The upper bound is inclusive, so this holds 613 entries, all Nothing until set.
        s_strings1 = New String(612) {}

        Dim token2 As Byte() = System.Reflection.Assembly.GetExecutingAssembly().GetName().GetPublicKeyToken()
        Dim length2 As Integer = token2.Length
        Dim chars2 As Char() = New Char(length2 - 1) {}
        For i As Integer = 0 To length2 - 1
            Dim value As Integer = token2(i) And 255
            chars2(i) = ChrW(value Xor (value << 4))
        Next
        s_keyChars2 = chars2
        s_strings2 = New String(566) {}

        Dim token3 As Byte() = System.Reflection.Assembly.GetExecutingAssembly().GetName().GetPublicKeyToken()
        Dim length3 As Integer = token3.Length
        Dim chars3 As Char() = New Char(length3 - 1) {}
        For i As Integer = 0 To length3 - 1
            Dim value As Integer = token3(i) And 255
            chars3(i) = ChrW(value Xor (value << 4))
        Next
        s_keyChars3 = chars3
        s_strings3 = New String(620) {}
    End Sub

    ' Column names of the keyword criteria table; cId_DataMc and cLibelleMc are also DataMc.dtMc's.
    Private Const cId_DataMc As String = "id_Mc"
    Private Const cLibelleMc As String = "Mc"
    Private Const cNext As String = "Next"
    Private Const cIsNext As String = "IsNext"
    Private Const cRelativeProximity As String = "RelativeProximity"
    Private Const cId_DBSearch As String = "id_DBSearch"

    ''' <summary>
    ''' Name of the DataTable that getSearchMc loads.
    ''' </summary>
    Private Shared Function GetTableName() As String
        Return "SearchMc"
    End Function

    ' Keyword text rules of McImporter. A token is a keyword when it holds no more than the allowed
    ' count of each symbol that McTool keeps (regular expressions, in McTool's order) and matches
    ' sepAlphNum.
    Public Const sepBegin As String = " "
    Public Const sepEnd As String = ChrW(&HC2A0)
    Public Const sepReplace As String = ChrW(&HC2A0)
    Public Const sepPlural As String = "s"
    Public Const sepPlural2 As String = "s"
    Public Const sep As String = "&"
    Public Const Sep2 As String = "#"
    Public Const Sep3 As String = "\\"
    Public Const sep4 As String = "\+"
    Public Const Sep5 As String = "@"
    Public Const sep6 As String = "£"
    Public Const Sep7 As String = "\$"
    Public Const Sep8 As String = "€"
    Public Const Sep9 As String = "%"
    Public Const Sep10 As String = "µ"
    Public Const Sep11 As String = "§"
    Public Const Sep12 As String = "\*"
    Public Const sepAlphNum As String = "[a-z0-9]"
    ' DataMc.dtMc filters on the keyword text, and the column that holds the keyword's index.
    Public Const ProLocMcDs As String = "Mc='"
    Public Const filterMcEnd As String = "'"
    Public Const ProLocMcCol As String = "id_Mc"
    Public Const filterMc2Begin As String = "Mc='"
    Public Const filterMc2End As String = "'"
    Public Const ProLocMcCol2 As String = "id_Mc"
    Public Const filterMc3Begin As String = "Mc='"
    Public Const filterMc3End As String = "'"
    Public Const ProLocMcCol3 As String = "id_Mc"

    ' Hidden string of the first commit, not decoded.
    Friend Shared Function GetStringA(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ' Hidden string of the first commit, not decoded.
    Friend Shared Function GetStringB(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ' Hidden string of the first commit, not decoded.
    Friend Shared Function GetStringC(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ' Hidden string of the first commit, not decoded.
    Friend Shared Function GetString1(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ' Hidden string of the first commit, not decoded.
    Friend Shared Function GetString2(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ' Hidden string of the first commit, not decoded.
    Friend Shared Function GetString3(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ' Hidden string of the first commit, not decoded.
    Friend Shared Function Ⴅ(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ' Hidden string of the first commit, not decoded.
    Friend Shared Function Ⴈ(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ' Hidden string of the first commit, not decoded.
    Friend Shared Function Ⴗ(ByVal id As Integer) As String
        Return String.Empty
    End Function
End Class
