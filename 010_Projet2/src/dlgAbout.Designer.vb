Imports Projet2Library

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgAbout
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgAbout))
        Me.pb1 = New System.Windows.Forms.PictureBox
        Me.lbProductName = New System.Windows.Forms.Label
        Me.lbVersion = New System.Windows.Forms.Label
        Me.lbCopyright = New System.Windows.Forms.Label
        Me.lbCompany = New System.Windows.Forms.Label
        Me.lbDescription = New System.Windows.Forms.Label
        Me.lbVersionDB = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pb1
        '
        Me.pb1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb1, "pb1")
        Me.pb1.Image = Global.Projet2.My.Resources.Resources.Elements_Boite6_6_perspective
        Me.pb1.Name = "pb1"
        Me.pb1.TabStop = False
        '
        'lbProductName
        '
        Me.lbProductName.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbProductName, "lbProductName")
        Me.lbProductName.ForeColor = System.Drawing.Color.White
        Me.lbProductName.Name = "lbProductName"
        '
        'lbVersion
        '
        Me.lbVersion.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbVersion, "lbVersion")
        Me.lbVersion.ForeColor = System.Drawing.Color.White
        Me.lbVersion.Name = "lbVersion"
        '
        'lbCopyright
        '
        Me.lbCopyright.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbCopyright, "lbCopyright")
        Me.lbCopyright.ForeColor = System.Drawing.Color.White
        Me.lbCopyright.Name = "lbCopyright"
        '
        'lbCompany
        '
        Me.lbCompany.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbCompany, "lbCompany")
        Me.lbCompany.ForeColor = System.Drawing.Color.White
        Me.lbCompany.Name = "lbCompany"
        '
        'lbDescription
        '
        Me.lbDescription.BackColor = System.Drawing.Color.Transparent
        Me.lbDescription.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lbDescription, "lbDescription")
        Me.lbDescription.ForeColor = System.Drawing.Color.White
        Me.lbDescription.Name = "lbDescription"
        '
        'lbVersionDB
        '
        Me.lbVersionDB.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbVersionDB, "lbVersionDB")
        Me.lbVersionDB.ForeColor = System.Drawing.Color.White
        Me.lbVersionDB.Name = "lbVersionDB"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'dlgAbout
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = Global.Projet2.My.Resources.Resources.wwBgi1
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lbVersionDB)
        Me.Controls.Add(Me.lbDescription)
        Me.Controls.Add(Me.lbCompany)
        Me.Controls.Add(Me.lbCopyright)
        Me.Controls.Add(Me.lbVersion)
        Me.Controls.Add(Me.lbProductName)
        Me.Controls.Add(Me.pb1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAbout"
        Me.ShowInTaskbar = False
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pb1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbProductName As System.Windows.Forms.Label
    Friend WithEvents lbVersion As System.Windows.Forms.Label
    Friend WithEvents lbCopyright As System.Windows.Forms.Label
    Friend WithEvents lbCompany As System.Windows.Forms.Label
    Friend WithEvents lbDescription As System.Windows.Forms.Label
    Friend WithEvents lbVersionDB As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button

End Class
