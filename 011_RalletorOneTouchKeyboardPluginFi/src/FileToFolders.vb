''' <summary>
''' Declares a public class whose body defines no fields, methods or state.
''' </summary>
Public Class FileToFolders
End Class
