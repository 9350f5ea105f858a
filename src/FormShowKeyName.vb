''' <summary>
''' Declares a public class whose body defines no members or behavior.
''' </summary>
Public Class FormShowKeyName

End Class
