<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgDoc
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgDoc))
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
    Me.OK_Button = New System.Windows.Forms.Button()
    Me.Cancel_Button = New System.Windows.Forms.Button()
    Me.DtpMajDate = New System.Windows.Forms.DateTimePicker()
    Me.DtpCreaDate = New System.Windows.Forms.DateTimePicker()
    Me.LbMajDate = New System.Windows.Forms.Label()
    Me.LbCreaDate = New System.Windows.Forms.Label()
    Me.TbNumReal1 = New System.Windows.Forms.TextBox()
    Me.TbNumReal2 = New System.Windows.Forms.TextBox()
    Me.TbNumReal3 = New System.Windows.Forms.TextBox()
    Me.TbNotes = New System.Windows.Forms.TextBox()
    Me.LbNotes = New System.Windows.Forms.Label()
    Me.LbNumReal3 = New System.Windows.Forms.Label()
    Me.LbNumReal2 = New System.Windows.Forms.Label()
    Me.LbNumReal1 = New System.Windows.Forms.Label()
    Me.LbId = New System.Windows.Forms.Label()
    Me.LbTermDate = New System.Windows.Forms.Label()
    Me.TbId = New System.Windows.Forms.TextBox()
    Me.LbNumReal4 = New System.Windows.Forms.Label()
    Me.CbDocSubType4 = New System.Windows.Forms.ComboBox()
    Me.CbDocSubType3 = New System.Windows.Forms.ComboBox()
    Me.CbDocSubType2 = New System.Windows.Forms.ComboBox()
    Me.CbDocSubType1 = New System.Windows.Forms.ComboBox()
    Me.LbDocSubType4 = New System.Windows.Forms.Label()
    Me.LbDocSubType3 = New System.Windows.Forms.Label()
    Me.LbDocSubType2 = New System.Windows.Forms.Label()
    Me.LbDocSubType1 = New System.Windows.Forms.Label()
    Me.LbUrl = New System.Windows.Forms.Label()
    Me.TbUrl = New System.Windows.Forms.TextBox()
    Me.LbEntity = New System.Windows.Forms.Label()
    Me.LbContact = New System.Windows.Forms.Label()
    Me.LbDocType = New System.Windows.Forms.Label()
    Me.LbDocClass1 = New System.Windows.Forms.Label()
    Me.LbDocClass2 = New System.Windows.Forms.Label()
    Me.LbEntityType = New System.Windows.Forms.Label()
    Me.tbTermDate = New System.Windows.Forms.TextBox()
    Me.mcTermDate = New System.Windows.Forms.MonthCalendar()
    Me.tbDate1 = New System.Windows.Forms.TextBox()
    Me.LbDate1 = New System.Windows.Forms.Label()
    Me.LbDate2 = New System.Windows.Forms.Label()
    Me.tbDate2 = New System.Windows.Forms.TextBox()
    Me.LbMobile = New System.Windows.Forms.Label()
    Me.TbMobile = New System.Windows.Forms.TextBox()
    Me.tbText1 = New System.Windows.Forms.TextBox()
    Me.tbText2 = New System.Windows.Forms.TextBox()
    Me.tbText3 = New System.Windows.Forms.TextBox()
    Me.lbText1 = New System.Windows.Forms.Label()
    Me.lbText2 = New System.Windows.Forms.Label()
    Me.lbText3 = New System.Windows.Forms.Label()
    Me.CbDocClass1 = New System.Windows.Forms.ComboBox()
    Me.CbDocClass2 = New System.Windows.Forms.ComboBox()
    Me.TbEntityType = New System.Windows.Forms.TextBox()
    Me.TbEntity = New System.Windows.Forms.TextBox()
    Me.TbContact = New System.Windows.Forms.TextBox()
    Me.TbDocType = New System.Windows.Forms.TextBox()
    Me.TableLayoutPanel1.SuspendLayout()
    Me.SuspendLayout()
    '
    'TableLayoutPanel1
    '
    resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
    Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
    Me.TableLayoutPanel1.ForeColor = System.Drawing.Color.White
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    '
    'OK_Button
    '
    resources.ApplyResources(Me.OK_Button, "OK_Button")
    Me.OK_Button.BackColor = System.Drawing.SystemColors.Control
    Me.OK_Button.ForeColor = System.Drawing.Color.Black
    Me.OK_Button.Name = "OK_Button"
    Me.OK_Button.UseVisualStyleBackColor = False
    '
    'Cancel_Button
    '
    resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
    Me.Cancel_Button.BackColor = System.Drawing.SystemColors.Control
    Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancel_Button.ForeColor = System.Drawing.Color.Black
    Me.Cancel_Button.Name = "Cancel_Button"
    Me.Cancel_Button.UseVisualStyleBackColor = False
    '
    'DtpMajDate
    '
    Me.DtpMajDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
    resources.ApplyResources(Me.DtpMajDate, "DtpMajDate")
    Me.DtpMajDate.Name = "DtpMajDate"
    '
    'DtpCreaDate
    '
    Me.DtpCreaDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
    resources.ApplyResources(Me.DtpCreaDate, "DtpCreaDate")
    Me.DtpCreaDate.Name = "DtpCreaDate"
    '
    'LbMajDate
    '
    resources.ApplyResources(Me.LbMajDate, "LbMajDate")
    Me.LbMajDate.ForeColor = System.Drawing.Color.White
    Me.LbMajDate.Name = "LbMajDate"
    '
    'LbCreaDate
    '
    resources.ApplyResources(Me.LbCreaDate, "LbCreaDate")
    Me.LbCreaDate.ForeColor = System.Drawing.Color.White
    Me.LbCreaDate.Name = "LbCreaDate"
    '
    'TbNumReal1
    '
    resources.ApplyResources(Me.TbNumReal1, "TbNumReal1")
    Me.TbNumReal1.Name = "TbNumReal1"
    '
    'TbNumReal2
    '
    resources.ApplyResources(Me.TbNumReal2, "TbNumReal2")
    Me.TbNumReal2.Name = "TbNumReal2"
    '
    'TbNumReal3
    '
    resources.ApplyResources(Me.TbNumReal3, "TbNumReal3")
    Me.TbNumReal3.Name = "TbNumReal3"
    '
    'TbNotes
    '
    Me.TbNotes.AcceptsReturn = True
    resources.ApplyResources(Me.TbNotes, "TbNotes")
    Me.TbNotes.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.TbNotes.Name = "TbNotes"
    '
    'LbNotes
    '
    resources.ApplyResources(Me.LbNotes, "LbNotes")
    Me.LbNotes.ForeColor = System.Drawing.Color.White
    Me.LbNotes.Name = "LbNotes"
    '
    'LbNumReal3
    '
    resources.ApplyResources(Me.LbNumReal3, "LbNumReal3")
    Me.LbNumReal3.ForeColor = System.Drawing.Color.White
    Me.LbNumReal3.Name = "LbNumReal3"
    '
    'LbNumReal2
    '
    resources.ApplyResources(Me.LbNumReal2, "LbNumReal2")
    Me.LbNumReal2.ForeColor = System.Drawing.Color.White
    Me.LbNumReal2.Name = "LbNumReal2"
    '
    'LbNumReal1
    '
    resources.ApplyResources(Me.LbNumReal1, "LbNumReal1")
    Me.LbNumReal1.ForeColor = System.Drawing.Color.White
    Me.LbNumReal1.Name = "LbNumReal1"
    '
    'LbId
    '
    resources.ApplyResources(Me.LbId, "LbId")
    Me.LbId.ForeColor = System.Drawing.Color.White
    Me.LbId.Name = "LbId"
    '
    'LbTermDate
    '
    resources.ApplyResources(Me.LbTermDate, "LbTermDate")
    Me.LbTermDate.ForeColor = System.Drawing.Color.White
    Me.LbTermDate.Name = "LbTermDate"
    '
    'TbId
    '
    resources.ApplyResources(Me.TbId, "TbId")
    Me.TbId.Name = "TbId"
    '
    'LbNumReal4
    '
    resources.ApplyResources(Me.LbNumReal4, "LbNumReal4")
    Me.LbNumReal4.ForeColor = System.Drawing.Color.White
    Me.LbNumReal4.Name = "LbNumReal4"
    '
    'CbDocSubType4
    '
    Me.CbDocSubType4.FormattingEnabled = True
    resources.ApplyResources(Me.CbDocSubType4, "CbDocSubType4")
    Me.CbDocSubType4.Name = "CbDocSubType4"
    '
    'CbDocSubType3
    '
    Me.CbDocSubType3.FormattingEnabled = True
    resources.ApplyResources(Me.CbDocSubType3, "CbDocSubType3")
    Me.CbDocSubType3.Name = "CbDocSubType3"
    '
    'CbDocSubType2
    '
    Me.CbDocSubType2.FormattingEnabled = True
    resources.ApplyResources(Me.CbDocSubType2, "CbDocSubType2")
    Me.CbDocSubType2.Name = "CbDocSubType2"
    '
    'CbDocSubType1
    '
    Me.CbDocSubType1.FormattingEnabled = True
    resources.ApplyResources(Me.CbDocSubType1, "CbDocSubType1")
    Me.CbDocSubType1.Name = "CbDocSubType1"
    '
    'LbDocSubType4
    '
    resources.ApplyResources(Me.LbDocSubType4, "LbDocSubType4")
    Me.LbDocSubType4.ForeColor = System.Drawing.Color.White
    Me.LbDocSubType4.Name = "LbDocSubType4"
    '
    'LbDocSubType3
    '
    resources.ApplyResources(Me.LbDocSubType3, "LbDocSubType3")
    Me.LbDocSubType3.ForeColor = System.Drawing.Color.White
    Me.LbDocSubType3.Name = "LbDocSubType3"
    '
    'LbDocSubType2
    '
    resources.ApplyResources(Me.LbDocSubType2, "LbDocSubType2")
    Me.LbDocSubType2.ForeColor = System.Drawing.Color.White
    Me.LbDocSubType2.Name = "LbDocSubType2"
    '
    'LbDocSubType1
    '
    resources.ApplyResources(Me.LbDocSubType1, "LbDocSubType1")
    Me.LbDocSubType1.ForeColor = System.Drawing.Color.White
    Me.LbDocSubType1.Name = "LbDocSubType1"
    '
    'LbUrl
    '
    resources.ApplyResources(Me.LbUrl, "LbUrl")
    Me.LbUrl.ForeColor = System.Drawing.Color.White
    Me.LbUrl.Name = "LbUrl"
    '
    'TbUrl
    '
    resources.ApplyResources(Me.TbUrl, "TbUrl")
    Me.TbUrl.Name = "TbUrl"
    '
    'LbEntity
    '
    resources.ApplyResources(Me.LbEntity, "LbEntity")
    Me.LbEntity.ForeColor = System.Drawing.Color.White
    Me.LbEntity.Name = "LbEntity"
    '
    'LbContact
    '
    resources.ApplyResources(Me.LbContact, "LbContact")
    Me.LbContact.ForeColor = System.Drawing.Color.White
    Me.LbContact.Name = "LbContact"
    '
    'LbDocType
    '
    resources.ApplyResources(Me.LbDocType, "LbDocType")
    Me.LbDocType.ForeColor = System.Drawing.Color.White
    Me.LbDocType.Name = "LbDocType"
    '
    'LbDocClass1
    '
    resources.ApplyResources(Me.LbDocClass1, "LbDocClass1")
    Me.LbDocClass1.ForeColor = System.Drawing.Color.White
    Me.LbDocClass1.Name = "LbDocClass1"
    '
    'LbDocClass2
    '
    resources.ApplyResources(Me.LbDocClass2, "LbDocClass2")
    Me.LbDocClass2.ForeColor = System.Drawing.Color.White
    Me.LbDocClass2.Name = "LbDocClass2"
    '
    'LbEntityType
    '
    resources.ApplyResources(Me.LbEntityType, "LbEntityType")
    Me.LbEntityType.ForeColor = System.Drawing.Color.White
    Me.LbEntityType.Name = "LbEntityType"
    '
    'tbTermDate
    '
    resources.ApplyResources(Me.tbTermDate, "tbTermDate")
    Me.tbTermDate.Name = "tbTermDate"
    '
    'mcTermDate
    '
    resources.ApplyResources(Me.mcTermDate, "mcTermDate")
    Me.mcTermDate.Name = "mcTermDate"
    Me.mcTermDate.ShowToday = False
    '
    'tbDate1
    '
    resources.ApplyResources(Me.tbDate1, "tbDate1")
    Me.tbDate1.Name = "tbDate1"
    '
    'LbDate1
    '
    resources.ApplyResources(Me.LbDate1, "LbDate1")
    Me.LbDate1.ForeColor = System.Drawing.Color.White
    Me.LbDate1.Name = "LbDate1"
    '
    'LbDate2
    '
    resources.ApplyResources(Me.LbDate2, "LbDate2")
    Me.LbDate2.ForeColor = System.Drawing.Color.White
    Me.LbDate2.Name = "LbDate2"
    '
    'tbDate2
    '
    resources.ApplyResources(Me.tbDate2, "tbDate2")
    Me.tbDate2.Name = "tbDate2"
    '
    'LbMobile
    '
    resources.ApplyResources(Me.LbMobile, "LbMobile")
    Me.LbMobile.ForeColor = System.Drawing.Color.White
    Me.LbMobile.Name = "LbMobile"
    '
    'TbMobile
    '
    resources.ApplyResources(Me.TbMobile, "TbMobile")
    Me.TbMobile.Name = "TbMobile"
    '
    'tbText1
    '
    resources.ApplyResources(Me.tbText1, "tbText1")
    Me.tbText1.Name = "tbText1"
    '
    'tbText2
    '
    resources.ApplyResources(Me.tbText2, "tbText2")
    Me.tbText2.Name = "tbText2"
    '
    'tbText3
    '
    resources.ApplyResources(Me.tbText3, "tbText3")
    Me.tbText3.Name = "tbText3"
    '
    'lbText1
    '
    resources.ApplyResources(Me.lbText1, "lbText1")
    Me.lbText1.ForeColor = System.Drawing.Color.White
    Me.lbText1.Name = "lbText1"
    '
    'lbText2
    '
    resources.ApplyResources(Me.lbText2, "lbText2")
    Me.lbText2.ForeColor = System.Drawing.Color.White
    Me.lbText2.Name = "lbText2"
    '
    'lbText3
    '
    resources.ApplyResources(Me.lbText3, "lbText3")
    Me.lbText3.ForeColor = System.Drawing.Color.White
    Me.lbText3.Name = "lbText3"
    '
    'CbDocClass1
    '
    Me.CbDocClass1.FormattingEnabled = True
    resources.ApplyResources(Me.CbDocClass1, "CbDocClass1")
    Me.CbDocClass1.Name = "CbDocClass1"
    '
    'CbDocClass2
    '
    Me.CbDocClass2.FormattingEnabled = True
    resources.ApplyResources(Me.CbDocClass2, "CbDocClass2")
    Me.CbDocClass2.Name = "CbDocClass2"
    '
    'TbEntityType
    '
    resources.ApplyResources(Me.TbEntityType, "TbEntityType")
    Me.TbEntityType.Name = "TbEntityType"
    '
    'TbEntity
    '
    resources.ApplyResources(Me.TbEntity, "TbEntity")
    Me.TbEntity.Name = "TbEntity"
    '
    'TbContact
    '
    resources.ApplyResources(Me.TbContact, "TbContact")
    Me.TbContact.Name = "TbContact"
    '
    'TbDocType
    '
    resources.ApplyResources(Me.TbDocType, "TbDocType")
    Me.TbDocType.Name = "TbDocType"
    '
    'DlgDoc
    '
    Me.AcceptButton = Me.OK_Button
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
    Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
    Me.CancelButton = Me.Cancel_Button
    Me.Controls.Add(Me.TbDocType)
    Me.Controls.Add(Me.TbContact)
    Me.Controls.Add(Me.TbEntity)
    Me.Controls.Add(Me.TbEntityType)
    Me.Controls.Add(Me.CbDocClass2)
    Me.Controls.Add(Me.CbDocClass1)
    Me.Controls.Add(Me.lbText3)
    Me.Controls.Add(Me.lbText2)
    Me.Controls.Add(Me.lbText1)
    Me.Controls.Add(Me.tbText3)
    Me.Controls.Add(Me.tbText2)
    Me.Controls.Add(Me.tbText1)
    Me.Controls.Add(Me.TbMobile)
    Me.Controls.Add(Me.LbMobile)
    Me.Controls.Add(Me.tbDate2)
    Me.Controls.Add(Me.LbDate2)
    Me.Controls.Add(Me.LbDate1)
    Me.Controls.Add(Me.tbDate1)
    Me.Controls.Add(Me.mcTermDate)
    Me.Controls.Add(Me.tbTermDate)
    Me.Controls.Add(Me.LbEntityType)
    Me.Controls.Add(Me.LbDocClass2)
    Me.Controls.Add(Me.LbDocClass1)
    Me.Controls.Add(Me.LbDocType)
    Me.Controls.Add(Me.LbContact)
    Me.Controls.Add(Me.LbEntity)
    Me.Controls.Add(Me.TbUrl)
    Me.Controls.Add(Me.LbUrl)
    Me.Controls.Add(Me.LbDocSubType1)
    Me.Controls.Add(Me.LbDocSubType2)
    Me.Controls.Add(Me.LbDocSubType3)
    Me.Controls.Add(Me.LbDocSubType4)
    Me.Controls.Add(Me.CbDocSubType1)
    Me.Controls.Add(Me.CbDocSubType2)
    Me.Controls.Add(Me.CbDocSubType3)
    Me.Controls.Add(Me.CbDocSubType4)
    Me.Controls.Add(Me.LbNumReal4)
    Me.Controls.Add(Me.DtpMajDate)
    Me.Controls.Add(Me.DtpCreaDate)
    Me.Controls.Add(Me.LbMajDate)
    Me.Controls.Add(Me.LbCreaDate)
    Me.Controls.Add(Me.TbNumReal1)
    Me.Controls.Add(Me.TbNumReal2)
    Me.Controls.Add(Me.TbNumReal3)
    Me.Controls.Add(Me.TbNotes)
    Me.Controls.Add(Me.LbNotes)
    Me.Controls.Add(Me.LbNumReal3)
    Me.Controls.Add(Me.LbNumReal2)
    Me.Controls.Add(Me.LbNumReal1)
    Me.Controls.Add(Me.LbId)
    Me.Controls.Add(Me.LbTermDate)
    Me.Controls.Add(Me.TbId)
    Me.Controls.Add(Me.TableLayoutPanel1)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "DlgDoc"
    Me.ShowInTaskbar = False
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents DtpMajDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpCreaDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents LbMajDate As System.Windows.Forms.Label
    Friend WithEvents LbCreaDate As System.Windows.Forms.Label
    Friend WithEvents TbNumReal1 As System.Windows.Forms.TextBox
    Friend WithEvents TbNumReal2 As System.Windows.Forms.TextBox
    Friend WithEvents TbNumReal3 As System.Windows.Forms.TextBox
    Friend WithEvents TbNotes As System.Windows.Forms.TextBox
    Friend WithEvents LbNotes As System.Windows.Forms.Label
    Friend WithEvents LbNumReal3 As System.Windows.Forms.Label
    Friend WithEvents LbNumReal2 As System.Windows.Forms.Label
    Friend WithEvents LbNumReal1 As System.Windows.Forms.Label
    Friend WithEvents LbId As System.Windows.Forms.Label
    Friend WithEvents LbTermDate As System.Windows.Forms.Label
    Friend WithEvents TbId As System.Windows.Forms.TextBox
    Friend WithEvents LbNumReal4 As System.Windows.Forms.Label
    Friend WithEvents CbDocSubType4 As System.Windows.Forms.ComboBox
    Friend WithEvents CbDocSubType3 As System.Windows.Forms.ComboBox
    Friend WithEvents CbDocSubType2 As System.Windows.Forms.ComboBox
    Friend WithEvents CbDocSubType1 As System.Windows.Forms.ComboBox
    Friend WithEvents LbDocSubType4 As System.Windows.Forms.Label
    Friend WithEvents LbDocSubType3 As System.Windows.Forms.Label
    Friend WithEvents LbDocSubType2 As System.Windows.Forms.Label
    Friend WithEvents LbDocSubType1 As System.Windows.Forms.Label
    Friend WithEvents LbUrl As System.Windows.Forms.Label
    Friend WithEvents TbUrl As System.Windows.Forms.TextBox
    Friend WithEvents LbEntity As System.Windows.Forms.Label
    Friend WithEvents LbContact As System.Windows.Forms.Label
    Friend WithEvents LbDocType As System.Windows.Forms.Label
    Friend WithEvents LbDocClass1 As System.Windows.Forms.Label
    Friend WithEvents LbDocClass2 As System.Windows.Forms.Label
    Friend WithEvents LbEntityType As System.Windows.Forms.Label
    Friend WithEvents tbTermDate As System.Windows.Forms.TextBox
    Friend WithEvents mcTermDate As System.Windows.Forms.MonthCalendar
    Friend WithEvents tbDate1 As System.Windows.Forms.TextBox
    Friend WithEvents LbDate1 As System.Windows.Forms.Label
    Friend WithEvents LbDate2 As System.Windows.Forms.Label
    Friend WithEvents tbDate2 As System.Windows.Forms.TextBox
    Friend WithEvents LbMobile As System.Windows.Forms.Label
    Friend WithEvents TbMobile As System.Windows.Forms.TextBox
    Friend WithEvents tbText1 As System.Windows.Forms.TextBox
    Friend WithEvents tbText2 As System.Windows.Forms.TextBox
    Friend WithEvents tbText3 As System.Windows.Forms.TextBox
    Friend WithEvents lbText1 As System.Windows.Forms.Label
    Friend WithEvents lbText2 As System.Windows.Forms.Label
    Friend WithEvents lbText3 As System.Windows.Forms.Label
    Friend WithEvents CbDocClass1 As System.Windows.Forms.ComboBox
    Friend WithEvents CbDocClass2 As System.Windows.Forms.ComboBox
    Friend WithEvents TbEntityType As System.Windows.Forms.TextBox
    Friend WithEvents TbEntity As System.Windows.Forms.TextBox
    Friend WithEvents TbContact As System.Windows.Forms.TextBox
    Friend WithEvents TbDocType As System.Windows.Forms.TextBox

End Class
