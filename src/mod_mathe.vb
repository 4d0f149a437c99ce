''' <summary>
''' Converts between cell coordinates, 8x8 blocks and indexes, and adds small helpers for progress,
''' colours and pixel offsets. Blocks are numbered column by column, so block = (x\8)*map_hoehe +
''' y\8, which get_x and get_y invert from the in-block offsets.
''' </summary>
Module mod_mathe
    Function get_block(ByVal pos_x As Integer, ByVal pos_y As Integer)
        Dim geteiltesX As Integer = Int(pos_x / 8)
        Dim geteiltesY As Integer = Int(pos_y / 8)
        ' With map_hoehe 512, x 20 and y 35 give 2*512+4 = 1028, and get_x(1028, 4, 512) returns
        ' 20.
        Return geteiltesX * map_hoehe + geteiltesY
    End Function

    Function get_zelle(ByVal pos_x As Integer, ByVal pos_y As Integer)
        ' Cells are counted row by row inside the block: x 20, y 35 gives 4 + 3*8 = 28.
        Return (pos_x Mod 8) + (pos_y Mod 8) * 8
    End Function

    Function get_offset_x(ByVal pos_x As Integer, ByVal pos_y As Integer) As Integer
        Dim block As Integer = get_block(pos_x, pos_y)
        Dim speicherzelle As Integer = get_speicherzelle(block, pos_x, pos_y)
        ' For non-negative coordinates this is x mod 8, and get_offset_y likewise gives y mod 8.
        Return speicherzelle Mod 8
    End Function

    Function get_offset_y(ByVal pos_x As Integer, ByVal pos_y As Integer) As Integer
        Dim block As Integer = get_block(pos_x, pos_y)
        Dim speicherzelle As Integer = get_speicherzelle(block, pos_x, pos_y)
        Return Int((speicherzelle - (block * 64)) / 8)
    End Function

    Function get_x(ByVal block As Integer, ByVal offset_x As Integer, ByVal map_hoehe As Integer) As Integer
        Return Int(block / map_hoehe) * 8 + offset_x
    End Function

    Function get_y(ByVal block As Integer, ByVal offset_y As Integer, ByVal map_hoehe As Integer) As Integer
        Return (block Mod map_hoehe) * 8 + offset_y
    End Function

    Function get_speicherzelle(ByVal block As Integer, ByVal pos_x As Integer, ByVal pos_y As Integer)
        Return (block * 64) + (pos_x Mod 8) + (pos_y Mod 8) * 8
    End Function

    Function prozent(ByVal zahl As Integer, ByVal basis As Integer)
        ' Floating division is floored and then clamped to 0..100, so 1 of 3 gives 33.
        Dim ergebniss As Integer = Int(zahl / basis * 100)
        If ergebniss < 0 Then
            ergebniss = 0
        ElseIf ergebniss > 100 Then
            ergebniss = 100
        End If
        Return ergebniss
    End Function

    Function rgb_to_int(ByVal farbe_r As Integer, ByVal farbe_g As Integer, ByVal farbe_b As Integer) As Integer
        Dim string_r As String = farbe_r.ToString("X")
        Dim string_g As String = farbe_g.ToString("X")
        Dim string_b As String = farbe_b.ToString("X")
        Dim hex_string As String

        If string_r.Length < 2 Then
            string_r = "0" & string_r
        End If
        If string_g.Length < 2 Then
            string_g = "0" & string_g
        End If
        If string_b.Length < 2 Then
            string_b = "0" & string_b
        End If
        hex_string = string_r & string_g & string_b
        ' The "&H" text converts to the Integer result, so 255, 128, 0 gives 16744448.
        Return "&H" & hex_string
    End Function

    Function f_get_x_zu_pixel(ByVal pixel As Integer)
        ' Assumes three bytes per pixel and rows map_breite*8 wide. With rows 100 wide, offset 753
        ' gives x 51, and f_get_y_zu_pixel gives 2.
        Return (pixel / 3) Mod (map_breite * 8)
    End Function

    Function f_get_y_zu_pixel(ByVal pixel As Integer)
        Return Int(pixel / 3 / (map_breite * 8))
    End Function
End Module
