''' <summary>
''' Fills one recorder server's settings, makes its lines and sets one line's status in place.
''' </summary>
Module Example

    Sub Main()
        Dim Server As New NASTAVENISERVER With {
            .NrLines = 4, .serverName = "recsrv", .serverPort = 5124, .RecorderPath = "/var/rec", .isActive = True, .Offset = 16}
        Dim Lines(CInt(Server.NrLines) - 1) As NASTAVENILINE

        For I = 0 To Lines.Length - 1
            Lines(I) = New NASTAVENILINE With {
                .localNrLine = I + 1, .globalNrLine = Server.Offset + I + 1, .NrServer = 1,
                .serverName = Server.serverName, .RecorderPath = Server.RecorderPath}
        Next
        ' A structure: the element itself is changed, not a copy of it.
        Lines(1).Status = enumStavLinky.lnRecord

        For Each Line In Lines
            Console.WriteLine("{0} line {1} (global {2}): {3}", Line.serverName, Line.localNrLine, Line.globalNrLine, Line.Status)
        Next
    End Sub

End Module
