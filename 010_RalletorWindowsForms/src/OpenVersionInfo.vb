' Holds a Version, a Uri and a list of Modifies strings, which starts out empty.
Imports System.Runtime.InteropServices, Ralletor.Runtime.InteropServices

Public Class OpenVersionInfo

    Public Property Version() As Version

    Public Property Uri() As Uri
    Public Property Modifies() As New List(Of String)
End Class
