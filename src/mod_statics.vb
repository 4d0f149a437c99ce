' Keeps a map's static items as a list of seven-byte records, each tagged with the block it
' belongs to, and moves them between that list and a flat data file. load_statics reads the
' records using the per-block start and length values from a separately loaded index. The delete,
' lookup and add functions change or query the list in memory. build_statics then flattens the
' list into bytes, and write_statics saves those bytes. The delete and add functions change the
' list they are given and return that same list rather than a copy.
Option Compare Text
Imports System.IO
Module mod_statics


    Function delete_statics(ByVal block As Integer, ByVal offset_x As Integer, ByVal offset_y As Integer, ByVal statics As List(Of class_statics_imRam)) As List(Of class_statics_imRam)
        ' Matches on the block number and both in-block offsets but ignores data_5, so every entry
        ' stacked on that cell is removed, whatever its height.
        statics.RemoveAll(Function(ByVal class_statics_imRam As class_statics_imRam) (class_statics_imRam.block = block And class_statics_imRam.data_3 = offset_x And class_statics_imRam.data_4 = offset_y))
        Return statics
    End Function

    Function delete_statics(ByVal pos_x_von As Integer, ByVal pos_y_von As Integer, ByVal pos_x_bis As Integer, ByVal pos_y_bis As Integer, ByVal statics As List(Of class_statics_imRam)) As List(Of class_statics_imRam)
        ' The rectangle is inclusive on all four sides. Each entry's absolute coordinates are
        ' rebuilt from its block and offsets, using the global map_hoehe.
        statics.RemoveAll(Function(ByVal class_statics_imRam As class_statics_imRam) (get_x(class_statics_imRam.block, class_statics_imRam.data_3, map_hoehe) >= pos_x_von And get_x(class_statics_imRam.block, class_statics_imRam.data_3, map_hoehe) <= pos_x_bis And get_y(class_statics_imRam.block, class_statics_imRam.data_4, map_hoehe) >= pos_y_von And get_y(class_statics_imRam.block, class_statics_imRam.data_4, map_hoehe) <= pos_y_bis))
        Return statics
    End Function

    Function delete_statics(ByVal karte_neu As Boolean(,), ByVal statics As List(Of class_statics_imRam)) As List(Of class_statics_imRam)
        ' Removes every entry whose cell is True in the mask. The mask must cover every absolute x
        ' and y that occurs in the list.
        statics.RemoveAll(Function(ByVal class_statics_imRam As class_statics_imRam) (karte_neu(get_x(class_statics_imRam.block, class_statics_imRam.data_3, map_hoehe), get_y(class_statics_imRam.block, class_statics_imRam.data_4, map_hoehe))))
        Return statics
    End Function

    Function is_statics(ByVal pos_x As Integer, ByVal pos_y As Integer, ByVal pos_z As Byte, ByVal statics As List(Of class_statics_imRam)) As Boolean
        ' Unlike the delete overloads, this also compares the height byte, so an entry on the same
        ' cell at another z does not count.
        Return statics.Exists(Function(ByVal class_statics_imRam As class_statics_imRam) (class_statics_imRam.block = get_block(pos_x, pos_y) And class_statics_imRam.data_3 = get_offset_x(pos_x, pos_y) And class_statics_imRam.data_4 = get_offset_y(pos_x, pos_y) And class_statics_imRam.data_5 = pos_z))
    End Function

    Function load_statics(ByVal pfad_static As String, ByVal staidx As Byte()) As List(Of class_statics_imRam)
        Dim FS As New FileStream(pfad_static, FileMode.Open, FileAccess.Read)
        Dim BR As New BinaryReader(FS)
        Dim pos As Integer
        Dim länge As Integer
        Dim start As Integer
        Dim statics As New List(Of class_statics_imRam)
        Dim byte_array As New List(Of Byte)

        BR.BaseStream.Position = 0
        ' The whole data file is read into memory once, and the index offsets below are then used
        ' directly as positions in this buffer.
        byte_array.AddRange(BR.ReadBytes(FS.Length))
        BR.Close()
        FS.Close()

        ' Each index entry describes one block, and the zero-based block number is i - 1.
        For i As Integer = 1 To staidx.Length / StaticBlocklänge
            länge = staidx_get_länge(i - 1, staidx)
            If länge > 0 Then
                start = staidx_get_start(i - 1, staidx)
                For x As Integer = 1 To länge / 7
                    ' Records are seven bytes long and packed back to back from the block's start.
                    ' For example, start 14 and length 21 give records at 14, 21 and 28.
                    pos = ((x - 1) * 7) + start
                    statics.Add(New class_statics_imRam(i - 1, byte_array(pos + 0), byte_array(pos + 1), byte_array(pos + 2), byte_array(pos + 3), byte_array(pos + 4), byte_array(pos + 5), byte_array(pos + 6)))
                Next
            End If
        Next
        Return statics
    End Function

    Function build_statics(ByVal statics As List(Of class_statics_imRam)) As Byte()
        Dim statics_byte As New List(Of Byte)
        ' Sorting fixes the byte order that build_staidx later turns into offsets. The index
        ' matches this file only if both walk the list in this same order.
        statics.Sort()
        For Each class_statics_imRam As class_statics_imRam In statics
            statics_byte.Add(class_statics_imRam.data_1)
            statics_byte.Add(class_statics_imRam.data_2)
            statics_byte.Add(class_statics_imRam.data_3)
            statics_byte.Add(class_statics_imRam.data_4)
            statics_byte.Add(class_statics_imRam.data_5)
            statics_byte.Add(class_statics_imRam.data_6)
            statics_byte.Add(class_statics_imRam.data_7)

        Next
        Return statics_byte.ToArray
    End Function

    Sub write_statics(ByVal pfad_statics As String, ByVal statics As Byte())
        ' FileMode.Create replaces any existing file, so the old contents are lost even if the new
        ' array is shorter.
        Dim FS As New FileStream(pfad_statics, FileMode.Create)
        Dim BW As New BinaryWriter(FS)
        BW.BaseStream.Position = 0
        BW.Write(statics)
        BW.Close()
        FS.Close()
    End Sub

    Function f_statics_add_static(ByVal TileID As Integer, ByVal pos_x As Integer, ByVal pos_y As Integer, ByVal pos_z As Integer, ByVal statics As List(Of class_statics_imRam)) As List(Of class_statics_imRam)
        '0         2                8            *8        *8         8         16       16
        'TileID 0, 0               \Blocki\  \Speicherzelle\ \Offset x\ \Offset y\   \Z\      -
        'TileID 0, Floor(block/8), block Mod 8, \Rest teile\ \Rest teile\ \pos_z\    0        0

        Dim block As Integer = get_block(pos_x, pos_y)
        Dim speicherzelle As Integer = get_speicherzelle(block, pos_x, pos_y)
        ' Because block * 64 is a multiple of 8, the remainder and quotient split the cell number.
        ' For example, speicherzelle = block * 64 + 19 gives data_3 = 3 and data_4 = 2.
        Dim data_3 As Byte = (speicherzelle Mod 8)
        Dim data_4 As Byte = Int(((speicherzelle - (block * 64)) / 8))
        Dim data_5_array As Byte() = BitConverter.GetBytes(pos_z)
        ' Only the first byte that BitConverter yields is kept, which is the low byte on a
        ' little-endian machine. Heights outside 0 to 255 therefore wrap.
        Dim data_5 As Byte = data_5_array(0)
        Dim TileID_array As Byte() = BitConverter.GetBytes(TileID)
        Dim data_1 As Byte = TileID_array(0)
        ' Only the first two bytes of the tile id are stored. The last two record bytes are
        ' written as 0.
        Dim data_2 As Byte = TileID_array(1)
        statics.Add(New class_statics_imRam(block, data_1, data_2, data_3, data_4, data_5, 0, 0))
        Return statics
    End Function

    ''' <summary>
    ''' The parameters are untyped, so the array access is late bound. The rectangle is cleared
    ''' inclusively, and the same array is returned.
    ''' </summary>
    Function delete_static_entrys(x_von, y_von, x_bis, y_bis, Karte_Küste_static_übersicht) As Boolean(,)
        For x As Integer = CInt(x_von) To CInt(x_bis)
            For y As Integer = CInt(y_von) To CInt(y_bis)
                Karte_Küste_static_übersicht(x, y) = False
            Next
        Next
        Return Karte_Küste_static_übersicht
    End Function

End Module
