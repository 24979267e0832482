''' <summary>
''' Groups three LimitSingle bounds, Hiz, Ta and Tf, as one set of trim optimization limits.
''' </summary>
Public Class TrimOptimizasyonLimitleri
    Public Hiz As LimitSingle
    Public Ta As LimitSingle
    Public Tf As LimitSingle
End Class
