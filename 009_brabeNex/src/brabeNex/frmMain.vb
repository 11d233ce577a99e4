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
    ''' Maps the saved "treeIdx" setting to a tree view index: 1 gives 3, 2 gives 4.
    ''' </summary>
    Private Function treeIdx() As Integer
        ' -1 is returned when no branch matches, so callers must handle it.
        Dim idx As Integer = -1
        ' The setting is read again for each comparison rather than cached.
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

End Class

End Namespace
