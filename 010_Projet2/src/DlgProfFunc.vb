Imports Projet2Library

''' <summary>
''' The profile dialog frmProfils opens: code 1 adds a profile to odataPU (saved at once, so that
''' its rules get its id), code 0 takes the profile of row iRow. It shows the profile's
''' classification rules (DlgProfClass) and saves them on OK; a cancelled add deletes the new profile.
''' </summary>
Public Class DlgProfFunc
    Inherits DlgProfClass

    Private ReadOnly m_rules As DataPUDoc
    Private ReadOnly m_idProfile As Integer
    Private ReadOnly m_addedTo As DataPU

    Public Sub New(ByVal code As Integer, ByVal iRow As Integer, ByVal odataPU As DataPU, ByVal lvmd3d As LicenseValidator)
        Me.New(lvmd3d, profileId(code, iRow, odataPU))
        If code = 1 Then m_addedTo = odataPU
    End Sub

    Private Sub New(ByVal lvmd3d As LicenseValidator, ByVal idProfile As Integer)
        Me.New(lvmd3d, idProfile, New DataPUDoc(CStr(MData.oDataSettings.getSettingsVal("App", "DataBase", "Connection"))))
    End Sub

    Private Sub New(ByVal lvmd3d As LicenseValidator, ByVal idProfile As Integer, ByVal rules As DataPUDoc)
        MyBase.New(lvmd3d, idProfile, rulesOf(rules, idProfile))
        m_rules = rules
        m_idProfile = idProfile
    End Sub

    Private Shared Function profileId(ByVal code As Integer, ByVal iRow As Integer, ByVal odataPU As DataPU) As Integer
        If code = 1 Then
            odataPU.dt.Rows.Add(odataPU.dt.NewRow())
            odataPU.UpdateChange()
            iRow = odataPU.dt.Rows.Count - 1
        End If
        Return CInt(odataPU.dt.Rows(iRow)("iPU"))
    End Function

    Private Shared Function rulesOf(ByVal rules As DataPUDoc, ByVal idProfile As Integer) As DataPUDoc
        rules.getPUDoc(idProfile)
        Return rules
    End Function

    Private Sub DlgProfFunc_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If DialogResult = DialogResult.OK Then
            m_rules.UpdateChange(m_idProfile)
        ElseIf m_addedTo IsNot Nothing Then
            m_addedTo.dt.Select("iPU=" & m_idProfile)(0).Delete()
            m_addedTo.UpdateDelete()
        End If
    End Sub

End Class
