Imports System.ComponentModel.Design

Namespace ColumnVisibility
    <HideModuleName()>
    Friend Module ApplicationHelpers
        <HelpKeyword("My.Settings")>
        Friend ReadOnly Property AppSettings() As My.MySettings
            Get
                ' Every caller gets the same shared default settings instance.
                Return My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
