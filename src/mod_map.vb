''' <summary>
''' Gives raw access to map bytes: load_karte returns a whole file as an array, and the two cell
''' helpers address one cell of the block starting at adresse_block. That cell's three bytes sit at
''' zelle*3+4, after the block's first four bytes, so cell 9 uses offsets 31 to 33.
''' </summary>
Module mod_map
    Function load_karte(ByVal pfad_karte As String) As Byte()
        Dim datei_streamer As New System.IO.FileStream(pfad_karte, IO.FileMode.Open, IO.FileAccess.Read)
        Dim datei_leser As New System.IO.BinaryReader(datei_streamer)
        Dim inhalt As New List(Of Byte)
        datei_leser.BaseStream.Position = 0
        inhalt.AddRange(datei_leser.ReadBytes(datei_streamer.Length))
        datei_leser.Close()
        datei_streamer.Close()
        Return inhalt.ToArray()
    End Function

    Function datei_get_data_cell(ByVal reader As IO.BinaryReader, ByVal adresse_block As Integer, ByVal zelle As Integer) As String
        reader.BaseStream.Position = adresse_block
        Dim block_data As Byte() = reader.ReadBytes(blocklänge)
        Dim result As String
        Dim pos_in_block As Integer = zelle * 3 + 4
        ' Returns the bytes as decimals joined by #, for example "3#0#5"; datei_write_data writes
        ' the same three positions in the same order.
        result = block_data(pos_in_block).ToString & "#" & block_data(pos_in_block + 1).ToString & "#" & block_data(pos_in_block + 2).ToString
        datei_get_data_cell = result
    End Function

    Sub datei_write_data(ByVal writer As IO.BinaryWriter, ByVal adresse_block As Integer, ByVal zelle As Integer, ByVal data_1 As Byte, data_2 As Byte, data_3 As Byte)
        writer.BaseStream.Position = adresse_block
        Dim pos_in_block As Integer = zelle * 3 + 4
        writer.BaseStream.Position += pos_in_block
        writer.Write(data_1)
        writer.Write(data_2)
        writer.Write(data_3)
    End Sub
End Module
