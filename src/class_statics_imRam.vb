' Holds a seven-byte record tagged with a block number. Records are ordered first by block, then
' by the same data_3/data_4/data_5 key that class_statics uses. Long arithmetic gives the combined
' key room for the block part. Besides the full constructor, a short one sets only block, data_3
' and data_4, which is all that Equals inspects.
Option Compare Text
Option Strict On
Option Explicit On

''' <summary>
''' CompareTo sorts by block, then by the sort key. Equals and static_comparer look only at
''' block, data_3 and data_4, so they ignore data_5.
''' </summary>
Public Class class_statics_imRam
    Implements IComparable

    Public block As Integer
    Public data_1 As Byte
    Public data_2 As Byte
    Public data_3 As Byte
    Public data_4 As Byte
    Public data_5 As Byte
    Public data_6 As Byte
    Public data_7 As Byte

    Sub New(ByVal inBlock As Integer, _
            ByVal data_1 As Byte, _
            ByVal data_2 As Byte, _
            ByVal data_3 As Byte, _
            ByVal data_4 As Byte, _
            ByVal data_5 As Byte, _
            ByVal data_6 As Byte, _
            ByVal data_7 As Byte)

        block = inBlock
        Me.data_1 = data_1
        Me.data_2 = data_2
        Me.data_3 = data_3
        Me.data_4 = data_4
        Me.data_5 = data_5
        Me.data_6 = data_6
        Me.data_7 = data_7
    End Sub

    ''' <summary>
    ''' Leaves the other bytes at 0. Through Equals such an object can still match a full record,
    ''' but CompareTo still counts its data_5 as 0.
    ''' </summary>
    Sub New(ByVal inBlock As Integer, _
            ByVal data_3 As Byte, _
            ByVal data_4 As Byte)

        block = inBlock
        Me.data_3 = data_3
        Me.data_4 = data_4
    End Sub


    Public Function CompareTo(ByVal obj As Object) As Integer _
      Implements IComparable.CompareTo
        Dim v_schlüssel As Long
        Dim c_schlüssel As Long

        Dim compareBlock As class_statics_imRam = DirectCast(obj, class_statics_imRam)
        v_schlüssel = block * 1000 * 1000L
        c_schlüssel = compareBlock.block * 1000 * 1000L
        ' For example, block 3, data_3 = 2, data_4 = 1 and data_5 = 5 gives 3,000,000 + 9005 =
        ' 3,009,005.
        v_schlüssel = v_schlüssel + ((data_3 + data_4 * 7) * 1000 + data_5)
        c_schlüssel = c_schlüssel + ((compareBlock.data_3 + compareBlock.data_4 * 7) * 1000 + compareBlock.data_5)

        If v_schlüssel < c_schlüssel Then
            Return -1
        ElseIf v_schlüssel > c_schlüssel Then
            Return 1
        Else
            Return 0
        End If
    End Function 'CompareTo

    ''' <summary>
    ''' Throws InvalidCastException for any other type and NullReferenceException for Nothing, since
    ''' item is cast before any check.
    ''' </summary>
    Public Overrides Function Equals(ByVal item As Object) As Boolean
        If DirectCast(item, class_statics_imRam).block = block Then
            If DirectCast(item, class_statics_imRam).data_3 = data_3 Then
                If DirectCast(item, class_statics_imRam).data_4 = data_4 Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    Public Function isBlock(ByVal CompareBlock As Integer) As Boolean
        If block = CompareBlock Then Return True

        Return False
    End Function

End Class
