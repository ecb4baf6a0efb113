''' <summary>
''' Error details held as text: a code, a message and the inner exception as a string.
''' </summary>
Public Interface IACT3Exception
    Property ErrorCode As String
    Property ErrorMessage As String
    Property InnerException As String
End Interface
