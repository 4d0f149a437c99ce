''' <summary>
''' The jobs of the main window and the options dialog, through the default form instances that the
''' program itself uses.
''' </summary>
Public Class JobTests

    <Fact>
    Sub Start_zeigt_Version_Tabs_und_Information()
        Dim hf = My.MyProject.Forms.Form_Hauptfenster
        hf.Show()
        Try
            Assert.Equal("13.04.12", hf.lab_ver.Text)
            ' The tab titles are compared in tab order, so renaming or reordering a tab page makes
            ' this line fail.
            Assert.Equal({"Export / Import", "Map", "Information"}, hf.Tabs.TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToArray())
            Assert.Contains("(.mass)", hf.RichTextBox1.Text)
        Finally
            ' Closing a shown modeless form disposes it, so the next access to the default
            ' instance builds a fresh window. Doing this in Finally keeps a failed assertion from
            ' carrying this window over into the next test.
            hf.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The path buttons fill their box from the dialog and make its folder the start of the next
    ''' dialog; the dialog is accepted from a timer once it is up.
    ''' </summary>
    <Fact>
    Sub Pfadknöpfe_füllen_ihr_Feld_und_merken_den_Ordner()
        ' Each test gets a fresh temporary folder. The empty map0.mul gives the file dialog a real
        ' file to accept.
        Dim ordner = NeuerOrdner()
        File.WriteAllBytes(Path.Combine(ordner, "map0.mul"), {})
        Dim hf = My.MyProject.Forms.Form_Hauptfenster
        hf.Show()
        Try
            ' Presetting FileName makes accepting the dialog yield exactly this path, which is
            ' then expected in txt_pfad_map.
            hf.file_choose_map.FileName = Path.Combine(ordner, "map0.mul")
            DialogAnnehmen(hf, hf.btn_map)
            Assert.Equal(Path.Combine(ordner, "map0.mul"), hf.txt_pfad_map.Text)
            ' initpfad is the module variable that takes the chosen file's folder. The folder
            ' dialog opened below is expected to come back with the same folder.
            Assert.Equal(ordner, initpfad)

            ' The config button sits on the map tab. Selecting the tab first makes the button
            ' visible, because PerformClick only acts on a control that can be selected.
            hf.Tabs.SelectedTab = hf.tab_map
            DialogAnnehmen(hf, hf.bt_map_config)
            Assert.Equal(ordner, hf.pfad_map_config.Text)
        Finally
            hf.Close()
        End Try
    End Sub

    ''' <summary>
    ''' PerformClick does not return while the modal dialog is up. A timer therefore does the
    ''' accepting: the dialog's own message loop keeps its ticks running, and every 300 ms it looks
    ''' for the newest visible form other than hf.
    ''' </summary>
    Private Sub DialogAnnehmen(hf As Form_Hauptfenster, knopf As Button)
        Using uhr As New Timer With {.Interval = 300}
            AddHandler uhr.Tick, Sub()
                                     ' This only finds the dialog if it is listed in
                                     ' Application.OpenForms as a Form. LastOrDefault takes the
                                     ' most recently opened one.
                                     Dim dialog = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f IsNot hf AndAlso f.Visible)
                                     ' Ticks that come before the dialog is shown do nothing, and
                                     ' the timer keeps trying.
                                     If dialog Is Nothing Then Return
                                     ' Clicking AcceptButton confirms the preset choice. A dialog
                                     ' without one is simply closed, which still ends the modal
                                     ' loop so the test cannot hang.
                                     If dialog.AcceptButton IsNot Nothing Then dialog.AcceptButton.PerformClick() Else dialog.Close()
                                 End Sub
            uhr.Start()
            ' This blocks until the dialog is accepted or closed. Leaving the Using then disposes
            ' the timer, so it cannot fire into later tests.
            knopf.PerformClick()
        End Using
    End Sub

    <Fact>
    Sub Export_schreibt_Zellen_und_Statics_relativ_zur_Startecke()
        ' Resets the module's map size to 8x8 blocks and clears the option flags, since an earlier
        ' test may have changed them.
        KleineKarte()
        Dim ordner = NeuerOrdner()
        Dim karte = NeueKarte(1, 0)
        ' The id &H203 and height -5 make both id bytes and a negative height show in the output:
        ' &H203 is written as 3 then 2, and -5 as the byte 251.
        SetzeZelle(karte, 10, 20, &H203, -5)
        SetzeZelle(karte, 11, 21, 4, 7)
        File.WriteAllBytes(Path.Combine(ordner, "map0.mul"), karte)
        ' One static inside the rectangle, one beside it.
        SchreibeStatics(Path.Combine(ordner, "statics0.mul"), Path.Combine(ordner, "staidx0.mul"), {({11, 20, &H1F4, 3, &H102}), ({12, 20, 9, 0, 0})})

        Dim hf = My.MyProject.Forms.Form_Hauptfenster
        hf.Show()
        Try
            hf.txt_pfad_map.Text = Path.Combine(ordner, "map0.mul")
            hf.txt_pfad_static.Text = Path.Combine(ordner, "statics0.mul")
            hf.txt_pfad_staidx.Text = Path.Combine(ordner, "staidx0.mul")
            hf.txt_pfad_output.Text = Path.Combine(ordner, "teil.mass")
            hf.txt_x_von.Text = "10"
            hf.txt_x_bis.Text = "11"
            hf.txt_y_von.Text = "20"
            hf.txt_y_bis.Text = "21"
            ' KlickeUndWarte returns once the log shows the finishing line or an error, so the
            ' asserts below see the finished output file.
            Dim log = KlickeUndWarte(hf, hf.btn_export)

            Assert.Contains("Staticdaten Exportiert", log)
            Assert.Contains("-Alles Erledigt.-", log)
            Assert.Equal(100, hf.pb_status.Value)
            hf.btn_clear_log.PerformClick()
            Assert.Equal("", hf.txt_log.Text)

            ' On a map of the default size, a static far from block 0 is found through all the
            ' unset index entries before its block.
            map_breite = 768
            ' Setting the size directly makes the next export use 768 by 512 blocks. The static's
            ' block is (6000\8)*512 + 4000\8 = 750*512 + 500 = 384500, so 384500 unset staidx
            ' entries come before its entry.
            map_hoehe = 512
            SchreibeStatics(hf.txt_pfad_static.Text, hf.txt_pfad_staidx.Text, {({6000, 4000, &H1F4, 3, 0})})
            Using datei = File.Create(hf.txt_pfad_map.Text)
                ' Only the map file's length, 768*512*196 bytes, is set. The export reads the cell
                ' at (6000, 4000) from it.
                datei.SetLength(768L * 512 * 196)
            End Using
            hf.txt_pfad_output.Text = Path.Combine(ordner, "weit.mass")
            hf.txt_x_von.Text = "6000"
            hf.txt_x_bis.Text = "6000"
            hf.txt_y_von.Text = "4000"
            hf.txt_y_bis.Text = "4000"
            Assert.Contains("-Alles Erledigt.-", KlickeUndWarte(hf, hf.btn_export))
            Assert.Equal({"<MAP>{0#0#0#0#0}", "<STATIC>{0#244#1#0#0#3#0#0}"}, File.ReadAllLines(Path.Combine(ordner, "weit.mass")))
        Finally
            hf.Close()
            ' Restores the 8x8 size even when an assert failed, so later tests do not run on 768
            ' by 512.
            KleineKarte()
        End Try
        ' MAP lines are x#y#id low#id high#z, with x in the outer loop and y in the inner loop; z
        ' is written as an unsigned byte, so -5 becomes 251. The STATIC line holds 0, then the id
        ' bytes 244 and 1 for &H1F4, then offset 1#0 of (11, 20) from (10, 20), then z 3, then hue
        ' &H102 as 2 and 1. The static at x 12 lies outside 10 to 11 and is missing.
        Assert.Equal({"<MAP>{0#0#3#2#251}", "<MAP>{0#1#1#0#0}", "<MAP>{1#0#1#0#0}", "<MAP>{1#1#4#0#7}", "<STATIC>{0#244#1#1#0#3#2#1}"},
                     File.ReadAllLines(Path.Combine(ordner, "teil.mass")))
    End Sub

    <Fact>
    Sub Import_setzt_Zellen_und_Statics_an_die_Startecke_und_löscht_die_alten()
        KleineKarte()
        Dim ordner = NeuerOrdner()
        Dim map = Path.Combine(ordner, "map0.mul"), statics = Path.Combine(ordner, "statics0.mul"), staidx = Path.Combine(ordner, "staidx0.mul")
        ' Every cell starts as id 1 at z 0, so a cell the import leaves alone, such as (39, 30),
        ' still reads id 1.
        File.WriteAllBytes(map, NeueKarte(1, 0))
        SchreibeStatics(statics, staidx, {({40, 30, 100, 0, 0}), ({50, 50, 101, 0, 0})})
        ' The blank line is passed over.
        File.WriteAllLines(Path.Combine(ordner, "teil.mass"), {"<MAP>{0#0#3#2#251}", "", "<MAP>{1#1#4#0#7}", "<STATIC>{0#244#1#1#0#3#2#1}"})

        ' Imports teil.mass with its start corner at (40, 30) and no rule folder. The old static
        ' at (40, 30) lies in the import zone; the one at (50, 50) does not.
        import(NeuerWorker(), map, statics, staidx, Path.Combine(ordner, "teil.mass"), 40, 30, "", True, False)

        Dim karte = File.ReadAllBytes(map)
        ' The relative cells (0,0) and (1,1) land on (40,30) and (41,31) with the ids and heights
        ' from their MAP lines.
        Assert.Equal({&H203, -5, 4, 7, 1}, {Id(karte, 40, 30), Z(karte, 40, 30), Id(karte, 41, 31), Z(karte, 41, 31), Id(karte, 39, 30)})
        Dim neu = LeseStatics(statics, staidx)
        Assert.Empty(StaticsBei(neu, 40, 30))
        Assert.Equal(101, StaticsBei(neu, 50, 50).Single()(2))
        ' The STATIC line's offset 1#0 puts it at (41, 30), keeping id &H1F4, z 3 and hue &H102.
        Assert.Equal({41, 30, &H1F4, 3, &H102}, StaticsBei(neu, 41, 30).Single())
        Assert.Equal(2, neu.Count)

        ' At the map's west and north edges the cleared zone starts at the edge.
        import(NeuerWorker(), map, statics, staidx, Path.Combine(ordner, "teil.mass"), 0, 0, "", True, False)
        karte = File.ReadAllBytes(map)
        Assert.Equal({&H203, 4}, {Id(karte, 0, 0), Id(karte, 1, 1)})
        ' Take(4) leaves the hue out of the comparison.
        Assert.Equal({1, 0, &H1F4, 3}, StaticsBei(LeseStatics(statics, staidx), 1, 0).Single().Take(4))
    End Sub

    <Fact>
    Sub Versionscheck_gibt_die_Adresse_an_den_Browser_des_Desktops()
        ' A stand-in for the desktop's xdg-open, first in PATH, records the address it is handed.
        Dim ordner = NeuerOrdner()
        Dim adresse = Path.Combine(ordner, "adresse.txt")
        ' The script writes its first argument into adresse.txt, so the address the program hands
        ' over can be read back.
        File.WriteAllText(Path.Combine(ordner, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > '" & adresse & "'" & vbLf)
        ' File.WriteAllText gives no execute bit, and the shell only runs the script through PATH
        ' once chmod +x has set it.
        Process.Start("chmod", "+x " & Path.Combine(ordner, "xdg-open")).WaitForExit()
        Dim pfad = Environment.GetEnvironmentVariable("PATH")
        ' Putting the folder first in PATH, with the Unix colon separator, makes this script be
        ' found before any installed xdg-open. The old value is restored in Finally.
        Environment.SetEnvironmentVariable("PATH", ordner & ":" & pfad)
        Dim hf = My.MyProject.Forms.Form_Hauptfenster
        hf.Show()
        Try
            hf.Tabs.SelectedTab = hf.tab_info
            Dim link = hf.Link_versionscheck
            ' LinkLabel has no PerformClick, so the protected OnLinkClicked is called through
            ' reflection with the label's first link, as a user click would.
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
            Dim ende = DateTime.Now.AddSeconds(10)
            ' The opener runs as its own process, so the file is polled every 50 ms for up to ten
            ' seconds until a non-empty line is in it.
            Do Until (File.Exists(adresse) AndAlso File.ReadAllText(adresse).Length > 0) Or DateTime.Now > ende
                Threading.Thread.Sleep(50)
            Loop
            Assert.Equal("http://mapsite.example/map/mass", File.ReadAllText(adresse).Trim())
            Assert.True(link.LinkVisited)
        Finally
            Environment.SetEnvironmentVariable("PATH", pfad)
            hf.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the options from the main window as the program does, stores a size and leaves with
    ''' Zurück; the dialog must end and show the stored size again at the next opening.
    ''' </summary>
    <Fact>
    Sub Optionen_speichern_die_Größe_durch_8_und_Zurück_beendet_den_Dialog()
        KleineKarte()
        Dim hf = My.MyProject.Forms.Form_Hauptfenster
        Dim opt = My.MyProject.Forms.Form_Optionen
        hf.Show()
        Try
            ' Values are collected inside schritt and compared only after OptionenÖffnen has
            ' returned and the dialog has ended.
            Dim gesehen As New List(Of Object)
            Dim schritt As Action =
                Sub()
                    opt.txt_map_breite.Text = "128"
                    opt.txt_map_höhe.Text = "96"
                    opt.bt_speichern.PerformClick()
                    ' Read right after saving: 128 and 96 cells are stored as 16 and 12 blocks,
                    ' and both boxes are expected green.
                    gesehen.AddRange({map_breite, map_hoehe, opt.txt_map_breite.BackColor, opt.txt_map_höhe.BackColor})
                    opt.bt_zurück.PerformClick()
                End Sub
            Assert.True(OptionenÖffnen(hf, opt, schritt), "Zurück hat den Dialog nicht beendet")
            Assert.Equal({16, 12, Color.Green, Color.Green}, gesehen)

            gesehen.Clear()
            schritt = Sub()
                          ' At the second opening, the boxes show the stored size times 8 again:
                          ' 16 and 12 blocks give "128" and "96".
                          gesehen.AddRange({opt.txt_map_breite.Text, opt.txt_map_höhe.Text, opt.txt_map_breite.BackColor})
                          ' An empty box keeps the stored size.
                          opt.txt_map_breite.Text = ""
                          Try
                              ' If saving with an empty box threw InvalidCastException, its
                              ' message would land in gesehen, and the comparison below would fail
                              ' with that message shown.
                              opt.bt_speichern.PerformClick()
                          Catch ex As InvalidCastException
                              gesehen.Add(ex.Message)
                          End Try
                          gesehen.AddRange({map_breite, opt.txt_map_breite.BackColor})
                          opt.bt_zurück.PerformClick()
                      End Sub
            Assert.True(OptionenÖffnen(hf, opt, schritt), "Zurück hat den Dialog nicht beendet")
            Assert.Equal({"128", "96", Color.Green, 16, Color.Red}, gesehen)
        Finally
            ' Disposing the default instance makes the next access through My.MyProject.Forms
            ' create a new options form, so its boxes and colours do not carry over.
            opt.Dispose()
            hf.Close()
            ' Restores the 8x8 size that the saving changed to 16 by 12.
            KleineKarte()
        End Try
    End Sub

    ''' <summary>
    ''' Clicks Optionen and runs schritt once the dialog is up. Returns False when the dialog was
    ''' still open five seconds later and had to be ended from here.
    ''' </summary>
    Private Function OptionenÖffnen(hf As Form_Hauptfenster, opt As Form_Optionen, schritt As Action) As Boolean
        Dim ticks = 0
        Dim notbremse = False
        ' The options dialog is modal, so PerformClick below returns only when it ends. The
        ' timer's 100 ms ticks keep running inside the dialog's message loop.
        Using uhr As New Timer With {.Interval = 100}
            AddHandler uhr.Tick, Sub()
                                     ticks += 1
                                     ' The second tick, about 200 ms in, runs schritt once the
                                     ' dialog is up.
                                     If ticks = 2 Then schritt()
                                     ' At tick 50, about five seconds in, setting DialogResult on
                                     ' the modal form ends it, and the flag records that Zurück
                                     ' did not.
                                     If ticks = 50 Then notbremse = True : opt.DialogResult = DialogResult.Abort
                                 End Sub
            uhr.Start()
            hf.bt_optionen.PerformClick()
        End Using
        Return Not notbremse
    End Function
End Class
