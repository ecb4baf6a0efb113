' Pulls merge-field names out of template text and fills them in from a dictionary. GetMergeFields
' returns the names found between braces or guillemets. MailMerge takes such a name list and a
' data dictionary, and substitutes the value for each «name» placeholder.
Imports System.Text
Imports System.Text.RegularExpressions

Public Class DocumentUtilities

    Public Shared Function GetMergeFields(nContent As String) As List(Of String)
        Dim _results As New List(Of String)()
        Try
            If String.IsNullOrEmpty(nContent) Then Return _results
            ' The lazy match and the lookarounds exclude the delimiters, so "Hi «Name» {Id}"
            ' yields "Name" and "Id".
            Dim _mergeFields As String = "(?<={).*?(?=})|(?<=«).*?(?=»)"

            Dim _regex As New Regex(_mergeFields)
            For Each _match As Match In _regex.Matches(nContent)
                _results.Add(_match.Value)
            Next
        Catch ex As Exception
            Throw
        End Try

        Return _results
    End Function

    Public Shared Function MailMerge(content As String, elements As List(Of String), dataSource As IDictionary(Of String, Object)) As String
        Dim _results = content
        Try
            ' A missing name list or dictionary returns the content unchanged.
            If elements Is Nothing OrElse elements.Count = 0 OrElse dataSource Is Nothing Then Return _results
            Dim _content = New StringBuilder(content)
            For Each _element In elements
                If dataSource.ContainsKey(_element) Then
                    Dim _data = CStr(dataSource(_element))
                    ' Only guillemet placeholders are substituted, so brace fields found by
                    ' GetMergeFields stay in the text.
                    Dim _identifier = String.Format("«{0}»", _element)
                    ' A null or empty value is skipped, which leaves its placeholder in place.
                    If Not String.IsNullOrEmpty(_data) Then
                        _content.Replace(_identifier, _data)
                    End If
                End If
            Next
            _results = _content.ToString()
        Catch ex As Exception
            Throw
        End Try

        Return _results
    End Function

End Class
