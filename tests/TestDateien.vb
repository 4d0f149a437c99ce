Imports System.ComponentModel
Imports System.Threading

' The program keeps the map size and its options in module variables, so the tests run one after
' another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Writes and reads the files the jobs work on, for a small map of 8x8 blocks (64x64 cells).
''' </summary>
Friend Module TestDateien

    Function NeuerOrdner() As String
        Dim ordner As String = Path.Combine(Path.GetTempPath(), "mass_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ordner)
        Return ordner
    End Function

    Sub KleineKarte()
        map_breite = 8
        map_hoehe = 8
        auto_berghöhen = False
        auto_ersatz = False
        auto_übergänge = False
        karte_vereinen = False
        static_stay = False
        var_log_debug = False
        del_static_imp = True
    End Sub

    Function NeuerWorker() As BackgroundWorker
        Return New BackgroundWorker With {.WorkerReportsProgress = True}
    End Function

    Function ZellIndex(x As Integer, y As Integer) As Integer
        Return ((x \ 8) * map_hoehe + (y \ 8)) * 196 + 4 + ((y Mod 8) * 8 + (x Mod 8)) * 3
    End Function

    ''' <summary>A map whose cells all hold tile id and height z.</summary>
    Function NeueKarte(id As Integer, z As Integer) As Byte()
        Dim karte(map_breite * map_hoehe * 196 - 1) As Byte
        For x = 0 To map_breite * 8 - 1
            For y = 0 To map_hoehe * 8 - 1
                SetzeZelle(karte, x, y, id, z)
            Next
        Next
        Return karte
    End Function

    Sub SetzeZelle(karte As Byte(), x As Integer, y As Integer, id As Integer, z As Integer)
        Dim i = ZellIndex(x, y)
        karte(i) = CByte(id And &HFF)
        karte(i + 1) = CByte(id >> 8)
        karte(i + 2) = CByte(z And &HFF)
    End Sub

    Function Id(karte As Byte(), x As Integer, y As Integer) As Integer
        Dim i = ZellIndex(x, y)
        Return karte(i) + karte(i + 1) * 256
    End Function

    Function Z(karte As Byte(), x As Integer, y As Integer) As Integer
        Return MitVorzeichen(karte(ZellIndex(x, y) + 2))
    End Function

    Function MitVorzeichen(b As Byte) As Integer
        Return If(b > 127, b - 256, b)
    End Function

    ''' <summary>Statics as {x, y, id, z, hue}, written block by block with their staidx entries.</summary>
    Sub SchreibeStatics(pfad_statics As String, pfad_staidx As String, statics As IEnumerable(Of Integer()))
        Dim daten As New List(Of Byte)
        Dim idx As New List(Of Byte)
        For block = 0 To map_breite * map_hoehe - 1
            Dim start = daten.Count
            For Each s In statics.Where(Function(t) (t(0) \ 8) * map_hoehe + t(1) \ 8 = block)
                daten.AddRange(BitConverter.GetBytes(CUShort(s(2))))
                daten.Add(CByte(s(0) Mod 8))
                daten.Add(CByte(s(1) Mod 8))
                daten.Add(CByte(s(3) And &HFF))
                daten.AddRange(BitConverter.GetBytes(CUShort(s(4))))
            Next
            Dim länge = daten.Count - start
            idx.AddRange(BitConverter.GetBytes(If(länge = 0, -1, start)))
            idx.AddRange(BitConverter.GetBytes(If(länge = 0, -1, länge)))
            idx.AddRange(BitConverter.GetBytes(0))
        Next
        File.WriteAllBytes(pfad_statics, daten.ToArray())
        File.WriteAllBytes(pfad_staidx, idx.ToArray())
    End Sub

    ''' <summary>Reads the statics through the staidx entries, as {x, y, id, z, hue}.</summary>
    Function LeseStatics(pfad_statics As String, pfad_staidx As String) As List(Of Integer())
        Dim daten = File.ReadAllBytes(pfad_statics)
        Dim idx = File.ReadAllBytes(pfad_staidx)
        Dim statics As New List(Of Integer())
        For block = 0 To idx.Length \ 12 - 1
            Dim start = BitConverter.ToInt32(idx, block * 12)
            Dim länge = BitConverter.ToInt32(idx, block * 12 + 4)
            If länge > 0 Then
                For pos = start To start + länge - 7 Step 7
                    statics.Add({(block \ map_hoehe) * 8 + daten(pos + 2), (block Mod map_hoehe) * 8 + daten(pos + 3), BitConverter.ToUInt16(daten, pos), MitVorzeichen(daten(pos + 4)), BitConverter.ToUInt16(daten, pos + 5)})
                Next
            End If
        Next
        Return statics
    End Function

    Function StaticsBei(statics As List(Of Integer()), x As Integer, y As Integer) As List(Of Integer())
        Return statics.Where(Function(s) s(0) = x And s(1) = y).ToList()
    End Function

    ''' <summary>
    ''' A 24-bit bitmap of the map's size in cells; farbe gives RGB as &amp;HRRGGBB for the cell
    ''' (x, y). Its size field counts two pad bytes after the pixels, as load_map expects.
    ''' </summary>
    Sub SchreibeBmp(pfad As String, farbe As Func(Of Integer, Integer, Integer))
        Dim breite = map_breite * 8, höhe = map_hoehe * 8
        Dim pixel As New List(Of Byte)
        For y = höhe - 1 To 0 Step -1
            For x = 0 To breite - 1
                Dim rgb = farbe(x, y)
                pixel.Add(CByte(rgb And &HFF))
                pixel.Add(CByte((rgb >> 8) And &HFF))
                pixel.Add(CByte((rgb >> 16) And &HFF))
            Next
        Next
        pixel.AddRange({0, 0})
        Dim kopf As New List(Of Byte)
        kopf.AddRange({AscW("B"c), AscW("M"c)})
        kopf.AddRange(BitConverter.GetBytes(54 + pixel.Count))
        kopf.AddRange(BitConverter.GetBytes(0))
        kopf.AddRange(BitConverter.GetBytes(54))
        kopf.AddRange(BitConverter.GetBytes(40))
        kopf.AddRange(BitConverter.GetBytes(breite))
        kopf.AddRange(BitConverter.GetBytes(höhe))
        kopf.AddRange(BitConverter.GetBytes(CShort(1)))
        kopf.AddRange(BitConverter.GetBytes(CShort(24)))
        kopf.AddRange(BitConverter.GetBytes(0))
        kopf.AddRange(BitConverter.GetBytes(pixel.Count))
        kopf.AddRange(New Byte(15) {})
        kopf.AddRange(pixel)
        File.WriteAllBytes(pfad, kopf.ToArray())
    End Sub

    ''' <summary>
    ''' Runs a worker job from its button on the shown main window and pumps messages until its log
    ''' ends in a result line; returns the log.
    ''' </summary>
    Function KlickeUndWarte(hf As Form_Hauptfenster, knopf As Button) As String
        Dim bisher = SynchronizationContext.Current
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Try
            knopf.PerformClick()
            Dim ende = DateTime.Now.AddSeconds(120)
            Do Until hf.txt_log.Text.Contains("-Alles Erledigt.-") Or hf.txt_log.Text.Contains("Fehler") Or DateTime.Now > ende
                Application.DoEvents()
                Thread.Sleep(10)
            Loop
            Return hf.txt_log.Text
        Finally
            SynchronizationContext.SetSynchronizationContext(bisher)
        End Try
    End Function
End Module
