' Exports a rectangle of the map, from x_von to x_bis and y_von to y_bis, into one text patch
' file, running on a BackgroundWorker. export_data reports 0 and 101, then calls export_karte and
' export_statics, then reports 5006. export_karte reads each cell's data from the map file and
' writes "<MAP>{...}" lines. export_statics loads the index and statics files, matches statics to
' each cell and writes "<STATIC>{...}" lines. Coordinates in both are relative to the rectangle's
' corner.
Option Compare Text
Imports System.IO
Module mod_export
    Public Sub export_data(ByVal sender As Object, ByVal pfad_karte As String, ByVal pfad_statics As String, ByVal pfad_staidx As String, ByVal pfad_export As String, ByVal x_von As Integer, ByVal x_bis As Integer, ByVal y_von As Integer, ByVal y_bis As Integer)
        Dim bw = CType(sender, System.ComponentModel.BackgroundWorker)
        bw.ReportProgress(0)
        bw.ReportProgress(101)
        ' Both exports append to pfad_export, so this order puts all map lines before all static
        ' lines.
        export_karte(sender, pfad_karte, pfad_export, x_von, x_bis, y_von, y_bis)
        export_statics(sender, pfad_statics, pfad_staidx, pfad_export, x_von, x_bis, y_von, y_bis)
        bw.ReportProgress(5006)

    End Sub
    Public Sub export_karte(ByVal sender As Object, ByVal pfad_karte As String, ByVal pfad_export As String, ByVal x_von As Integer, ByVal x_bis As Integer, ByVal y_von As Integer, ByVal y_bis As Integer)
        Dim block As Integer
        Dim block_abstand As Integer
        Dim x_block As List(Of String) = New List(Of String)
        Dim blocks As List(Of Integer) = New List(Of Integer)
        Dim block_data As String
        Dim stream_karte As FileStream
        Dim zelle, i As Integer
        Dim writer As StreamWriter
        Dim bw = CType(sender, System.ComponentModel.BackgroundWorker)
        bw.ReportProgress(5001)
        stream_karte = New FileStream(pfad_karte, FileMode.Open, FileAccess.Read)
        Dim reader As New BinaryReader(stream_karte)

        For x = x_von To x_bis
            For y = y_von To y_bis
                block = get_block(x, y)
                zelle = get_zelle(x, y)
                ' Byte position of the cell's block in the map file, e.g. block 3 starts at 3 *
                ' blocklänge.
                block_abstand = CInt(block * blocklänge)
                block_data = datei_get_data_cell(reader, block_abstand, zelle)
                ' Relative coordinates, e.g. x = 105 with x_von = 100 gives 5.
                block_data = (x - x_von) & "#" & (y - y_von) & "#" & block_data
                block_data = "<MAP>{" & block_data & "}"
                x_block.Add(block_data)
            Next
            ' Halving keeps the map export in the lower half of the progress range; export_statics
            ' adds 50 for the upper half.
            bw.ReportProgress(prozent(x, x_bis) / 2)
        Next

        ' Append mode keeps what is already in the export file; the lines are only written after
        ' the whole rectangle is read.
        writer = New StreamWriter(pfad_export, True)
        datei_schreibe_patchdaten(writer, x_block)
        reader.Close()
        stream_karte.Close()
        writer.Close()

        bw.ReportProgress(5002)
    End Sub
    Public Sub export_statics(ByVal sender As Object, ByVal pfad_statics As String, ByVal pfad_staidx As String, ByVal pfad_export As String, ByVal x_von As Integer, ByVal x_bis As Integer, ByVal y_von As Integer, ByVal y_bis As Integer)
        Dim x_block As List(Of String) = New List(Of String)
        Dim statics As List(Of class_statics_imRam)
        Dim statics_in_zelle As List(Of class_statics_imRam)
        Dim statics_aktuell As class_statics_imRam
        Dim i, komma, x, y, block, abst_x, abst_y, prozent_alt, prozent_neu As Integer
        Dim pos_x, pos_y As Integer
        Dim writer As StreamWriter
        Dim idx_aktuell As Integer
        Dim bw = CType(sender, System.ComponentModel.BackgroundWorker)
        Dim statidx() As Byte

        bw.ReportProgress(5003)
        statidx = mod_statidx.load_staidx(pfad_staidx)
        ' All statics are held in memory once and filtered per cell below.
        statics = mod_statics.load_statics(pfad_statics, statidx)

        bw.ReportProgress(5004)
        For x = x_von To x_bis
            For y = y_von To y_bis
                block = get_block(x, y)
                abst_x = get_offset_x(x, y)
                abst_y = get_offset_y(x, y)

                ' Each cell scans the whole statics list for entries in the same block with
                ' matching in-block offsets.
                statics_in_zelle = statics.FindAll(Function(a As class_statics_imRam) a.block = block And a.data_3 = abst_x And a.data_4 = abst_y)

                For Each statics_aktuell In statics_in_zelle
                    pos_x = get_x(block, statics_aktuell.data_3, map_hoehe) - x_von
                    pos_y = get_y(block, statics_aktuell.data_4, map_hoehe) - y_von
                    ' The first field of each static line is always written as 0.
                    i = 0
                    x_block.Add("<STATIC>{" & i & "#" & statics_aktuell.data_1 & "#" & statics_aktuell.data_2 & "#" & pos_x & "#" & pos_y & "#" & statics_aktuell.data_5 & "#" & statics_aktuell.data_6 & "#" & statics_aktuell.data_7 & "}")

                Next statics_aktuell

                prozent_neu = prozent(y, y_bis)
                If prozent_alt < prozent_neu Then
                    ' Per-row progress is reported offset by 1000, and only when the value rises;
                    ' prozent_alt is reset for each column.
                    bw.ReportProgress(prozent_neu + 1000)
                    prozent_alt = prozent_neu
                End If
            Next
            prozent_neu = prozent(x, x_bis)
            ' idx_aktuell holds the last column percentage reported, so repeats are skipped.
            If idx_aktuell < prozent_neu Then
                bw.ReportProgress((prozent_neu / 2) + 50)
                idx_aktuell = prozent_neu
            End If
            prozent_alt = 0
        Next
        writer = New StreamWriter(pfad_export, True)
        datei_schreibe_patchdaten(writer, x_block)
        writer.Close()
        bw.ReportProgress(5005)
    End Sub

End Module
