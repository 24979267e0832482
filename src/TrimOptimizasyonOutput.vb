''' <summary>
''' Carries the results of one trim evaluation: paired Mevcut and Optimum values for the drafts,
''' trim, Pb and maximum squat, the gain in kW and percent, and TrimVerileri and PbVerileri arrays
''' of 101 elements each.
''' </summary>
Public Class TrimOptimizasyonOutput

    Public DraftAPMevcut As Single
    Public DraftFPMevcut As Single
    Public DraftOrtMevcut As Single
    Public PbMevcut As Single
    Public TrimMevcut As Single
    Public TrimOptimum As Single
    Public PbOptimum As Single

    Public DraftAPOptimum As Single
    Public DraftFPOptimum As Single

    Public KazancKW As Single
    Public KazancKWYuzde As Single

    Public NT As Integer
    Public TrimVerileri(100) As Single
    Public PbVerileri(100) As Single

    Public RuzgarHizi As Single

    Public PD_ISTENEN(3) As Single

    Public Squat_Max_Mevcut As Single
    Public Squat_Max_Optimum As Single

End Class
