Module read_bmp
    Function BMP_STARTBYTE(ByVal reader As System.IO.BinaryReader) As Integer
        Dim startbyte As Integer
        Dim temp As Byte()

        ' Offset 10 holds the 4-byte start of the pixel data, counted from the beginning of the
        ' file.
        reader.BaseStream.Position = 10
        temp = reader.ReadBytes(4)
        startbyte = byte_to_integer(temp(0), temp(1), temp(2), temp(3))

        BMP_STARTBYTE = startbyte
    End Function

    Function BMP_BILDHÖHE(ByVal reader As System.IO.BinaryReader) As Integer
        Dim bildhöhe As Integer
        Dim temp As Byte()

        reader.BaseStream.Position = 22
        temp = reader.ReadBytes(4)
        bildhöhe = byte_to_integer(temp(0), temp(1), temp(2), temp(3))

        BMP_BILDHÖHE = bildhöhe
    End Function

    Function BMP_BILDBREITE(ByVal reader As System.IO.BinaryReader) As Integer
        Dim bildbreite As Integer
        Dim temp As Byte()

        ' Width sits at offset 18, before the height at 22.
        reader.BaseStream.Position = 18
        temp = reader.ReadBytes(4)
        bildbreite = byte_to_integer(temp(0), temp(1), temp(2), temp(3))

        BMP_BILDBREITE = bildbreite
    End Function

    Function BMP_BILDBYTES(ByVal reader As System.IO.BinaryReader) As Integer
        Dim bildbytes As Integer
        Dim temp As Byte()

        ' Image size may be 0 for uncompressed bitmaps.
        reader.BaseStream.Position = 34
        temp = reader.ReadBytes(4)
        bildbytes = byte_to_integer(temp(0), temp(1), temp(2), temp(3))

        BMP_BILDBYTES = bildbytes
    End Function

    'pos = Position des Pixels an der Koordinate x,y "um den Response möglichst klein zu halten" (Position muss in schritten von 3 übergeben werden)
    'rgb = 0 für B; 1 für G; 2 für R
    'Response ist ein Wert zwischen 0 und 255
    Function BMP_GET_PIXEL(ByVal reader As System.IO.BinaryReader, ByVal pos As Integer, ByVal rgb As Integer) As Integer
        Dim gr As Byte()
        ' Blue comes first, so rgb 0..2 gives B, G, R.
        reader.BaseStream.Position = pos + rgb
        ' Past the end of the stream this returns an empty array and gr(0) throws.
        gr = reader.ReadBytes(1)
        BMP_GET_PIXEL = gr(0)
    End Function

    ' liest den Header und überspringt so die ersten 54 Bytes
    Sub BMP_HEADER(ByVal reader As System.IO.BinaryReader)
        Dim header As Byte()
        reader.BaseStream.Position = 0
        ' 54 is the 14-byte file header plus the 40-byte info header.
        header = reader.ReadBytes(54)
    End Sub
End Module
