Namespace brabeNex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSelImapSubcribe
    Inherits System.Windows.Forms.Form

    'Form écrase la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)

        End Try

    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dtgSubFolder As System.Windows.Forms.DataGrid
    Friend WithEvents bAdd As System.Windows.Forms.Button
    Friend WithEvents bClose As System.Windows.Forms.Button

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
End Class
End Namespace
