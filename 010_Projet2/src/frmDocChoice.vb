' Holds the form's disposal logic and its instance state: references to data and dialog objects,
' Boolean display and usage options, preferred type and class IDs, titles, a document count, six
' binding sources and two timestamps. Disposal releases the designer component container first,
' then the base form.
Imports Projet2Library
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDocChoice
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees the base Dispose still runs if disposing the component container
        ' throws.
        Try
            ' The container is released only on an explicit Dispose (disposing True) and only if
            ' it was created; a Nothing container is skipped.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Dim fff As Form

    Dim oDataFrmSettings As DataSettings
    Dim oDataRsx As DataRsx
    Dim oDlgQuestion As DlgQuestion


    Dim m_oDocChoice As DocChoice
    Dim m_IdTDocFileToPoint As Integer          ' Pour appelDepuis formdetailRecherche2
    Dim m_labelNbDoc As Label
    Protected _lvmd3d As LicenseValidator
    Dim m_useAsCtrl As Boolean
    Dim m_useAsDlg As Boolean
    Dim m_useOkCancel As Boolean
    ''' <summary>
    ''' These option flags are Boolean fields, so they start as False until set.
    ''' </summary>
    Dim m_displayWhen As Boolean
    Dim m_displayWhat As Boolean
    Dim m_allowSetQQQ As Boolean
    Dim m_allowChoiceQQQ As Boolean
    Dim m_displayAllWhat As Boolean
    Dim m_memoDocChoice As Boolean

    Dim targetToolStrip3 As ToolStrip


    ''' <summary>
    ''' The binding sources start as Nothing and must be assigned before use.
    ''' </summary>
    Dim bindingSource1 As BindingSource
    Dim bindingSource2 As BindingSource
    Dim bindingSource21 As BindingSource
    Dim bindingSource3 As BindingSource
    Dim bindingSource4 As BindingSource
    Dim bindingSource5 As BindingSource

    '=======================================================================================================================================
    '
    '
    '                   DECLARATION de VARIABLES GLOBALES
    '
    '
    '=======================================================================================================================================

    Dim oDocChoiceSave As DocChoice

    Dim preferedidTdocType As Integer
    Dim preferedidTdocClass1 As Integer
    Dim preferedidTdocClass2 As Integer

    Dim DocTitle1 As String
    Dim DocTitle2 As String
    Dim nbDoc As Integer

    Dim enableTDocTypeFilter As Boolean

    Dim enablePaint As Boolean

    Dim workImage As Bitmap

    Dim updateDate As Boolean

    Dim docTitre2Size As Single

    Dim currentZoom As Integer

    ''' <summary>
    ''' As DateTime fields, these start at DateTime.MinValue, so any real load time compares as
    ''' later.
    ''' </summary>
    Dim lastlastReadQQQ As DateTime      ' Memorisation du chargement de la combobox   ' aout 2012
    Dim lastlastReadDocCount As DateTime      ' Memorisation du chargement de la combobox   ' aout 2012

End Class
