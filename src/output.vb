''' <summary>
''' Declares a public class that has no members, fields or behaviour yet.
''' </summary>
Public Class output

End Class
