''' <summary>
''' Values run from 0 to 11 without gaps.
''' </summary>
Public Enum enumStavLinky As Long

    ''' <summary>
    ''' As the zero value, this is the Status of a newly created NASTAVENILINE until assigned.
    ''' </summary>
    lnNoRun = 0 ' nespuštìná aplikace
    lnNoInit = 1 ' spuštìn, ale dosud neobsluhován, nemá pøidìlen pracovní adresáø
    lnInit = 2 ' právì obsluhován inicializací
    lnActive = 3 ' stálý provoz - aktivní linka
    lnRecord = 4 ' nahrávání
    lnWrite = 5 ' nahrávání do souboru
    lnError = 6 ' chyba až po následující Start
    lnBell = 7 ' zazvonìní
    lnActiveVox = 8 ' vyhodnocování vox
    lnLong = 9 ' mnoho nahraného materiálu (èas na uzavøení souboru již máloprošel Error)
    lnUnknown = 10 ' neznámý stav
    lnBadLine = 11 ' vadná linka
End Enum
