Imports System.IO

Public Class Form_Hauptfenster
    Private Sub hauptfenster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The version label is set in code on every load, so anything the designer puts in lab_ver
        ' is overwritten.
        lab_ver.Text = "13.04.12"

    End Sub

    'Auswählen der Dateien / Pfade
    Private Sub btn_map_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_map.Click
        ' Every chooser opens in initpfad, the folder of whatever path was picked last anywhere in
        ' this form. Picking a file with one button therefore moves the starting folder for all
        ' the others.
        file_choose_map.InitialDirectory = initpfad
        file_choose_map.Filter = "MapX.mul files (map?.mul)|map?.mul"
        file_choose_map.FilterIndex = 1
        ' RestoreDirectory puts the process's current directory back after the dialog closes, so
        ' relative paths used elsewhere are not shifted by browsing.
        file_choose_map.RestoreDirectory = True
        If file_choose_map.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_pfad_map.Text = file_choose_map.FileName
            ' Only the folder is kept, not the file name, because initpfad feeds InitialDirectory.
            ' Cancelling the dialog leaves both the box and initpfad unchanged.
            initpfad = Path.GetDirectoryName(file_choose_map.FileName)
        End If
    End Sub

    Private Sub btn_static_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_static.Click
        file_choose_static.InitialDirectory = initpfad
        file_choose_static.Filter = "staticsX.mul files (staitcs?.mul)|statics?.mul"
        file_choose_static.FilterIndex = 1
        file_choose_static.RestoreDirectory = True
        If file_choose_static.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_pfad_static.Text = file_choose_static.FileName
            initpfad = Path.GetDirectoryName(file_choose_static.FileName)
        End If
    End Sub



    Private Sub btn_staidx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_staidx.Click
        file_choose_staidx.InitialDirectory = initpfad
        file_choose_staidx.Filter = "staidx.mul files (staidx?.mul)|staidx?.mul"
        file_choose_staidx.FilterIndex = 1
        file_choose_staidx.RestoreDirectory = True
        If file_choose_staidx.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_pfad_staidx.Text = file_choose_staidx.FileName
            initpfad = Path.GetDirectoryName(file_choose_staidx.FileName)
        End If
    End Sub

    Private Sub btn_output_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_output.Click
        ' file_choose_output is shared with the statics, staidx and map-output choosers further
        ' down. Each of those handlers sets its own Filter before showing it, so none of them
        ' relies on the filter left behind by another.
        file_choose_output.InitialDirectory = initpfad
        file_choose_output.Filter = "MaSS (*.mass)|*.mass"
        file_choose_output.FilterIndex = 1
        file_choose_output.RestoreDirectory = True
        If file_choose_output.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_pfad_output.Text = file_choose_output.FileName
            initpfad = Path.GetDirectoryName(file_choose_output.FileName)
        End If
    End Sub

    Private Sub btn_input_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_input.Click
        file_choose_input.InitialDirectory = initpfad
        file_choose_input.Filter = "MaSS (*.mass)|*.mass"
        file_choose_input.FilterIndex = 1
        file_choose_input.RestoreDirectory = True
        If file_choose_input.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_pfad_input.Text = file_choose_input.FileName
            initpfad = Path.GetDirectoryName(file_choose_input.FileName)
        End If
    End Sub

    'Log


    Private Sub btn_clear_log_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_clear_log.Click
        txt_log.Clear()
    End Sub

    Private Sub btn_export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_export.Click
        ' Mode 1 selects the export checks; import uses 2 and map creation uses 3. If the check
        ' returns False, the empty branch ends the click. A click while Exporter is still busy is
        ' ignored without a log line, so RunWorkerAsync is never called on a running worker.
        If Not teste_benutzereingaben(1) Then
        ElseIf Not Exporter.IsBusy Then
            log("Exportiere Daten. Bitte warten. Dieser Prozess kann mehrere Minuten in Anspruch nehmen.")
            ' The boxes are read here, on the interface thread, and handed to the worker.
            Exporter.RunWorkerAsync({txt_pfad_map.Text, txt_pfad_static.Text, txt_pfad_staidx.Text, txt_pfad_output.Text, txt_x_von.Text, txt_x_bis.Text, txt_y_von.Text, txt_y_bis.Text})
        End If


    End Sub

    Private Sub btn_import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_import.Click
        ' This follows the same guard as export, using mode 2 and the Importer worker.
        If Not teste_benutzereingaben(2) Then
        ElseIf Not Importer.IsBusy Then
            log("Importiere Daten. Bitte warten. Dieser Prozess kann mehrere Minuten in Anspruch nehmen.")
            ' The positions must match Importer_DoWork: 0–2 are the mul paths, 3 is the .mass
            ' input, 4 and 5 are the lower x and lower y, and 6 is the replacement folder. Index 5
            ' here is y, while in the export array it is the upper x, so the two layouts are not
            ' interchangeable.
            Importer.RunWorkerAsync({txt_pfad_map.Text, txt_pfad_static.Text, txt_pfad_staidx.Text, txt_pfad_input.Text, txt_x_von.Text, txt_y_von.Text, txt_pfad_ersatz.Text})

        End If
    End Sub

    Private Sub bt_optionen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_optionen.Click
        ' The options dialog is modal, so the flags it sets are settled before the next start
        ' button can be clicked.
        Form_Optionen.ShowDialog()
    End Sub

