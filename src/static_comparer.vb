Option Compare Text
Option Strict On
Option Explicit On

''' <summary>
''' Orders by block, then data_3, then data_4, comparing each directly rather than through the
''' weighted key in CompareTo. Entries that differ only in data_5 compare 0, so List.Sort does not
''' keep their relative order.
''' </summary>
Public Class static_comparer
    Implements System.Collections.Generic.IComparer(Of class_statics_imRam)

    Public Function Compare(ByVal x As class_statics_imRam, ByVal y As class_statics_imRam) As Integer Implements System.Collections.Generic.IComparer(Of class_statics_imRam).Compare
        If x.block.CompareTo(y.block) <> 0 Then
            ' if the blocks are inequal, use their comparsion as result
            Return x.block.CompareTo(y.block)
        Else
            ' compare the offsets if the blocks are equal
            If x.data_3.CompareTo(y.data_3) <> 0 Then
                ' if data_3 differs, use it as comparison result
                Return x.data_3.CompareTo(y.data_3)
            Else
                If x.data_4.CompareTo(y.data_4) <> 0 Then
                    ' if data_4 differs, use it
                    Return x.data_4.CompareTo(y.data_4)
                Else
                    ' otherwise, the offsets are equal
                    Return 0
                End If

            End If
        End If
    End Function

End Class
