Imports Ralletor.Runtime.InteropServices

''' <summary>
''' Holds only shared values; the private constructor keeps it from being created.
''' </summary>
Friend MustInherit Class SystemHelper

    Public Shared ReadOnly IconPackName As String = "SystemIconPack.dll"

    ''' <summary>
    ''' The message the service helper program sends the command's form to ask for the service list.
    ''' </summary>
    Public Shared ReadOnly OperationServiceFormMessage As UInteger = NativeMethod.RegisterWindowMessage("RalletorOneTouchKeyboardOperationServiceForm")

    Private Sub New()
    End Sub

End Class