#Region "Importieren von Flat-File Dateien"

    ''' <summary>
    ''' Decodes one code sent by a worker. The codes 101–109, 5001–5006, 5010–5013 and 5020 each
    ''' write one fixed log line. Codes 1001–4999 drive the sub bar, and any other value drives the
    ''' main bar and the percent label. It touches controls, so it relies on being called from the
    ''' ProgressChanged handlers, which run on the interface thread.
    ''' </summary>
    Public Sub status(ByVal prozent As Integer)
        If prozent = 101 Then 'importer_lade_map_und_static
            log("Import MapData & Statics")
        ElseIf prozent = 102 Then 'importer_lade_staidx
            log("Lade Staidx in den Ramspeicher.")
        ElseIf prozent = 103 Then 'importer_abgeschlossen
            log("Abgeschlossen.")
        ElseIf prozent = 104 Then 'importer_lade_statics
            log("Lade Statics in den Ramspeicher.")
        ElseIf prozent = 105 Then 'importer_wandel_statics
            log("Importiere und führe StaticVeränderungen durch.")
        ElseIf prozent = 106 Then ' importer_map_geschrieben
            log("Map geschrieben.")
        ElseIf prozent = 107 Then 'importer_datei_geschlossen
            log("Inputdatei geschlossen.")
        ElseIf prozent = 108 Then 'importer_schreibe_staidx
            log("Schreibe Staidx")
        ElseIf prozent = 109 Then 'importer_schreibe_static
            log("Schreibe Static")
        ElseIf prozent > 1000 And prozent < 5000 Then 'importer_zeige_section_pro
            prozent -= 1000
            If prozent > 100 Then
                prozent = 100
            End If
            pb_sub.Value = prozent
        ElseIf prozent = 5001 Then ' speicher_start
            log("Kartendaten Exportieren")
        ElseIf prozent = 5002 Then ' speicher_ende_block
            log("Kartendaten Exportiert")
        ElseIf prozent = 5003 Then 'static_lade 
            log("Lade Statics und Staidx")
        ElseIf prozent = 5004 Then 'static_speicher
            log("Staticdaten Exportieren")
        ElseIf prozent = 5005 Then 'static_speicher_ende
            log("Staticdaten Exportiert")
        ElseIf prozent = 5006 Then 'fertig
            log("MaSS Vorgang abgeschlossen")

        ElseIf prozent = 5010 Then 'make_auto_x
            log("Berechne und erzeuge Auto-Berg Matrix (X-Achse)")
        ElseIf prozent = 5011 Then 'make_auto_y
            log("Berechne und erzeuge Auto-Berg Matrix (Y-Achse)")
        ElseIf prozent = 5012 Then 'make_auto_übergänge
            log("Berechne und erzeuge Übergänge und Meeresküsten")
        ElseIf prozent = 5013 Then 'make_map_bitmap_to_mul
            log("Wandel BitMap in Byte-Array.")
        ElseIf prozent = 5020 Then 'importer_ersatz_anwenden
            log("Wende Ersatz-Regeln an Karte und Statics an...")
        Else
            ' Values that reach this branch are those not claimed above. Anything from 101 to 4999
            ' without its own message, such as 110 or 1000, sets the main bar to 100, and the
            ' label below still prints the raw number, for example "1000%".
            If prozent = 0 Then
                pb_status.Value = 0
            ElseIf prozent > 100 And prozent < 5000 Then
                pb_status.Value = 100
            Else
                pb_status.Value = prozent
            End If
            lab_prozent.Text = prozent.ToString + "%"
        End If
    End Sub

    Private Sub Importer_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Importer.DoWork
        ' Only the lower x and y values are passed, so the import uses the start corner as its
        ' placement. The upper bounds are not used here. A failed CInt conversion ends up in
        ' e.Error. The box contents come from the click as e.Argument.
        Dim eingaben As String() = e.Argument
        ' CInt rounds instead of truncating, so "12.7" gives 13 here, whereas export would use 12
        ' for the same text. The worker itself is passed as sender, and its progress events are
        ' routed to status. The two option flags are read at the moment the run starts.
        import(sender, eingaben(0), eingaben(1), eingaben(2), eingaben(3), CInt(eingaben(4)), CInt(eingaben(5)), eingaben(6), del_static_imp, auto_übergänge)
    End Sub

    Private Sub Importer_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles Importer.ProgressChanged
        ' ProgressChanged is raised on the thread that owns the form, which is why status may set
        ' control values directly.
        status(e.ProgressPercentage)
    End Sub

    Private Sub Importer_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Importer.RunWorkerCompleted
        ' Cancellation is tested before the error, and e.Result is never read, so a failed run
        ' only logs e.Error's message here.
        If e.Cancelled Then
            log("-Abgebrochen-")
        ElseIf e.Error IsNot Nothing Then
            log("Fehler: " & e.Error.Message)
        Else
            log("-Alles Erledigt.-")
        End If
    End Sub

