' Merges a text export into the map and object files. import loads the map, index and object
' files, then import_mod_map writes each <MAP> cell and records the largest shifted coordinates.
' The optional d_statics clearing then removes objects around that area, and import_mod_statics
' adds each <STATIC> object to the same list. Both readers shift positions by x_von and y_von,
' skip anything outside map_breite*8 by map_hoehe*8, and apply replacement tables from the config
' folder. All three files are written back at the end of import, from the in-memory copies.
Option Compare Text

Module mod_import
    Sub import(ByVal sender As Object, ByVal pfad_map As String, pfad_statics As String, pfad_staidx As String, ByVal pfad_input As String, ByVal x_von As Integer, ByVal y_von As Integer, Optional ByVal pfad_ordner_config As String = "", Optional ByVal d_statics As Boolean = False, Optional ByVal AutoÜbergänge As Boolean = False)
        Dim worker As ComponentModel.BackgroundWorker = sender
        worker.ReportProgress(1001) 'auf infinite Progressbar umschalten!
        worker.ReportProgress(0)
        Dim karte As Byte() = load_karte(pfad_map)
        ' Read before the objects because load_statics takes these index bytes.
        Dim statidx As Byte() = load_staidx(pfad_staidx)
        Dim statics As List(Of class_statics_imRam) = load_statics(pfad_statics, statidx)
        ' VB array bounds are inclusive, so this holds map_breite*8+1 by map_hoehe*8+1 entries,
        ' one more than the map in each direction. A True entry stops a cell rule from adding its
        ' object at that cell.
        Dim karte_küste_static_übersicht(map_breite * 8, map_hoehe * 8) As Boolean
        Dim x_bis As Integer
        Dim y_bis As Integer
        ' x_bis and y_bis come back as the largest in-map coordinates seen among the <MAP> lines.
        ' Both start at 0.
        ' Objects that cell rules add are held apart until the clearing is done, so it cannot
        ' remove them either.
        Dim regel_statics As New List(Of class_statics_imRam)
        ' The map array is edited in place and returned. With d_statics set, objects on each
        ' in-map cell of the input are already removed here, one cell at a time, before the wider
        ' clearing below.
        karte = import_map(sender, pfad_input, x_von, y_von, karte, statics, regel_statics, karte_küste_static_übersicht, x_bis, y_bis, pfad_ordner_config, d_statics)
        If d_statics = True Then
            ' Clears one cell beyond the imported area on every side that has one, together with
            ' the matching overview entries; at the map's west and north edges the zone starts at 0.
            delete_statics(x_von - 1, y_von - 1, x_bis + 1, y_bis + 1, statics)
            karte_küste_static_übersicht = delete_static_entrys(Math.Max(x_von - 1, 0), Math.Max(y_von - 1, 0), x_bis + 1, y_bis + 1, karte_küste_static_übersicht)
        End If
        statics.AddRange(regel_statics)
        statics = import_statics(sender, pfad_input, x_von, y_von, statics, karte_küste_static_übersicht, pfad_ordner_config, d_statics)

        If AutoÜbergänge = True Then
            ' Runs on the finished map and object list, so transitions see both the <MAP> cells
            ' and every added object.
            bmp_to_map_erzeuge_übergänge(sender, karte, statics, karte_küste_static_übersicht, pfad_ordner_config, Nothing)
        End If

        ' The index is built from the same final list as the object file, together with the map
        ' size in blocks.
        write(pfad_map, karte)
        write(pfad_statics, build_statics(statics))
        write(pfad_staidx, build_staidx(sender, statics, map_breite, map_hoehe))
        worker.ReportProgress(1100) 'auf Determinate Progress umschalten
        worker.ReportProgress(100)
    End Sub

    Function import_map(ByVal sender As Object, ByVal pfad_input As String, ByVal x_von As Integer, ByVal y_von As Integer, ByVal Karte() As Byte, ByRef statics As List(Of class_statics_imRam), ByVal regel_statics As List(Of class_statics_imRam), ByRef karte_küste_static_übersicht As Boolean(,), ByRef x_bis As Integer, ByRef y_bis As Integer, Optional ByVal pfad_ordner_config As String = "", Optional ByVal d_statics As Boolean = False) As Byte()
        ' Karte is ByVal, but arrays are references, so the callee's writes already reach the
        ' caller's bytes; the assignment only keeps the returned array.
        Karte = import_mod_map(sender, Karte, statics, regel_statics, karte_küste_static_übersicht, pfad_input, x_von, y_von, x_bis, y_bis, pfad_ordner_config, d_statics)
        Return Karte
    End Function

    Function import_statics(ByVal sender As Object, ByVal pfad_input As String, ByVal x_von As Integer, ByVal y_von As Integer, ByRef statics As List(Of class_statics_imRam), ByRef karte_küste_static_übersicht As Boolean(,), Optional ByVal pfad_ordner_config As String = "", Optional ByVal d_statics As Boolean = False) As List(Of class_statics_imRam)
        statics = import_mod_statics(sender, statics, karte_küste_static_übersicht, pfad_input, x_von, y_von, pfad_ordner_config, d_statics)
        Return statics
    End Function

    ''' <summary>
    ''' Reads each "&lt;MAP&gt;{x#y#id1#id2#z}" line, shifts it by x_von/y_von and writes it into
    ''' the map bytes. Replacement rules come from the config folder; without one the tables stay
    ''' empty. Objects that a rule adds go into regel_statics, not into statics.
    ''' </summary>
    Function import_mod_map(ByVal sender As Object, ByVal karte() As Byte, ByRef statics As List(Of class_statics_imRam), ByVal regel_statics As List(Of class_statics_imRam), ByRef karte_küste_static_übersicht As Boolean(,), ByVal pfad_input As String, ByVal x_von As Integer, ByVal y_von As Integer, ByRef x_bis As Integer, ByRef y_bis As Integer, ByVal pfad_ordner_config As String, Optional ByVal d_statics As Boolean = False) As Byte()
        Dim gelesene_zeilen As Integer = 0
        ' Used only as the divisor for progress. prozent clamps the result to 0..100, so a count
        ' that differs from the lines read only skews the bar.
        Dim dateilänge As Integer = import_ermittel_dateilänge(pfad_input)
        ' The bounds are inclusive, so the tables hold 4097 and 16383 entries, and they stay empty
        ' without a config folder. The map reader looks ids up in ersatz_id, and the object reader
        ' uses ersatz_tile.
        Dim ersatz_id(4096) As String
        Dim ersatz_tile(16382) As String
        If Not String.IsNullOrEmpty(pfad_ordner_config) Then
            import_map_ersatz_config(pfad_ordner_config, ersatz_id, ersatz_tile)
        End If

        Using leseobjekt_karte_map As New IO.StreamReader(pfad_input)
            Dim input As New ArrayList
            Dim ausgabe() As Byte
            Dim id_byte_1 As Byte
            Dim id_byte_2 As Byte
            Dim z_pos_block As Byte
            Dim z_pos_zelle As Integer
            Dim id_int As Int16
            Dim auslesen As String
            Dim eingabe As Array
            Dim längen As Integer
            Dim höhen As Integer
            Dim pos As Integer
            Dim z_alt As Integer
            Dim prozent_z As Integer = 0
            Dim worker As ComponentModel.BackgroundWorker = sender
            auslesen = leseobjekt_karte_map.ReadLine
            Dim i As Integer = 0
            Do While auslesen IsNot Nothing
                ' Only lines starting with <MAP>, in any letter case, are parsed, but every line
                ' counts toward progress.
                If StrComp(Left(auslesen, 5), "<MAP>", vbTextCompare) = 0 Then
                    auslesen = Replace(auslesen, "{", "")
                    auslesen = Replace(auslesen, "}", "")
                    auslesen = Replace(auslesen, "<MAP>", "")
                    ' Example: "<MAP>{12#7#3#0#5}" becomes "12#7#3#0#5", giving x 12, y 7, id
                    ' bytes 3 and 0, and height 5.
                    eingabe = Split(auslesen, "#")
                    ' Fewer than five fields, or text that does not convert to its target type
                    ' (such as an id byte above 255), throws out of this function. Fields after
                    ' the fifth are ignored.
                    If Len(auslesen) > 1 Then
                        längen = eingabe(0)
                        höhen = eingabe(1)
                        id_byte_1 = eingabe(2)
                        id_byte_2 = eingabe(3)
                        z_pos_block = eingabe(4)
                        ' With x_von 100 and y_von 50, the example lands at 112, 57. A result
                        ' outside 0..map_breite*8-1 or 0..map_hoehe*8-1 skips the line.
                        längen = längen + x_von
                        höhen = höhen + y_von
                        If (längen < map_breite * 8 And höhen < map_hoehe * 8) And längen >= 0 And höhen >= 0 Then  'ACHTUNG: Es muss beachtet werden dass die Sichtbereichsgrenzen über den dargestellten Bereich hinausgehen können! 
                            If längen > x_bis Then x_bis = längen
                            If höhen > y_bis Then y_bis = höhen
                            Dim [static] As Integer
                            ' pos addresses the cell's three bytes: the id at pos and pos+1, and
                            ' the height at pos+2.
                            pos = f_map_get_index(längen, höhen)
                            ' z_pos_zelle and [static] are read after this call as the rule's
                            ' height and object. The result picks the case: -1 leaves the cell's
                            ' bytes as they are, 0 writes the line's own values, and any other
                            ' value, negatives included, is written as the new id.
                            id_int = get_ersatz_id(ersatz_id, byte_to_integer(id_byte_1, id_byte_2), z_pos_zelle, [static])
                            If id_int <> -1 And id_int <> 0 Then
                                ' The bytes come out little-endian, so ausgabe(0) is the low byte:
                                ' id 1000 gives 232, then 3.
                                ausgabe = BitConverter.GetBytes(id_int)
                                id_byte_1 = ausgabe(0)
                                id_byte_2 = ausgabe(1)
                                ' A rule height of -999 or less keeps the line's height. Otherwise
                                ' the low byte of z_pos_zelle is stored, so -5 becomes 251.
                                If z_pos_zelle > (-999) Then
                                    ' This is the cell's height before the overwrite, and it
                                    ' becomes the height of the rule's object.
                                    z_alt = karte(pos + 2)
                                    ausgabe = BitConverter.GetBytes(z_pos_zelle)
                                    z_pos_block = ausgabe(0)
                                End If
                                If [static] > 0 Then
                                    If karte_küste_static_übersicht(längen, höhen) = False Then
                                        f_statics_add_static([static], längen, höhen, z_alt, regel_statics)
                                    End If
                                End If
                            End If
                            ' Also runs for 0, so a rule result of 0 still writes the line's own
                            ' id and height.
                            If id_int <> -1 Then
                                Karte(pos) = id_byte_1
                                Karte(pos + 1) = id_byte_2
                                Karte(pos + 2) = z_pos_block
                            End If

                            ' Runs for every in-map line, even when the rule returned -1 and the
                            ' cell's bytes were left unchanged.
                            If d_statics = True Then
                                Dim block As Integer = get_block(längen, höhen)
                                ' For in-map cells these are x mod 8 and y mod 8, so they fit in a
                                ' Byte.
                                Dim offset_x_l As Byte = get_offset_x(längen, höhen)
                                Dim offset_y_l As Byte = get_offset_y(längen, höhen)
                                statics = delete_statics(block, offset_x_l, offset_y_l, statics)
                            End If

                        End If
                    End If
                End If
                gelesene_zeilen += 1
                ' Reports only when the whole percentage rises, so even a long file sends at most
                ' 100 updates.
                If prozent(gelesene_zeilen, dateilänge) > prozent_z Then
                    prozent_z = prozent(gelesene_zeilen, dateilänge)
                    worker.ReportProgress(prozent_z)
                End If
                auslesen = leseobjekt_karte_map.ReadLine
            Loop
        End Using
        Return Karte
    End Function

    Function import_mod_statics(ByVal sender As Object, ByRef statics As List(Of class_statics_imRam), ByRef karte_küste_static_übersicht As Boolean(,), ByVal pfad_input As String, ByVal x_von As Integer, ByVal y_von As Integer, ByVal pfad_ordner_config As String, Optional ByVal d_statics As Boolean = False) As List(Of class_statics_imRam)
        Dim gelesene_zeilen As Integer = 0
        Dim dateilänge As Integer = import_ermittel_dateilänge(pfad_input)
        Dim ersatz_id(4096) As String
        Dim ersatz_tile(16382) As String
        If Not String.IsNullOrEmpty(pfad_ordner_config) Then
            import_map_ersatz_config(pfad_ordner_config, ersatz_id, ersatz_tile)
        End If

        Using leseobjekt_karte_static As New IO.StreamReader(pfad_input)
            Dim input As New ArrayList
            Dim identifier As Integer
            Dim id_byte_1 As Byte
            Dim id_byte_2 As Byte
            Dim ausgabe() As Byte
            Dim id_int As Int16
            Dim z_pos_block As Integer
            Dim z_pos_zelle As Integer
            Dim zusatz_1 As Byte
            Dim zusatz_2 As Byte
            Dim auslesen As String
            Dim eingabe As Array
            Dim längen As Integer
            Dim höhen As Integer
            Dim block As Integer
            Dim static_nr As Integer
            Dim [static] As Integer
            Dim worker As ComponentModel.BackgroundWorker = sender
            auslesen = leseobjekt_karte_static.ReadLine
            Dim i As Integer = 0
            Do While auslesen IsNot Nothing
                ' Parsed the same way as <MAP> lines. After the braces and tag are removed, the
                ' fields are: 0 identifier, 1 and 2 id bytes, 3 and 4 position, 5 height, and 6
                ' and 7 the values for data_6 and data_7.
                If StrComp(Left(auslesen, 8), "<STATIC>", vbTextCompare) = 0 Then
                    auslesen = Replace(auslesen, "{", "")
                    auslesen = Replace(auslesen, "}", "")
                    auslesen = Replace(auslesen, "<STATIC>", "")
                    eingabe = Split(auslesen, "#")
                    If Len(auslesen) > 1 Then
                        identifier = eingabe(0)
                        id_byte_1 = eingabe(1)
                        id_byte_2 = eingabe(2)
                        block = eingabe(3)
                        static_nr = eingabe(4)
                        z_pos_block = eingabe(5)
                        zusatz_1 = eingabe(6)
                        zusatz_2 = eingabe(7)
                        ' Fields 3 and 4 are read again as x and y and then shifted. With no
                        ' shift, "<STATIC>{0#4#1#20#35#10#0#0}" puts id bytes 4 and 1 at 20, 35
                        ' with height 10.
                        längen = eingabe(3)
                        höhen = eingabe(4)
                        längen = längen + x_von

                        höhen = höhen + y_von

                        ' -1 drops the object even inside the map, a result above 0 replaces its
                        ' id, and 0 or any other negative keeps the line's id.
                        id_int = get_ersatz_id(ersatz_tile, byte_to_integer(id_byte_1, id_byte_2), z_pos_zelle, [static])
                        If (längen < map_breite * 8 And höhen < map_hoehe * 8 And längen >= 0 And höhen >= 0) And Not id_int = -1 Then
                            If id_int > 0 Then
                                ausgabe = BitConverter.GetBytes(id_int)
                                id_byte_1 = ausgabe(0)
                                id_byte_2 = ausgabe(1)
                                ' Same height rule as the map reader. Field 5 stays a full Integer
                                ' unless a rule height replaces it with its low byte.
                                If z_pos_zelle > (-999) Then
                                    ausgabe = BitConverter.GetBytes(z_pos_zelle)
                                    z_pos_block = ausgabe(0)
                                End If
                            End If

                            ' The result of the call is assigned back, and the next lines rely on
                            ' the new object being the list's last entry.
                            statics = f_statics_add_static(byte_to_integer(id_byte_1, id_byte_2), längen, höhen, z_pos_block, statics)
                            ' f_statics_add_static leaves the hue at 0, so the line's hue goes onto
                            ' the new entry.
                            statics(statics.Count - 1).data_6 = zusatz_1
                            statics(statics.Count - 1).data_7 = zusatz_2


                        End If

                    End If
                End If

                gelesene_zeilen += 1
                ' Reports after every line, unlike the map reader, which reports only when the
                ' percentage rises.
                worker.ReportProgress(prozent(gelesene_zeilen, dateilänge))
                auslesen = leseobjekt_karte_static.ReadLine
            Loop
        End Using


        Return statics
    End Function
End Module
