Namespace My.Resources

    ' The forms' icon and background image and the choice title. The icon and image did not ship:
    ' the forms keep their default icon and have no background image.
    Friend Module Resources

        Friend Function GetIcon() As Icon
            Return Nothing
        End Function

        Friend Function GetImage() As Image
            Return Nothing
        End Function

        ' Proxy (key1 Xor key2 = 19): the title of the document choice.
        Friend Function GetChoiceTitle(ByVal choice As Projet2Library.DocChoice, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return choice.getTitle()
        End Function

        ' The resources here are plain: there is no resolver to register.
        Friend Sub RegisterResourceResolver()
        End Sub

    End Module

End Namespace
