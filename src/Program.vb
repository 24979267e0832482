''' <summary>
''' The start: takes the inputs from My.Settings, runs the optimisation and prints the results.
''' </summary>
Module Program

    ''' <summary>
    ''' Order matters: the input is filled before Trim_Optimizasyonu, and output and limitler are
    ''' read only after that call.
    ''' </summary>
    Sub Main()
        Dim yonetici As New TrimOptimizasyonYoneticisi()
        With yonetici.input
            .Vs = My.Settings.Vs
            .DraftAP = My.Settings.DraftAP
            .DraftFP = My.Settings.DraftFP
            .OptTrim = My.Settings.OptTrim
            .AkintiHizi = My.Settings.AkintiHizi
            .BeaufortScale = My.Settings.BeaufortScale
            .AkintiEtkisi = My.Settings.AkintiEtkisi
            .RuzgarEtkisi = My.Settings.RuzgarEtkisi
            .MakineGucu = My.Settings.MakineGucu
            .SaftJeneratorGucu = My.Settings.SaftJeneratorGucu
        End With

        yonetici.Trim_Optimizasyonu()

        Dim o As TrimOptimizasyonOutput = yonetici.output
        Dim s As TrimOptimizasyonLimitleri = yonetici.limitler
        ' ReelSayi's second argument is the width of the integer part, sign included, and the
        ' third is the number of decimals, so a draught of 9.75 prints as " 9.75" and Pb gets five
        ' integer columns and one decimal.
        Console.WriteLine("MEVCUT  : Ortalama draft[m]=" + Formatting.ReelSayi(o.DraftOrtMevcut, 2, 2) + "  Draft AP[m]=" + Formatting.ReelSayi(o.DraftAPMevcut, 2, 2) + "  Draft FP[m]=" + Formatting.ReelSayi(o.DraftFPMevcut, 2, 2) + "  Trim[m]=" + Formatting.ReelSayi(o.TrimMevcut, 2, 2) + "  Pb[kW]=" + Formatting.ReelSayi(o.PbMevcut, 5, 1))
        ' The optimum AP and FP draughts keep the present mean draught, and each lies half the
        ' optimum trim to one side of it.
        Console.WriteLine("OPTIMUM : Trim[m]=" + Formatting.ReelSayi(o.TrimOptimum, 2, 2) + "  Draft AP[m]=" + Formatting.ReelSayi(o.DraftAPOptimum, 2, 2) + "  Draft FP[m]=" + Formatting.ReelSayi(o.DraftFPOptimum, 2, 2) + "  Pb[kW]=" + Formatting.ReelSayi(o.PbOptimum, 5, 1))
        ' KazancKWYuzde is KazancKW as a fraction of PbMevcut, so it is multiplied by 100 to print
        ' as a percentage.
        Console.WriteLine("KAZANC  : [kW]=" + Formatting.ReelSayi(o.KazancKW, 5, 1) + "  [%]=" + Formatting.ReelSayi(o.KazancKWYuzde * 100, 3, 2))
        Console.WriteLine("SQUAT   : Mevcut[m]=" + Formatting.ReelSayi(o.Squat_Max_Mevcut, 2, 3) + "  Optimum[m]=" + Formatting.ReelSayi(o.Squat_Max_Optimum, 2, 3))
        ' PD_ISTENEN is read from index 1, in the order current, wind, sea.
        Console.WriteLine("PD[kW]  : Akinti=" + Formatting.ReelSayi(o.PD_ISTENEN(1), 5, 1) + "  Ruzgar=" + Formatting.ReelSayi(o.PD_ISTENEN(2), 5, 1) + "  Deniz=" + Formatting.ReelSayi(o.PD_ISTENEN(3), 5, 1))
        Console.WriteLine("RUZGAR  : Hiz[m/s]=" + Formatting.ReelSayi(o.RuzgarHizi, 2, 2))
        Console.WriteLine("  Trim[m]    Pb[kW]")
        ' The trim table runs from 1 to NT, with each tried trim beside its Pb.
        For i As Integer = 1 To o.NT
            Console.WriteLine(Formatting.ReelSayi(o.TrimVerileri(i), 4, 2) + Formatting.Bosluk(2) + Formatting.ReelSayi(o.PbVerileri(i), 6, 1))
        Next
        Console.WriteLine("LIMITLER: Vs[kn]=" + Formatting.ReelSayi(s.Hiz.Alt, 2, 1) + " -" + Formatting.ReelSayi(s.Hiz.Ust, 2, 1) + "  Draft AP[m]=" + Formatting.ReelSayi(s.Ta.Alt, 2, 2) + " -" + Formatting.ReelSayi(s.Ta.Ust, 2, 2) + "  Draft FP[m]=" + Formatting.ReelSayi(s.Tf.Alt, 2, 2) + " -" + Formatting.ReelSayi(s.Tf.Ust, 2, 2))
    End Sub

End Module
