Imports System.Reflection

''' <summary>Keeps a property's value for a block: reads it on creation and writes it back on Dispose.</summary>
Public Class ConstValueBlock
    Implements IDisposable

    Private ReadOnly _Target As Object
    Private ReadOnly _Property As PropertyInfo
    Private ReadOnly _Value As Object

    Public Sub New(ByVal target As Object, ByVal propertyName As String)
        _Target = target
        _Property = target.GetType().GetProperty(propertyName, BindingFlags.Instance Or BindingFlags.Public)
        _Value = _Property.GetValue(target, Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _Property.SetValue(_Target, _Value, Nothing)
    End Sub

End Class
