''' <summary>
''' Value type pairing two Single fields, which Dim makes public.
''' </summary>
Public Structure LimitSingle
    Dim Alt As Single
    Dim Ust As Single
End Structure
