' The product's licence data. Its values are not in the repository: each member is declared
' for CValQ and left empty, so no key is made here.
Namespace Global.LibRsd
    Public Class CRsd
        Public Function getProductName() As String
            Return String.Empty
        End Function

        Public Function getEncryptionKey() As String
            Return String.Empty
        End Function

        Public Function getProductGuid() As String
            Return String.Empty
        End Function

        Public Function gpuk() As String
            Return String.Empty
        End Function

        Public Function getDefaultKey() As String
            Return String.Empty
        End Function

        Public Function getCommunicationKey() As String
            Return String.Empty
        End Function

        Public Function getWebServiceUrl() As String
            Return String.Empty
        End Function
    End Class
End Namespace
