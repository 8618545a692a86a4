''' <summary>
''' Checks that a new NASTAVENILINE has Status lnNoRun, that a line copied out of an array changes
''' apart from the array element, that an element changes in place, and that enumStavLinky's values
''' run from 0 to 11 with no gaps.
''' </summary>
Public Class RecMonitorTests

    <Fact>
    Public Sub LinesStartNotRunningAreCopiedOutOfTheArrayAndStatusesRunWithoutGaps()
        Dim Lines(1) As NASTAVENILINE
        Assert.Equal(enumStavLinky.lnNoRun, New NASTAVENILINE().Status)

        Dim Copy As NASTAVENILINE = Lines(0)
        Copy.Status = enumStavLinky.lnRecord
        Assert.Equal(enumStavLinky.lnNoRun, Lines(0).Status)
        Lines(0).Status = enumStavLinky.lnRecord
        Assert.Equal(enumStavLinky.lnRecord, Lines(0).Status)

        Assert.Equal(Enumerable.Range(0, 12).Select(Function(I) CLng(I)),
                     [Enum].GetValues(GetType(enumStavLinky)).Cast(Of enumStavLinky)().Select(Function(S) CLng(S)))
    End Sub

End Class
