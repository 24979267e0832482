<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormattingTests

    <Theory>
    <InlineData(1.5F, "  1.50")>
    <InlineData(-1.5F, " -1.50")>
    Public Sub ReelSayi_PutsThePointAtColumnIntegerPartPlusOne(sayi As Single, beklenen As String)
        ' With three columns for the integer part, sign included, and two decimals, 1.5 pads to "
        ' 1.50", and the minus sign of -1.5 takes one of the pad columns.
        Assert.Equal(beklenen, Formatting.ReelSayi(sayi, 3, 2))
    End Sub

    <Theory>
    <InlineData(3.7F, "   3")>
    <InlineData(-3.7F, "  -3")>
    Public Sub TamSayi_TruncatesTowardZeroAndPadsLeft(sayi As Single, beklenen As String)
        ' The fraction is cut toward zero, so -3.7 gives -3, not -4.
        Assert.Equal(beklenen, Formatting.TamSayi(sayi, 4))
    End Sub

    <Fact>
    Public Sub Bosluk_GivesTheSpacesAsked()
        Assert.Equal("   ", Formatting.Bosluk(3))
    End Sub
End Class
