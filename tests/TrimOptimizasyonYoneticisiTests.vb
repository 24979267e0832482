''' <summary>
''' Checks TrimOptimizasyonYoneticisi by reading back the work files that Init leaves in the working
''' directory. Calistir keys the first condition's rows of PROPULSION_TRIM.OUT by speed, taking
''' their count from the second number on the first line. Column 1 is Pe and columns 12, 13 and 14
''' are the wind, sea and current powers, so Sakin gives the calm-water Pe. Wind is positive for
''' RuzgarEtkisi 0, negative for 1, and zero for 2 or Beaufort 0, while sea adds 3% at Beaufort 5
''' and nothing at 2. Current is the calm curve read at 12 kn plus or minus the current speed, less
''' its 12 kn value, and zero for choice 2 or 0.005 kn.
''' </summary>
Public Class TrimOptimizasyonYoneticisiTests

    Private Shared ReadOnly IsDosyalari As String() = {"PROPULSION.OUT", "PROPULSION.TMP", "PROPULSION_TRIM.OUT"}

    ' The numbers of one line of a work file.
    Friend Shared Function Sayilar(satir As String) As Double()
        Return satir.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(w) Double.Parse(w, CultureInfo.InvariantCulture)).ToArray()
    End Function

    ''' <summary>
    ''' Runs Init and gives back the first condition's rows of PROPULSION_TRIM.OUT by speed.
    ''' </summary>
    Private Shared Function Calistir(ayar As Action(Of TrimOptimizasyonInput)) As Dictionary(Of Integer, Double())
        Dim yonetici As New TrimOptimizasyonYoneticisi()
        ayar(yonetici.input)
        yonetici.Init()
        Dim satirlar As String() = File.ReadAllLines("PROPULSION_TRIM.OUT")
        Dim nvs As Integer = CInt(Sayilar(satirlar(0))(1))
        Dim sonuc As New Dictionary(Of Integer, Double())
        For i As Integer = 4 To 3 + nvs
            Dim s As Double() = Sayilar(satirlar(i))
            sonuc(CInt(s(0))) = s
        Next
        Return sonuc
    End Function

    ' Pe less the wind, sea and current columns.
    Private Shared Function Sakin(s As Double()) As Double
        Return s(1) - s(12) - s(13) - s(14)
    End Function

    <Fact>
    Public Sub Init_WritesTheWorkFilesAndSetsTheLimits()
        For Each f As String In IsDosyalari
            File.Delete(f)
        Next
        Dim yonetici As New TrimOptimizasyonYoneticisi()
        yonetici.Init()
        For Each f As String In IsDosyalari
            Assert.True(File.Exists(f), f)
        Next
        Dim l As TrimOptimizasyonLimitleri = yonetici.limitler
        Assert.Equal({11.0F, 15.0F, 7.5F, 11.5F, 7.5F, 11.5F}, {l.Hiz.Alt, l.Hiz.Ust, l.Ta.Alt, l.Ta.Ust, l.Tf.Alt, l.Tf.Ust})
    End Sub

    <Fact>
    Public Sub OpenWaterTable_HasEta0FromKtJAndKq()
        Dim yonetici As New TrimOptimizasyonYoneticisi()
        yonetici.Init()
        Dim satirlar As String() = File.ReadAllLines("PROPULSION.OUT")
        Dim i As Integer = Array.FindIndex(satirlar, Function(s) s.Contains("Eta0")) + 1
        Dim sayac As Integer = 0
        Do While satirlar(i).Trim() <> ""
            Dim s As Double() = Sayilar(satirlar(i))
            Assert.Equal(s(2) * s(1) / (2 * Math.PI * s(3) / 10), s(4), 0.0005)
            sayac += 1
            i += 1
        Loop
        Assert.Equal(yonetici.NJ, sayac)
    End Sub

    <Theory>
    <InlineData(2, 0, 1, 0.0)>
    <InlineData(5, 0, 1, 0.03)>
    <InlineData(5, 1, -1, 0.03)>
    <InlineData(5, 2, 0, 0.0)>
    <InlineData(0, 1, 0, 0.0)>
    Public Sub WindAndSea_FollowBeaufortAndTheWindChoice(beaufort As Single, ruzgarEtkisi As Integer, ruzgarIsareti As Integer, denizPayi As Double)
        Dim r As Double() = Calistir(Sub(g)
                                         g.BeaufortScale = beaufort
                                         g.RuzgarEtkisi = ruzgarEtkisi
                                     End Sub)(12)
        Assert.Equal(ruzgarIsareti, Math.Sign(r(12)))
        Assert.Equal(denizPayi * Sakin(r), r(13), 0.05)
    End Sub

    ' Choice 0 reads the calm-water curve at 12.7 kn, between the 11 and 13 kn rows; choice 1 at
    ' 11.5 kn, between the 10 and 12 kn rows (interpolation with the neighbours' slope).
    <Theory>
    <InlineData(0, 0.7F, 11, 13, 1)>
    <InlineData(1, 0.5F, 10, 12, -1)>
    Public Sub Current_AddsOrSubtractsFromTheCalmWaterCurve(etki As Integer, hiz As Single, sol As Integer, sag As Integer, isaret As Integer)
        Dim r = Calistir(Sub(g)
                             g.AkintiEtkisi = etki
                             g.AkintiHizi = hiz
                         End Sub)
        Dim x As Double = 12 + isaret * CDbl(hiz)
        Dim beklenen As Double = Sakin(r(sol)) + (x - sol) * (Sakin(r(sag)) - Sakin(r(sol))) / (sag - sol) - Sakin(r(12))
        Assert.Equal(isaret, Math.Sign(r(12)(14)))
        Assert.Equal(beklenen, r(12)(14), 0.5)
    End Sub

    ' At a tabulated draught, trim and speed, each added power at the optimum is that condition's
    ' over its QPC: trim +1 m, the fourth of five, at 9.5 m, the second draught, is condition 9.
    <Fact>
    Public Sub TrimOptimizasyonu_TakesTheAddedPowersAtThePresentDraughtAndTheOptimumTrim()
        Dim yonetici As New TrimOptimizasyonYoneticisi()
        With yonetici.input
            .Vs = 14 : .DraftAP = 9.5 : .DraftFP = 9.5 : .OptTrim = 1 : .BeaufortScale = 4 : .AkintiHizi = 0.7
        End With
        yonetici.Trim_Optimizasyonu()
        Dim r As Double() = Sayilar(File.ReadAllLines("PROPULSION_TRIM.OUT").Where(Function(s) s.StartsWith(" 14 ")).ElementAt(8))
        Dim sutun As Integer() = {0, 14, 12, 13}
        For j As Integer = 1 To 3
            Assert.Equal(r(sutun(j)) / r(7), yonetici.output.PD_ISTENEN(j), 0.05)
        Next
    End Sub

    <Theory>
    <InlineData(2, 0.7F)>
    <InlineData(0, 0.005F)>
    Public Sub Current_IsZeroWhenIgnoredOrTooSlow(etki As Integer, hiz As Single)
        Dim r = Calistir(Sub(g)
                             g.AkintiEtkisi = etki
                             g.AkintiHizi = hiz
                         End Sub)
        Assert.Equal(0.0, r(12)(14))
    End Sub
End Class
