Option Compare Text

Module mod_ersatz

    ''' <summary>
    ''' liefert eine zufällige Ersatz-ID aus der Liste sammlung (ID die hinter dem Komma steht)
    ''' </summary>
    ''' <param name="sammlung">Array aller IDs (um mehr als benötigte Infos => unused enthält ID usw.)</param>
    ''' <param name="id">identifiziert die gewünsche bucahreibung in sammlung</param>
    ''' <returns>die ersatz ID die bei Kommata und HEX angegeben sein muss</returns>
    Public Function get_ersatz_id(ByVal sammlung() As String, ByVal id As Integer) As Integer

        'this one is used to convert image,gump,sammlung tags

        If sammlung(id) = vbNullString Then Return 0

        ' A non-empty entry holds comma-separated hex IDs without the &H prefix, e.g. "1A,2B"
        ' yields 26 or 43 at random.
        Dim ersatz() As String = sammlung(id).Split(",")
        Dim ers As Integer

        If ersatz.Count > 1 Then 'es gibt mehr als einen ID
            'zufällige Ersatz-ID ermitteln:
            ers = CInt("&H" & ersatz(mod_system.GetRandom(0, ersatz.Count - 1)))
        Else
            ers = CInt("&H" & ersatz(0))
        End If

        ' A parsed zero comes back as -1, so callers can tell it apart from the 0 returned for an
        ' empty entry.
        If ers = 0 Then Return -1

        Return ers
    End Function

    ''' <summary>
    ''' liefert eine zufällige Ersatz-ID aus der Liste sammlung (ID die hinter dem Komma steht)
    ''' </summary>
    ''' <param name="sammlung">Array aller IDs (um mehr als benötigte Infos => unused enthält ID usw.)</param>
    ''' <param name="id">identifiziert die gewünsche bucahreibung in sammlung</param>
    ''' <returns>die ersatz ID die bei Kommata </returns>
    Public Function get_ersatz_id_int(ByVal sammlung() As String, ByVal id As Integer) As Integer

        'this is used to convert skills

        If sammlung(id) = vbNullString Then Return 0

        ' The values here are decimal, and zero is not remapped, so a result of 0 can mean an
        ' empty entry or a real zero.
        Dim ersatz() As String = sammlung(id).Split(",")

        If ersatz.Count > 1 Then 'es gibt mehr als einen ID
            'zufällige Ersatz-ID ermitteln:
            Return CInt(ersatz(mod_system.GetRandom(0, ersatz.Count - 1)))
        Else
            Return CInt(ersatz(0))
        End If

    End Function

    ''' <summary>
    ''' liefert eine zufällige Ersatz-ID aus der Liste sammlung (ID die hinter dem Komma steht)
    ''' </summary>
    ''' <param name="sammlung">Array aller IDs (um mehr als benötigte Infos => unused enthält ID usw.)</param>
    ''' <param name="id">identifiziert die gewünsche bucahreibung in sammlung</param>
    ''' <param name="zeile">ist bei einer Formulardatei von Bedeutung, identifiziert die zeile der zu vergleichenden Eigenschaft (extra)</param>
    ''' <returns>die ersatz ID die bei Kommata </returns>
    Public Function get_ersatz_id_int(ByVal sammlung(,) As String, ByVal id As Integer, ByVal zeile As Integer, ByVal stelle As Integer) As Integer

        ' Returning Nothing from an Integer function yields 0, so out-of-range indexes, empty
        ' cells and short entries all give 0.
        If sammlung.GetUpperBound(1) < zeile Or sammlung.GetUpperBound(0) < id Or sammlung.GetLowerBound(1) > zeile - 1 Or sammlung.GetLowerBound(0) > id Then Return Nothing

        If sammlung(id, zeile - 1) = vbNullString Then Return Nothing

        Dim ersatz_id As String
        ' zeile and stelle are 1-based. The cell holds colon-separated fields, each a comma list,
        ' e.g. "10,20:5" with stelle 2 gives 5.
        Dim t As String = sammlung(id, zeile - 1) 'Enthält Stringdaten, die zu untersuchen sind
        Dim t2() As String = t.Split(":")

        ' This guards the field index, because a request past the last field returns 0 instead of
        ' throwing.
        If t2.Count < stelle Then Return Nothing

        ersatz_id = t2(stelle - 1)
        Dim ersatz() As String = ersatz_id.Split(",")

        If ersatz.Count > 1 Then 'es gibt mehr als einen ID
            'zufällige Ersatz-ID ermitteln:
            Return CInt(ersatz(mod_system.GetRandom(0, ersatz.Count - 1)))
        Else
            Return CInt(ersatz(0))
        End If

    End Function

    ''' <summary>
    ''' This is the same layout as the integer overload, but the IDs are hex and trimmed, so " 1A,
    ''' 2B" parses.
    ''' </summary>
    Public Function get_ersatz_id(ByVal sammlung(,) As String, ByVal id As Integer, ByVal zeile As Integer, ByVal stelle As Integer) As Integer

        'bei der letzten Ziffer oder einer 0 kann es keinen Ersatz geben

        If zeile = 0 Or zeile = 9 Then Return Nothing

        If sammlung(id, zeile - 1) = vbNullString Then Return Nothing
        Dim ersatz_id As String 'kann mehrere durch Kommata getrennte IDs enthalten!

        Dim t As String = sammlung(id, zeile - 1) 'Enthält Stringdaten, die zu untersuchen sind
        Dim t2() As String = t.Split(":")

        If t2.Count < stelle Then Return Nothing

        ersatz_id = t2(stelle - 1)
        Dim ersatz() As String = ersatz_id.Split(",")
        If ersatz.Count > 1 Then 'es gibt mehr als einen ID
            'zufällige Ersatz-ID ermitteln:
            Return CInt("&H" & ersatz(mod_system.GetRandom(0, ersatz.Count - 1)).Trim)
        Else
            Return CInt("&H" & ersatz(0).Trim)
        End If

    End Function

    ''' <summary>
    ''' This is the three-dimensional variant of the overload above. id2 selects the second
    ''' dimension, and zeile and stelle are read the same way.
    ''' </summary>
    Public Function get_ersatz_id(ByVal sammlung(,,) As String, ByVal id As Integer, ByVal id2 As Integer, ByVal zeile As Integer, ByVal stelle As Integer) As Integer

        'bei der letzten Ziffer oder einer 0 kann es keinen Ersatz geben

        If zeile = 0 Or zeile = 9 Then Return Nothing

        If sammlung(id, id2, zeile - 1) = vbNullString Then Return Nothing
        Dim ersatz_id As String 'kann mehrere durch Kommata getrennte IDs enthalten!

        Dim t As String = sammlung(id, id2, zeile - 1) 'Enthält Stringdaten, die zu untersuchen sind
        Dim t2() As String = t.Split(":")

        If t2.Count < stelle Then Return Nothing

        ersatz_id = t2(stelle - 1)
        Dim ersatz() As String = ersatz_id.Split(",")
        If ersatz.Count > 1 Then 'es gibt mehr als einen ID
            'zufällige Ersatz-ID ermitteln:
            Return CInt("&H" & ersatz(mod_system.GetRandom(0, ersatz.Count - 1)).Trim)
        Else
            Return CInt("&H" & ersatz(0).Trim)
        End If

    End Function

    ''' <summary>
    ''' liefert eine zufällige Ersatz-ID aus der Liste sammlung (ID die hinter dem Komma steht)
    ''' </summary>
    ''' <param name="sammlung">Array aller IDs (um mehr als benötigte Infos => unused enthält ID usw.)</param>
    ''' <param name="id">identifiziert die gewünsche bucahreibung in sammlung</param>
    ''' <param name="map_z">(by Ref) in Fällen wo map_z in sammlung enthaleten ist [bitte(id:map_z:ersatz)])</param>
    ''' <param name="static_ersatz">(by Ref) wenn map_z statt als :map_z enthalten in ersatz(0) enthalten ist => dann keine Id sondern der eigentliche Ersatz</param>
    ''' <returns>die ersatz ID die bei Kommata und HEX angegeben sein muss</returns>
    Public Function get_ersatz_id(ByVal sammlung() As String, ByVal id As Integer, ByRef map_z As Integer, ByRef static_ersatz As Integer) As Integer

        'this one is used to convert itemids with map_z

        map_z = -999
        ' Both ByRef outputs get their sentinels before the empty check, so every return path
        ' leaves them defined. map_z stays -999 and static_ersatz stays -1 unless the entry
        ' supplies them.
        static_ersatz = -1 'setze auf ungültige id
        If sammlung(id) = vbNullString Then Return 0
        Dim ersatz() As String
        Dim ersatz_index As Integer
        Dim mapz As String
        Dim ersatz_s As String
        Dim index_s As String
        Dim static_ersatz_s() As String

        If InStr(sammlung(id), ":", CompareMethod.Text) > 0 Then
            'neues format wird verwendet
            index_s = sammlung(id)
            ' InStr is 1-based, so InStr - 1 is the length before the first colon, and
            ' Substring(InStr) starts right after it. For example, "1A,1B:5:3F" gives ersatz_s
            ' "1A,1B" and mapz "5:3F".
            ersatz_s = index_s.Substring(0, InStr(index_s, ":", CompareMethod.Text) - 1)
            mapz = index_s.Substring(InStr(index_s, ":", CompareMethod.Text))

            If InStr(mapz, ":", CompareMethod.Text) > 0 Then
                'erste stelle = map_z; zweite stelle static_ersatz - nur in 3 Fällen bei einem map_z besteht der static_ersatz!

                Dim static_ersatz_index As String
                ' The optional third field is a hex static replacement. In the example, "3F"
                ' becomes static_ersatz 63 and mapz becomes "5".
                static_ersatz_index = mapz.Substring(InStr(mapz, ":", CompareMethod.Text))
                mapz = mapz.Substring(0, InStr(mapz, ":", CompareMethod.Text) - 1)

                static_ersatz_s = static_ersatz_index.Split(",")
                If static_ersatz_s.Count > 1 Then 'es gibt mehr als einen ID
                    'zufällige Ersatz-ID ermitteln:
                    ersatz_index = CInt("&H" & static_ersatz_s(mod_system.GetRandom(0, static_ersatz_s.Count - 1)))
                Else
                    ersatz_index = CInt("&H" & static_ersatz_s(0))
                End If
                static_ersatz = ersatz_index
            End If

            ' Unlike the IDs, the map_z field is decimal, and a comma list in it is picked at
            ' random.
            ersatz = mapz.Split(",")

            If ersatz.Count > 1 Then 'es gibt mehr als einen ID
                'zufällige Ersatz-ID ermitteln:
                ersatz_index = CInt(ersatz(mod_system.GetRandom(0, ersatz.Count - 1)))
            Else
                ersatz_index = CInt(ersatz(0))
            End If
            'map_z aktualisieren!
            map_z = ersatz_index
            ersatz = ersatz_s.Split(",")
        Else
            'altes format
            ersatz = sammlung(id).Split(",")
        End If

        ' A first entry of -1 marks "no replacement" and returns before any hex parsing.
        If ersatz(0) = "-1" Then Return -1

        If ersatz.Count > 1 Then 'es gibt mehr als einen ID
            'zufällige Ersatz-ID ermitteln:
            ersatz_index = CInt("&H" & ersatz(mod_system.GetRandom(0, ersatz.Count - 1)))
        Else
            ersatz_index = CInt("&H" & ersatz(0))
        End If

        ' As in the first overload, zero is reported as -1 to keep it apart from the empty-entry
        ' 0.
        If ersatz_index = 0 Then Return -1

        Return ersatz_index
    End Function

End Module