#End Region

#Region "Erstellen der Karten"

    Private Sub btn_map_bitmap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_map_bitmap.Click
        ' file_choose_map is reused for the bitmap choosers with a .bmp filter. btn_map_Click sets
        ' its own filter again each time, so switching between the tabs keeps each filter correct.
        file_choose_map.InitialDirectory = initpfad
        file_choose_map.Filter = "*.bmp files (*.bmp)|*.bmp"
        file_choose_map.FilterIndex = 1
        file_choose_map.RestoreDirectory = True
        If file_choose_map.ShowDialog() = Windows.Forms.DialogResult.OK Then
            pfad_map_bitmap.Text = file_choose_map.FileName
            initpfad = Path.GetDirectoryName(file_choose_map.FileName)
        End If
    End Sub

    Private Sub btn_map_zmap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_map_zmap.Click
        ' This picks the second bitmap, passed to bmp_to_map as its second path.
        file_choose_map.InitialDirectory = initpfad
        file_choose_map.Filter = "*.bmp files (*.bmp)|*.bmp"
        file_choose_map.FilterIndex = 1
        file_choose_map.RestoreDirectory = True
        If file_choose_map.ShowDialog() = Windows.Forms.DialogResult.OK Then
            pfad_map_zmap.Text = file_choose_map.FileName
            initpfad = Path.GetDirectoryName(file_choose_map.FileName)
        End If
    End Sub

    Private Sub bt_map_static_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_map_static.Click
        ' This chooser goes through the shared output dialog with a statics filter. Its result
        ' feeds the map-creation job, not the export box.
        file_choose_output.InitialDirectory = initpfad
        file_choose_output.Filter = ("Statics Dateien (staitcs?.mul)|statics?.mul")
        file_choose_output.FilterIndex = 1
        file_choose_output.RestoreDirectory = True
        If file_choose_output.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_map_static.Text = file_choose_output.FileName
            initpfad = Path.GetDirectoryName(file_choose_output.FileName)
        End If
    End Sub

    Private Sub bt_map_staidx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_map_staidx.Click
        file_choose_output.InitialDirectory = initpfad
        file_choose_output.Filter = ("Staidx Dateien (staidx?.mul)|staidx?.mul")
        file_choose_output.FilterIndex = 1
        file_choose_output.RestoreDirectory = True
        If file_choose_output.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_map_staidx.Text = file_choose_output.FileName
            initpfad = Path.GetDirectoryName(file_choose_output.FileName)
        End If
    End Sub

    Private Sub btn_map_output_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_map_output.Click
        file_choose_output.InitialDirectory = initpfad
        file_choose_output.Filter = ("Karte (map?.mul)|map?.mul")
        file_choose_output.FilterIndex = 1
        file_choose_output.RestoreDirectory = True
        If file_choose_output.ShowDialog() = Windows.Forms.DialogResult.OK Then
            pfad_map_output.Text = file_choose_output.FileName
            initpfad = Path.GetDirectoryName(file_choose_output.FileName)
        End If
    End Sub

    Private Sub bt_map_config_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_map_config.Click
        ' Folder pickers store SelectedPath into initpfad directly, because it is already a folder
        ' and needs no GetDirectoryName.
        Ordner_öffnen.SelectedPath = initpfad
        If Ordner_öffnen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            pfad_map_config.Text = Ordner_öffnen.SelectedPath
            initpfad = Ordner_öffnen.SelectedPath
        End If
    End Sub

    Private Sub btn_map_create_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_map_create.Click
        ' This follows the same guard pattern with mode 3, limited to one MapMaker run at a time.
        ' The log text is the same one the import button writes.
        If Not teste_benutzereingaben(3) Then
        ElseIf Not MapMaker.IsBusy Then
            log("Importiere Daten. Bitte warten. Dieser Prozess kann mehrere Minuten in Anspruch nehmen.")
            ' The order is bitmap, second bitmap, config folder, map output, statics and staidx.
            ' MapMaker_DoWork reads exactly positions 0–5 in this order.
            MapMaker.RunWorkerAsync({pfad_map_bitmap.Text, pfad_map_zmap.Text, pfad_map_config.Text, pfad_map_output.Text, txt_map_static.Text, txt_map_staidx.Text})
        End If
    End Sub

