' Builds and reads the index that tells, for each map block, where its static records start in the
' data file and how many bytes they take. build_staidx derives the entries from the in-memory
' list, and write_staidx saves them. load_staidx reads them back. staidx_get_start and
' staidx_get_länge decode one block's entry for load_statics.
Option Compare Text
Imports System.IO
Module mod_statidx
    Function load_staidx(ByVal pfad_staidx As String) As Byte()
        Dim FS_IN As New FileStream(pfad_staidx, FileMode.Open, FileAccess.Read)
        Dim BR As New BinaryReader(FS_IN)
        Dim byte_array_staidx As New List(Of Byte)

        BR.BaseStream.Position = 0
        ' Only the size expected from the global map dimensions is read. A shorter file yields a
        ' shorter array, and any extra bytes are ignored.
        byte_array_staidx.AddRange(BR.ReadBytes(map_breite * map_hoehe * StaticBlocklänge))
        BR.Close()
        FS_IN.Close()

        Return byte_array_staidx.ToArray
    End Function

    Function build_staidx(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal statics_imRam As List(Of class_statics_imRam), ByVal map_breite As Integer, ByVal map_hoehe As Integer) As Byte()
        Dim statics_aktueller_block As Integer = 0
        Dim statics_vorheriger_block As Integer = 0
        Dim position_start As Integer = 0
        Dim position_länge As Integer = 0
        Dim erster_durchlauf As Boolean = True
        ' The array starts out all zero, so blocks without statics keep zero entries.
        ' staidx_get_start treats such an entry's start as unset.
        Dim staidx(map_breite * map_hoehe * StaticBlocklänge - 1) As Byte

        ' Progress is reported as 99 at first, then as a percentage offset by 1001 for each entry.
        worker.ReportProgress(99)
        For Each class_statics_imRam As class_statics_imRam In statics_imRam
            statics_aktueller_block = class_statics_imRam.block
            'beim ersten durchlauf der Schleife werden die Variablen auf passende Werte gesetzt, sonst würde der IF block 2mal ausgeführt werden
            If erster_durchlauf Then
                statics_vorheriger_block = statics_aktueller_block
                erster_durchlauf = False
            End If

            ' An entry is written only when the block number changes. Entries of one block must
            ' therefore be adjacent in the list, or the later run overwrites the earlier one's
            ' entry.
            If Not statics_vorheriger_block = statics_aktueller_block Then
                staidx_setze_eintrag(staidx, statics_vorheriger_block, position_start, position_länge)

                ' Starts accumulate the previous lengths, so the offsets are contiguous. For
                ' example, blocks 3, 3, 5 give block 3 start 0 length 14, and block 5 start 14
                ' length 7.
                position_start += position_länge
                position_länge = 0
                statics_vorheriger_block = statics_aktueller_block
            End If
            'length of entrys is always 7
            position_länge += 7
            worker.ReportProgress((prozent((position_start / 7), statics_imRam.Count)) + 1001)
        Next
        'for last block - must be set manualy
        staidx_setze_eintrag(staidx, statics_aktueller_block, position_start, position_länge)

        Return staidx
    End Function


    ' Writes a block's 12-byte entry: the start, then the length twice.
    Private Sub staidx_setze_eintrag(ByVal staidx As Byte(), ByVal block As Integer, ByVal position_start As Integer, ByVal position_länge As Integer)
        ' Entries are laid out in block order, StaticBlocklänge bytes apart.
        Dim spos As Integer = block * StaticBlocklänge
        Dim position_start_byte As Byte() = BitConverter.GetBytes(position_start)
        Dim position_laenge_byte As Byte() = BitConverter.GetBytes(position_länge)

        staidx(spos + 0) = position_start_byte(0)
        staidx(spos + 1) = position_start_byte(1)
        staidx(spos + 2) = position_start_byte(2)
        staidx(spos + 3) = position_start_byte(3)

        staidx(spos + 4) = position_laenge_byte(0)
        staidx(spos + 5) = position_laenge_byte(1)
        staidx(spos + 6) = position_laenge_byte(2)
        staidx(spos + 7) = position_laenge_byte(3)

        ' staidx_get_länge reads only bytes 4 to 7, so this third copy is written but never read
        ' here.
        staidx(spos + 8) = position_laenge_byte(0)
        staidx(spos + 9) = position_laenge_byte(1)
        staidx(spos + 10) = position_laenge_byte(2)
        staidx(spos + 11) = position_laenge_byte(3)
    End Sub

    Sub write_staidx(ByVal pfad_staidx As String, ByVal staidx As Byte())
        ' FileMode.Create overwrites any existing index file.
        Dim FS_OUT As New FileStream(pfad_staidx, FileMode.Create)
        Dim BW As New BinaryWriter(FS_OUT)
        BW.BaseStream.Position = 0
        BW.Write(staidx)
        BW.Close()
        FS_OUT.Close()
    End Sub

    Function staidx_get_start(ByVal block As Integer, ByVal staidx As Byte()) As Integer
        Dim pos As Integer
        Dim data_0, data_1, data_2, data_3 As Byte
        Dim re As Integer = 0

        If block = 0 Then
            ' Block 0 always starts at the beginning of the data file, and it also ends the walk
            ' below.
            Return 0
        End If

        ' An entry whose start is all 255 or all zero is treated as unset and continues where the
        ' previous block ended. The loop walks back towards block 0 and adds up the lengths on the
        ' way, so a long run of unset entries does not nest one call per block.
        Do
            pos = (block * StaticBlocklänge) + 0
            data_0 = staidx(pos + 0)
            data_1 = staidx(pos + 1)
            data_2 = staidx(pos + 2)
            data_3 = staidx(pos + 3)
            If (data_0 = 255 And data_1 = 255 And data_2 = 255 And data_3 = 255) Or (data_0 = 0 And data_1 = 0 And data_2 = 0 And data_3 = 0) Then
                block -= 1
                re += staidx_get_länge(block, staidx)
            Else
                ' For example, if block 5's start is unset and block 4 has start 100 and length
                ' 14, block 5 gets 114.
                Return re + byte_to_integer(data_0, data_1, data_2, data_3)
            End If
        Loop Until block = 0
        ' This is reached only when every entry from the requested block down to block 1 is unset.
        ' The result is then the sum of the lengths of the lower blocks, counted from offset 0.
        Return re
    End Function

    ''' <summary>
    ''' No return type is declared, so the value comes back as Object. Callers rely on implicit
    ''' conversion.
    ''' </summary>
    Function staidx_get_länge(ByVal block As Integer, ByVal staidx As Byte())
        Dim pos As Integer
        Dim data_0 As Byte
        Dim data_1 As Byte
        Dim data_2 As Byte
        Dim data_3 As Byte
        pos = (block * StaticBlocklänge) + 4
        data_0 = staidx(pos + 0)
        data_1 = staidx(pos + 1)
        data_2 = staidx(pos + 2)
        data_3 = staidx(pos + 3)

        ' A length of all 255 bytes is read as 0, so load_statics skips that block and
        ' staidx_get_start adds nothing for it.
        If data_0 = 255 And data_1 = 255 And data_2 = 255 And data_3 = 255 Then
            Return 0
        Else
            Return byte_to_integer(data_0, data_1, data_2, data_3)
        End If
    End Function
End Module
