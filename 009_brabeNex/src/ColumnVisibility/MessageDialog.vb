Namespace ColumnVisibility

    ''' <summary>
    ''' An information message with OK: New(message, title), the question dialog without Cancel.
    ''' </summary>
    Public Class MessageDialog
        Inherits brabeNex.QuestionDialog

        ''' <summary>
        ''' The base takes the title first, so the two arguments change places here.
        ''' </summary>
        Public Sub New(ByVal message As String, ByVal title As String)
            MyBase.New(title, message, False)
        End Sub

        ''' <summary>
        ''' Rows are indexed from zero, and an index outside the collection throws.
        ''' </summary>
        Friend Shared Function GetDataRow(ByVal rows As DataRowCollection, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As DataRow
            Return rows(index)
        End Function

        ''' <summary>
        ''' The keys are not read, and the result is whatever remAllMails returns.
        ''' </summary>
        Friend Shared Function RemoveAllMails(ByVal mails As Projet2Library.DataMail, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return mails.remAllMails()
        End Function

        ''' <summary>
        ''' Val stops at the first character that cannot continue a number, so "3.5kg" gives 3.5.
        ''' </summary>
        Friend Shared Function ToNumber(ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer) As Double
            Return Val(text)
        End Function

    End Class

End Namespace