#End Region

#Region "Info"

    Private Sub Link_versionscheck_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Link_versionscheck.LinkClicked
        ' Setting LinkVisited only changes how the label is drawn. The address is opened below.
        Link_versionscheck.LinkVisited = True
        ' Opens the address with the system's default handler. Mono's shell execute does not hand
        ' an address on, so on Unix it goes to the desktop's xdg-open. The Tag set in the designer
        ' is not read here.
        Dim adresse As String = "http://mapsite.example/map/mass"
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            System.Diagnostics.Process.Start("xdg-open", adresse)
        Else
            System.Diagnostics.Process.Start(adresse)
        End If
    End Sub

#End Region

    Private Sub Exporter_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Exporter.DoWork
        ' Int drops the fractional part before CInt, so "12.7" becomes 12 where CInt alone would
        ' round to 13. Text that is not a number throws here, and the worker hands the exception
        ' to RunWorkerCompleted as e.Error. The box contents come from the click as e.Argument.
        Dim eingaben As String() = e.Argument
        ' Positions 4–7 are x from, x to, y from and y to, matching the click's array. Both x and
        ' y ranges are converted here, whereas import reads only the two lower values.
        export_data(sender, eingaben(0), eingaben(1), eingaben(2), eingaben(3), CInt(Int(eingaben(4))), CInt(Int(eingaben(5))), CInt(Int(eingaben(6))), CInt(Int(eingaben(7))))
    End Sub

    Private Sub Exporter_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles Exporter.ProgressChanged
        status(e.ProgressPercentage)
    End Sub

    Private Sub Exporter_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Exporter.RunWorkerCompleted
        ' This uses the same three-way outcome logging as the importer. The log does not say which
        ' worker finished.
        If e.Cancelled Then
            log("-Abgebrochen-")
        ElseIf e.Error IsNot Nothing Then
            log("Fehler: " & e.Error.Message)
        Else
            log("-Alles Erledigt.-")
        End If
    End Sub

    Private Sub MapMaker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles MapMaker.DoWork
        ' The option flags are read once when the run starts. Changes made in the options dialog
        ' during a run do not affect that run. The paths come from the click as e.Argument.
        Dim eingaben As String() = e.Argument
        bmp_to_map(sender, eingaben(0), eingaben(1), eingaben(2), eingaben(3), eingaben(4), eingaben(5), auto_berghöhen, auto_ersatz, karte_vereinen, static_stay)
    End Sub

    Private Sub MapMaker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles MapMaker.ProgressChanged
        status(e.ProgressPercentage)
    End Sub

    Private Sub MapMaker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles MapMaker.RunWorkerCompleted
        If e.Cancelled Then
            log("-Abgebrochen-")
        ElseIf e.Error IsNot Nothing Then
            log("Fehler: " & e.Error.Message)
        Else
            log("-Alles Erledigt.-")
        End If
    End Sub

    Private Sub bt_ersatz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ersatz.Click
        ' The replacement folder chooser updates initpfad as well, so the next file dialog opens
        ' inside the chosen folder.
        Ordner_öffnen.SelectedPath = initpfad
        If Ordner_öffnen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_pfad_ersatz.Text = Ordner_öffnen.SelectedPath
            initpfad = Ordner_öffnen.SelectedPath
        End If
    End Sub
End Class
