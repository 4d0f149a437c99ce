''' <summary>
''' Map creation from two bitmaps and a folder of rule files, and import with a rule folder, as the
''' workers call them.
''' </summary>
Public Class KartenTests
    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets its own temporary folder and
    ''' file paths.
    ''' </summary>
    Private ReadOnly ordner As String = NeuerOrdner()
    Private ReadOnly cfg As String = Path.Combine(ordner, "cfg")
    Private ReadOnly map As String = Path.Combine(ordner, "map0.mul")
    Private ReadOnly statics As String = Path.Combine(ordner, "statics0.mul")
    Private ReadOnly staidx As String = Path.Combine(ordner, "staidx0.mul")

    ''' <summary>
    ''' Resets the map to 8x8 blocks (64x64 cells) before any bitmap is sized from map_breite and
    ''' map_hoehe, and creates the rule folder.
    ''' </summary>
    Sub New()
        KleineKarte()
        Directory.CreateDirectory(cfg)
    End Sub

    ''' <summary>
    ''' All rule sections of a test go into the single file regeln.eri inside cfg. That folder is
    ''' what bmp_to_map and import are given.
    ''' </summary>
    Private Sub Regeln(ParamArray zeilen As String())
        File.WriteAllLines(Path.Combine(cfg, "regeln.eri"), zeilen)
    End Sub

    ''' <summary>
    ''' The height bitmap has one colour everywhere; with the default of 0, it is black.
    ''' </summary>
    Private Sub Bitmaps(farbe As Func(Of Integer, Integer, Integer), Optional höhe As Integer = 0)
        SchreibeBmp(Path.Combine(ordner, "karte.bmp"), farbe)
        SchreibeBmp(Path.Combine(ordner, "hoehe.bmp"), Function(x, y) höhe)
    End Sub

    ''' <summary>
    ''' Runs bmp_to_map on a fresh worker with the four switches as named optional arguments, so
    ''' each test sets only the one it checks.
    ''' </summary>
    Private Sub Erzeuge(Optional AutoBerg As Boolean = False, Optional Ersatz As Boolean = False, Optional vereinen As Boolean = False, Optional static_stay As Boolean = False)
        bmp_to_map(NeuerWorker(), Path.Combine(ordner, "karte.bmp"), Path.Combine(ordner, "hoehe.bmp"), cfg, map, statics, staidx, AutoBerg, Ersatz, vereinen, static_stay)
    End Sub

    <Fact>
    Sub Karte_generieren_setzt_Texturen_und_Höhen_aus_MAP_und_ZMAP()
        Regeln("{MAP} // Farbe : Textur", "00FF00 : 3", "0000FF : 4", "{ZMAP}", "0A0A0A : 10")
        ' &HFF00 is green 00FF00 for x below 32, and &HFF is blue for the rest. In the height
        ' bitmap, y below 32 is 0A0A0A; the rest is black, which has no ZMAP line, and those cells
        ' end at height 0.
        SchreibeBmp(Path.Combine(ordner, "karte.bmp"), Function(x, y) If(x < 32, &HFF00, &HFF))
        SchreibeBmp(Path.Combine(ordner, "hoehe.bmp"), Function(x, y) If(y < 32, &HA0A0A, 0))

        Dim hf = My.MyProject.Forms.Form_Hauptfenster
        hf.Show()
        Try
            hf.Tabs.SelectedTab = hf.tab_map
            hf.pfad_map_bitmap.Text = Path.Combine(ordner, "karte.bmp")
            hf.pfad_map_zmap.Text = Path.Combine(ordner, "hoehe.bmp")
            hf.pfad_map_config.Text = cfg
            hf.pfad_map_output.Text = map
            hf.txt_map_static.Text = statics
            hf.txt_map_staidx.Text = staidx
            Assert.Contains("-Alles Erledigt.-", KlickeUndWarte(hf, hf.btn_map_create))
        Finally
            hf.Close()
        End Try

        Dim karte = File.ReadAllBytes(map)
        ' 8*8 blocks of 196 bytes give 12544 bytes.
        Assert.Equal(map_breite * map_hoehe * 196, karte.Length)
        ' One cell from each quadrant: (31,31), green and 0A0A0A, gives 3 at 10; (32,0), blue,
        ' gives 4 at 10; (0,32) and (63,63) lie in the black half at 0.
        Assert.Equal({3, 10, 4, 10, 3, 0, 4, 0}, {Id(karte, 31, 31), Z(karte, 31, 31), Id(karte, 32, 0), Z(karte, 32, 0), Id(karte, 0, 32), Z(karte, 0, 32), Id(karte, 63, 63), Z(karte, 63, 63)})
        Assert.Empty(File.ReadAllBytes(statics))
        ' No statics are made, but staidx still gets a 12-byte entry for each of the 64 blocks,
        ' 768 bytes in all.
        Assert.Equal(map_breite * map_hoehe * 12, File.ReadAllBytes(staidx).Length)
    End Sub

    <Fact>
    Sub Ersatzregeln_ersetzen_Textur_mit_Höhe_und_Static_und_Static_IDs()
        Regeln("{MAP}", "00FF00 : 3", "0000FF : 4", "{ZMAP}", "0A0A0A : 10",
               "{MAP-ERSATZ} // Textur : Ersatz : Höhe : Static", "3 : 6:2:1F6",
               "{STATIC-ERSATZ}", "1F6 : 1F7")
        ' Only the four cells with x and y below 2 are green and get texture 3, so four
        ' replacements happen. Every cell stands at height 10.
        Bitmaps(Function(x, y) If(x < 2 And y < 2, &HFF00, &HFF), &HA0A0A)

        Erzeuge(Ersatz:=True)

        Dim karte = File.ReadAllBytes(map)
        ' (1,1) takes replacement 6 at height 2 from the rule. (2,2) is blue, untouched by the
        ' rule, and keeps 4 at 10.
        Assert.Equal({6, 2, 4, 10}, {Id(karte, 1, 1), Z(karte, 1, 1), Id(karte, 2, 2), Z(karte, 2, 2)})
        Dim neu = LeseStatics(statics, staidx)
        Assert.Equal(4, neu.Count)
        ' The static keeps the cell's ZMAP height of 10, not the replacement height of 2. The
        ' static rule has turned its id 1F6 into 1F7.
        Assert.Equal({1, 1, &H1F7, 10}, StaticsBei(neu, 1, 1).Single().Take(4))
    End Sub

    ''' <summary>
    ''' Land (3) west of sea (A8). The land cell at the border gets the transition tile 5 at the
    ''' height the matrix gives; sea cells beside land get a coast static at -5 and sink to -15, the
    ''' other sea cells to -5.
    ''' </summary>
    <Fact>
    Sub Übergänge_und_Küste_werden_an_der_Grenze_gesetzt()
        Regeln("{MAP}", "00FF00 : 3", "0000FF : A8", "{ZMAP}", "000000 : 0",
               "{iGROUPS}", "Land : 3,5",
               "{MATRIX} // Nachbarn N NO O SO S SW W NW : Feld : Wert",
               "1:0:0:0:1:1:1:1:0:1", "1:0:0:0:1:1:1:1:1:1", "1:0:0:0:1:1:1:1:2:3", "1:0:0:0:1:1:1:1:3:4",
               "1:1:1:1:1:0:0:0:0:1", "1:1:1:1:1:0:0:0:1:1",
               "{TRANS}", "3 : A8 : 1 : 5",
               "{MEER}", "A8 : 1 : 1F5",
               "{COAST}", "A8 : 1 : 1F4")
        ' x 31 is the last land column and x 32 the first sea column; the asserts check this
        ' border along row 10.
        Bitmaps(Function(x, y) If(x < 32, &HFF00, &HFF))

        Erzeuge()

        Dim karte = File.ReadAllBytes(map)
        Assert.Equal({3, 0, 5, 4, &HA8, -15, &HA8, -5}, {Id(karte, 30, 10), Z(karte, 30, 10), Id(karte, 31, 10), Z(karte, 31, 10), Id(karte, 32, 10), Z(karte, 32, 10), Id(karte, 33, 10), Z(karte, 33, 10)})
        Dim neu = LeseStatics(statics, staidx)
        Assert.Equal({32, 10, &H1F4, -5}, StaticsBei(neu, 32, 10).Single().Take(4))
        ' Every static sits in sea column 32 next to land, and none lies above row 3 or below row
        ' 61.
        Assert.True(neu.All(Function(s) s(0) = 32 And s(1) >= 3 And s(1) <= 61))
    End Sub

    <Fact>
    Sub Karten_vereinen_behält_alte_Zellen_und_löscht_Statics_auf_neuen_Zellen_außer_mit_Statics_belassen()
        Regeln("{MAP}", "00FF00 : 3")
        ' &H123456 has no MAP line, so the east half gives no new cells and keeps the old map's 7
        ' at z 1.
        Bitmaps(Function(x, y) If(x < 32, &HFF00, &H123456))
        For Each belassen In {False, True}
            ' Map and statics are rewritten on each pass, so the second run does not see the first
            ' run's result.
            File.WriteAllBytes(map, NeueKarte(7, 1))
            SchreibeStatics(statics, staidx, {({5, 5, 100, 1, 0}), ({40, 5, 101, 1, 0})})

            Erzeuge(vereinen:=True, static_stay:=belassen)

            Dim karte = File.ReadAllBytes(map)
            Assert.Equal({3, 0, 7, 1}, {Id(karte, 5, 5), Z(karte, 5, 5), Id(karte, 40, 5), Z(karte, 40, 5)})
            Dim neu = LeseStatics(statics, staidx)
            ' Without static_stay, only the static on the kept old cell (40,5), id 101, survives.
            ' With it, the static at (5,5) on a new cell stays as well.
            Assert.Equal(If(belassen, {100, 101}, {101}), neu.Select(Function(s) s(2)).ToArray())
        Next
    End Sub

    <Fact>
    Sub Berghöhen_steigen_zur_Mitte_eines_Texturfelds()
        Regeln("{MAP}", "00FF00 : 3", "FF0000 : 228", "{ZMAP}", "000000 : 0",
               "{AUTO-BERG} // Textur : Stufe : Höhe", "228 : 0 : 0", "228 : 1 : 10", "228 : 2 : 20", "228 : 3 : 30")
        ' The second field lies in the map's south-east corner: its runs end at both edges.
        Bitmaps(Function(x, y) If((x >= 20 And x < 26 And y >= 20 And y < 26) Or (x >= 58 And y >= 58), &HFF0000, &HFF00))

        Erzeuge(AutoBerg:=True)

        Dim karte = File.ReadAllBytes(map)
        ' (23,23) is inside the 6x6 field from 20 to 25, where the top step's height of 30 is
        ' reached.
        Assert.Equal(30, Z(karte, 23, 23))
        ' Field edges and the corner cell rise above 0 but stay below the top. The cell west of
        ' the field, (19,23), is green and stays at 0.
        For Each rand In {Z(karte, 20, 23), Z(karte, 25, 23), Z(karte, 23, 20), Z(karte, 23, 25), Z(karte, 63, 63)}
            Assert.InRange(rand, 1, 29)
        Next
        Assert.Equal(0, Z(karte, 19, 23))
    End Sub

    Private Sub Importiere(AutoÜbergänge As Boolean)
        ' Every cell starts as 4 at z 5. The statics files start empty, with every staidx entry
        ' unset.
        File.WriteAllBytes(map, NeueKarte(4, 5))
        SchreibeStatics(statics, staidx, {})
        Dim mass As New List(Of String)
        For x = 0 To 3
            For y = 0 To 3
                mass.Add("<MAP>{" & x & "#" & y & "#3#0#0}")
            Next
            ' After the leading 0, the fields are id low, id high, dx, dy, z and two hue bytes.
            ' For x = 1 the line is 0#0#2#2#2#0#0#0: id 2*256 = 512 at offset (2,2), which becomes
            ' (22,22) when imported at (20,20).
            mass.Add("<STATIC>{0#0#" & x + 1 & "#" & x + 1 & "#" & x + 1 & "#0#0#0}")
        Next
        File.WriteAllLines(Path.Combine(ordner, "teil.mass"), mass)
        ' Imports at (20,20), so the 4x4 cells cover (20,20) to (23,23), with the rules from cfg.
        import(NeuerWorker(), map, statics, staidx, Path.Combine(ordner, "teil.mass"), 20, 20, cfg, True, AutoÜbergänge)
    End Sub

    ''' <summary>
    ''' The rule's static stands at the height the map had at its own cell before the import; a
    ''' static whose rule gives -1 is left out, and only that one. Clearing the import zone leaves
    ''' the rules' statics in place.
    ''' </summary>
    <Fact>
    Sub Import_mit_Ersatzscripten_ersetzt_die_Textur()
        Regeln("{MAP-ERSATZ} // Textur : Ersatz : Höhe : Static", "3 : 6:2:1F6", "{STATIC-ERSATZ}", "200 : -1")
        Importiere(False)
        Dim karte = File.ReadAllBytes(map)
        ' (24,23) lies outside the 4x4 zone and keeps 4 at z 5.
        Assert.Equal({6, 2, 6, 4, 5}, {Id(karte, 20, 20), Z(karte, 20, 20), Id(karte, 23, 23), Id(karte, 24, 23), Z(karte, 24, 23)})
        Dim neu = LeseStatics(statics, staidx)
        ' 16 rule statics, one per imported cell of texture 3, plus three of the four statics from
        ' the file: 16 + 3 = 19.
        Assert.Equal(19, neu.Count)
        Assert.Equal({21, 22, &H1F6, 5}, StaticsBei(neu, 21, 22).Single().Take(4))
        ' Id 512 is &H200, the id the -1 rule names, so the static at (22,22) is the one left out.
        ' The static at (24,24) lies outside the zone and is still written.
        Assert.Equal({"21 21 256", "23 23 768", "24 24 1024"}, neu.Where(Function(s) s(2) <> &H1F6).OrderBy(Function(s) s(0)).Select(Function(s) String.Join(" ", s.Take(3))))
    End Sub

    <Fact>
    Sub Import_mit_Übergängen_setzt_den_Übergang_an_der_Grenze()
        Regeln("{iGROUPS}", "Land : 3,5",
               "{MATRIX}", "1:0:0:0:1:1:1:1:0:1", "1:0:0:0:1:1:1:1:1:1", "1:0:0:0:1:1:1:1:2:3",
               "{TRANS}", "3 : 4 : 1 : 5")
        Importiere(True)
        Dim karte = File.ReadAllBytes(map)
        ' (23,21) and (23,22) lie on the zone's east edge, next to texture 4 at x 24, and become
        ' transition 5. (22,21) is inside the zone and stays 3.
        Assert.Equal({3, 5, 5, 4}, {Id(karte, 22, 21), Id(karte, 23, 21), Id(karte, 23, 22), Id(karte, 24, 21)})
    End Sub
End Class
