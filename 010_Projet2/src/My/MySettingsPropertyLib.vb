' Names of the settings the image views read through DataSettings (form, group and entry of
' a three-part setting name). Four of them meet App_Doc_TempDirPdf, App_Doc_PwdZipFile,
' App_DataBase_Connection and App_Ocr_DictionaryPath.
Friend NotInheritable Class MySettingsPropertyLib

    Friend NotInheritable Class Setting
        Public Const SettingsBase As String = "App"
        Public Const CommonSettings As String = "Doc"
        Public Const TempPdfPath As String = "TempDirPdf"
        Public Const ZipPwd As String = "PwdZipFile"
        Public Const DEB_License As String = "DEB_License"
        Public Const Gd2License As String = "Gd2License"
        Public Const Profili As String = "DataBase"
        Public Const DbDirectory As String = "Connection"
        Public Const DEB_DefDocDB As String = "DEB_DefDocDB"
        Public Const Preferenze As String = "Ocr"
        Public Const NumRowInGrid As String = "DictionaryPath"
    End Class

End Class
