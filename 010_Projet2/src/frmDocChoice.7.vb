Imports Projet2Library

Partial Public Class frmDocChoice
    Inherits System.Windows.Forms.Form


    ' Proxy (key1 Xor key2 = 126): whether an object is Nothing.
    Friend Shared Function Ⴃ(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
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
End Class
