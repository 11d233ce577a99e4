''' <summary>
''' Holds one entity record as public read-write properties, all filled at once by the constructor
''' in the same order the properties are declared.
''' </summary>
Public Class Entity

    Public Property idTentityDoc As Integer
    Public Property idTentityDocType As Integer
    Public Property name As String
    Public Property subName As String
    Public Property idTEntityDocSubType1 As Integer
    Public Property Address1 As String
    Public Property Address2 As String
    Public Property Tel As String
    Public Property Notes As String
    Public Property CreaDate As Date
    Public Property MajDate As Date

    ''' <summary>
    ''' Every value is positional and required, so callers must pass all eleven arguments in
    ''' declaration order; nothing is checked or defaulted.
    ''' </summary>
    Public Sub New(ByVal idTentityDoc As Integer, _
                   ByVal idTentityDocType As Integer, _
                   ByVal name As String, _
                   ByVal subName As String, _
                   ByVal idTEntityDocSubType1 As Integer, _
                   ByVal Address1 As String, _
                   ByVal Address2 As String, _
                   ByVal Tel As String, _
                   ByVal Notes As String, _
                   ByVal CreaDate As Date, _
                   ByVal MajDate As Date)
        ' Each parameter has its property's name, so Me. is what targets the property; without it
        ' the parameter would be assigned to itself.
        Me.idTentityDoc = idTentityDoc
        Me.idTentityDocType = idTentityDocType
        Me.name = name
        Me.subName = subName
        Me.idTEntityDocSubType1 = idTEntityDocSubType1
        Me.Address1 = Address1
        Me.Address2 = Address2
        Me.Tel = Tel
        Me.Notes = Notes
        Me.CreaDate = CreaDate
        Me.MajDate = MajDate
    End Sub

End Class
