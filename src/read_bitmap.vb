' Converts two bitmaps into a map byte buffer and a static list, then writes the map, statics and
' static index files. One bitmap is coloured by terrain and the other by height. bmp_to_map runs
' the passes in a fixed order: an optional load of the existing files, then texture and height
' placement that records which cells changed, then removal of statics on those cells. After that
' come neighbour-based transition and coast placement, then optional height clustering and
' replacement rules. Every pass reads and writes the same buffer, in which each cell has a
' two-byte tile ID followed by one height byte. The coast marker grid is shared by the transition
' and replacement passes, so placements that test it skip cells that already hold a coast static.
Option Compare Text
Module read_bitmap

#Region "import von Karten über Textures"

    ''' <summary>
    ''' sender must be the BackgroundWorker, because it is cast and its ReportProgress is called.
    ''' vereinen merges into the existing map and statics files, and static_stay keeps statics on
    ''' repainted cells. AutoBerg adds the height clustering pass and Ersatz adds the replacement
    ''' rules.
    ''' </summary>
    Sub bmp_to_map(ByVal sender As Object, ByVal pfad_bmp_karte As String, ByVal pfad_bmp_z_karte As String, ByVal pfad_ordner_config As String, ByVal pfad_karte As String, ByVal pfad_statics As String, ByVal pfad_staidx As String, ByVal AutoBerg As Boolean, ByVal Ersatz As Boolean, ByVal vereinen As Boolean, ByVal static_stay As Boolean)
        'muss als eigener Thread laufen wegen des enormen Ressourcenverbrauches

        Dim worker As System.ComponentModel.BackgroundWorker = sender 'für Progressreport

        ' Karte stays Nothing unless vereinen loads it. In that case bmp_to_map_erzeuge_karte
        ' allocates a fresh zeroed buffer.
        Dim Karte As Byte() = Nothing
        ' Without vereinen the list starts empty, so the written statics hold only what the coast
        ' and replacement passes add.
        Dim Statics_neu As New List(Of class_statics_imRam)

        ' The grid is filled ByRef by the texture pass. Later, delete_statics and the transition
        ' pass read it to limit their work.
        Dim karte_neu(map_breite * 8, map_hoehe * 8) As Boolean 'jede Zelle wird übergänge berechnet
        If var_log_debug Then debugLog.Clear()

        If vereinen = True Then 'Karte und Statics vorher auslesen
            Karte = load_karte(pfad_karte)
            ' The static index is read first, and its result is handed to load_statics together
            ' with the statics file path.
            Statics_neu = load_statics(pfad_statics, load_staidx(pfad_staidx))
        End If

        ' Karte is reassigned because the function may return a newly allocated buffer instead of
        ' the loaded one.
        Karte = bmp_to_map_erzeuge_karte(sender, pfad_bmp_karte, pfad_bmp_z_karte, pfad_ordner_config, Karte, karte_neu)
        ' Values above 100 here and further down are signals for the progress handler, not
        ' percentages. Sub-pass percentages are sent with 1001 added to them.
        worker.ReportProgress(99)
        ' Filled by the transition pass and read by the replacement pass. Both therefore see the
        ' same record of cells that got a coast static.
        Dim karte_küste_static_übersicht(map_breite * 8, map_hoehe * 8) As Boolean 'für Küsten ist ein isometrisches Raster notwendig
        If vereinen = True Then 'Statics nur löschen, wenn die Karte neu erzeugt werden soll.
            If static_stay = False Then
                ' delete_statics receives the changed-cell grid and returns the list that is kept.
                ' This runs before transitions, so coast statics placed later are not candidates.
                Statics_neu = delete_statics(karte_neu, Statics_neu)
            End If
        End If
        ' Transitions need the final tile IDs of the texture pass. Passing karte_neu restricts the
        ' work to repainted cells and their neighbours.
        bmp_to_map_erzeuge_übergänge(sender, Karte, Statics_neu, karte_küste_static_übersicht, pfad_ordner_config, karte_neu)
        ' Clustering runs after transitions, and the replacement rules run last. The replacement
        ' rules can therefore overwrite both tile IDs and heights set before them.
        If AutoBerg Then Karte = bmp_to_map_erzeuge_ballungshöhen(sender, Karte, pfad_ordner_config)
        If Ersatz Then Karte = bmp_to_map_ersatzregeln(sender, Karte, Statics_neu, karte_küste_static_übersicht, pfad_ordner_config)

        ' Nothing is written until every pass has finished. The index is built from the same
        ' static list, using the block counts map_breite and map_hoehe.
        write(pfad_karte, Karte)
        write(pfad_statics, build_statics(Statics_neu))
        write(pfad_staidx, build_staidx(sender, Statics_neu, map_breite, map_hoehe))

        If var_log_debug Then log_debug(pfad_ordner_config & "\debug.log", debugLog)

        worker.ReportProgress(1100) 'Bilderkram wieder frei machen
        worker.ReportProgress(100)

    End Sub

    ''' <summary>
    ''' Maps each terrain pixel colour to a tile ID and each height pixel colour to a height byte.
    ''' It writes both into eKarte and marks the cell in karte_neu, and allocates eKarte when it is
    ''' Nothing.
    ''' </summary>
    Function bmp_to_map_erzeuge_karte(ByVal sender As Object, ByVal pfad_bmp_karte As String, ByVal pfad_bmp_z_karte As String, ByVal pfad_ordner_config As String, ByVal eKarte As Byte(), ByRef karte_neu As Boolean(,)) 'Byteweise Texturen einfügen

        Dim x, y, farbpos As Integer
        Dim bytearry_dezimal_1, bytearry_dezimal_2 As Byte()
        Dim b_1Byte1, b_1Byte2, b_2Byte1 As Byte
        Dim s_int_1, s_int_1_2 As Short
        Dim r, g, b As Integer
        Dim bytepos As Integer

        Dim worker As System.ComponentModel.BackgroundWorker = sender
        Dim anzahlBytes, j As Integer
        Dim mapdata As Byte()
        Dim zdata As Byte()

        Dim fortschritt_alt As Integer = 0
        ' Both arrays are indexed by colour entry and filled by import_map_config. The two lookups
        ' below search them by the packed RGB value.
        Dim farb_id(anzahl_farben) As String 'Texture_ID für jede Farbe
        Dim farb_id_Int(anzahl_farben) As String 'Texture_ID  für Bittechhöhe jeder Farbe
        import_map_config(pfad_ordner_config, farb_id, farb_id_Int)
        mapdata = load_map(pfad_bmp_karte)
        zdata = load_map(pfad_bmp_z_karte) 'bmp für die zhöhen auslesen

        ' This counts cells, not bytes. For example, 2×2 blocks give 16×16 = 256 cells, so each
        ' bitmap must supply at least 768 pixel bytes.
        anzahlBytes = map_hoehe * 8 * (map_breite * 8) 'auslesen der größe für progressreport
        'erzeugen der gewünschten Kartenressource 
        If IsNothing(eKarte) Then 'Karte erzeugen
            ' The buffer holds 3 bytes per cell plus the 4-byte header of each block. Cell bytes
            ' of a block start 4 bytes after block*blocklänge.
            Dim anzahl_blöcke As Integer = map_breite * map_hoehe
            ' With 2×2 blocks this allocates 256×3 + 4×4 = 784 bytes, with indexes 0..783.
            ReDim eKarte((map_breite * 8 * map_hoehe * 8 * 3) + (anzahl_blöcke * 4) - 1)
        End If
        worker.ReportProgress(5013)
        ' j is 1-based, so pixel j starts at byte (j-1)*3 in both bitmaps. The blue byte comes
        ' first, then green, then red.
        For j = 1 To anzahlBytes
            farbpos = (j - 1) * 3
            b = mapdata(farbpos + 0)
            g = mapdata(farbpos + 1)
            r = mapdata(farbpos + 2)
            ' A result of 0 or -1 means the colour has no texture, as the If below treats it.
            s_int_1 = get_ersatz_id(farb_id, rgb_to_int(r, g, b))
            b = zdata(farbpos + 0)
            g = zdata(farbpos + 1)
            r = zdata(farbpos + 2)
            ' Only the low byte of this Short is stored, so a value of 300 ends up as 44 and -5
            ' ends up as 251.
            s_int_1_2 = get_ersatz_id_int(farb_id_Int, rgb_to_int(r, g, b))

            ' An unmapped colour leaves the cell as it already was: the loaded map with vereinen,
            ' zeros otherwise. The cell is marked unchanged.
            If s_int_1 <> 0 And s_int_1 <> -1 Then
                ' BitConverter returns the bytes in machine order, which is low byte first on
                ' little-endian hosts. f_map_get_tileID_Nachbar reads them back in that same
                ' byte1/byte2 order.
                bytearry_dezimal_1 = BitConverter.GetBytes(s_int_1)
                b_1Byte1 = bytearry_dezimal_1(0)
                b_1Byte2 = bytearry_dezimal_1(1)
                bytearry_dezimal_2 = BitConverter.GetBytes(s_int_1_2)
                b_2Byte1 = bytearry_dezimal_2(0)

                ' The cell position is recovered from the pixel's byte offset, so the bitmap row
                ' order decides where the cell lands.
                x = f_get_x_zu_pixel(farbpos)
                y = f_get_y_zu_pixel(farbpos) 'Position der zelle in Pixel
                Dim block As Integer = get_block(x, y)
                Dim zelle As Integer = get_zelle(x, y)
                Dim adresse_block As Integer = (block * blocklänge)
                ' The 4 header bytes of the block are skipped. Block 2, cell 5 lands at
                ' 2*blocklänge + 15 + 4, and the next three bytes hold ID low, ID high and height.
                bytepos = adresse_block + (zelle * 3) + 4
                eKarte(bytepos) = b_1Byte1
                eKarte(bytepos + 1) = b_1Byte2
                eKarte(bytepos + 2) = b_2Byte1
                karte_neu(x, y) = True 'Boolen der Neuproduzierten Positionen und verändert

                ' A report is sent only when the whole percentage rises. That gives at most 100
                ' reports however large the map is.
                If Int(j / anzahlBytes * 100) > fortschritt_alt Then
                    fortschritt_alt = Int(j / anzahlBytes * 100)
                    worker.ReportProgress(fortschritt_alt)
                End If
            Else 'wenn Textur = 0 oder -1 dann reset
                x = f_get_x_zu_pixel(farbpos)
                y = f_get_y_zu_pixel(farbpos)
                karte_neu(x, y) = False 'Boolen der Neuproduzierten Positionen und verändert
            End If
            If Int(j / anzahlBytes * 100) > fortschritt_alt Then
                fortschritt_alt = Int(j / anzahlBytes * 100)
                worker.ReportProgress(fortschritt_alt)
            End If
        Next
        bmp_to_map_erzeuge_karte = eKarte
    End Function

    ''' <summary>
    ''' Rewrites tile IDs into transition tiles based on which of the eight neighbours share the
    ''' tile's group. It also stamps coast statics and coast heights for sea tiles next to land.
    ''' karte_neu is optional: without it every cell is processed.
    ''' </summary>
    Sub bmp_to_map_erzeuge_übergänge(ByVal sender As Object, ByRef Karte As Byte(), ByRef statics As List(Of class_statics_imRam), ByRef karte_küste_static_übersicht As Boolean(,), ByVal pfad_config_ordner As String, Optional ByVal karte_neu As Boolean(,) = Nothing) 'Übergänge einfügen 

        Dim i, a, y As Integer
        Dim bytearry As Byte()

        Dim worker As System.ComponentModel.BackgroundWorker = sender
        Dim ID_1, ID_2, ID_3, ID_4, ID_5, ID_6, ID_7, ID_8, tileID As Short
        ' These tables are filled once by import_makemap. Each is indexed by tile ID, and the
        ' transition and coast tables also take a form row and position.
        Dim übergänge(anzahl_texturen, anzahl_texturen, 3) As String
        Dim itemgruppen(anzahl_texturen, anzahl_texturen) As Boolean
        Dim küsten(anzahl_texturen, 3) As String
        Dim Meere_ID(anzahl_texturen, 3) As String
        Dim Meere_Texturen(anzahl_texturen, anzahl_texturen) As String
        ' There are eight 0/1 indexes, one per neighbour N, NE, E, SE, S, SW, W, NW, giving 256
        ' patterns. Each pattern has seven slots: 0–1 form, 2 target neighbour number, 3 height, 4
        ' coast programme, and 5–6 an alternative form for inland coasts.
        Dim übergangsmatrix(1, 1, 1, 1, 1, 1, 1, 1, 6) As Integer
        Dim inland_küsten(anzahl_texturen) As Boolean
        Dim meere_Gruppe(anzahl_texturen, anzahl_texturen) As Boolean
        Dim fortschritt_alt As Integer = 0
        ' This receives the array from f_map_übergänge_get_form. Row 0 holds the form, and row 1
        ' holds the target texture, height, programme and the eight neighbour IDs.
        Dim array_Form(1, 10) As Integer
        Dim lastbytes As Boolean = False

        worker.ReportProgress(5012)

        ' Rows run outer and columns inner, and IDs are rewritten in place. Cells to the west and
        ' north are therefore read as already-transitioned tiles when later cells look at them.
        import_makemap(pfad_config_ordner, übergänge, itemgruppen, küsten, Meere_ID, übergangsmatrix, inland_küsten, meere_Gruppe) 'nur einmal muss reichen
        'liest jede zelle aus und sucht die kombination

        For y = 0 To map_hoehe * 8 - 1
            For x = 0 To map_breite * 8 - 1
                ' A cell is redone when it, or its east, south or south-east neighbour, was
                ' repainted. With only (5,5) changed, that means cells (4,4), (5,4), (4,5) and
                ' (5,5). In the last column only the cell itself counts, because the south checks
                ' sit inside the x+1 test.
                Dim geändert As Boolean = False
                ' Without karte_neu, as from the import, every cell counts as changed.
                If IsNothing(karte_neu) Then
                    geändert = True
                Else
                    geändert = karte_neu(x, y)
                    If geändert = False Then
                        If x + 1 <= map_breite * 8 - 1 Then
                            geändert = karte_neu(x + 1, y)
                            If geändert = False Then
                                If y + 1 <= map_hoehe * 8 - 1 Then
                                    geändert = karte_neu(x, y + 1)
                                End If
                                If geändert = False Then
                                    ' y+1 can equal map_hoehe*8 here. It stays in range only
                                    ' because karte_neu was declared with one extra row and
                                    ' column.
                                    geändert = karte_neu(x + 1, y + 1)
                                End If
                            End If
                        End If
                    End If
                End If
                If geändert = True Then
                    i = f_map_get_index(x, y) 'Karte position als Index
                    ' Cells whose ID is 0 or negative get no transition, no coast work and no
                    ' progress report.
                    tileID = f_map_get_tileid(i, Karte) 'so wird für jede Kachel die Nachbarskachel ausgelesen...

                    If tileID > 0 Then 'tileID reicht - ist für jede textur anders

                        ' Neighbours outside the map come back as 0. f_ggruppe counts such a
                        ' neighbour as a different group unless gruppen(tileID, 0) is set.
                        ID_1 = f_map_get_tileID_Nachbar(Karte, x + 0, y - 1) 'norden
                        ID_2 = f_map_get_tileID_Nachbar(Karte, x + 1, y - 1) 'nordosten
                        ID_3 = f_map_get_tileID_Nachbar(Karte, x + 1, y + 0) 'osten
                        ID_4 = f_map_get_tileID_Nachbar(Karte, x + 1, y + 1) 'südosten
                        ID_5 = f_map_get_tileID_Nachbar(Karte, x + 0, y + 1) 'süden
                        ID_6 = f_map_get_tileID_Nachbar(Karte, x - 1, y + 1)
                        ID_7 = f_map_get_tileID_Nachbar(Karte, x - 1, y + 0)
                        ID_8 = f_map_get_tileID_Nachbar(Karte, x - 1, y - 1) 'nordwesten

                        ' Inland coast tiles are grouped with the sea table and use the
                        ' alternative matrix slots 5–6 first.
                        If inland_küsten(tileID) = True Then
                            array_Form = f_map_übergänge_get_form(übergangsmatrix, meere_Gruppe, tileID, ID_1, ID_2, ID_3, ID_4, ID_5, ID_6, ID_7, ID_8, True) 'Suche nach Form orientiert am rand
                        Else
                            array_Form = f_map_übergänge_get_form(übergangsmatrix, itemgruppen, tileID, ID_1, ID_2, ID_3, ID_4, ID_5, ID_6, ID_7, ID_8) 'Suche nach Form
                        End If
                        ' A form position of 0 or 9 leaves the tile ID untouched. A height from
                        ' slot 3 is then also not written.
                        If array_Form(0, 1) <> 0 And array_Form(0, 1) <> 9 Then
                            ' The function writes into the same array and returns it. If no
                            ' transition is found, the ID stays as it was.
                            Karte = f_map_übergang_setzen(Karte, übergänge, i, array_Form(0, 0), array_Form(0, 1), tileID, array_Form(1, 0), array_Form) 'Übergang bestimmen und setzen
                            'Textureintrag für Höhenlevel
                            If f_tile_ist_meer(Meere_ID, array_Form(1, 0)) <> 0 Then
                                If array_Form(1, 1) <> 0 Then 'Ersatz 0 = textur
                                    ' Only the low byte of the Integer is stored as the height.
                                    bytearry = BitConverter.GetBytes(array_Form(1, 1)) 'ändern der Höhe
                                    Karte(i + 2) = bytearry(0)
                                End If
                            End If
                        End If
                        If var_log_debug Then
                            ' Debug lines cover only cells with x and y below 35. Each line lists
                            ' the eight group digits, the form row and position, and the
                            ' programme.
                            If x < 35 And y < 35 Then
                                If array_Form(0, 1) <> 0 Then
                                    If inland_küsten(tileID) = True Then
                                        debugLog.Add(x & "." & y & "->" & f_ggruppe(meere_Gruppe, tileID, ID_1) & f_ggruppe(meere_Gruppe, tileID, ID_2) & f_ggruppe(meere_Gruppe, tileID, ID_3) & f_ggruppe(meere_Gruppe, tileID, ID_4) & f_ggruppe(meere_Gruppe, tileID, ID_5) & f_ggruppe(meere_Gruppe, tileID, ID_6) & f_ggruppe(meere_Gruppe, tileID, ID_7) & f_ggruppe(meere_Gruppe, tileID, ID_8) & ":" & array_Form(0, 0).ToString & "-" & array_Form(0, 1).ToString & "--" & array_Form(1, 2).ToString & " IC")
                                    Else
                                        debugLog.Add(x & "." & y & "->" & f_ggruppe(itemgruppen, tileID, ID_1) & f_ggruppe(itemgruppen, tileID, ID_2) & f_ggruppe(itemgruppen, tileID, ID_3) & f_ggruppe(itemgruppen, tileID, ID_4) & f_ggruppe(itemgruppen, tileID, ID_5) & f_ggruppe(itemgruppen, tileID, ID_6) & f_ggruppe(itemgruppen, tileID, ID_7) & f_ggruppe(itemgruppen, tileID, ID_8) & ":" & array_Form(0, 0).ToString & "-" & array_Form(0, 1).ToString & "--" & array_Form(1, 2).ToString)
                                    End If

                                End If
                            End If
                        End If

                        'und am rand sind einfach nur andere suchparameter und keine directaddressierung wie im original
                        'Küste Statics einfügen
                        If (f_tile_ist_meer(Meere_ID, tileID) And Not (f_get_von_wasser_umgeben(Meere_ID, ID_1, ID_2, ID_3, ID_4, ID_5, ID_6, ID_7, ID_8)) And (x > 2) And (x < map_breite * 8 - 2) And (y > 2) And (y < map_hoehe * 8 - 2)) Then
                            ' This is reached for a sea tile with at least one non-sea neighbour,
                            ' at least three cells from every edge. f_tile_ist_meer yields -1 or 0
                            ' and the comparisons become -1 or 0, so the Ands act bitwise. The
                            ' margin keeps x+delta and y+delta (at most +2) inside the map: with
                            ' 16 columns, x runs from 3 to 13.
                            Dim delta(,) As Integer = New Integer(1, 1) {}
                            ' The programme number from matrix slot 4 selects a stamp of statics
                            ' around the cell. It returns the offset where the main coast static
                            ' goes.
                            delta = f_cliff_programm(statics, küsten, Meere_ID, karte_küste_static_übersicht, array_Form(1, 2), x, y, tileID)
                            ' The main coast static is placed at the offset cell only if no
                            ' earlier placement marked it. The cell is then marked so later coast
                            ' tiles skip it.
                            If karte_küste_static_übersicht(x + delta(0, 0), y + delta(0, 1)) = False Then
                                statics = f_map_küste_static_setzen(statics, küsten, x + delta(0, 0), y + delta(0, 1), tileID, array_Form(0, 0), array_Form(0, 1))
                                karte_küste_static_übersicht(x + delta(0, 0), y + delta(0, 1)) = True
                            ElseIf array_Form(1, 2) = 3 Then 'hier als versuch 3 als von Hand größten regionalen Fehler unter verwendung auszugleichen
                                Dim xP, yP As Integer
                                xP = x + delta(0, 0)
                                yP = y + delta(0, 1)
                                ' For programme 3, statics already at that block and cell offset
                                ' are deleted before the coast static is added again, so the cell
                                ' does not collect duplicates.
                                statics = delete_statics(get_block(xP, yP), get_offset_x(xP, yP), get_offset_y(xP, yP), statics)
                                statics = f_map_küste_static_setzen(statics, küsten, xP, yP, tileID, array_Form(0, 0), array_Form(0, 1))
                            End If

                            ' The low byte of -15 is 241 (0xF1), so coast sea cells get height
                            ' byte 241. This reads as -15 when taken as a signed byte.
                            bytearry = BitConverter.GetBytes(-15)
                            Karte(i + 2) = bytearry(0)
                        ElseIf f_tile_ist_meer(Meere_ID, tileID) <> 0 Then 'bei meer dann textur einfügen, damit die Meereshöhe passt
                            ' The remaining sea tiles, fully surrounded by sea or close to an
                            ' edge, get the common sea height byte.
                            Karte(i + 2) = allgemein_pos_meer
                        End If

                        ' Progress comes from the row number and is reported only from processed
                        ' tile cells, so it can skip percentages.
                        If Int(y / (map_hoehe * 8) * 100) > fortschritt_alt Then
                            fortschritt_alt = Int(y / (map_hoehe * 8) * 100)
                            worker.ReportProgress(fortschritt_alt + 1001)
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Raises heights inside runs of same-group tiles so that each run peaks in its middle. Pass 1
    ''' works down columns and writes only heights that are still 0. Pass 2 works along rows and
    ''' only lowers the cells pass 1 handled. It returns the same array it modifies.
    ''' </summary>
    Function bmp_to_map_erzeuge_ballungshöhen(ByVal sender As Object, ByVal karte As Byte(), ByVal pfad_config_ordner As String) As Byte() 'von einer 2-8 Textur ausgehend werden Texturen um den Bereich gesetzt!
        Dim i As Integer
        Dim A As Integer = 0
        ' Config table: a non-empty column 0 marks an ID as a clustering texture. Later columns
        ' are looked up by level through get_ersatz_id_int.
        Dim ballungsraum(anzahl_texturen, anzahl_höhen) As String
        Dim ersatzposition As Integer
        Dim index As Integer
        Dim bytevar As Byte()
        Dim hoehenstufe As Integer
        Dim hoehenindex As Integer
        ' Marks cells given a height in pass 1. Pass 2 revisits only these cells.
        Dim karte_ersatz(,) As Boolean = New Boolean(map_breite * 8, map_hoehe * 8) {} '(x,y) true = bereich hat schon ersatz
        Dim ID As Short
        Dim worker As System.ComponentModel.BackgroundWorker = sender
        Dim ersatz As Integer
        Dim gruppe(anzahl_texturen, anzahl_texturen) As Boolean
        ballungsraum = import_make_höhen(pfad_config_ordner, ballungsraum, gruppe)

        ' hoehenindex holds the last height written and is carried across runs and columns. It
        ' fills levels that have no configured height.
        hoehenindex = 0
        A = 0
        worker.ReportProgress(5010)

        ' Pass 1 goes column by column and scans each run downward from its first cell.
        For x = 0 To map_breite * 8 - 1
            Dim fortschrittindex As Integer = 0
            For y = 0 To map_hoehe * 8 - 1
                ' zuerst textur - aber wenn meer dann ist es eh schon gesetz ->nach unten schauen
                index = f_map_get_index(x, y)
                ID = f_map_get_tileid(index, karte)
                If ID > 0 Then
                    If f_istInGruppe(ballungsraum, ID, 0) = True Then 'so kann jede Textur im Ballungsraum sein
                        'jetzt muss nach unten nach weiteren textur im ballungsraum gesucht werden
                        Dim pos_y As Integer = y 'y position der Ersten merken
                        Dim ballung_y As Integer = 0 'ballungsraumgröße
                        'höhe wie groß - mit jetziger zurseit einsortieren
                        ' The run starts at the current cell, which always matches its own group,
                        ' so ballung_y is at least 1. It ends at the map's edge, whose next cell
                        ' is not read.
                        Do While pos_y + ballung_y < map_hoehe * 8 AndAlso f_ggruppe(gruppe, ID, f_map_get_tileid(f_map_get_index(x, pos_y + ballung_y), karte))
                            ' f_ggruppe returns 1 or 0, and AndAlso takes a nonzero value as True.
                            ' A run therefore includes the ID itself and any tile the group table
                            ' pairs with it.
                            ballung_y += 1
                            'jetzt next y suchen bis größe vorbei ist
                        Loop
                        'funktioniert auch, wenn man dauerhaft im ballungsraum ist, der die komplette gruppe enthält, dann hört der Ersatz einfach auf der anderen Seite auf
                        hoehenstufe = ballung_y
                        Dim hoehenmitte As Integer = CInt(hoehenstufe / 2)
                        'ersatz gezielt einsetzen an position 4
                        If hoehenstufe > 1 Then
                            ' mittel works out to the smaller of u and hoehenstufe−u, because
                            ' hoehenstufe/2 − mittelx is always whole and adding 0.4 rounds it
                            ' down. A run of 4 looks up levels 1, 2, 3, 2, and a run of 5 looks up
                            ' 1, 2, 3, 3, 2.
                            For u = 0 To hoehenstufe - 1
                                ersatzposition = f_map_get_index(x, pos_y + u)
                                ' Only a height byte of 0 is filled. Heights from transitions or
                                ' coasts, such as 241, stay as they are.
                                If karte(ersatzposition + 2) = 0 Then 'und überschreibe
                                    karte_ersatz(x, pos_y + u) = True 'Ersatz ist hier schon erledigt
                                    Dim mittelx As Double = Math.Abs(hoehenstufe / 2 - u)
                                    Dim mittel As Integer = CInt(Math.Round(hoehenstufe / 2 - mittelx + 0.4))
                                    ersatz = get_ersatz_id_int(ballungsraum, ID, mittel + 1, 1)
                                    bytevar = System.BitConverter.GetBytes(ersatz)
                                    If ersatz <> 0 Then
                                        karte(ersatzposition + 2) = bytevar(0)
                                        hoehenindex = bytevar(0)
                                    Else 'ersatz = 0 dann textur eintragen, um die seite vollständig zu ersetzen
                                        ' With no height configured for this level, the last
                                        ' written height is repeated. It starts at 0 before any
                                        ' height has been written.
                                        karte(ersatzposition + 2) = hoehenindex
                                    End If
                                End If
                            Next
                        End If
                        ' Changing the loop variable skips the rest of the run. A run of 4
                        ' starting at y=10 makes the next iteration y=14.
                        y += (hoehenstufe - 1)
                    End If

                End If
                If Int(y / (map_hoehe * 8) * 100) > fortschrittindex Then
                    fortschrittindex = Int(y / (map_hoehe * 8) * 100)
                    worker.ReportProgress(fortschrittindex + 1001)
                End If
            Next
            ' Pass 1 reports 0..50 of the overall bar, and pass 2 reports 50..100.
            If Int(x / (map_breite * 8) * 50) > A Then
                A = Int(x / (map_breite * 8) * 50)
                worker.ReportProgress(A)
            End If
        Next
        worker.ReportProgress(5011)
        A = 0
        '2 durchgang
        For y = 0 To map_hoehe * 8 - 1
            ' Pass 2 goes row by row, scanning runs eastward with the same run and level rules.
            Dim fortschrittindex As Integer = 0
            For x = 0 To map_breite * 8 - 1
                index = f_map_get_index(x, y)
                ID = f_map_get_tileid(index, karte)
                If ID > 0 Then
                    If f_istInGruppe(ballungsraum, ID, 0) = True Then 'so kann jede Textur im Ballungsraum sein
                        Dim pos_x As Integer = x 'x position der Ersten merken
                        Dim ballung_x As Integer = 0 'ballungsraumgröße
                        'höhe wie groß - mit jetziger zurseit einsortieren
                        Do While pos_x + ballung_x < map_breite * 8 AndAlso f_ggruppe(gruppe, ID, f_map_get_tileid(f_map_get_index(pos_x + ballung_x, y), karte))
                            ballung_x += 1
                        Loop
                        hoehenstufe = ballung_x
                        Dim hoehenmitte As Integer = CInt(hoehenstufe / 2)

                        'ersatz gezielt einsetzen an position 4
                        If hoehenstufe > 1 Then
                            For u = 0 To hoehenstufe - 1
                                ' Only cells that got a height in pass 1 are reconsidered. Other
                                ' cells in the run keep their bytes.
                                If karte_ersatz(pos_x + u, y) Then 'deswegen bereich hat schon geläden gesetzt
                                    Dim mittelx As Double = Math.Abs(hoehenstufe / 2 - u)
                                    Dim mittel As Integer = CInt(Math.Round(hoehenstufe / 2 - mittelx + 0.4))
                                    ersatz = get_ersatz_id_int(ballungsraum, ID, mittel + 1, 1)
                                    ersatzposition = f_map_get_index(pos_x + u, y)
                                    bytevar = System.BitConverter.GetBytes(ersatz)
                                    ' Heights are compared as unsigned bytes and only ever
                                    ' lowered. A current 3 against a new 2 becomes 2, while a new
                                    ' 4 leaves 3 in place.
                                    If karte(ersatzposition + 2) > bytevar(0) Then
                                        If ersatz <> 0 Then
                                            karte(ersatzposition + 2) = bytevar(0)
                                            hoehenindex = bytevar(0)
                                        Else 'ersatz = 0 dann textur eintragen, um die seite vollständig zu ersetzen
                                            karte(ersatzposition + 2) = hoehenindex
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        ' Skipping the run also moves x past cells of this run that pass 1 did not
                        ' mark.
                        x += (hoehenstufe - 1)
                    End If
                End If
                If Int(x / (map_breite * 8) * 100) > fortschrittindex Then
                    fortschrittindex = Int(x / (map_breite * 8) * 100)
                    worker.ReportProgress(fortschrittindex + 1001)
                End If
            Next
            If Int(y / (map_hoehe * 8) * 50 + 50) > A Then
                A = Int(y / (map_hoehe * 8) * 50 + 50)
                worker.ReportProgress(A)
            End If
        Next
        Return karte
    End Function

    ''' <summary>
    ''' Applies the configured replacements, first to every map cell and then to every static. A map
    ''' cell can receive a new tile ID, a new height and an extra static. A static can receive a new
    ''' item ID and height.
    ''' </summary>
    Private Function bmp_to_map_ersatzregeln(ByVal sender As Object, ByVal karte As Byte(), ByRef Statics As List(Of class_statics_imRam), ByVal karte_küste_static_übersicht As Boolean(,), ByVal pfad_config_ordner As String) As Byte() 'ersetze alte Regeln
        Dim Fortschritt As Integer = 0
        Dim Terrain_Ersatz(anzahl_texturen) As String
        Dim anzahl As Integer
        Dim Statics_ersatz(anzahl_items) As String
        Dim static_id As Integer
        Dim ersatz_static As Integer
        Dim Statics_HÖHE As Integer
        Dim bytevar() As Byte
        Dim ID As Short
        Dim i As Integer
        Dim z_alt As Byte
        Dim zaehler As Integer
        Dim worker As System.ComponentModel.BackgroundWorker = sender

        ' Terrain_Ersatz is indexed by tile ID and Statics_ersatz by item ID. Both are filled from
        ' the config folder.
        import_map_ersatz_config(pfad_config_ordner, Terrain_Ersatz, Statics_ersatz)
        Fortschritt = 0


        worker.ReportProgress(5020)
        'Karte ersetzen 
        For x = 0 To map_breite * 8 - 1
            Dim fortschrittindex As Integer = 0
            For y = 0 To map_hoehe * 8 - 1
                i = f_map_get_index(x, y)
                ID = f_map_get_tileid(i, karte)
                If ID > 0 Then
                    ' The height and static ID come back through the Statics_HÖHE and ersatz_static
                    ' arguments. -999 means no height is set.
                    static_id = get_ersatz_id(Terrain_Ersatz, ID, Statics_HÖHE, ersatz_static)
                    ' Only a positive result replaces the cell. 0 and negative results leave the
                    ' ID, the height and the statics unchanged.
                    If static_id > 0 Then
                        bytevar = BitConverter.GetBytes(static_id)
                        karte(i + 0) = bytevar(0)
                        karte(i + 1) = bytevar(1)
                        If Statics_HÖHE > -999 Then
                            ' z_alt keeps the height from before replacement, so the added static
                            ' sits there. Without a height rule z_alt stays 0.
                            z_alt = karte(i + 2)
                            bytevar = BitConverter.GetBytes(Statics_HÖHE)
                            karte(i + 2) = bytevar(0)
                        End If
                        If ersatz_static > 0 Then
                            'statics einsetzen
                            If karte_küste_static_übersicht(x, y) = False Then
                                f_statics_add_static(ersatz_static, x, y, z_alt, Statics)
                            End If
                        End If
                    End If
                End If
                ' These are restored to their "none" values after every cell. A height or static
                ' from one cell is then never applied to the next unless the lookup sets it again.
                Statics_HÖHE = -999
                ersatz_static = 0
                z_alt = 0
                If Int(y / (map_hoehe * 8) * 100) > fortschrittindex Then
                    fortschrittindex = Int(y / (map_hoehe * 8) * 100 + 0)
                    worker.ReportProgress(fortschrittindex + 1001)
                End If
            Next
            If Int(x / (map_breite * 8) * 100) > Fortschritt Then
                Fortschritt = Int(x / (map_breite * 8) * 100 + 0)
                worker.ReportProgress(Fortschritt)
            End If
        Next
        Fortschritt = 0
        zaehler = 0

        'Statics ersetzen
        anzahl = Statics.Count
        ' The static's item ID is rebuilt from data_1 and data_2, and its height byte is data_5.
        ' With an empty list the loop body never runs, so anzahl is never divided by zero.
        For Each z2 In Statics
            static_id = get_ersatz_id(Statics_ersatz, byte_to_integer(z2.data_1, z2.data_2), Statics_HÖHE, ersatz_static)
            If static_id > 0 Then
                bytevar = BitConverter.GetBytes(static_id)
                z2.data_1 = bytevar(0)
                z2.data_2 = bytevar(1)
                If Statics_HÖHE > -999 Then
                    bytevar = BitConverter.GetBytes(Statics_HÖHE)
                    z2.data_5 = bytevar(0)
                End If
            End If
            zaehler += 1
            ' Progress is based on the count of statics handled so far, offset by 1001 for the
            ' sub-pass.
            If Int(zaehler / anzahl * 100) > Fortschritt Then
                Fortschritt = Int(zaehler / anzahl * 100)
                worker.ReportProgress(Fortschritt + 1001)
            End If
        Next

        Return karte
    End Function

