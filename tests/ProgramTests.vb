Public Class ProgramTests

    ' The numbers that follow "=" on a printed line.
    Private Shared Function Degerler(satir As String) As Double()
        Return Regex.Matches(satir, "=\s*(-?[0-9.]+)").Cast(Of Match)().Select(Function(m) Double.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture)).ToArray()
    End Function

    <Fact>
    Public Sub Main_PrintsTheResultsForTheDefaultSettings()
        File.Delete("PB_TRIM.PLT")
        Dim eski As TextWriter = Console.Out
        Dim yazi As New StringWriter()
        Console.SetOut(yazi)
        Try
            GetType(TrimOptimizasyonYoneticisi).Assembly.EntryPoint.Invoke(Nothing, Nothing)
        Finally
            Console.SetOut(eski)
        End Try
        Dim satirlar As String() = yazi.ToString().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim mevcut As Double() = Degerler(satirlar.First(Function(s) s.StartsWith("MEVCUT")))
        Dim optimum As Double() = Degerler(satirlar.First(Function(s) s.StartsWith("OPTIMUM")))
        Dim kazanc As Double() = Degerler(satirlar.First(Function(s) s.StartsWith("KAZANC")))
        Assert.Equal(mevcut(4) - optimum(3), kazanc(0), 0.15)
        Assert.Equal(kazanc(0) / mevcut(4) * 100, kazanc(1), 0.01)
        Assert.Equal(mevcut(0) - optimum(0) / 2, optimum(1), 0.01)
        Assert.Equal(mevcut(0) + optimum(0) / 2, optimum(2), 0.01)
        ' The default DraftAP and DraftFP.
        Assert.Equal({9.75, 9.75}, {mevcut(1), mevcut(2)})

        ' The table runs from its heading to the limits; its rows at the present and optimum
        ' trims hold their Pb.
        Dim bas As Integer = Array.FindIndex(satirlar, Function(s) s.Contains("Trim[m]    Pb[kW]"))
        Dim tablo = satirlar.Skip(bas + 1).TakeWhile(Function(s) Not s.StartsWith("LIMITLER")).Select(AddressOf TrimOptimizasyonYoneticisiTests.Sayilar).ToArray()
        Assert.Equal(5, tablo.Length)
        Assert.Equal(mevcut(4), tablo.Single(Function(r) r(0) = mevcut(3))(1), 0.05)
        Assert.Equal(optimum(3), tablo.Single(Function(r) r(0) = optimum(0))(1), 0.05)

        ' The plot holds, in condition order, each condition's Pb at the default 14 kn, a
        ' tabulated speed, over the trims and the mean draughts.
        Dim pb As Double() = File.ReadAllLines("PROPULSION_TRIM.OUT").Where(Function(s) s.StartsWith(" 14 ")).Select(Function(s) TrimOptimizasyonYoneticisiTests.Sayilar(s)(9)).ToArray()
        Dim ntort As Integer = pb.Length \ tablo.Length
        Dim plot As String() = File.ReadAllLines("PB_TRIM.PLT")
        Assert.Equal("ZONE N= " & pb.Length & ", E= " & (tablo.Length - 1) * (ntort - 1) & ", F=FEPOINT, ET=QUADRILATERAL, C=BLUE", plot(2))
        For i As Integer = 0 To pb.Length - 1
            Assert.Equal(pb(i), Double.Parse(plot(3 + i).Split(","c)(2), CultureInfo.InvariantCulture), 0.05)
        Next

        Dim rapor As String = File.ReadAllText(Path.Combine(System.Windows.Forms.Application.StartupPath, "Trim_Opt_Prog.OUT"))
        Assert.Contains("SQUAT ANALIZI", rapor)
        Assert.Matches("  Mevcut: .*\r\n Optimum: ", rapor)
    End Sub
End Class
