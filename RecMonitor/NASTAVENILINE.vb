''' <summary>
''' Settings for one recorded line; a structure, so assignment copies it and array elements must be
''' changed in place.
''' </summary>
Public Structure NASTAVENILINE

    ' lokalní èíslo linky
    Public localNrLine As Long
    ' globální èíslo linky
    Public globalNrLine As Long
    ' host serveru
    Public serverName As String
    ' Pracovní adresáø Recorderu
    Public RecorderPath As String
    ' èíslo serveru
    Public NrServer As Long
    ' stav linky
    Public Status As enumStavLinky
    ' pozice z leva
    Public Left As Long
    ' pozice shora
    Public Top As Long

End Structure
