Partial Class DlgParam
    Inherits System.Windows.Forms.Form

    Public cc As Object
    Private hu As String
    Private ib As Integer = 1
    Private ic As DataSettings
    Private id As System.Windows.Forms.FormCollection
    Private ie As String
    Private ig As String
    Private ih As String
    Private ii As String
    Private WithEvents timer1 As Timer

    Public Sub New(vLeft As Integer, vcc As Object, vFormName As String, oDataSettings As DataSettings, openforms As System.Windows.Forms.FormCollection, pathFileImage As String, fileImage As String, pathFileImageTemp As String, fileImageTemp As String)
        ic = oDataSettings
        id = openforms
        ie = pathFileImage
        ig = fileImage
        ih = pathFileImageTemp
        ii = fileImageTemp
        InitializeComponent()
        cc = vcc
        hu = vFormName
        ib = 0
        Me.Left = vLeft
    End Sub
End Class
