' Formats a byte count with a binary unit suffix from B to PB. GetUnitNumber counts how many times
' the value can be divided by 1024, and GetByteUnitValue performs the same divisions to get the
' scaled number. Both stop at the first value below 1024, so they always agree.
Option Explicit On
Option Strict On

Public NotInheritable Class ByteUnit

#Region "CONSTANTS"

    Private Const unitBytes As Decimal = 1024D
    Private Shared ReadOnly byteUnits As String() = {"B", "KB", "MB", "GB", "TB", "PB"}

#End Region

#Region "CONSTRUCTORS"

    Private Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "METHODS"

#Region "FormatByte"

    ''' <summary>
    ''' 指定されたサイズを単位付の書式に変換する
    ''' </summary>
    ''' <param name="bytes">変換前のバイト数</param>
    ''' <returns>
    ''' 変換されたバイト数
    ''' </returns>
    Public Shared Function FormatByte(ByVal bytes As Long) As String
        Dim unitNumber As Integer = ByteUnit.GetUnitNumber(CDec(bytes), 0)

        ' B and KB show whole numbers, while MB and above keep up to two decimals; for example,
        ' 1,572,864 gives unit 2 and value 1.5, which formats as "1.5 MB".
        If unitNumber <= 1 Then
            Return String.Format( _
                "{0:#,0} {1}", _
                GetByteUnitValue(CDec(bytes)), _
                ByteUnit.byteUnits(unitNumber))
        Else
            Return String.Format( _
                "{0:#,0.##} {1}", _
                GetByteUnitValue(CDec(bytes)), _
                ByteUnit.byteUnits(unitNumber))
        End If

    End Function

    ''' <summary>
    ''' バイト数に適した単位の番号を取得する
    ''' </summary>
    ''' <param name="value">バイト数</param>
    ''' <param name="unitNumber">単位番号</param>
    ''' <returns>
    ''' 単位番号
    ''' </returns>
    Private Shared Function GetUnitNumber( _
        ByVal value As Decimal, _
        ByVal unitNumber As Integer) _
        As Integer
        ' For example, 3,000,000 becomes 2929.7 and then 2.86, giving unit 2; negative values stop
        ' at once and stay in B.
        If value < ByteUnit.unitBytes Then
            Return unitNumber
        End If

        Return _
            GetUnitNumber( _
                value / ByteUnit.unitBytes, _
                unitNumber + 1)
    End Function

#End Region

#Region "GetByteUnitValue"

    ''' <summary>
    ''' 指定されたバイト数を単位毎の数値に変換する
    ''' </summary>
    ''' <param name="bytes">バイト数</param>
    ''' <returns>
    ''' 変換された数値
    ''' </returns>
    Public Shared Function GetByteUnitValue(ByVal bytes As Decimal) As Decimal
        If bytes < ByteUnit.unitBytes Then
            Return bytes
        End If

        Return _
            GetByteUnitValue(bytes / ByteUnit.unitBytes)

    End Function

#End Region

#End Region

End Class
