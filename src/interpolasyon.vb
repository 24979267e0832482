Public Class Interpolasyon


    ''' <summary>
    ''' 
    ''' PARABOLIK SEKIL FONKSIYONU POLIGONASYON KAMERI KALIBRASYON EGRISI GIBI
    ''' 
    ''' CALL :  PARABOLIC(N,XX,YY,X,Y,ISEC)
    '''        BURADA
    '''           N=NOKTA SAYISI
    '''          XX=X KOORDINATLARINI TUTAN DIZI
    '''          YY=Y KOORDINATLARINI TUTAN DIZI
    '''           X=INTERPOLASYON YAPILACAK X DEGERI
    '''           Y=INTERPOLE EDILECEK Y DEGERI
    '''        ISEC=1 ... NOKTADEKI EGIM IKI YANDAN HESAPLANARAK ORTALAMASI ALINIR
    '''        ISEC=2 ... NOKTADAN GECEN PARABOL HESAPLANIR
    '''        ISEC=3 ... KUBIK SPLINE (POLIGONASYON) HESAPLANIR
    '''              
    ''' NOT: Y ADINDA INTEGER DEGISKEN TANIMLANMAMALIDIR
    ''' 
    ''' CALLS    :  BUILDSPLINE (COMMAND=3)
    '''
    ''' </summary>
    Public Shared Sub Parabolik(ByVal N As Integer, ByVal XX() As Single, ByVal YY() As Single, ByVal X As Single, ByRef Y As Single, ByVal ISEC As Integer)

        Dim C As Single
        Dim IL As Integer = 0
        Dim AA, A, B As Single
        Dim DEG, BOL As Single

        'INTERAPOLASYON NOKTASINI IHTIVA EDEN ARALIK
        For I As Integer = 1 To N - 1
            ' XX must ascend from index 1; the last matching interval wins, so an interior node
            ' uses the interval on its right.
            If X >= XX(I) And X <= XX(I + 1) Then IL = I
        Next I


        'NOKTA SOL SINIRIN SOLUNDA
        If X < XX(1) Then
            A = XX(1) : B = YY(1)
            C = XX(2) : BOL = YY(2)
            ' Straight line through the first two points: XX 1,2 and YY 10,20 give Y 0 at X 0.
            Y = (-((BOL - B) / (C - A))) * ((C - X)) + BOL

        ElseIf X > XX(N) Then
            'NOKTA SAG SINIRIN SAGINDA
            A = XX(N - 1) : B = YY(N - 1)
            C = XX(N) : BOL = YY(N)
            Y = (-((BOL - B) / (C - A))) * (C - X) + BOL

        Else
            ' A flat interval returns its left value for every ISEC, without building a spline.
            If System.Math.Abs(YY(IL) - YY(IL + 1)) < 0.00001 Then
                Y = YY(IL)
            Else

                'SINIRLARDA
                If IL = 1 Then A = XX(2) : B = YY(2) : C = XX(1) - A : BOL = YY(1) : DEG = XX(3) - A : AA = YY(3)
                If IL = N - 1 Then A = XX(N - 1) : B = YY(N - 1) : C = XX(N - 2) - A : BOL = YY(N - 2) : DEG = XX(N) - A : AA = YY(N)

                'ICERDEKI NOKTALAR
                If IL > 1 And IL < N - 1 Then A = XX(IL) : B = YY(IL) : C = XX(IL - 1) - A : BOL = YY(IL - 1) : DEG = XX(IL + 1) - A : AA = YY(IL + 1)

                'EGIMLERIN ORTALAMASI
                If ISEC = 1 Then
                    Dim PAY, PAYDA, EGIM As Single
                    ' Slope through the neighbours either side of A, drawn from the left
                    ' neighbour: nodes (0,0), (1,1), (2,4) give slope 2 and Y 3 at X 1.5.
                    PAY = (AA - BOL)
                    PAYDA = (DEG - C)
                    If System.Math.Abs(PAYDA) < 0.000001 Then
                        EGIM = 0
                    Else
                        EGIM = PAY / PAYDA
                    End If
                    Y = (EGIM * (X - A - C) + BOL)

                    'PARABOLIK YOL
                ElseIf ISEC = 2 Then

                    Dim PAY, PAYDA, L, K, DENO As Single
                    ' Parabola Y = K t² + L t + B in t = X - A through the node and both
                    ' neighbours; the same nodes at X 1.5 give L 2, K 1 and Y 2.25.
                    PAY = (BOL - B) * (DEG ^ 2) - (AA - B) * (C ^ 2)
                    PAYDA = C * (DEG ^ 2) - DEG * (C ^ 2)
                    ' A near-zero denominator sets the coefficient to 0, leaving a line or a
                    ' constant.
                    If System.Math.Abs(PAYDA) < 0.000001 Then
                        L = 0
                    Else
                        L = PAY / PAYDA
                    End If
                    PAY = (BOL - B - L * C)
                    DENO = (C ^ 2)
                    If DENO < 0.000001 Then
                        K = 0
                    Else
                        K = PAY / DENO
                    End If
                    Y = (K * (X - A) ^ 2 + L * (X - A) + B)

                    'POLIGONASYON
                ElseIf ISEC = 3 Then   'poligonasyon
                    ' The spline is rebuilt from all N points on each call, and N may not exceed
                    ' 250.
                    Dim TAU(250) As Single
                    Dim PP(4, 250) As Single
                    For I As Integer = 1 To N
                        TAU(I) = XX(I)
                        PP(1, I) = YY(I)
                    Next I
                    Spline.BuildSpline(N, TAU, PP, 0, 0)
                    If X = TAU(1) Then
                        Y = PP(1, 1)
                    ElseIf X = TAU(N) Then
                        Y = PP(1, N)
                    Else
                        Dim NM As Integer = N - 1
                        For I As Integer = 1 To NM
                            'BURADA BUL, IL [ K, K+1 ] ARALIGINI IHTIVA EDEN bir INDIS
                            If X <= TAU(I + 1) And X > TAU(I) Then
                                C = X - TAU(I)
                                ' Taylor form about TAU(I): value, plus C times slope, plus C²/2
                                ' times PP(3), plus C³/6 times PP(4).
                                Y = (PP(1, I) + C * PP(2, I) + C ^ 2 * (PP(3, I) + C * PP(4, I) / 3) / 2)
                                Exit Sub
                            End If
                        Next I
                    End If
                Else
                    'YAPILACAK BISEY YOK
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' DOGRUSAL INTERPOLASYON ( LINEAR INTERPOLATION)
    ''' </summary>
    Public Shared Sub Lineer(ByVal X1, ByVal Y1, ByVal X2, ByVal Y2, ByVal X, ByRef Y)
        Dim DX, DY As Single
        DX = X2 - X1
        DY = Y2 - Y1
        ' Coincident X1 and X2, within 0.00001, have no slope, so Y2 is returned.
        If System.Math.Abs(DX) < 0.00001 Then
            Y = Y2
            Exit Sub
        Else
            Y = (DY / DX * (X - X1) + Y1)
        End If
    End Sub

End Class
