''' <summary>
''' Fits a cubic spline through points stored in columns, evaluates it, sorts knots together with
''' their data, and finds where the curve reaches a given level. BuildSpline turns the values in row
''' 1 into rows for slope, second derivative and third derivative, and Value reads these rows in
''' Taylor form about each left knot. Solve shifts the data by the target, builds the spline and
''' then narrows a root bracket through repeated calls to Value. Value's interval search assumes
''' that TAU increases, and Dizim can put TAU in that order.
''' </summary>
Public Class Spline

    ''' <summary>
    ''' KUBIK SPLINE KATSAYILARINI OLUSTURUR
    ''' C(1,I) FONKSIYON DEGERLERI, C(2..4,I) HESAPLANAN KATSAYILAR
    ''' IBCBEG / IBCEND : BASLANGIC VE BITIS SINIR KOSULLARI
    ''' </summary>
    Public Shared Sub BuildSpline(ByRef N As Integer, ByRef TAU() As Single, ByRef C(,) As Single, ByVal IBCBEG As Single, ByVal IBCEND As Single)
        Dim G, FG, H, T As Single
        Dim NM1 As Integer = N - 1

        ' Rows 3 and 4 first hold interval widths and chord slopes. For knots 1 and 3 with values
        ' 2 and 6, C(3,2)=2 and C(4,2)≈2, and the small addend keeps repeated knots from dividing
        ' by zero.
        For I As Integer = 2 To N
            C(3, I) = TAU(I) - TAU(I - 1)
            C(4, I) = (C(1, I) - C(1, I - 1)) / (C(3, I) + 0.000001)
        Next I

        'BASLANGIC SINIR KOSULU
        If IBCBEG - 1 < 0 Then
        ElseIf IBCBEG - 1 = 0 Then
            GoTo 3
        ElseIf IBCBEG - 1 > 0 Then
            GoTo 5
        End If

        ' A start condition below 1 takes the first slope from the first three points, or with two
        ' points makes both slopes sum to twice the chord slope. A condition of 1 keeps the slope
        ' already in C(2,1), and a condition above 1 reads C(2,1) as a second derivative.
        If N <= 2 Then
            C(4, 1) = 1
            C(3, 1) = 1
            C(2, 1) = 2 * C(4, 2)
            GoTo 14
        End If
        C(4, 1) = C(3, 3)
        C(3, 1) = C(3, 2) + C(3, 3)
        C(2, 1) = ((C(3, 2) + 2 * C(3, 1)) * C(4, 2) * C(3, 3) + C(3, 2) ^ 2 * C(4, 3)) / (C(3, 1) + 0.0000001)
        GoTo 8
3:
        C(4, 1) = 1
        C(3, 1) = 0
        GoTo 7
5:
        C(4, 1) = 2
        C(3, 1) = 1
        C(2, 1) = 3 * C(4, 2) - C(3, 2) / 2 * C(2, 1)
7:
        If N = 2 Then GoTo 14
8:
        'ARA NOKTALAR
        For I As Integer = 2 To NM1
            ' Forward elimination of the tridiagonal slope system: row 4 becomes the pivot, row 3
            ' the upper entry and row 2 the right-hand side.
            T = -C(3, I + 1) / (C(4, I - 1) + 0.000001)
            C(2, I) = T * C(2, I - 1) + 3 * (C(3, I) * C(4, I + 1) + C(3, I + 1) * C(4, I))
            C(4, I) = T * C(3, I - 1) + 2 * (C(3, I) + C(3, I + 1))
        Next I
10:
        'BITIS SINIR KOSULU
        If IBCEND - 1 < 0 Then
        ElseIf IBCEND - 1 = 0 Then
            GoTo 17
        ElseIf IBCEND - 1 > 0 Then
            GoTo 13
        End If
        ' Unless there are exactly three points with a derived start, the last slope comes from
        ' the last three points; otherwise the last two slopes are made to sum to twice the last
        ' chord slope.
        If Not (N = 3 And IBCBEG = 0) Then
            T = C(3, N - 1) + C(3, N)
            C(2, N) = ((C(3, N) + 2 * T) * C(4, N) * C(3, N - 1) + C(3, N) ^ 2 * (C(1, N - 1) - C(1, N - 2)) / (C(3, N - 1) + 0.000001)) / (T + 0.000001)
            T = -T / C(4, N - 1)
            C(4, N) = C(3, N - 1)
            GoTo 16
        End If
12:
        C(2, N) = 2 * C(4, N)
        C(4, N) = 1
        GoTo 15
13:
        C(2, N) = 3 * C(4, N) + C(3, N) / 2 * C(2, N)
        C(4, N) = 2
        GoTo 15
14:
        If IBCEND - 1 < 0 Then
        ElseIf IBCEND - 1 = 0 Then
            GoTo 17
        ElseIf IBCEND - 1 > 0 Then
            GoTo 10
        End If
        If IBCBEG > 0 Then GoTo 12
        C(2, N) = C(4, N)
        GoTo 17
15:
        T = -1 / (C(4, N - 1) + 0.0000001)
16:
        C(4, N) = T * C(3, N - 1) + C(4, N)
        C(2, N) = (T * C(2, N - 1) + C(2, N)) / (C(4, N) + 0.0000001)
17:
        'GERI YERINE KOYMA
        For I As Integer = NM1 To 1 Step -1
            ' Back substitution leaves the slope at every knot in row 2, working from the last
            ' knot down.
            C(2, I) = (C(2, I) - C(3, I) * C(2, I + 1)) / (C(4, I) + 0.0000001)
        Next I

        'KUBIK KATSAYILAR
        For I As Integer = 2 To N
            H = C(3, I)
            G = (C(1, I) - C(1, I - 1)) / (H + 0.0000001)
            FG = C(2, I - 1) + C(2, I) - 2 * G
            ' Column I-1 gets the second and third derivatives at its left knot, so Value's
            ' formula reproduces the values and slopes at both ends of each piece.
            C(3, I - 1) = 2 * (G - C(2, I - 1) - FG) / (H + 0.0000001)
            C(4, I - 1) = FG / (H + 0.000001) * (6 / (H + 0.0000001))
        Next I
    End Sub


    ''' <summary>
    ''' SPLINE UZERINDE X NOKTASINDAKI Y DEGERINI HESAPLAR
    ''' </summary>
    Public Shared Sub Value(ByVal N As Integer, ByRef X As Single, ByRef Y As Single, ByRef TAU() As Single, ByRef P(,) As Single)
        If X = TAU(1) Then
            Y = P(1, 1)
        ElseIf X = TAU(N) Then
            Y = P(1, N)
        Else
            Dim NM1 As Integer = N - 1
            For I As Integer = 1 To NM1
                'X(I) < X <= X(I+1) OLAN ARALIK
                If X <= TAU(I + 1) And X > TAU(I) Then
                    ' Y is set only in the interval with TAU(I) < X <= TAU(I+1). With B=0.5 and a
                    ' column of (1,2,4,6), Y=1+1+0.25*5/2=2.625. An X outside the knots leaves Y
                    ' unchanged.
                    Dim B As Single = X - TAU(I)
                    Y = P(1, I) + B * P(2, I) + B ^ 2 * (P(3, I) + B * P(4, I) / 3) / 2
                End If
            Next I
        End If
    End Sub


    ''' <summary>
    ''' TAU KUCUKTEN BUYUGE SIRALANIR, C SUTUNLARI VE INDISLER BIRLIKTE TASINIR
    ''' </summary>
    Public Shared Sub Dizim(ByVal TNSAY As Integer, ByVal TNSAY2 As Integer, ByRef TAU() As Single, ByRef C(,) As Single, ByRef INDIS() As Integer)
        Dim R1 As Single
        Dim OUT1(4) As Single
        Dim R2 As Integer

        'SIRALAMADAN ONCEKI INDISLER SAKLANIYOR
        For I As Integer = 1 To TNSAY
            INDIS(I) = I
        Next I

        ' Exchange sort that also swaps on equal keys and carries the first TNSAY2 rows and the
        ' original index along. TAU (3,1,2) becomes (1,2,3) with INDIS (2,3,1).
        For L1 As Integer = 1 To TNSAY - 1
            For J As Integer = L1 + 1 To TNSAY
                If Not (TAU(L1) < TAU(J)) Then
                    R1 = TAU(L1)
                    For I As Integer = 1 To TNSAY2
                        OUT1(I) = C(I, L1)
                    Next I
                    R2 = INDIS(L1)
                    TAU(L1) = TAU(J)
                    For I As Integer = 1 To TNSAY2
                        C(I, L1) = C(I, J)
                    Next I
                    INDIS(L1) = INDIS(J)
                    TAU(J) = R1
                    For I As Integer = 1 To TNSAY2
                        C(I, J) = OUT1(I)
                    Next I
                    INDIS(J) = R2
                End If
            Next J
        Next L1
    End Sub


    ''' <summary>
    ''' Y(X) = F2 DENKLEMININ KOKUNU SPLINE UZERINDE REGULA FALSI ILE BULUR
    ''' </summary>
    Public Shared Sub Solve(ByVal N As Object, ByVal X() As Object, ByVal Y() As Object, ByVal F2 As Object, ByRef X2 As Object)
        Dim FXR, DY1, DY2 As Single
        Dim TAU(100) As Single
        Dim EPS(4, 100) As Single
        Dim EPSILON As Single = 0.00001
        Dim ITER As Integer
        'ITERASYON MAXIMUM ADIM SAYISI
        Dim ITMAX As Integer = 100
        Dim EPSMIN As Single = 0
        Dim EPSMAX As Single = 0
        Dim X1, XN, X12 As Single

        For I As Object = 1 To N
            TAU(I) = X(I)
            ' Subtracting F2 turns the search for Y = F2 into a search for a root of the shifted
            ' spline.
            EPS(1, I) = Y(I) - F2
            If EPS(1, I) < EPSMIN Then EPSMIN = EPS(1, I)
            If EPS(1, I) > EPSMAX Then EPSMAX = EPS(1, I)
        Next I

        BuildSpline(N, TAU, EPS, 0, 0)
        X1 = TAU(1)
        XN = TAU(N)
        Value(N, X1, DY1, TAU, EPS)
        Value(N, XN, DY2, TAU, EPS)
        X12 = EPSMAX - EPSMIN

        ' When the end values differ in sign, the iteration starts. A zero product returns the end
        ' whose value is near zero. When both ends share a sign, the data is printed, the debugger
        ' breaks in and X2 keeps its old value.
        If DY1 * DY2 < 0 Then
            'KOK ARALIKTA, ITERASYONA GECILIR
        ElseIf DY1 * DY2 = 0 Then
            ITER = 1
            If Math.Abs(DY1) > EPSILON Then
                X2 = XN
            Else
                X2 = X1
            End If
            FXR = 0
            Exit Sub
        Else
            For I As Object = 1 To N
                Debug.Print("X, Y=", TAU(I), EPS(1, I))
            Next I
            Debug.Print("F=", F2)
            Debug.Print(" VERILEN ARALIKTA KOK YOKTUR - STOP")
            Debugger.Break()
            Exit Sub
        End If

        'REGULA FALSI ITERASYONU
        For ITER = 1 To ITMAX
            ' Chord through the bracket ends: X1=0, DY1=-1, XN=2 and DY2=1 give X2=1. The end
            ' whose sign matches FXR moves, and after ITMAX steps X2 holds the last estimate.
            X2 = (X1 * DY2 - XN * DY1) / (DY2 - DY1)
            Value(N, X2, FXR, TAU, EPS)
            If Math.Abs(FXR) < EPSILON Then Exit Sub
            If FXR * DY1 < 0 Then
                XN = X2
                DY2 = FXR
            Else
                X1 = X2
                DY1 = FXR
            End If
        Next ITER
    End Sub

End Class
