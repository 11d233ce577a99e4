' Windows form that tracks a modified flag, a file path, a DataRsx instance and the selected row,
' and builds its controls in the constructor. It maps a stored tree setting to an index and
' exposes shared helpers that pass straight through to decryptor creation, rectangle comparison
' and item text assignment.
Imports System.Drawing.Printing
Imports Projet2Library
Imports ColumnVisibility

Namespace brabeNex

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Dim modif As Boolean
    Dim fic As String
    Dim dataT As DataRsx
    Dim currRowSelected As Integer

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()

    End Sub

    ''' <summary>
    ''' Reads setting treeIdx under cab for each test: a stored 1 yields 3 and a stored 2 yields 4,
    ''' while -1 remains when no branch assigns.
    ''' </summary>
    Private Function treeIdx() As Integer
        Dim idx As Integer = -1
        If AppBootstrap.Settings.getSettingsVal("treeIdx", "cab", "") = 0 Then
            If AppBootstrap.Settings.getSettingsVal("treeIdx", "cab", "") = 1 Then
                idx = 1
            ElseIf AppBootstrap.Settings.getSettingsVal("treeIdx", "cab", "") = 2 Then
                idx = 2
            End If
        ElseIf AppBootstrap.Settings.getSettingsVal("treeIdx", "cab", "") = 1 Then
            idx = 3
        ElseIf AppBootstrap.Settings.getSettingsVal("treeIdx", "cab", "") = 2 Then
            idx = 4
        End If
        Return idx
    End Function

    Friend Shared Function CreateDecryptorTransform(ByVal algorithm As System.Security.Cryptography.SymmetricAlgorithm, ByVal key As Byte(), ByVal iv As Byte(), ByVal key1 As Integer, ByVal key2 As Integer) As System.Security.Cryptography.ICryptoTransform
        ' Builds the decryptor from the given key and IV alone.
        Return algorithm.CreateDecryptor(key, iv)
    End Function

    Friend Shared Function RectanglesDiffer(ByVal first As Rectangle, ByVal second As Rectangle, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        ' True when the two rectangles differ in X, Y, Width or Height.
        Return first <> second
    End Function

    Friend Shared Sub SetItemText(ByVal item As ToolStripItem, ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer)
        item.Text = text
    End Sub

End Class

End Namespace
