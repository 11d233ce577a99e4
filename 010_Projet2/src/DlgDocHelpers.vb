''' <summary>
''' frmUsers saves its grid's layout when it closes through this helper, which the first commit
''' calls and defines nowhere.
''' </summary>
Friend Module DlgDocHelpers

    ''' <summary>
    ''' Saves each column's width as the setting form_grid+column_Width; settings that do not exist
    ''' are skipped by DataSettings.
    ''' </summary>
    Friend Sub saveDgrSetting(ByVal dgr As DataGridView)
        For Each col As DataGridViewColumn In dgr.Columns
            MData.oDataSettings.setSettingsVal(dgr.FindForm().Name, dgr.Name & col.Name, "Width", col.Width)
        Next
    End Sub

End Module
