' Thin shared wrappers that each make one library call (string cast, SQLite transaction or reader,
' list assignment, Paint handler, font name, mouse X, screen point) and return its result. Each
' KeyCheckedHelpers wrapper first waits until keyB Xor keyA equals its own constant. The loop body
' changes nothing, so a call with non-matching keys never returns. CharHelpers.ToChar makes no
' such check.
Imports Projet2Library
Imports System.Windows
Imports System.Drawing.Printing
Imports System.Data.OleDb

Namespace Global.Proxies
Friend NotInheritable Class KeyCheckedHelpers
  Public Ⴄ, Ⴃ As Integer, cx, cy As String, cz As Boolean

  ''' <summary>
  ''' Runs once, before any shared member of this class is first used, so DataDocClass2 is set up
  ''' before every wrapped call.
  ''' </summary>
  Shared Sub New()
    Projet2Library.DataDocClass2.Initialize()
  End Sub

  Friend Shared Function ToText(value As Object, keyA As System.Int32, keyB As System.Int32) As String
    ' Example: keyA 5 and keyB 9 give 12 and pass at once; any other pair loops without end, since
    ' neither key changes.
    Do Until (keyB Xor keyA) = 12
    Loop
    Return CStr(value)
  End Function

  Friend Shared Sub SetTransaction(command As System.Data.SQLite.SQLiteCommand, transaction As System.Data.SQLite.SQLiteTransaction, keyA As System.Int32, keyB As System.Int32)
    Do Until (keyB Xor keyA) = 83
    Loop
    command.Transaction = transaction
  End Sub

  Friend Shared Function ExecuteReader(command As System.Data.SQLite.SQLiteCommand, keyA As System.Int32, keyB As System.Int32) As System.Data.SQLite.SQLiteDataReader
    Do Until (keyB Xor keyA) = 43
    Loop
    Return command.ExecuteReader()
  End Function

  Friend Shared Sub SetListItem(list As System.Collections.ArrayList, index As System.Int32, item As System.Object, keyA As System.Int32, keyB As System.Int32)
    Do Until (keyB Xor keyA) = 61
    Loop
    list(index) = item
  End Sub

  Friend Shared Sub AddPaintHandler(control As System.Windows.Forms.Control, handler As System.Windows.Forms.PaintEventHandler, keyA As System.Int32, keyB As System.Int32)
    Do Until (keyB Xor keyA) = 58
    Loop
    AddHandler control.Paint, handler
  End Sub

  Friend Shared Function GetFontFamilyName(family As System.Drawing.FontFamily, keyA As System.Int32, keyB As System.Int32) As System.String
    Do Until (keyB Xor keyA) = 30
    Loop
    Return family.Name
  End Function

  Friend Shared Function GetMouseX(e As System.Windows.Forms.MouseEventArgs, keyA As System.Int32, keyB As System.Int32) As System.Int32
    Do Until (keyB Xor keyA) = 116
    Loop
    Return e.X
  End Function

  Friend Shared Function PointToScreen(control As System.Windows.Forms.Control, location As System.Drawing.Point, keyA As System.Int32, keyB As System.Int32) As System.Drawing.Point
    Do Until (keyB Xor keyA) = 3
    Loop
    Return control.PointToScreen(location)
  End Function

End Class
End Namespace

Namespace Global.Proxies
Friend NotInheritable Class CharHelpers

  Friend Shared Function ToChar(ByVal value As String, ByVal key1 As Integer, ByVal key2 As Integer) As Char
    ' CChar returns the first character of value, so "ab" gives "a"; key1 and key2 take no part.
    Return CChar(value)
  End Function

End Class
End Namespace
