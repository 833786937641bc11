''' <summary>
''' Scratch name/value pair that Transform fills before each AddParam call.
''' </summary>
Public Structure XSLTArgument
    Public Name As String
    Public Value As Object
End Structure