#End Region

#Region "Funktionen"
    ''' <summary>
    ''' Returns the smallest of the north, west and north-west values in the given grid. With 5, 3
    ''' and 4 it returns 3. Positions too close to the edge, as measured against map_breite and
    ''' map_hoehe, return 0.
    ''' </summary>
    Private Function kleinste_höhe(ByVal ballungsraum As Integer(,), ByVal pos_x As Integer, ByVal pos_y As Integer) As Integer 'Rückgabe der Kleinsten Höhe, wenn Rückgabe = negativ, die Nachbarn werden jeweils höher
        Dim z As Integer = 0
        If pos_x > 1 And pos_x + 1 < map_breite And pos_y > 1 And pos_y + 1 < map_hoehe Then
            z = ballungsraum(pos_x + 0, pos_y + -1)
            If ballungsraum(pos_x + -1, pos_y + 0) < z Then z = ballungsraum(pos_x + -1, pos_y + 0)
            If ballungsraum(pos_x + -1, pos_y + -1) < z Then z = ballungsraum(pos_x + -1, pos_y + -1)
        End If
        Return z
    End Function

    ''' <summary>
    ''' Membership is just a non-empty string at (ID, ID2). Column 0 is used to ask whether an ID
    ''' takes part at all.
    ''' </summary>
    Private Function f_istInGruppe(ByVal gruppe(,) As String, ByVal ID As Integer, ByVal ID2 As Integer) As Boolean 'ob gleiche textur oder in Gruppe enthalten
        If String.IsNullOrEmpty(gruppe(ID, ID2)) Then Return False Else Return True
    End Function

    ''' <summary>
    ''' True only when all eight neighbours share the centre tile's group, or have the same ID.
    ''' </summary>
    Private Function f_ggruppe_all(ByVal gruppen(,) As Boolean, ByVal TileID As Integer, ByVal TileID1 As Integer, ByVal TileID2 As Integer, ByVal TileID3 As Integer, ByVal TileID4 As Integer, ByVal TileID5 As Integer, ByVal TileID6 As Integer, ByVal TileID7 As Integer, ByVal TileID8 As Integer) As Boolean
        If f_ggruppe(gruppen, TileID, TileID1) And f_ggruppe(gruppen, TileID, TileID2) And f_ggruppe(gruppen, TileID, TileID3) And f_ggruppe(gruppen, TileID, TileID4) And f_ggruppe(gruppen, TileID, TileID5) And f_ggruppe(gruppen, TileID, TileID6) And f_ggruppe(gruppen, TileID, TileID7) And f_ggruppe(gruppen, TileID, TileID8) Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Neighbours are numbered 1 = north, clockwise to 8 = north-west. 2–4 lie east (+1), 6–8 lie
    ''' west (−1), and 1, 5 and any other value give 0.
    ''' </summary>
    Private Function f_form_zu_mod_x(ByVal zielOrt As Integer)
        'bei den integerwerten der Stellen befinden welche orientierungswerte es braucht um zur Position zu kommen
        If zielOrt = 1 Or zielOrt = 5 Then Return 0
        If zielOrt = 2 Or zielOrt = 3 Or zielOrt = 4 Then Return 1
        If zielOrt = 6 Or zielOrt = 7 Or zielOrt = 8 Then Return -1
        Return 0
    End Function

    ''' <summary>
    ''' North is up, so 1, 2 and 8 give −1, 4–6 give +1, and 3, 7 and any other value give 0.
    ''' </summary>
    Private Function f_form_zu_mod_y(ByVal zielOrt As Integer)
        If zielOrt = 1 Or zielOrt = 2 Or zielOrt = 8 Then Return -1
        If zielOrt = 3 Or zielOrt = 7 Then Return 0
        If zielOrt = 4 Or zielOrt = 5 Or zielOrt = 6 Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' Reads a cell's two-byte tile ID at the same block, cell and header address the texture pass
    ''' writes to. Any position outside the map returns 0 instead of reading the array.
    ''' </summary>
    Private Function f_map_get_tileID_Nachbar(ByVal Karte As Byte(), ByVal pos_x As Integer, ByVal pos_y As Integer) As Integer 'es wird davon ausgegangen dass nur 2 byte pro tile benötigt werden. 3 und 4 werden schon nicht mehr verwendet.
        Dim pos As Integer
        Dim byte1, byte2 As Byte
        If pos_x <= (map_breite * 8 - 1) And pos_y <= (map_hoehe * 8 - 1) And pos_x >= 0 And pos_y >= 0 Then
            Dim block As Integer = get_block(pos_x, pos_y)
            Dim zelle As Integer = get_zelle(pos_x, pos_y)
            Dim adresse_block As Integer = (block * blocklänge)
            pos = adresse_block + (zelle * 3) + 4
            byte1 = Karte(pos + 0)
            byte2 = Karte(pos + 1)
            Return byte_to_integer(byte1, byte2)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Looks up the transition tile for the form and writes it over the ID bytes at index. If
    ''' nothing is found, the cell is left unchanged unless the neighbour search below is switched
    ''' on.
    ''' </summary>
    Private Function f_map_übergang_setzen(ByVal karte() As Byte, ByVal übergänge As String(,,), ByVal index As Integer, ByVal zeile As Integer, ByVal stelle As Integer, ByVal TileID_SELF As Integer, ByVal tileIDX As Integer, ByVal form As Integer(,)) As Byte() 'bestehende Tile übergänge werden ersetzt
        Dim neu_id As Integer = 0
        Dim bytevar As Byte()
        Dim i As Byte
        Dim b As Byte
        neu_id = get_ersatz_id(übergänge, TileID_SELF, tileIDX, zeile, stelle)
        If neu_id <> -1 And neu_id <> 0 Then
            bytevar = BitConverter.GetBytes(neu_id)
            i = bytevar(0)
            b = bytevar(1)
            karte(index + 0) = i
            karte(index + 1) = b
        Else 'wenn nichts gefunden kann anschlußtile randomized zum Original gesucht werden dass es passt
            'wenn die tileID selbst keine Form freigibt soll die nächsthöhere Textur herangezogen werden, wenn möglich.
            If var_intelligente_übergangssuche Then
                ' Tries the stored neighbour IDs in the order N, NE, E, SE, S, SW, W, NW as the
                ' other texture. The first positive ID found is written and returned.
                For i1 = 0 To 7
                    tileIDX = form(1, 3 + i1)
                    neu_id = get_ersatz_id(übergänge, TileID_SELF, tileIDX, zeile, stelle)
                    If neu_id <> -1 And neu_id <> 0 Then
                        bytevar = BitConverter.GetBytes(neu_id)
                        i = bytevar(0)
                        b = bytevar(1)
                        karte(index + 0) = i
                        karte(index + 1) = b
                        Return karte
                    End If
                Next
            End If
        End If
        Return karte
    End Function

    ''' <summary>
    ''' Returns 1 or 0 rather than a Boolean. Callers use it as a matrix index, as a loop condition
    ''' and as a digit in the debug log.
    ''' </summary>
    Function f_ggruppe(ByVal gruppen(,) As Boolean, ByVal TileID1 As Integer, ByVal TileID2 As Integer) As Integer 'liefert 1 wenn Texturen in der gleichen Gruppe sind
        If TileID1 = TileID2 Then Return 1
        If gruppen(TileID1, TileID2) = True Then Return 1
        Return 0
    End Function

    Private Function f_map_übergänge_get_form(ByVal übergangsmatrix(,,,,,,,,) As Integer, ByVal gruppen(,) As Boolean, ByVal tileID As Integer, ByVal TileID1 As Integer, ByVal TileID2 As Integer, ByVal TileID3 As Integer, ByVal TileID4 As Integer, ByVal TileID5 As Integer, ByVal TileID6 As Integer, ByVal TileID7 As Integer, ByVal TileID8 As Integer, Optional ByVal incliff As Boolean = False) As Integer(,) 'Rückgabe (0,0)/(0,1) Form, (1,0) Zieltextur, (1,1) Höhe, (1,2) Qualität, (1,3)-(1,10) Nachbarn
        Dim id_1, id_2, id_3, id_4, id_5, id_6, id_7, id_8 As Integer 'outputs
        ' Each neighbour becomes 1 when it shares the centre's group and 0 otherwise. Only the
        ' north neighbour differing gives the index (0,1,1,1,1,1,1,1).
        Dim array_Int(1, 10) As Integer
        'die Zahlen sind nur zahlen ,Input Werte TileID (x,y) sind direkte tile verweise

        id_1 = f_ggruppe(gruppen, tileID, TileID1)
        id_2 = f_ggruppe(gruppen, tileID, TileID2)
        id_3 = f_ggruppe(gruppen, tileID, TileID3)
        id_4 = f_ggruppe(gruppen, tileID, TileID4)
        id_5 = f_ggruppe(gruppen, tileID, TileID5)
        id_6 = f_ggruppe(gruppen, tileID, TileID6)
        id_7 = f_ggruppe(gruppen, tileID, TileID7)
        id_8 = f_ggruppe(gruppen, tileID, TileID8)

        ' Inland coasts use slots 5–6. They fall back to the ordinary form slots 0–1 only when
        ' both alternative values are 0.
        If incliff Then
            array_Int(0, 0) = übergangsmatrix(id_1, id_2, id_3, id_4, id_5, id_6, id_7, id_8, 5)
            array_Int(0, 1) = übergangsmatrix(id_1, id_2, id_3, id_4, id_5, id_6, id_7, id_8, 6)
            If array_Int(0, 0) = 0 And array_Int(0, 1) = 0 Then
                array_Int(0, 0) = übergangsmatrix(id_1, id_2, id_3, id_4, id_5, id_6, id_7, id_8, 0)
                array_Int(0, 1) = übergangsmatrix(id_1, id_2, id_3, id_4, id_5, id_6, id_7, id_8, 1)
            End If
        Else
            array_Int(0, 0) = übergangsmatrix(id_1, id_2, id_3, id_4, id_5, id_6, id_7, id_8, 0)
            array_Int(0, 1) = übergangsmatrix(id_1, id_2, id_3, id_4, id_5, id_6, id_7, id_8, 1)
        End If

        array_Int(1, 0) = übergangsmatrix(id_1, id_2, id_3, id_4, id_5, id_6, id_7, id_8, 2) 'was gewünscht wird
        ' Slot 2 holds a neighbour number. It is turned into that neighbour's tile ID, with 0
        ' meaning the tile itself.
        array_Int(1, 0) = f_get_zahl_zu_tileid(array_Int(1, 0), tileID, TileID1, TileID2, TileID3, TileID4, TileID5, TileID6, TileID7, TileID8)
        array_Int(1, 1) = übergangsmatrix(id_1, id_2, id_3, id_4, id_5, id_6, id_7, id_8, 3)
        array_Int(1, 2) = übergangsmatrix(id_1, id_2, id_3, id_4, id_5, id_6, id_7, id_8, 4) 'qualität der matrix bzw. cliff programm
        array_Int(1, 3) = TileID1
        array_Int(1, 4) = TileID2
        array_Int(1, 5) = TileID3
        array_Int(1, 6) = TileID4
        array_Int(1, 7) = TileID5
        array_Int(1, 8) = TileID6
        array_Int(1, 9) = TileID7
        array_Int(1, 10) = TileID8


        Return array_Int
    End Function

    ''' <summary>
    ''' 0 returns the centre ID and 1..8 return the neighbours N..NW. Any other value also returns
    ''' the north-west neighbour.
    ''' </summary>
    Private Function f_get_zahl_zu_tileid(ByVal index As Integer, ByVal tileID As Integer, ByVal TileID1 As Integer, ByVal TileID2 As Integer, ByVal TileID3 As Integer, ByVal TileID4 As Integer, ByVal TileID5 As Integer, ByVal TileID6 As Integer, ByVal TileID7 As Integer, ByVal TileID8 As Integer) As Integer
        If index = 0 Then Return tileID
        If index = 1 Then Return TileID1
        If index = 2 Then Return TileID2
        If index = 3 Then Return TileID3
        If index = 4 Then Return TileID4
        If index = 5 Then Return TileID5
        If index = 6 Then Return TileID6
        If index = 7 Then Return TileID7
        Return TileID8
    End Function

    ''' <summary>
    ''' Looks up the coast static for the tile's form and adds it at height −5 only when the ID is
    ''' positive. Otherwise the list is returned unchanged.
    ''' </summary>
    Private Function f_map_küste_static_setzen(ByVal statics As List(Of class_statics_imRam), ByVal küsten As String(,), ByVal pos_x As Integer, ByVal pos_y As Integer, ByVal TileID As Integer, ByVal zeile As Integer, ByVal stelle As Integer) As List(Of class_statics_imRam)
        Dim StaticID As Integer = get_ersatz_id(küsten, TileID, zeile, stelle)
        If StaticID > 0 Then statics = f_statics_add_static(StaticID, pos_x, pos_y, -5, statics)
        Return statics
    End Function

    ''' <summary>
    ''' Returns −1 only when all eight neighbours are sea; a single non-sea neighbour gives 0.
    ''' </summary>
    Private Function f_get_von_wasser_umgeben(ByVal meersammlung As String(,), ByVal TileID1 As Integer, ByVal TileID2 As Integer, ByVal TileID3 As Integer, ByVal TileID4 As Integer, ByVal TileID5 As Integer, ByVal TileID6 As Integer, ByVal TileID7 As Integer, ByVal TileID8 As Integer) As Integer
        Return f_tile_ist_meer(meersammlung, TileID1) And f_tile_ist_meer(meersammlung, TileID2) And f_tile_ist_meer(meersammlung, TileID3) And f_tile_ist_meer(meersammlung, TileID4) And f_tile_ist_meer(meersammlung, TileID5) And f_tile_ist_meer(meersammlung, TileID6) And f_tile_ist_meer(meersammlung, TileID7) And f_tile_ist_meer(meersammlung, TileID8)
    End Function

    ''' <summary>
    ''' Returns −1 or 0 instead of a Boolean so that results can be combined with bitwise And and
    ''' Not in the coast condition.
    ''' </summary>
    Private Function f_tile_ist_meer(ByVal meersammlung As String(,), ByVal TileID As Integer) As Integer
        If Not (String.IsNullOrEmpty(meersammlung(TileID, 0))) Then Return -1 Else Return 0
    End Function

    ''' <summary>
    ''' A tile counts as coast when its row in the coast table has a non-empty first entry.
    ''' </summary>
    Private Function f_tile_ist_coast(ByVal küstensammlung As String(,), ByVal tileID As Integer) As Boolean
        If Not (String.IsNullOrEmpty(küstensammlung(tileID, 0))) Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Stamps the statics of one coast programme around the cell, marks the cells it fills and
    ''' returns the offset of the main coast static in (0,0) and (0,1). Programme 1 at (10,10), for
    ''' example, fills (10,10) and (11,10), returns (2,0), and the caller then places the main
    ''' static at (12,10).
    ''' </summary>
    Private Function f_cliff_programm(ByRef statics As List(Of class_statics_imRam), ByVal küsten As String(,), ByVal meere As String(,), ByRef Karte_Küste_static_übersicht As Boolean(,), ByVal programm As Integer, ByVal pos_x As Integer, ByVal pos_y As Integer, ByVal TileID As Integer) As Integer(,)
        Dim delta(1, 1) As Integer
        delta(0, 0) = 0
        delta(0, 1) = 0
        Dim mire_0_0, mire_1_0, cliff_1_0, cliff_0_1, cliff_1_1, cliff_00_full_0, cliff_00_full_1, cliff_00_full_2, cliff_00_full_3 As Integer
        'Rückgabe 0,0 ersetzen mit x,y
        If programm = 1 Then 'Features 0101 2,2 S
            delta(0, 0) = 2
            delta(0, 1) = 0
            If Karte_Küste_static_übersicht(pos_x, pos_y) = False Then
                statics = f_map_küste_static_setzen(statics, küsten, pos_x, pos_y, TileID, 1, 3)
                Karte_Küste_static_übersicht(pos_x, pos_y) = True
            End If
            If Karte_Küste_static_übersicht(pos_x + 1, pos_y) = False Then
                statics = f_map_küste_static_setzen(statics, küsten, pos_x + 1, pos_y, TileID, 1, 3)
                Karte_Küste_static_übersicht(pos_x + 1, pos_y) = True
            End If
            f_cliff_programm = delta
            Exit Function
        End If
        ' Programmes 2, 5, 8 and 10 fill both slots with the same sea-table lookup, so both cells
        ' get the same static when it is positive. These add without testing the marker.
        If programm = 2 Then 'Features H 2,2 S
            mire_0_0 = get_ersatz_id(meere, TileID, 1, 1)
            mire_1_0 = get_ersatz_id(meere, TileID, 1, 1)
            If mire_0_0 > 0 Then
                statics = f_statics_add_static(mire_0_0, pos_x, pos_y, -5, statics)
                Karte_Küste_static_übersicht(pos_x, pos_y) = True
            End If
            If mire_1_0 > 0 Then
                statics = f_statics_add_static(mire_1_0, pos_x + 1, pos_y, -5, statics)
                Karte_Küste_static_übersicht(pos_x + 1, pos_y) = True
            End If
            delta(0, 0) = 2
            delta(0, 1) = 0
            f_cliff_programm = delta
            Exit Function
        End If
        ' Programmes 3 and 6 place nothing here. They only move the main coast static two cells
        ' east or south.
        If programm = 3 Then 'Features rc 2,2 S
            delta(0, 0) = 2
            delta(0, 1) = 0
            f_cliff_programm = delta
            Exit Function
        End If
        If programm = 4 Then 'Features 0110 0,2 S
            delta(0, 0) = 0
            delta(0, 1) = 2
            If Karte_Küste_static_übersicht(pos_x, pos_y) = False Then
                statics = f_map_küste_static_setzen(statics, küsten, pos_x, pos_y, TileID, 1, 2)
                Karte_Küste_static_übersicht(pos_x, pos_y) = True
            End If
            If Karte_Küste_static_übersicht(pos_x, pos_y + 1) = False Then
                statics = f_map_küste_static_setzen(statics, küsten, pos_x, pos_y + 1, TileID, 1, 2)
                Karte_Küste_static_übersicht(pos_x, pos_y + 1) = True
            End If
            f_cliff_programm = delta
            Exit Function
        End If
        If programm = 5 Then 'Features V 0,2 S
            cliff_0_1 = get_ersatz_id(meere, TileID, 1, 1)
            cliff_1_1 = get_ersatz_id(meere, TileID, 1, 1)
            If cliff_0_1 > 0 Then
                statics = f_statics_add_static(cliff_0_1, pos_x, pos_y, -5, statics)
                Karte_Küste_static_übersicht(pos_x, pos_y) = True
            End If
            If cliff_1_1 > 0 Then
                statics = f_statics_add_static(cliff_1_1, pos_x, pos_y + 1, -5, statics)
                Karte_Küste_static_übersicht(pos_x, pos_y + 1) = True
            End If
            delta(0, 0) = 0
            delta(0, 1) = 2
            f_cliff_programm = delta
            Exit Function
        End If
        If programm = 6 Then 'Features lc 0,2 S
            delta(0, 0) = 0
            delta(0, 1) = 2
            f_cliff_programm = delta
            Exit Function
        End If
        ' Programme 7 places two coast statics two rows down and four sea-table statics in the 2×2
        ' square at the cell. The square's statics are added whether or not those cells were
        ' marked.
        If programm = 7 Then 'Features 01x1 1,3 x No y/n problems - N 
            delta(0, 0) = 2
            delta(0, 1) = 2
            If Karte_Küste_static_übersicht(pos_x, pos_y + 2) = False Then
                statics = f_map_küste_static_setzen(statics, küsten, pos_x, pos_y + 2, TileID, 1, 1)
                Karte_Küste_static_übersicht(pos_x, pos_y + 2) = True
            End If
            If Karte_Küste_static_übersicht(pos_x + 1, pos_y + 2) = False Then
                statics = f_map_küste_static_setzen(statics, küsten, pos_x + 1, pos_y + 2, TileID, 1, 1)
                Karte_Küste_static_übersicht(pos_x + 1, pos_y + 2) = True
            End If
            Dim cliff_00_white_5 As Integer = get_ersatz_id(meere, TileID, 1, 1)
            Dim cliff_10_white_5 As Integer = get_ersatz_id(meere, TileID, 1, 1)
            Dim cliff_11_white_5 As Integer = get_ersatz_id(meere, TileID, 1, 1)
            Dim cliff_01_white_5 As Integer = get_ersatz_id(meere, TileID, 1, 1)
            If cliff_00_white_5 > 0 Then
                statics = f_statics_add_static(cliff_00_white_5, pos_x, pos_y, -5, statics)
                Karte_Küste_static_übersicht(pos_x, pos_y) = True
            End If
            If cliff_10_white_5 > 0 Then
                statics = f_statics_add_static(cliff_10_white_5, pos_x + 1, pos_y, -5, statics)
                Karte_Küste_static_übersicht(pos_x + 1, pos_y) = True
            End If
            If cliff_11_white_5 > 0 Then
                statics = f_statics_add_static(cliff_11_white_5, pos_x + 1, pos_y + 1, -5, statics)
                Karte_Küste_static_übersicht(pos_x + 1, pos_y + 1) = True
            End If
            If cliff_01_white_5 > 0 Then
                statics = f_statics_add_static(cliff_01_white_5, pos_x, pos_y + 1, -5, statics)
                Karte_Küste_static_übersicht(pos_x, pos_y + 1) = True
            End If
            delta(0, 0) = 2
            delta(0, 1) = 2
            f_cliff_programm = delta
            Exit Function
        End If
        If programm = 8 Then 'Features 1100 1,3 x No y/n problems - S
            cliff_00_full_0 = get_ersatz_id(meere, TileID, 1, 1)
            cliff_00_full_1 = get_ersatz_id(meere, TileID, 1, 1)
            If cliff_00_full_0 > 0 Then
                statics = f_statics_add_static(cliff_00_full_0, pos_x, pos_y, -5, statics)
                Karte_Küste_static_übersicht(pos_x, pos_y) = True
            End If
            If cliff_00_full_1 > 0 Then
                statics = f_statics_add_static(cliff_00_full_1, pos_x + 1, pos_y + 1, -5, statics)
                Karte_Küste_static_übersicht(pos_x + 1, pos_y + 1) = True
            End If
            delta(0, 0) = 2
            delta(0, 1) = 2
            f_cliff_programm = delta
            Exit Function
        End If
        ' Programme 9 places two coast statics two columns east and the same 2×2 square of
        ' sea-table statics, then moves the main static by (2,2).
        If programm = 9 Then 'Features 010101 4,2 Y
            If Karte_Küste_static_übersicht(pos_x + 2, pos_y) = False Then
                statics = f_map_küste_static_setzen(statics, küsten, pos_x + 2, pos_y, TileID, 1, 4)
                Karte_Küste_static_übersicht(pos_x + 2, pos_y) = True
            End If
            If Karte_Küste_static_übersicht(pos_x + 2, pos_y + 1) = False Then
                statics = f_map_küste_static_setzen(statics, küsten, pos_x + 2, pos_y + 1, TileID, 1, 4)
                Karte_Küste_static_übersicht(pos_x + 2, pos_y + 1) = True
            End If
            Dim cliff_00_white_5 As Integer = get_ersatz_id(meere, TileID, 1, 1)
            Dim cliff_10_white_5 As Integer = get_ersatz_id(meere, TileID, 1, 1)
            Dim cliff_11_white_5 As Integer = get_ersatz_id(meere, TileID, 1, 1)
            Dim cliff_01_white_5 As Integer = get_ersatz_id(meere, TileID, 1, 1)
            If cliff_00_white_5 > 0 Then
                statics = f_statics_add_static(cliff_00_white_5, pos_x, pos_y, -5, statics)
                Karte_Küste_static_übersicht(pos_x, pos_y) = True
            End If
            If cliff_10_white_5 > 0 Then
                statics = f_statics_add_static(cliff_10_white_5, pos_x + 1, pos_y, -5, statics)
                Karte_Küste_static_übersicht(pos_x + 1, pos_y) = True
            End If
            If cliff_11_white_5 > 0 Then
                statics = f_statics_add_static(cliff_11_white_5, pos_x + 1, pos_y + 1, -5, statics)
                Karte_Küste_static_übersicht(pos_x + 1, pos_y + 1) = True
            End If
            If cliff_01_white_5 > 0 Then
                statics = f_statics_add_static(cliff_01_white_5, pos_x, pos_y + 1, -5, statics)
                Karte_Küste_static_übersicht(pos_x, pos_y + 1) = True
            End If
            delta(0, 0) = 2
            delta(0, 1) = 2
            f_cliff_programm = delta
            Exit Function
        End If
        If programm = 10 Then 'Features 10,01; 1,3 Y
            cliff_00_full_2 = get_ersatz_id(meere, TileID, 1, 1)
            cliff_00_full_3 = get_ersatz_id(meere, TileID, 1, 1)
            If cliff_00_full_2 > 0 Then
                statics = f_statics_add_static(cliff_00_full_2, pos_x, pos_y, -5, statics)
                Karte_Küste_static_übersicht(pos_x, pos_y) = True
            End If
            If cliff_00_full_3 > 0 Then
                statics = f_statics_add_static(cliff_00_full_3, pos_x + 1, pos_y + 1, -5, statics)
                Karte_Küste_static_übersicht(pos_x + 1, pos_y + 1) = True
            End If
            delta(0, 0) = 2
            delta(0, 1) = 2
            f_cliff_programm = delta
        End If
        ' Any other programme number returns (0,0), so the caller places the main coast static at
        ' the cell itself.
        Return delta
    End Function
#End Region

End Module
