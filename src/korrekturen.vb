' Defines a value-type record of a block number and seven bytes that sorts by block alone. A
' module goes with it, whose two procedures take either a background worker or a block number with
' a list of these records.
Option Compare Text


Structure class_korrekts
    Implements IComparable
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

    Public block As Integer
    Public data_1 As Byte
    Public data_2 As Byte
    Public data_3 As Byte
    Public data_4 As Byte
    Public data_5 As Byte
    Public data_6 As Byte
    Public data_7 As Byte


    Public Function CompareTo(ByVal obj As Object) As Integer _
        Implements System.IComparable.CompareTo

        Dim korrekto As class_korrekts = DirectCast(obj, class_korrekts)

        ' Records in the same block compare as 0 whatever their bytes, so a sort leaves their
        ' relative order unspecified.
        If block < korrekto.block Then
            Return -1
        ElseIf block > korrekto.block Then
            Return 1
        Else
            Return 0
        End If

    End Function 'CompareTo

End Structure

Module korrekturen

    Public Sub korrekturliste_abarbeiten(ByVal worker As System.ComponentModel.BackgroundWorker)

    End Sub

    ''' <summary>
    ''' The block arrives separately from the list, whose elements also carry their own block field.
    ''' </summary>
    Public Sub korrekturen_durchführen(ByVal block As Integer, ByVal korrekturen As List(Of class_korrekts))

    End Sub

End Module
