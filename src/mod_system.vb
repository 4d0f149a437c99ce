' Reads folders of *.eri text config files into lookup arrays that the caller owns, and adds byte,
' bitmap, tile-index and file-writing helpers for working with map data. Four readers share one
' parsing pattern. Each scans every file line by line, drops trailing // comments, lets a
' {SECTION} marker line choose the current section, and splits the other lines at the first colon
' into a key and a value that fill the caller's arrays. Each reader acts only on its own sections
' and passes over the rest, so all four can be pointed at the same folder. After each file, an
' entry naming the file and the last line read is added to mod_variablen.debugLog, and log_debug
' then flushes that list into debug.log in the config folder. The remaining functions check the
' main form's input fields, convert between bytes and integers, turn a bitmap into top-down raw
' bytes, and find tile ids in a block-organised map byte array.
Option Compare Text

Imports System.IO

''' <summary>
''' Option Compare Text makes =, InStr and StrComp comparisons in this module case-insensitive. The
''' String.IndexOf searches for the section markers remain case-sensitive, so a marker written in
''' lower case such as "{map}" does not open a section.
''' </summary>
Module mod_system
    ''' <summary>
    ''' Adds one entry to the main window's log box. The line break is written before the text, so
    ''' the box does not end with an empty line, but an empty box gets an empty first line.
    ''' </summary>
    Sub log(ByVal logtext As String)
        ' schreibt die Texte in das Log-Feld
        Form_Hauptfenster.txt_log.AppendText(vbCrLf & logtext)
    End Sub

    ''' <summary>
    ''' Reads the {MAP} and {ZMAP} sections of every config file into two flat pair lists. Only
    ''' after all files are read does it write them into map_ersatz and mapz_ersatz, indexed by
    ''' hexadecimal tile id. An empty path leaves both arrays untouched. A key or value whose second
    ''' character is '#' is a named placeholder. For example, "a#gras: 03,04" defines one, and a
    ''' later "a#gras: x" in the same section has its key replaced by "03,04", so ids 0x03 and 0x04
    ''' both receive "x".
    ''' </summary>
    Sub import_map_config(ByRef pfad_ordner_config As String, ByRef map_ersatz() As String, ByRef mapz_ersatz() As String)
        ' liest map-configs ein
        Dim zeile As String
        Dim text As String
        Dim wert As String
        Dim mydetect As Integer
        Dim übergangstype As Integer
        Dim textid As Integer
        Dim hilfe_string As String
        Dim x As Integer
        Dim y As Integer
        Dim temp_x As Integer
        Dim temp_y As String
        Dim anzahl_operationen As Integer
        Dim ersätzung As List(Of String)
        Dim z_ersätzung As List(Of String)
        Dim info_datei As DirectoryInfo

        If Not pfad_ordner_config = "" Then
            ' wurde pfad übergeben?

            ersätzung = New List(Of String)
            z_ersätzung = New List(Of String)

            ' The section state is set once, before the file loop, so it carries across file
            ' boundaries. Lines at the top of a file that come before any marker still belong to
            ' the section last opened in the previous file.
            mydetect = 0

            info_datei = New DirectoryInfo(pfad_ordner_config)
            ' Only files directly inside the folder are searched. Which file's pairs are read
            ' first depends on the order GetFiles returns them in, and that order decides
            ' placeholder lookups and which assignment wins.
            For Each file In info_datei.GetFiles("*.eri")
                Dim datei As String = file.FullName
                Using datei_leser As System.IO.StreamReader = New System.IO.StreamReader(datei)
                    Try
                        zeile = datei_leser.ReadLine

                        ' einlesen
                        While Not zeile Is Nothing
                            ' löscht kommentare vom ende der zeile
                            If zeile.IndexOf("//") >= 0 Then
                                ' Everything from the first "//" onwards is removed, including a
                                ' "//" that appears inside a value. Lines that become empty after
                                ' trimming are skipped completely.
                                zeile = zeile.Substring(0, zeile.IndexOf("//"))
                            End If
                            zeile = zeile.Trim

                            If Not zeile.Length = 0 Then
                                ' detect wird gesetzt
                                If (zeile.IndexOf("{MAP}") >= 0) Then
                                    mydetect = 1
                                ElseIf (zeile.IndexOf("{ZMAP}") >= 0) Then
                                    mydetect = 2
                                End If

                                ' The other markers have no branch in this method. They only move
                                ' the state away from 1 and 2, so the lines under them are not
                                ' taken as replacement pairs.
                                If (zeile.IndexOf("{TRANS}") >= 0) Then
                                    mydetect = 3
                                ElseIf (zeile.IndexOf("{iGROUPS}") >= 0) Then
                                    mydetect = 4
                                ElseIf (zeile.IndexOf("{COAST}") >= 0) Then
                                    mydetect = 5
                                ElseIf (zeile.IndexOf("{MEER}") >= 0) Then
                                    mydetect = 6
                                ElseIf (zeile.IndexOf("{MATRIX}") >= 0) Then
                                    mydetect = 7
                                ElseIf (zeile.IndexOf("{INCLIFF-TEXTURID}") >= 0) Then
                                    mydetect = 8
                                ElseIf (zeile.IndexOf("{INCLIFF-GROUPS}") >= 0) Then
                                    mydetect = 9
                                ElseIf (zeile.IndexOf("{AUTO-BERG}") >= 0) Then
                                    mydetect = 10
                                ElseIf (zeile.IndexOf("{MAP-ERSATZ}") >= 0) Then
                                    mydetect = 11
                                ElseIf (zeile.IndexOf("{STATIC-ERSATZ}") >= 0) Then
                                    mydetect = 12
                                ElseIf (zeile.IndexOf("{UEBERGREIFEND-GRUPPEN}") >= 0) Then
                                    mydetect = 13
                                ElseIf (zeile.IndexOf("{EXKLUSIV-GRUPPEN}") >= 0) Then
                                    mydetect = 14
                                End If

                                ' InStr is 1-based. For "0A,0B: x" it returns 6, so text takes the
                                ' first 5 characters, "0A,0B", and wert takes everything after the
                                ' colon, which trims to "x". Only the first colon splits the line.
                                ' A marker line that also holds a colon is parsed as a pair of the
                                ' section it has just opened.
                                If (InStr(zeile, ":", CompareMethod.Text) > 0) Then
                                    ' schreibt den Text in "text" und den Wert in "wert"
                                    text = zeile.Substring(0, InStr(zeile, ":", CompareMethod.Text) - 1)
                                    wert = zeile.Substring(InStr(zeile, ":", CompareMethod.Text))

                                    text = text.Trim
                                    wert = wert.Trim

                                    If mydetect = 1 Then
                                        ' wirkt auf listen
                                        If text.Length > 1 Then
                                            ' Substring(1, 1) is the second character. Every
                                            ' stored key equal to this text is checked, and
                                            ' because the loop never exits early, the value of the
                                            ' last matching pair wins. If nothing matches, the key
                                            ' stays as written.
                                            If StrComp(text.Substring(1, 1), "#", CompareMethod.Text) = 0 Then
                                                ' Count / 2 is a floating division, but pairs are
                                                ' always added two at a time, so Count is even and
                                                ' the bound is exact. With an empty list the loop
                                                ' does not run.
                                                For textid = 1 To (ersätzung.Count / 2)
                                                    If StrComp(ersätzung(((textid - 1) * 2)), text, CompareMethod.Text) = 0 Then
                                                        text = ersätzung(((textid - 1) * 2) + 1)
                                                    End If
                                                Next
                                            End If
                                        End If

                                        ' Values are resolved the same way, so a placeholder works
                                        ' on either side of the colon. For example, "05: a#gras"
                                        ' after the definition above becomes "05: 03,04".
                                        If wert.Length > 1 Then
                                            If StrComp(wert.Substring(1, 1), "#", CompareMethod.Text) = 0 Then
                                                For textid = 1 To (ersätzung.Count / 2)
                                                    If StrComp(ersätzung(((textid - 1) * 2)), wert, CompareMethod.Text) = 0 Then
                                                        wert = ersätzung(((textid - 1) * 2) + 1)
                                                    End If
                                                Next
                                            End If
                                        End If

                                        ' Key and value are stored as neighbouring entries: the
                                        ' key at the even index 2(n-1) and the value at the odd
                                        ' index after it. Every lookup and the final distribution
                                        ' loop rely on this layout.
                                        ersätzung.Add(text)
                                        ersätzung.Add(wert)
                                    ElseIf mydetect = 2 Then
                                        ' wirkt auf listen
                                        If text.Length > 1 Then
                                            If StrComp(text.Substring(1, 1), "#", CompareMethod.Text) = 0 Then
                                                For textid = 1 To (z_ersätzung.Count / 2)
                                                    If StrComp(z_ersätzung(((textid - 1) * 2)), text, CompareMethod.Text) = 0 Then
                                                        text = z_ersätzung(((textid - 1) * 2) + 1)
                                                    End If
                                                Next
                                            End If
                                        End If

                                        If wert.Length > 1 Then
                                            If StrComp(wert.Substring(1, 1), "#", CompareMethod.Text) = 0 Then
                                                For textid = 1 To (z_ersätzung.Count / 2)
                                                    If StrComp(z_ersätzung(((textid - 1) * 2)), wert, CompareMethod.Text) = 0 Then
                                                        wert = z_ersätzung(((textid - 1) * 2) + 1)
                                                    End If
                                                Next
                                            End If
                                        End If

                                        z_ersätzung.Add(text)
                                        z_ersätzung.Add(wert)
                                    End If
                                End If
                            End If

                            ' liest die nächste zeile ein
                            zeile = datei_leser.ReadLine
                        End While
                    Catch ex As System.Exception
                        ' Fehler beim Einleasen!
                    Finally
                        ' Abschlussarbeiten
                        mod_variablen.debugLog.Add("Einlesefehler: " & datei.ToString() & " - Fehlerzeile: " & zeile)
                        ' Finally also runs after a clean read, so every file adds an
                        ' 'Einlesefehler' entry, and zeile is Nothing in that case. A failing line
                        ' ends only the current file; the next file is still read. log_debug
                        ' clears debugLog once written, so no entry is written twice.
                        Call log_debug(pfad_ordner_config & "\debug.log", mod_variablen.debugLog)

                    End Try
                End Using
            Next

            ' teilt nach , so wie in der config aufgelistet
            For anzahl_operationen = 1 To ersätzung.Count / 2
                ' x points to the key of pair n. For n = 3 it is 4, and the value is at 5.
                x = ((anzahl_operationen - 1) * 2)

                ' A key may list several ids separated by commas, and each one receives the same
                ' value.
                For Each hilfe_string In ersätzung(x).Split(",")
                    ' A part with '#' after its first character is skipped. This covers
                    ' placeholder definitions such as "a#gras" and placeholders that found no
                    ' earlier match, so they never become array indices.
                    If Not hilfe_string.IndexOf("#") > 0 Then
                        ' The "&H" prefix makes CInt read the part as hexadecimal, so "1F" becomes
                        ' 31. This loop runs outside the Try. A part that is not valid hex, or an
                        ' id beyond the upper bound of map_ersatz, raises to the caller, and the
                        ' pairs after it are not applied.
                        temp_x = CInt("&H" & hilfe_string)
                        temp_y = ersätzung(x + 1)

                        ' Later pairs overwrite earlier ones for the same id, so across all files
                        ' the last assignment to an id is the one kept.
                        map_ersatz(temp_x) = temp_y
                    End If
                Next
            Next

            ' teilt nach , so wie in der config aufgelistet
            For anzahl_operationen = 1 To z_ersätzung.Count / 2
                ' Same distribution for the {ZMAP} pairs into mapz_ersatz, with the same hex
                ' parsing, '#' skip and last-wins rule.
                x = ((anzahl_operationen - 1) * 2)

                For Each hilfe_string In z_ersätzung(x).Split(",")
                    If Not hilfe_string.IndexOf("#") > 0 Then
                        temp_x = CInt("&H" & hilfe_string)
                        temp_y = z_ersätzung(x + 1)

                        mapz_ersatz(temp_x) = temp_y
                    End If
                Next
            Next

        End If
    End Sub

    ''' <summary>
    ''' Fills the caller's transition, group, coast, sea, matrix and inland tables from nine
    ''' sections of every config file, writing each line straight into the arrays as it is read.
    ''' Elements are only ever set, except under {EXKLUSIV-GRUPPEN}, which clears group flags.
    ''' Because of that, the order of lines and of files decides the final table. The caller has to
    ''' size every array for the ids and indices the files use, since an index beyond a bound
    ''' throws. That throw is caught, and reading of that file stops.
    ''' </summary>
    Sub import_makemap(ByRef pfad_ordner_config As String, ByRef übergänge(,,) As String, ByRef itemgruppen(,) As Boolean, ByRef küste(,) As String, ByRef meer(,) As String, ByRef übergangsmatrix(,,,,,,,,) As Integer, ByRef inland_küsten() As Boolean, ByRef inland_küsten_gruppen(,) As Boolean)
        ' liest makemap-configs ein
        Dim zeile As String
        Dim text As String
        Dim wert As String
        Dim mydetect As Integer
        Dim übergangstype As Integer
        Dim hilfe_string As String
        Dim x As Integer
        Dim y As Integer
        Dim temp_2 As String
        Dim temp_3 As String
        Dim temp_4 As String
        Dim temp_6 As String
        Dim temp_7 As String
        Dim temp_8 As String
        Dim temp_9 As String
        Dim temp_10 As String
        Dim tile_a As Integer
        Dim tile_b As Integer
        Dim anzahl_texturen As Integer
        Dim info_datei As DirectoryInfo

        ' An empty path leaves every array unchanged. The section state carries over from one file
        ' to the next, as in import_map_config.
        If Not pfad_ordner_config = "" Then
            ' wurde pfad übergeben?

            mydetect = 0

            info_datei = New DirectoryInfo(pfad_ordner_config)
            For Each file In info_datei.GetFiles("*.eri")
                Dim datei As String = file.FullName
                Using datei_leser As System.IO.StreamReader = New System.IO.StreamReader(datei)
                    Try
                        zeile = datei_leser.ReadLine

                        ' einlesen
                        While Not zeile Is Nothing
                            ' löscht kommentare vom ende der zeile
                            If zeile.IndexOf("//") >= 0 Then
                                ' Same comment stripping as in the other readers: everything from
                                ' the first "//" onwards is dropped, and lines that are empty
                                ' after Trim are ignored.
                                zeile = zeile.Substring(0, zeile.IndexOf("//"))
                            End If
                            zeile = zeile.Trim

                            If Not zeile.Length = 0 Then
                                ' Sections read by other methods map to 99, which has no branch,
                                ' so their lines pass through here without effect. Any other line
                                ' keeps the previous state.
                                If (zeile.IndexOf("{TRANS}") >= 0) Then
                                    mydetect = 1
                                ElseIf (zeile.IndexOf("{iGROUPS}") >= 0) Then
                                    mydetect = 2
                                ElseIf (zeile.IndexOf("{COAST}") >= 0) Then
                                    mydetect = 3
                                ElseIf (zeile.IndexOf("{MEER}") >= 0) Then
                                    mydetect = 4
                                ElseIf (zeile.IndexOf("{MATRIX}") >= 0) Then
                                    mydetect = 5
                                ElseIf (zeile.IndexOf("{INCLIFF-TEXTURID}") >= 0) Then
                                    mydetect = 6
                                ElseIf (zeile.IndexOf("{INCLIFF-GROUPS}") >= 0) Then
                                    mydetect = 7
                                ElseIf (zeile.IndexOf("{UEBERGREIFEND-GRUPPEN}") >= 0) Then
                                    mydetect = 8
                                ElseIf (zeile.IndexOf("{EXKLUSIV-GRUPPEN}") >= 0) Then
                                    mydetect = 9
                                ElseIf (zeile.IndexOf("{MAP}") >= 0) Then
                                    mydetect = 99
                                ElseIf (zeile.IndexOf("{ZMAP}") >= 0) Then
                                    mydetect = 99
                                ElseIf (zeile.IndexOf("{AUTO-BERG}") >= 0) Then
                                    mydetect = 99
                                ElseIf (zeile.IndexOf("{MAP-ERSATZ}") >= 0) Then
                                    mydetect = 99
                                ElseIf (zeile.IndexOf("{STATIC-ERSATZ}") >= 0) Then
                                    mydetect = 99
                                End If

                                ' Unlike import_map_config, key and value are not trimmed as a
                                ' whole here. Each comma part and each extra field is trimmed
                                ' where it is used, or is used untrimmed.
                                If (InStr(zeile, ":", CompareMethod.Text) > 0) Then
                                    ' schreibt den Text in "text" und den Wert in "wert"
                                    text = zeile.Substring(0, InStr(zeile, ":", CompareMethod.Text) - 1)
                                    wert = zeile.Substring(InStr(zeile, ":", CompareMethod.Text))

                                    If mydetect = 1 Then
                                        ' Die alte Config
                                        temp_2 = wert.Substring(InStr(wert, ":", CompareMethod.Text))
                                        wert = wert.Substring(0, InStr(wert, ":", CompareMethod.Text) - 1)
                                        temp_3 = temp_2.Substring(InStr(temp_2, ":", CompareMethod.Text))
                                        temp_2 = temp_2.Substring(0, InStr(temp_2, ":", CompareMethod.Text) - 1)

                                        ' Every id in the key list is paired with every id in the
                                        ' value list. Both lists are hexadecimal.
                                        Dim Array1() As String = text.Split(",")
                                        Dim Array2() As String = wert.Split(",")

                                        For Each p As String In Array1
                                            p = p.Trim
                                            tile_a = CInt("&H" & p)

                                            For Each p2 As String In Array2
                                                p2 = p2.Trim
                                                tile_b = CInt("&H" & p2)

                                                ' Für globale Ubergangsregeln
                                                übergänge(tile_a, tile_b, temp_2 - 1) = temp_3
                                            Next
                                        Next
                                    ElseIf mydetect = 2 Then
                                        ' itemgruppen
                                        Dim Array1() As String = wert.Split(",")
                                        Dim Array2() As String = wert.Split(",")

                                        For Each p As String In Array1
                                            p = p.Trim
                                            tile_a = CInt("&H" & p)

                                            For Each p2 As String In Array2
                                                p2 = p2.Trim
                                                tile_b = CInt("&H" & p2)

                                                itemgruppen(tile_a, tile_b) = True
                                            Next
                                        Next
                                    ElseIf mydetect = 3 Then
                                        ' küste
                                        temp_2 = wert.Substring(InStr(wert, ":", CompareMethod.Text))
                                        wert = wert.Substring(0, InStr(wert, ":", CompareMethod.Text) - 1)

                                        Dim Array1() As String = text.Split(",")
                                        Dim Array2() As String = wert.Split(",")

                                        For Each p As String In Array1
                                            p = p.Trim
                                            tile_a = CInt("&H" & p)

                                            For Each p2 As String In Array2
                                                p2 = p2.Trim
                                                temp_2 = temp_2.Trim
                                                tile_b = CInt("&H" & p2)
                                                küste(tile_a, tile_b - 1) = temp_2
                                            Next
                                        Next
                                    ElseIf mydetect = 4 Then
                                        ' meer
                                        temp_2 = wert.Substring(InStr(wert, ":", CompareMethod.Text))
                                        wert = wert.Substring(0, InStr(wert, ":", CompareMethod.Text) - 1)

                                        Dim Array1() As String = text.Split(",")
                                        Dim Array2() As String = wert.Split(",")

                                        For Each p As String In Array1
                                            p = p.Trim
                                            tile_a = CInt("&H" & p)

                                            For Each p2 As String In Array2
                                                p2 = p2.Trim
                                                temp_2 = temp_2.Trim
                                                ' Here the column goes through implicit decimal
                                                ' conversion before one is subtracted, not through
                                                ' hex parsing. "0A:10:x" therefore sets meer(10,9),
                                                ' while the same line in {COAST} would write column
                                                ' 15.
                                                meer(tile_a, (p2 - 1)) = temp_2
                                            Next
                                        Next
                                    ElseIf mydetect = 5 Then
                                        ' matrix
                                        temp_2 = wert.Substring(InStr(wert, ":", CompareMethod.Text))
                                        wert = wert.Substring(0, InStr(wert, ":", CompareMethod.Text) - 1)
                                        temp_3 = temp_2.Substring(InStr(temp_2, ":", CompareMethod.Text))
                                        temp_2 = temp_2.Substring(0, InStr(temp_2, ":", CompareMethod.Text) - 1)
                                        temp_4 = temp_3.Substring(InStr(temp_3, ":", CompareMethod.Text))
                                        temp_3 = temp_3.Substring(0, InStr(temp_3, ":", CompareMethod.Text) - 1)
                                        temp_6 = temp_4.Substring(InStr(temp_4, ":", CompareMethod.Text))
                                        temp_4 = temp_4.Substring(0, InStr(temp_4, ":", CompareMethod.Text) - 1)
                                        temp_7 = temp_6.Substring(InStr(temp_6, ":", CompareMethod.Text))
                                        temp_6 = temp_6.Substring(0, InStr(temp_6, ":", CompareMethod.Text) - 1)
                                        temp_8 = temp_7.Substring(InStr(temp_7, ":", CompareMethod.Text))
                                        temp_7 = temp_7.Substring(0, InStr(temp_7, ":", CompareMethod.Text) - 1)
                                        temp_9 = temp_8.Substring(InStr(temp_8, ":", CompareMethod.Text))
                                        temp_8 = temp_8.Substring(0, InStr(temp_8, ":", CompareMethod.Text) - 1)
                                        temp_10 = temp_9.Substring(InStr(temp_9, ":", CompareMethod.Text))
                                        temp_9 = temp_9.Substring(0, InStr(temp_9, ":", CompareMethod.Text) - 1)

                                        text = text.Trim
                                        wert = wert.Trim
                                        temp_2 = temp_2.Trim
                                        temp_3 = temp_3.Trim
                                        temp_4 = temp_4.Trim
                                        temp_6 = temp_6.Trim
                                        temp_7 = temp_7.Trim
                                        temp_8 = temp_8.Trim
                                        temp_9 = temp_9.Trim
                                        temp_10 = temp_10.Trim

                                        übergangsmatrix(Int(text), Int(wert), Int(temp_2), Int(temp_3), Int(temp_4), Int(temp_6), Int(temp_7), Int(temp_8), Int(temp_9)) = temp_10
                                    ElseIf mydetect = 6 Then
                                        ' liest das inland_küstengruppen ein
                                        Dim Array1() As String = wert.Split(",")

                                        For Each p As String In Array1
                                            p = p.Trim
                                            tile_a = CInt("&H" & p)
                                            inland_küsten(tile_a) = True
                                        Next
                                    ElseIf mydetect = 7 Then
                                        ' liest das Gleich Übergangsregel ein
                                        Dim Array1() As String = wert.Split(",")
                                        Dim Array2() As String = wert.Split(",")

                                        For Each p As String In Array1
                                            p = p.Trim
                                            tile_a = CInt("&H" & p)

                                            For Each p2 As String In Array2
                                                p2 = p2.Trim
                                                tile_b = CInt("&H" & p2)
                                                inland_küsten_gruppen(tile_a, tile_b) = True
                                            Next
                                        Next
                                    ElseIf mydetect = 8 Then
                                        ' liest die Gruppen in ein Array
                                        Dim Array1() As String = wert.Split(",")

                                        ' Each listed id is grouped with every texture. The column
                                        ' of that id is set in itemgruppen for all rows from 0 to
                                        ' mod_variablen.anzahl_texturen inclusive, while the row
                                        ' of the id itself is left as it was.
                                        For Each p As String In Array1
                                            p = p.Trim
                                            tile_a = CInt("&H" & p)

                                            ' The upper bound is inclusive, so itemgruppen needs
                                            ' at least anzahl_texturen + 1 rows.
                                            For anzahl_texturen = 0 To mod_variablen.anzahl_texturen
                                                itemgruppen(anzahl_texturen, tile_a) = True
                                            Next
                                        Next
                                    ElseIf mydetect = 9 Then
                                        ' liest die Gruppen in ein Array
                                        Dim array1() As String = text.Split(",")
                                        Dim array2() As String = wert.Split(",")

                                        For Each p As String In array1
                                            p = p.Trim
                                            tile_a = CInt("&H" & p)

                                            For Each p2 As String In array2
                                                p2 = p2.Trim
                                                tile_b = CInt("&H" & p2)
                                                itemgruppen(tile_a, tile_b) = False
                                                itemgruppen(tile_b, tile_a) = False
                                            Next
                                        Next
                                    End If
                                End If
                            End If

                            ' liest die nächste zeile ein
                            zeile = datei_leser.ReadLine
                        End While
                    Catch ex As System.Exception
                        ' Fehler beim Einleasen!
                    Finally
                        ' Abschlussarbeiten
                        mod_variablen.debugLog.Add("Einlesefehler: " & datei.ToString() & " - Fehlerzeile: " & zeile)
                        Call log_debug(pfad_ordner_config & "\debug.log", mod_variablen.debugLog)
                    End Try
                End Using
            Next

        End If
    End Sub

    ''' <summary>
    ''' Reads the {iGROUPS} and {AUTO-BERG} sections of every config file. It sets group flags in
    ''' texturgruppen and writes strings into ballungsID. ballungsID is passed ByVal, but arrays are
    ''' reference types, so the caller's array is changed and is also the return value. All other
    ''' markers only switch the section state to values that have no branch, so their lines are
    ''' ignored here.
    ''' </summary>
    Function import_make_höhen(ByRef pfad_ordner_config As String, ByVal ballungsID(,) As String, ByRef texturgruppen(,) As Boolean) As String(,)
        ' liest make-höhen-configs ein
        Dim zeile As String
        Dim text As String
        Dim wert As String
        Dim mydetect As Integer
        Dim exklusiv_gruppe As Integer
        Dim ballung_gruppe As Integer
        Dim übergangstype As Integer
        Dim temp As String
        Dim x As Integer
        Dim y As Integer
        Dim xz As Integer
        Dim yz As Integer
        Dim temp_string() As String
        Dim angabe As String
        Dim i As String
        Dim hilfe_string As String
        Dim info_datei As DirectoryInfo

        If Not pfad_ordner_config = "" Then
            ' wurde pfad übergeben?

            mydetect = 0

            info_datei = New DirectoryInfo(pfad_ordner_config)
            For Each file In info_datei.GetFiles("*.eri")
                Dim datei As String = file.FullName
                Using datei_leser As System.IO.StreamReader = New System.IO.StreamReader(datei)
                    Try
                        zeile = datei_leser.ReadLine

                        ' einlesen
                        While Not zeile Is Nothing
                            ' lösche kommentare vom ende der zeile
                            If zeile.IndexOf("//") >= 0 Then
                                zeile = zeile.Substring(0, zeile.IndexOf("//"))
                            End If
                            zeile = zeile.Trim

                            If Not zeile.Length = 0 Then
                                ' detect wird gesetzt
                                If (zeile.IndexOf("{iGROUPS}") >= 0) Then
                                    mydetect = 1
                                ElseIf (zeile.IndexOf("{AUTO-BERG}") >= 0) Then
                                    mydetect = 2
                                ElseIf (zeile.IndexOf("{TRANS}") >= 0) Then
                                    mydetect = 3
                                ElseIf (zeile.IndexOf("{COAST}") >= 0) Then
                                    mydetect = 4
                                ElseIf (zeile.IndexOf("{MEER}") >= 0) Then
                                    mydetect = 5
                                ElseIf (zeile.IndexOf("{MATRIX}") >= 0) Then
                                    mydetect = 6
                                ElseIf (zeile.IndexOf("{INCLIFF-TEXTURID}") >= 0) Then
                                    mydetect = 7
                                ElseIf (zeile.IndexOf("{INCLIFF-GROUPS}") >= 0) Then
                                    mydetect = 8
                                ElseIf (zeile.IndexOf("{MAP}") >= 0) Then
                                    mydetect = 9
                                ElseIf (zeile.IndexOf("{ZMAP}") >= 0) Then
                                    mydetect = 10
                                ElseIf (zeile.IndexOf("{MAP-ERSATZ}") >= 0) Then
                                    mydetect = 11
                                ElseIf (zeile.IndexOf("{STATIC-ERSATZ}") >= 0) Then
                                    mydetect = 12
                                ElseIf (zeile.IndexOf("{UEBERGREIFEND-GRUPPEN}") >= 0) Then
                                    mydetect = 13
                                ElseIf (zeile.IndexOf("{EXKLUSIV-GRUPPEN}") >= 0) Then
                                    mydetect = 14
                                End If

                                If (InStr(zeile, ":", CompareMethod.Text) > 0) Then
                                    ' schreibt den Text in "text" und den Wert in "wert"
                                    text = zeile.Substring(0, InStr(zeile, ":", CompareMethod.Text) - 1)
                                    wert = zeile.Substring(InStr(zeile, ":", CompareMethod.Text))

                                    ' Same pairing as in import_makemap: every ordered pair of the
                                    ' hex ids in the value, each id with itself included, is set
                                    ' to True.
                                    If mydetect = 1 Then
                                        Dim array1() As String = wert.Split(",")
                                        Dim array2() As String = wert.Split(",")

                                        For Each p As String In array1
                                            p = p.Trim
                                            x = CInt("&H" & p)

                                            For Each p2 As String In array2
                                                p2 = p2.Trim
                                                y = CInt("&H" & p2)
                                                texturgruppen(x, y) = True
                                            Next
                                        Next
                                    ElseIf mydetect = 2 Then
                                        ' auto-ballung
                                        temp = wert.Substring(InStr(wert, ":", CompareMethod.Text))
                                        wert = wert.Substring(0, InStr(wert, ":", CompareMethod.Text) - 1)

                                        Dim array1() As String = text.Split(",")
                                        Dim array2() As String = wert.Split(",")

                                        For Each p As String In array1
                                            p = p.Trim
                                            xz = CInt("&H" & p)

                                            For Each p2 As String In array2
                                                p2 = p2.Trim
                                                ballungsID(xz, CInt(p2)) = temp
                                            Next
                                        Next
                                    End If

                                End If
                            End If

                            ' liest die nächste zeile ein
                            zeile = datei_leser.ReadLine
                        End While
                    Catch ex As System.Exception
                        ' Fehler beim Einleasen!
                    Finally
                        ' Abschlussarbeiten
                        mod_variablen.debugLog.Add("Einlesefehler: " & datei.ToString() & " - Fehlerzeile: " & zeile)
                        Call log_debug(pfad_ordner_config & "\debug.log", mod_variablen.debugLog)
                    End Try
                End Using
            Next

        End If

        ' The same array object as the one passed in is returned. With an empty path it comes back
        ' unchanged.
        Return ballungsID
    End Function

    ''' <summary>
    ''' Uses the same two-phase scheme and '#' placeholder rules as import_map_config, but for the
    ''' {MAP-ERSATZ} section into map_ersatz and the {STATIC-ERSATZ} section into static_ersatz. All
    ''' markers are tested in a single chain here, and only states 1 and 2 collect pairs. Each
    ''' section has its own list, so a placeholder defined in one section is not visible in the
    ''' other.
    ''' </summary>
    Sub import_map_ersatz_config(ByRef pfad_ordner_config As String, ByRef map_ersatz() As String, ByRef static_ersatz() As String)
        ' liest map- und staticersatz-configs ein
        Dim zeile As String
        Dim text As String
        Dim wert As String
        Dim mydetect As Integer
        Dim übergangstype As Integer
        Dim textid As Integer
        Dim hilfe_string As String
        Dim x As Integer
        Dim y As Integer
        Dim temp_x As Integer
        Dim temp_y As String
        Dim anzahl_operationen As Integer
        Dim ersätzung As List(Of String)
        Dim static_ersätzung As List(Of String)
        Dim info_datei As DirectoryInfo

        If Not pfad_ordner_config = "" Then
            ' wurde pfad übergeben?

            ersätzung = New List(Of String)
            static_ersätzung = New List(Of String)

            ' Set once before the file loop, so a file that starts without a marker continues the
            ' last section of the previous file.
            mydetect = 0

            info_datei = New DirectoryInfo(pfad_ordner_config)
            For Each file In info_datei.GetFiles("*.eri")
                Dim datei As String = file.FullName
                Using datei_leser As System.IO.StreamReader = New System.IO.StreamReader(datei)
                    Try
                        zeile = datei_leser.ReadLine

                        ' einlesen
                        While Not zeile Is Nothing
                            ' löscht kommenatre vom ende der zeile
                            If zeile.IndexOf("//") >= 0 Then
                                zeile = zeile.Substring(0, zeile.IndexOf("//"))
                            End If
                            zeile = zeile.Trim

                            If Not zeile.Length = 0 Then
                                ' detect wird gesetzt
                                If (zeile.IndexOf("{MAP-ERSATZ}") >= 0) Then
                                    mydetect = 1
                                ElseIf (zeile.IndexOf("{STATIC-ERSATZ}") >= 0) Then
                                    mydetect = 2
                                ElseIf (zeile.IndexOf("{TRANS}") >= 0) Then
                                    mydetect = 3
                                ElseIf (zeile.IndexOf("{iGROUPS}") >= 0) Then
                                    mydetect = 4
                                ElseIf (zeile.IndexOf("{COAST}") >= 0) Then
                                    mydetect = 5
                                ElseIf (zeile.IndexOf("{MEER}") >= 0) Then
                                    mydetect = 6
                                ElseIf (zeile.IndexOf("{MATRIX}") >= 0) Then
                                    mydetect = 7
                                ElseIf (zeile.IndexOf("{INCLIFF-TEXTURID}") >= 0) Then
                                    mydetect = 8
                                ElseIf (zeile.IndexOf("{INCLIFF-GROUPS}") >= 0) Then
                                    mydetect = 9
                                ElseIf (zeile.IndexOf("{AUTO-BERG}") >= 0) Then
                                    mydetect = 10
                                ElseIf (zeile.IndexOf("{MAP}") >= 0) Then
                                    mydetect = 11
                                ElseIf (zeile.IndexOf("{ZMAP}") >= 0) Then
                                    mydetect = 12
                                ElseIf (zeile.IndexOf("{UEBERGREIFEND-GRUPPEN}") >= 0) Then
                                    mydetect = 13
                                ElseIf (zeile.IndexOf("{EXKLUSIV-GRUPPEN}") >= 0) Then
                                    mydetect = 14
                                End If

                                ' Splits at the first colon only. Key and value are trimmed before
                                ' the placeholder check, so the '#' test looks at the second
                                ' non-blank character.
                                If (InStr(zeile, ":", CompareMethod.Text) > 0) Then
                                    ' schreibt den Text in "text" und den Wert in "wert"
                                    text = zeile.Substring(0, InStr(zeile, ":", CompareMethod.Text) - 1)
                                    wert = zeile.Substring(InStr(zeile, ":", CompareMethod.Text))

                                    text = text.Trim
                                    wert = wert.Trim

                                    If mydetect = 1 Then
                                        ' wirkt auf listen
                                        If text.Length > 1 Then
                                            ' Resolves a placeholder key to the value of the last
                                            ' earlier pair with an equal key, compared
                                            ' case-insensitively. A key with no match stays as
                                            ' written.
                                            If StrComp(text.Substring(1, 1), "#", CompareMethod.Text) = 0 Then
                                                For textid = 1 To (ersätzung.Count / 2)
                                                    If StrComp(ersätzung(((textid - 1) * 2)), text, CompareMethod.Text) = 0 Then
                                                        text = ersätzung(((textid - 1) * 2) + 1)
                                                    End If
                                                Next
                                            End If
                                        End If

                                        If wert.Length > 1 Then
                                            If StrComp(wert.Substring(1, 1), "#", CompareMethod.Text) = 0 Then
                                                For textid = 1 To (ersätzung.Count / 2)
                                                    If StrComp(ersätzung(((textid - 1) * 2)), wert, CompareMethod.Text) = 0 Then
                                                        wert = ersätzung(((textid - 1) * 2) + 1)
                                                    End If
                                                Next
                                            End If
                                        End If

                                        ' Stored as a key at an even index with its value after
                                        ' it, which is the layout the distribution loops below
                                        ' read.
                                        ersätzung.Add(text)
                                        ersätzung.Add(wert)
                                    ElseIf mydetect = 2 Then
                                        ' wirkt auf listen
                                        If text.Length > 1 Then
                                            If StrComp(text.Substring(1, 1), "#", CompareMethod.Text) = 0 Then
                                                For textid = 1 To (static_ersätzung.Count / 2)
                                                    If StrComp(static_ersätzung(((textid - 1) * 2)), text, CompareMethod.Text) = 0 Then
                                                        text = static_ersätzung(((textid - 1) * 2) + 1)
                                                    End If
                                                Next
                                            End If
                                        End If

                                        If wert.Length > 1 Then
                                            If StrComp(wert.Substring(1, 1), "#", CompareMethod.Text) = 0 Then
                                                For textid = 1 To (static_ersätzung.Count / 2)
                                                    If StrComp(static_ersätzung(((textid - 1) * 2)), wert, CompareMethod.Text) = 0 Then
                                                        wert = static_ersätzung(((textid - 1) * 2) + 1)
                                                    End If
                                                Next
                                            End If
                                        End If

                                        static_ersätzung.Add(text)
                                        static_ersätzung.Add(wert)
                                    End If
                                End If
                            End If

                            ' liest die nächste zeile ein
                            zeile = datei_leser.ReadLine
                        End While
                    Catch ex As System.Exception
                        ' Fehler bei der Einleasung
                    Finally
                        ' Abschlussarbeiten
                        mod_variablen.debugLog.Add("Einlesefehler: " & datei.ToString() & " - Fehlerzeile: " & zeile)
                        Call log_debug(pfad_ordner_config & "\debug.log", mod_variablen.debugLog)
                    End Try
                End Using
            Next

            ' teilt nach , so wie in der config aufgelistet
            For anzahl_operationen = 1 To ersätzung.Count / 2
                x = ((anzahl_operationen - 1) * 2)

                For Each hilfe_string In ersätzung(x).Split(",")
                    If Not hilfe_string.IndexOf("#") > 0 Then
                        ' Runs outside the Try, so an invalid hex part or an id beyond the upper
                        ' bound of map_ersatz raises to the caller.
                        temp_x = CInt("&H" & hilfe_string)
                        temp_y = ersätzung(x + 1)

                        map_ersatz(temp_x) = temp_y
                    End If
                Next
            Next

            ' teilt nach , so wie in der config aufgelistet
            For anzahl_operationen = 1 To static_ersätzung.Count / 2
                ' Same distribution for the static pairs into static_ersatz.
                x = ((anzahl_operationen - 1) * 2)

                For Each hilfe_string In static_ersätzung(x).Split(",")
                    If Not hilfe_string.IndexOf("#") > 0 Then
                        temp_x = CInt("&H" & hilfe_string)
                        temp_y = static_ersätzung(x + 1)

                        static_ersatz(temp_x) = temp_y
                    End If
                Next
            Next

        End If
    End Sub

    ''' <summary>
    ''' Writes one line to a writer that belongs to the caller. It is neither flushed nor closed
    ''' here.
    ''' </summary>
    Sub datei_schreibe_patchdaten(ByVal myWriter As StreamWriter, ByVal patchdata As String)
        myWriter.WriteLine(patchdata)
    End Sub

    ''' <summary>
    ''' Writes each list element as its own line, in list order. An empty list writes nothing.
    ''' </summary>
    Sub datei_schreibe_patchdaten(ByVal myWriter As StreamWriter, ByVal patchdata As List(Of String))
        For Each i As String In patchdata
            myWriter.WriteLine(i)
        Next
    End Sub

    ''' <summary>
    ''' The four arguments are taken as bytes in the order given and read in the machine's byte
    ''' order. On a little-endian machine byte_1 is the least significant, so (&amp;H10, &amp;H27,
    ''' 0, 0) gives 10000 and four &amp;HFF bytes give -1. Arguments that cannot convert to a value
    ''' from 0 to 255 make CByte throw.
    ''' </summary>
    Function byte_to_integer(ByVal byte_1 As Object, ByVal byte_2 As Object, ByVal byte_3 As Object, ByVal byte_4 As Object) As Integer
        ' konvertiert 4 byte in dec
        Dim bytes As New List(Of Byte)

        bytes.Add(CByte(byte_1))
        bytes.Add(CByte(byte_2))
        bytes.Add(CByte(byte_3))
        bytes.Add(CByte(byte_4))

        Return BitConverter.ToInt32(bytes.ToArray, 0)
    End Function

    ''' <summary>
    ''' The two-byte form, chosen by argument count. On a little-endian machine (&amp;H34, &amp;H12)
    ''' gives 4660. The result is signed, so (&amp;HFF, &amp;HFF) gives -1.
    ''' </summary>
    Function byte_to_integer(ByVal byte_1 As Byte, ByVal byte_2 As Byte) As Short
        ' konvertiert 2 byte in dec
        Dim bytes As New List(Of Byte)

        bytes.Add(byte_1)
        bytes.Add(byte_2)

        Return BitConverter.ToInt16(bytes.ToArray, 0)
    End Function

    ''' <summary>
    ''' The reverse of the four-byte byte_to_integer, returned in machine byte order. On a
    ''' little-endian machine 10000 becomes {&amp;H10, &amp;H27, 0, 0}.
    ''' </summary>
    Function integer_to_bytes(ByVal value As Integer) As Byte()
        ' konvertiert einen integer in 4 byte
        Dim bytes As New List(Of Byte)

        bytes.AddRange(BitConverter.GetBytes(value))

        Return bytes.ToArray
    End Function

    ''' <summary>
    ''' Checks the main form's fields for one action and stops at the first failure, showing a
    ''' message box and returning False. 1 means export, 2 means import and 3 means creating a map.
    ''' Any value below 3, including 0 and negative values, also requires the three game files to
    ''' exist. A value above 3 returns True without any check. The function has no As clause, so its
    ''' result is an Object that holds a Boolean.
    ''' </summary>
    Function teste_benutzereingaben(ByVal do_option As Integer)
        ' testet die benutzereingaben
        If do_option < 3 Then
            ' testet die ingame-dateien
            If Not File.Exists(Form_Hauptfenster.txt_pfad_map.Text) Then
                MessageBox.Show("Der Pfad zur MapX.mul wurde nicht korrekt angegeben.", "Tarko sagt:")
                Return False
            End If

            If Not File.Exists(Form_Hauptfenster.txt_pfad_staidx.Text) Then
                MessageBox.Show("Der Pfad zur StaidxX.mul wurde nicht korrekt angegeben.", "Tarko sagt:")
                Return False
            End If

            If Not File.Exists(Form_Hauptfenster.txt_pfad_static.Text) Then
                MessageBox.Show("Der Pfad zur StaticX.mul wurde nicht korrekt angegeben.", "Tarko sagt:")
                Return False
            End If
        End If

        ' For an export, only the output path being non-empty is checked, not whether it exists.
        ' All four coordinates must be numeric.
        If do_option = 1 Then
            ' testet in exporten
            If Form_Hauptfenster.txt_pfad_output.Text.Length = 0 Then
                MessageBox.Show("Der Pfad zur Exportdatei wurde nicht korrekt angegeben.", "Tarko sagt:")
                Return False
            End If

            If Not IsNumeric(Form_Hauptfenster.txt_x_von.Text) Then
                MessageBox.Show("Die Koordinate X (von) muss eine Zahl und darf nicht leer sein.", "Tarko sagt:")
                Return False
            End If

            If Not IsNumeric(Form_Hauptfenster.txt_x_bis.Text) Then
                MessageBox.Show("Die Koordinate X (bis) muss eine Zahl und darf nicht leer sein.", "Tarko sagt:")
                Return False
            End If

            If Not IsNumeric(Form_Hauptfenster.txt_y_von.Text) Then
                MessageBox.Show("Die Koordinate Y (von) muss eine Zahl und darf nicht leer sein.", "Tarko sagt:")
                Return False
            End If

            If Not IsNumeric(Form_Hauptfenster.txt_y_bis.Text) Then
                MessageBox.Show("Die Koordinate Y (bis) muss eine Zahl und darf nicht leer sein.", "Tarko sagt:")
                Return False
            End If
        End If

        ' For an import, only the start coordinates are needed, because the imported data is
        ' placed starting from them.
        If do_option = 2 Then
            ' testet in imports
            If Not File.Exists(Form_Hauptfenster.txt_pfad_input.Text) Then
                MessageBox.Show("Der Pfad zur Importdatei wurde nicht korrekt angegeben.", "Tarko sagt:")
                Return False
            End If

            If Not IsNumeric(Form_Hauptfenster.txt_x_von.Text) Then
                MessageBox.Show("Die Koordinate X (von) muss eine Zahl und darf nicht leer sein. Das Programm findet sonst keinen Zielort zum Importieren.", "Tarko sagt:")
                Return False
            End If

            If Not IsNumeric(Form_Hauptfenster.txt_y_von.Text) Then
                MessageBox.Show("Die Koordinate Y (von) muss eine Zahl und darf nicht leer sein. Das Programm findet sonst keinen Zielort zum Importieren", "Tarko sagt:")
                Return False
            End If
        End If

        ' Map creation needs both bitmaps and an existing config folder.
        If do_option = 3 Then
            If Not File.Exists(Form_Hauptfenster.pfad_map_bitmap.Text) Then
                ' testet, ob die BMP vorhanden ist
                MessageBox.Show("Der Pfad zur BitMap-Datei wurde nicht korrekt angegeben", "Tarko sagt:")
                Return False
            End If

            If Not File.Exists(Form_Hauptfenster.pfad_map_zmap.Text) Then
                ' testet, ob die BMP mit Höhen vorhanden ist
                MessageBox.Show("Der Pfad zur BitMap-Datei für die Höhen wurde nicht korrekt angegeben", "Tarko sagt:")
                Return False
            End If

            If Not Directory.Exists(Form_Hauptfenster.pfad_map_config.Text) Then
                ' testet, ob der config-ordner vorhanden ist
                MessageBox.Show("Sie wollen nicht wirklich versuchen, eine Karte ohne Config-Dateien zu erstellen?!", "Tarko sagt:")
                Return False
            End If

            ' And is not short-circuit, so File.Exists runs even when karte_vereinen is False, but
            ' the two static files are only required when karte_vereinen is True.
            If Not File.Exists(Form_Hauptfenster.txt_map_staidx.Text) And karte_vereinen Then
                ' testet die ingame-dateien
                MessageBox.Show("Der Pfad zur StaidxX.mul wurde nicht korrekt angegeben.", "Tarko sagt:")
                Return False
            End If

            If Not File.Exists(Form_Hauptfenster.txt_map_static.Text) And karte_vereinen Then
                ' testet die ingame-dateien
                MessageBox.Show("Der Pfad zur StaticX.mul wurde nicht korrekt angegeben.", "Tarko sagt:")
                Return False
            End If
        End If

        ' alle prüfungen wurden bestanden
        Return True
    End Function

    ''' <summary>
    ''' Counts lines using ReadLine. An empty file gives 0. A final line without a line break still
    ''' counts, and a trailing line break adds no extra line: "a" + CrLf + "b" and "a" + CrLf + "b"
    ''' + CrLf both give 2.
    ''' </summary>
    Function import_ermittel_dateilänge(ByVal datei As String) As Integer
        ' zählt die zeilen der datei
        Dim zeile As String
        Dim dateilänge As Integer

        ' lese den gesamten string ein
        Dim datei_leser As System.IO.StreamReader = New System.IO.StreamReader(datei)

        dateilänge = 0

        zeile = datei_leser.ReadLine

        While Not zeile Is Nothing
            ' es soll gezählt werden
            dateilänge = dateilänge + 1

            zeile = datei_leser.ReadLine
        End While

        ' datei schließen
        datei_leser.Close()

        Return dateilänge
    End Function

    ''' <summary>
    ''' The Static generator is created on the first call and then reused, so calls made close
    ''' together do not get the same seed. Random.Next excludes its upper bound, and the + 1 makes
    ''' Max reachable: GetRandom(1, 6) returns 1 to 6.
    ''' </summary>
    Public Function GetRandom(ByVal Min As Integer, ByVal Max As Integer) As Integer
        ' finkt nur zum Zufallszahlen generieren
        Static Generator As System.Random = New System.Random()
        Return Generator.Next(Min, Max + 1)
    End Function

    ''' <summary>
    ''' Opens the bitmap with FileMode.Open, so a missing file throws. The header values are read
    ''' first, then the pixel block, and the rows are returned from top to bottom, three bytes per
    ''' pixel.
    ''' </summary>
    Public Function load_map(ByVal pfad_bmp As String) As Byte()
        ' ließt die BMP-datei ein und gibt die RAW-Map-Flatdata im Byte-Array zurück
        Dim karte_unten As List(Of Byte) = New List(Of Byte)
        Dim karte_oben As List(Of Byte) = New List(Of Byte)

        Dim reader As IO.BinaryReader
        Dim images As IO.FileStream = New IO.FileStream(pfad_bmp, IO.FileMode.Open)

        reader = New IO.BinaryReader(images)
        Dim bild_start As Integer = BMP_STARTBYTE(reader)
        Dim bild_pixel As Integer = BMP_BILDBYTES(reader)
        Dim bild_höhe As Integer = BMP_BILDHÖHE(reader)
        Dim bild_breite As Integer = BMP_BILDBREITE(reader)

        BMP_HEADER(reader)
        ' The start value is treated as a 1-based offset, so one is subtracted before it is used
        ' as a 0-based stream position.
        reader.BaseStream.Position = bild_start - 1

        ' liest die RGB-Farben ein
        karte_unten = reader.ReadBytes(bild_pixel).ToList

        reader.Dispose()
        images.Dispose()

        reader.Close()
        images.Close()

        ' Die BMP muss von unten gelesen werden
        Dim y As Integer
        Dim read As Integer
        Dim length As Integer
        ' A bitmap stores its bottom row first. Taking rows from the end of the pixel block, one
        ' image row of bild_breite * 3 bytes per step, puts the top row first in karte_oben.
        For y = 1 To bild_höhe
            ' Liest die einzelnen Zeilen ein und schreibt sie in Map-Datei
            ' read ist die startposition und length die leseänge
            read = ((bild_pixel - 1) - (bild_breite * y * 3))
            ' One row is bild_breite * 3 bytes long, copied as three consecutive chunks of
            ' bild_breite bytes each, so together they cover the whole row in its original byte
            ' order.
            length = bild_breite
            karte_oben.AddRange(karte_unten.GetRange(read, length)) ' ohne + 1, weil es in MSL vorraus gezählt wird
            read = read + length
            karte_oben.AddRange(karte_unten.GetRange(read, length)) ' ohne + 1, weil es in MSL vorraus gezählt wird
            read = read + length
            karte_oben.AddRange(karte_unten.GetRange(read, length)) ' ohne + 1, weil es in MSL vorraus gezählt wird
        Next

        ' gibt die RAWMap zurück
        Return karte_oben.ToArray
    End Function

    ''' <summary>
    ''' Turns map coordinates into the byte offset of a tile. get_block gives the block number and
    ''' get_zelle gives the cell within that block. Each block takes blocklänge bytes and starts
    ''' with 4 bytes before its cells, and each cell takes 3 bytes. Block 2, cell 5 gives 2 *
    ''' blocklänge + 15 + 4.
    ''' </summary>
    Public Function f_map_get_index(ByVal pos_x As Integer, ByVal pos_y As Integer) As Integer
        ' Gibt den index des Tiles zurück
        Dim block As Integer = get_block(pos_x, pos_y)
        Dim zelle As Integer = get_zelle(pos_x, pos_y)
        Dim position As Integer
        Dim index As Integer

        ' Position des 8x8-Blocks ermitteln
        position = ((block * blocklänge))
        ' Position des Tiles ermitteln
        index = position + (zelle * 3) + 4

        ' Index zurückgeben
        Return index
    End Function

    ''' <summary>
    ''' Reads the two bytes at index as a signed 16-bit id, so ids above &amp;H7FFF come back
    ''' negative. index + 1 must be inside karte.
    ''' </summary>
    Public Function f_map_get_tileid(ByVal index As Integer, ByVal karte() As Byte) As Integer
        ' gibt die TileID zurück
        Return byte_to_integer(karte(index + 0), karte(index + 1))
    End Function

    ''' <summary>
    ''' Returns 1 when the two ids are equal or flagged as grouped, and 0 otherwise. It returns an
    ''' Integer rather than a Boolean, so callers can combine results with And. Only the entry
    ''' küsten_gruppen(TileID1, TileID2) is checked, so a flag in one direction only does not work
    ''' in reverse. Both ids must be within the array's bounds.
    ''' </summary>
    Public Function f_ggruppe(ByVal TileID1 As Integer, ByVal TileID2 As Integer, ByVal küsten_gruppen(,) As Boolean) As Integer
        ' testet, ob die tiles in einer gruppe sind
        If TileID1 = TileID2 Then
            ' wenn die tiles gleich sind, soll es zurück gegeben werden
            Return 1
        End If

        If küsten_gruppen(TileID1, TileID2) Then
            Return 1
        End If

        ' Bereich verlassen
        Return 0
    End Function

    ''' <summary>
    ''' If all eight neighbour ids match or are grouped with TileID, it returns the smallest
    ''' mitschreiber value among the left, upper-left, upper and upper-right neighbours; otherwise
    ''' it returns 0. In the matching case pos_x and pos_y must be at least 1, and pos_x + 1 must be
    ''' within the first bound of mitschreiber. Example: left 3, upper-left 2, upper 5, upper-right
    ''' 4 gives 2.
    ''' </summary>
    Public Function f_get_gleich_umgeben(ByVal küsten_gruppen(,) As Boolean, ByVal TileID As Integer, ByVal TileID1 As Integer, ByVal TileID2 As Integer, ByVal TileID3 As Integer, ByVal TileID4 As Integer, ByVal TileID5 As Integer, ByVal TileID6 As Integer, ByVal TileID7 As Integer, ByVal TileID8 As Integer, ByVal pos_x As Integer, ByVal pos_y As Integer, ByVal mitschreiber(,) As Integer) As Integer
        ' testet, ob links, rechts, oben und unten das gleiche tile ist
        Dim shift As Integer = 0

        ' And on the Integer results is bitwise and not short-circuit. With values of only 0 and
        ' 1, the result is 1 exactly when all eight tests give 1, and all eight lookups always
        ' run.
        If (f_ggruppe(TileID, TileID1, küsten_gruppen) And f_ggruppe(TileID, TileID2, küsten_gruppen) And f_ggruppe(TileID, TileID3, küsten_gruppen) And f_ggruppe(TileID, TileID4, küsten_gruppen) And f_ggruppe(TileID, TileID5, küsten_gruppen) And f_ggruppe(TileID, TileID6, küsten_gruppen) And f_ggruppe(TileID, TileID7, küsten_gruppen) And f_ggruppe(TileID, TileID8, küsten_gruppen)) Then
            ' wenn gruppen abgesucht werden
            ' links 
            shift = mitschreiber(pos_x - 1, pos_y)

            ' links oben
            If shift > mitschreiber(pos_x - 1, pos_y - 1) Then
                shift = mitschreiber(pos_x - 1, pos_y - 1)
            End If

            ' oben
            If shift > mitschreiber(pos_x, pos_y - 1) Then
                shift = mitschreiber(pos_x, pos_y - 1)
            End If

            ' oben rechts
            If shift > mitschreiber(pos_x + 1, pos_y - 1) Then
                shift = mitschreiber(pos_x + 1, pos_y - 1)
            End If
        End If

        Return shift
    End Function

    ''' <summary>
    ''' FileMode.Create replaces an existing file or makes a new one, so the file ends up holding
    ''' exactly daten. Writing a Byte array through BinaryWriter writes the raw bytes, with no
    ''' length prefix.
    ''' </summary>
    Sub write(ByVal pfad As String, ByVal daten() As Byte)
        ' schreibt die bytes in die datei
        Dim datei_streamer As IO.FileStream = New IO.FileStream(pfad, IO.FileMode.Create)
        Dim writer As IO.BinaryWriter
        writer = New IO.BinaryWriter(datei_streamer)

        ' lässt den cursor von anfang lesen
        writer.BaseStream.Position = 0

        ' schreibt die werte und schließt den cursor
        writer.Write(daten)
        writer.Close()
        datei_streamer.Close()
    End Sub

    ''' <summary>
    ''' Appends every entry to the file at pfad, each on a new line with a time stamp.
    ''' FileMode.Append creates the file if it does not exist. The file is opened and closed again
    ''' on every call, so each reader pays for one open per config file.
    ''' </summary>
    Sub log_debug(ByVal pfad As String, ByVal debugs As List(Of String))
        ' schreibt die debug-einträge in die datei
        Dim datei_streamer As New IO.FileStream(pfad, IO.FileMode.Append)
        Dim writer As IO.BinaryWriter
        writer = New IO.BinaryWriter(datei_streamer)

        ' zeitstempel und foreach, um alle einträge rauszuschreiben
        For Each i As String In debugs
            ' Written as characters, so no length prefix comes between the lines. The time stamp is
            ' the time of writing, in the current culture's format, not the time the entry was made.
            writer.Write((vbCrLf & Now.ToString & ":" & i).ToCharArray)
        Next

        ' datei freigeben
        writer.Close()
        datei_streamer.Close()
        datei_streamer.Dispose()
        writer.Dispose()
        ' Written entries are dropped, so the next call does not write them again.
        debugs.Clear()
    End Sub
End Module
