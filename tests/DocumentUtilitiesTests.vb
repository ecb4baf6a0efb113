''' <summary>
''' Checks that GetMergeFields lists every «name» in order, repeats included, and returns none for
''' empty text. It also checks that MailMerge fills only fields that have a non-empty value, leaving
''' {Name}, unknown names and all text without data untouched.
''' </summary>
Public Class DocumentUtilitiesTests

    <Fact>
    Public Sub MailMergeFillsOnlyGuillemetFieldsWithValues()
        Dim letter = "Dear «Name» of «City», {Name}: «Unknown» «Empty» «Name»"
        Dim fields = DocumentUtilities.GetMergeFields(letter)
        Assert.Equal({"Name", "City", "Name", "Unknown", "Empty", "Name"}, fields)
        Assert.Empty(DocumentUtilities.GetMergeFields(""))

        Dim data As New Dictionary(Of String, Object) From {{"Name", "Ann"}, {"City", "Rome"}, {"Empty", ""}}
        Assert.Equal("Dear Ann of Rome, {Name}: «Unknown» «Empty» Ann", DocumentUtilities.MailMerge(letter, fields, data))
        Assert.Equal(letter, DocumentUtilities.MailMerge(letter, fields, Nothing))
    End Sub

End Class
