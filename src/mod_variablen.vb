''' <summary>
''' Shared settings for the whole program, such as map size, block lengths, lookup counts, option
''' flags and a debug log, which any code can read or change at any time.
''' </summary>
Module mod_variablen
    Public initpfad As String = "c:\"

    Public map_breite As Integer = 768
    Public map_hoehe As Integer = 512

    ''' <summary>
    ''' Hexadecimal C4 is 196 and C is 12.
    ''' </summary>
    Public blocklänge As Long = &HC4
    Public StaticBlocklänge As Integer = &HC

    Public anzahl_farben As Integer = 256 * 256 * 256 'ca. Anzahl der gültigen farben!
    Public anzahl_texturen As Integer = 5100
    Public anzahl_items As Integer = 17000
    Public anzahl_höhen As Integer = 130

    Public auto_berghöhen As Boolean = False
    Public auto_ersatz As Boolean = False
    Public auto_übergänge As Boolean = False
    Public karte_vereinen As Boolean = False
    Public static_stay As Boolean = False
    Public var_log_debug As Boolean = False
    Public var_intelligente_übergangssuche As Boolean = True
    Public del_static_imp As Boolean = True

    ''' <summary>
    ''' Set once from the first byte that integer_to_bytes returns for -5.
    ''' </summary>
    Public allgemein_pos_meer As Byte = integer_to_bytes(-5)(0)

    ''' <summary>
    ''' A single list shared by all callers.
    ''' </summary>
    Public debugLog As New List(Of String)

End Module
