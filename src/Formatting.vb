''' <summary>
''' Builds right-aligned, fixed-width text for numbers: reals are padded so their decimal separators
''' line up, whole numbers are truncated and padded to a width, and Bosluk gives a run of spaces.
''' </summary>
Public Class Formatting

    Public Shared Function ReelSayi(ByVal sayi As Single, ByVal IntegerPart As Integer, ByVal DecimalPart As Integer) As String
        Dim x As String = ""
        ' The # marks print integer digits only when needed and the 0 before the separator keeps
        ' one leading digit, so 0.5 with DecimalPart 2 prints as 0.50.
        For i As Integer = 1 To IntegerPart
            x += "#"
        Next
        x += "0." 'sayı 0 dan küçük ise 0 gorunsun
        For i As Integer = 1 To DecimalPart
            x += "0"
        Next
        ReelSayi = Format(sayi, x)
        ' The decimal separator ends at column IntegerPart + 1: with it at column 2, IntegerPart 3
        ' adds two spaces.
        Dim xx As Integer = InStr(1, ReelSayi, Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
        For i As Integer = 1 To (IntegerPart - xx + 1)
            ReelSayi = " " + ReelSayi
        Next
        Return ReelSayi
    End Function


    Public Shared Function TamSayi(ByVal sayi As Single, ByVal hane As Integer)
        ' Fix truncates toward zero, so -3.9 gives -3; Str puts a blank before non-negative
        ' values, which Trim removes before padding, and results longer than hane are never cut.
        TamSayi = CInt(Fix(sayi))
        TamSayi = Trim(Str(TamSayi))
        Dim ln As Integer = Len(TamSayi)
        If hane > ln Then
            Dim a = hane - ln
            For i As Integer = 1 To (a)
                TamSayi = " " + TamSayi
            Next
        End If
        Return TamSayi
    End Function


    Public Shared Function Bosluk(ByVal boslukSayisi As Integer) As String
        Bosluk = ""
        For i As Integer = 1 To boslukSayisi
            Bosluk += " "
        Next
        Return Bosluk
    End Function
End Class
