' Holds a seven-byte record and ranks records by one integer key that each comparison computes
' afresh. The constructor sets the public fields without any checks on their values.
Option Compare Text
Option Strict On
Option Explicit On

''' <summary>
''' Ordering uses only the sort key built from data_3, data_4 and data_5; data_1, data_2, data_6
''' and data_7 play no part.
''' </summary>
Public Class class_statics
    Implements IComparable

    Sub New(ByVal data_1 As Byte, _
            ByVal data_2 As Byte, _
            ByVal data_3 As Byte, _
            ByVal data_4 As Byte, _
            ByVal data_5 As Byte, _
            ByVal data_6 As Byte, _
            ByVal data_7 As Byte)
        Me.data_1 = data_1
        Me.data_2 = data_2
        Me.data_3 = data_3
        Me.data_4 = data_4
        Me.data_5 = data_5
        Me.data_6 = data_6
        Me.data_7 = data_7
    End Sub

    Public data_1 As Byte
    Public data_2 As Byte
    Public data_3 As Byte
    Public data_4 As Byte
    Public data_5 As Byte
    Public data_6 As Byte
    Public data_7 As Byte

    Public Function CompareTo(ByVal obj As Object) As Integer _
      Implements IComparable.CompareTo

        Dim v_schlüssel As Integer
        Dim c_schlüssel As Integer

        ' Throws if obj is not a class_statics. A Nothing argument fails on the field reads below.
        Dim compareBlock As class_statics = DirectCast(obj, class_statics)
        ' Byte times the Integer 7 widens to Integer, so nothing overflows. For example, data_3 =
        ' 2, data_4 = 1, data_5 = 5 gives (2 + 7) * 1000 + 5 = 9005. Pairs such as data_3 = 7,
        ' data_4 = 0 and data_3 = 0, data_4 = 1 share the upper part 7000.
        v_schlüssel = (data_3 + data_4 * 7) * 1000 + data_5
        c_schlüssel = (compareBlock.data_3 + compareBlock.data_4 * 7) * 1000 + compareBlock.data_5

        If v_schlüssel < c_schlüssel Then
            Return -1
        ElseIf v_schlüssel > c_schlüssel Then
            Return 1
        Else
            Return 0
        End If
    End Function

End Class
