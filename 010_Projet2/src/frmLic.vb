' A license-activation dialog: it takes a key from the user, passes it to the supplied
' LicenseValidator and reports the outcome through localized strings from a DataRsx. Each OK click
' increments an attempt counter, and once that counter reaches a limit taken from the Cancel
' button's text, further clicks are reported as failures without asking the validator. When the
' validator answers -2, a second key field appears, and the next OK click checks both keys
' together. Cancel closes the dialog and returns OK if any activation was attempted, otherwise
' Cancel.
#Region " Imports "

Imports System.Windows.Forms
Imports QlmLicenseLib
Imports Projet2Library
Imports System.Globalization

#End Region 'Imports

#Region " frmLic "

Public Class frmLic

#Region " Class members "

    ''' <summary>
    ''' Source of every message shown in lbResult and lblStatus, looked up by resource key.
    ''' </summary>
    Private oDataRsx As DataRsx

    Private m_licenseValidator As LicenseValidator
    Private computerID As String
    ''' <summary>
    ''' Set by the first OK click and never reset, so it decides the dialog result on Cancel.
    ''' </summary>
    Private registerAction As Boolean

#End Region   'Class members

#Region " Constructor "
    ''' <summary>
    ''' Counts OK clicks; it starts at zero and is incremented before any check, so with a Cancel
    ''' text of "Cancel" (6 characters) the sixth click already hits the limit.
    ''' </summary>
    Private _cesl As Integer
    ''' <summary>
    ''' The attempt limit, set in Load from the length of btnCancel.Text.
    ''' </summary>
    Private _lesl As Integer

    Public Sub New(ByRef licenseValidator As LicenseValidator, ByVal computerID As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.TopMost = True
        Me.Icon = My.Resources.myDoc3D_icon
        setButton(btnOK)
        setButton(btnCancel)

        Dim rm As Resources.ResourceManager = My.Resources.ResourceManager
        Dim rsx As String = rm.BaseName
        ' Built from the application's resource base name, this form's name, the assembly holding
        ' frmLogin and the application culture.
        oDataRsx = New DataRsx(rsx, Me.Name, GetType(frmLogin).Assembly, New CultureInfo(My.Application.Culture.Name))

        ' Add any initialization after the InitializeComponent() call.
        m_licenseValidator = licenseValidator
        Me.computerID = computerID
    End Sub

#End Region   'Constructor

#Region " Form event handlers "
    Private Sub frmLic_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tbPwd.Text = "********"
        registerAction = False
        _lesl = Len(btnCancel.Text)
        ' Hidden until the validator returns -2, which reveals it.
        lbCompKey.Visible = False
        tbCompKey.Visible = False
    End Sub

    Private Sub frmLic_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        Call showHelp(Me, "HelpLic")
    End Sub


    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim errorActivation As Integer
        Dim somethingHasChanged As Boolean
        Dim er As String = Nothing
        Dim errorValidation As String = Nothing

        Cursor = Cursors.WaitCursor
        registerAction = True

        Dim compKey As String = Nothing
        Dim compromised As Boolean = False

        _cesl = _cesl + 1

        ' The string comparison is true for any non-empty text, so this path runs only after a -2
        ' answer has revealed the field and the user has filled it.
        If tbCompKey.Visible And tbCompKey.Text > "" Then

            If _cesl >= _lesl Then
                GoTo nonValid
            End If

            If Not m_licenseValidator.ackeol(Trim(tbPwd.Text), Trim(tbCompKey.Text), computerID, somethingHasChanged, errorValidation) Then
                GoTo nonValid
            End If

            m_licenseValidator.ValidateLicenseAtStartup(computerID, somethingHasChanged, errorValidation)
            lbResult.Text = oDataRsx.GetDataRsx("notValid")
            lblStatus.Text = ""
            GoTo invalidsuite

        End If

        ' A True result shows only the codeErrone message; the attempt has already been counted.
        If m_licenseValidator.versake(Trim(tbPwd.Text)) Then
            GoTo invalid
        End If

        ' At the limit the validator is not called and the -1 message is shown.
        If _cesl >= _lesl Then
            errorActivation = -1
        Else
            ' Captured before ackewe so that Case 1 can hand it back to unackewe.
            compKey = m_licenseValidator.ActivationKey
            errorActivation = m_licenseValidator.ackewe(Trim(tbPwd.Text), er, compromised)
        End If

        ' A -2 answer gets exactly one retry with compromised set to True; the retry's result is
        ' what the Select below handles.
        If errorActivation = -2 Then
            compromised = True
            errorActivation = m_licenseValidator.ackewe(Trim(tbPwd.Text), er, compromised)
        End If

        ' Codes other than 1, -1 and -2 leave both labels unchanged.
        Select Case errorActivation
            Case 1
                If m_licenseValidator.IsEvaluation Then
                    ' Str puts a leading space before positive numbers, which Trim removes; with 3
                    ' days left, "%1" becomes "3" and "(s)" becomes "s", while with 1 day "(s)" is
                    ' dropped.
                    er = Replace(oDataRsx.GetDataRsx("licenseActivate"), "%1", Trim(Str(m_licenseValidator.EvaluationRemainingDays)))
                    If m_licenseValidator.EvaluationRemainingDays > 1 Then
                        er = Replace(er, "(s)", "s")
                    Else
                        er = Replace(er, "(s)", "")
                    End If
                Else
                    er = oDataRsx.GetDataRsx("codeError")
                End If

                lbResult.Text = er
                lblStatus.Text = ""
                btnOK.Visible = False

                If Not IsNothing(compKey) Then
                    m_licenseValidator.unackewe(compKey, compromised)
                End If

            Case -1
                lbResult.Text = oDataRsx.GetDataRsx("licenseEstNonEnregFin")
                lblStatus.Text = oDataRsx.GetDataRsx("veuillezEntrerLaCle") + vbCrLf + oDataRsx.GetDataRsx("pourContinuerUtilisationLogi")

            Case -2
                lbResult.Text = oDataRsx.GetDataRsx("pourExploiterGarderCle")
                lblStatus.Text = oDataRsx.GetDataRsx("veuillezEntrerLaCle") + " " + oDataRsx.GetDataRsx("pourPouvoirDebloquer")
                lbCompKey.Visible = True
                tbCompKey.Visible = True
        End Select

        ' The labels below are reached only by GoTo, and every path ends at invalidsuite so the
        ' wait cursor is always restored.
        GoTo invalidsuite

nonValid:
        lbResult.Text = oDataRsx.GetDataRsx("cleNonValidEssayer")
        lblStatus.Text = oDataRsx.GetDataRsx("enregistrerLicenseadvantage") + " " + oDataRsx.GetDataRsx("seraServieDisponible")

        GoTo invalidsuite

invalid:
        lbResult.Text = oDataRsx.GetDataRsx("codeErrone")

invalidsuite:
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click


        ' Returns OK after any OK click, whether or not activation succeeded.
        If registerAction = True Then
            GoTo Cancel
        Else
            GoTo suivi
        End If

Cancel:
        Me.DialogResult = DialogResult.OK
        GoTo suivi2
suivi:
        Me.DialogResult = DialogResult.Cancel
suivi2:
        Close()

    End Sub

#End Region   'Form event handlers

    ' Proxy (key1 Xor key2 = 86): a file's type, its extension in capitals without the dot.
    Friend Shared Function Ⴗ(ByVal fileName As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        ' A name with no extension gives an empty string; key1 and key2 play no part in the
        ' result.
        Return UCase(Mid(IO.Path.GetExtension(fileName), 2))
    End Function

    ' Proxy (key1 Xor key2 = 30): the cell of a row in the named column.
    Friend Shared Function Ⴓ(ByVal cells As DataGridViewCellCollection, ByVal columnName As String, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridViewCell
        ' The lookup is by column name; key1 and key2 are not used.
        Return cells(columnName)
    End Function
End Class
#End Region 'frmLic
