' Estimates how a ship's brake power at one speed varies with trim, and what a chosen trim saves
' against the present draughts. Init reads hull-condition and propeller data from embedded
' resources and runs a propulsion analysis for each condition that adds sea-state, wind and
' current power. It writes PROPULSION.OUT, PROPULSION.TMP and PROPULSION_TRIM.OUT, reads the last
' one back to build mean-draught and half-trim axes, and sets the input limits. Trim_Optimizasyonu
' calls Init, interpolates over that draught-by-trim grid, fills output and writes
' Trim_Opt_Prog.OUT. Every step works on shared class-level arrays, so the order inside Init must
' hold.
Imports System.Math
Imports System.IO
Imports System.Windows.Forms

Public Class TrimOptimizasyonYoneticisi

    '******** İnput Değerleri ******************************* 
    Public input As TrimOptimizasyonInput
    ''' <summary>
    ''' Created on the first Trim_Optimizasyonu call if still Nothing and then reused, so values
    ''' from an earlier run stay until they are overwritten.
    ''' </summary>
    Public output As TrimOptimizasyonOutput
    ''' <summary>
    ''' Rebuilt on every Init by LimitleriBelirle from the condition table and the fixed speed list.
    ''' </summary>
    Public limitler As TrimOptimizasyonLimitleri


    'PROPULSION_TRIM.OUT dosyasından okunacak değişkenlerin tanımları
    Dim Trim_Durum_Aciklama(0 To 250) As String
    ''' <summary>
    ''' Per-condition values indexed 1 to NTRIM. HMTrimDosyasiniOku fills them from the HM_TRIM
    ''' resource, and AnalizVerileriniOku overwrites them with the same conditions read back from
    ''' PROPULSION_TRIM.OUT.
    ''' </summary>
    Dim DEP_TRIM(0 To 250) As Single
    Dim TF_TRIM(0 To 250) As Single
    Dim TA_TRIM(0 To 250) As Single
    Dim CB_TRIM(0 To 250) As Single

    ''' <summary>
    ''' Per-condition, per-speed tables indexed (condition 1..NTRIM, speed 1..NVS). After
    ''' TrimVerileriniHesapla, PE_TRIM holds calm-water Pe plus the wind, sea and current additions,
    ''' not the calm value read from HM_TRIM.
    ''' </summary>
    Dim VS_TRIM(0 To 250, 0 To 100) As Single
    Dim PE_TRIM(0 To 250, 0 To 100) As Single
    Dim THDF_TRIM(0 To 250, 0 To 100) As Single
    Dim WFT_TRIM(0 To 250, 0 To 100) As Single
    Dim ETAR_TRIM(0 To 250, 0 To 100) As Single
    Dim ETA0_TRIM(0 To 250, 0 To 100) As Single
    Dim QPC_TRIM(0 To 250, 0 To 100) As Single
    Dim PD_TRIM(0 To 250, 0 To 100) As Single
    Dim RPM_TRIM(0 To 250, 0 To 100) As Single
    Dim PICOR_TRIM(0 To 250, 0 To 100) As Single
    Dim PB_TRIM(0 To 250, 0 To 100) As Single
    Dim DEPIS(0 To 100) As Single
    Dim ETAH_TRIM(0 To 250, 0 To 100) As Single
    Dim QPC1(0 To 250) As Single
    Dim DEP(0 To 250) As Single
    Dim TA(0 To 250) As Single
    Dim TF(0 To 250) As Single
    Dim PBRAKE(0 To 250) As Single
    Dim TAU(0 To 250) As Single

    Dim C(0 To 4, 0 To 250) As Single
    ''' <summary>
    ''' Shared scratch abscissa and ordinate buffers for the interpolation calls. Each use fills
    ''' only the first N entries, and later steps in Trim_Optimizasyonu rely on what an earlier loop
    ''' left in XX.
    ''' </summary>
    Dim XX(0 To 250) As Single
    Dim YY(0 To 250) As Single
    Dim ZZ(0 To 250) As Single
    Dim INDIS(0 To 250) As Single
    Dim INDE(0 To 250, 0 To 4) As Single
    Dim FX(0 To 250) As Single
    ''' <summary>
    ''' TORT holds the mean draughts of the even-keel conditions in list order, and TRIM_MIKTAR
    ''' holds the half trims (TA-TF)/2 of the first NT conditions. Together they are the two axes of
    ''' the FNXY grid.
    ''' </summary>
    Dim TORT(0 To 100) As Single
    Dim TRIM_MIKTAR(0 To 100) As Single
    ''' <summary>
    ''' Grid with one row per mean-draught group (1..NTORT) and one column per trim (1..NT).
    ''' Trim_Optimizasyonu refills it in turn with Pb, QPC, each added Pe and displacement.
    ''' </summary>
    Dim FNXY(0 To 250, 0 To 100) As Single
    Dim NTKB(0 To 2) As Single
    ''' <summary>
    ''' Counts and values of the two characteristic lists as read back from PROPULSION_TRIM.OUT;
    ''' they repeat NKB and TRIMKB.
    ''' </summary>
    Dim TRIM_KB(0 To 2, 0 To 100) As Single
    ''' <summary>
    ''' Speed list set in AnalizVerileriniOku, 11 to 15 knots in half-knot steps. Only its first and
    ''' last entries reach the limits.
    ''' </summary>
    Dim VIST(0 To 100) As Single
    Dim QPCx As Single, VISTENEN As Single, QPCISTENEN As Single, PEISTENEN As Single
    Dim PB_TORT_ISTENEN(0 To 100) As Single
    Dim I As Integer, K As Integer, N As Integer, NTRIM As Integer, NVS As Integer, NIST As Integer, NTORT As Integer
    Dim FARK As Single
    Dim Graph_Title As String, Graph_Header As String, Graph_File_Name As String
    Dim NT As Integer
    Dim Msg, Style, Title_MsgBox, Help, Ctxt, Response, MyString As String
    Dim Text As String


    '***** SQUAT ÇIKTILARI ********************************
    Dim TORT_Mevcut As Single, Ta_Mevcut As Single, Tf_Mevcut As Single, Trim_Optimum As Single
    Dim PB_Optimum As Single
    Dim TRIM_OUT As Single, TRIM_MIKTARI_Mevcut As Single, PB_Trimli_Mevcut As Single
    Dim Ort_Draft As Single, Vol As Single, Dep_Trimli_Mevcut As Single, Dep_Trimli_Optimum As Single
    Dim Cb_Trimli_Mevcut As Single, Cb_Trimli_Optimum As Single, Squat_Max_Mevcut As Single
    Dim Squat_Max_Optimum As Single
    Dim Ta_Optimum As Single, Tf_Optimum As Single


    '******* SEVK ANALİZİ VARİABLELERİ ***************************************
    Public NJ As Integer
    ''' <summary>
    ''' Fields on this line and several below either have no As clause or are declared As Object, so
    ''' their arithmetic is late bound and resolved at run time.
    ''' </summary>
    Public ETA_0, PI2, IND_DIZAYN, AKJ_DESIGN, DIAM, RPM_DESIGN, VA_PROP As Object
    Public NOFPROP As Integer
    Public ETA0_DESIGN As Object, VDESIGN As Object, V, PE_AIR, DIKEY_ALAN
    Public FD_RUZGAR_DIK, XLBP, CF_YAN, FD_RUZGAR_YANAL, RE_AIR, VWIND, VCURRENT, YANAL_ALAN
    Public PE_CURRENT_1, PE_CURRENT, RHO, NJJ, PITME As Object

    Public RPM As Single, XJ As Single, XKT As Single, XKQ As Single, ETA0 As Single, ETAH As Single

    Public PICORVS, IPDEL, IPBRAKE, SAFT_KAYIP
    Public Int_Pe As Integer, Int_Pe_Cur As Integer, Int_Pe_Sea As Integer, Int_Pe_Wind As Integer
    Public PICOR07 As Single, R07 As Single, DTOR As Single, RTOD As Single, BG07 As Single
    Public VA As Single, RPS As Single, BH07_RPM As Single, BH07 As Single, BH07_CPP As Single
    Public FARK_DIZAYN As Single, XBB As Single
    Public PERVANE_ACIKLAMASI As String

    Dim RPM_DUMMY(0 To 500), PIT_DUMMY(0 To 500), PERV_VERM_GER_ITME(0 To 500), TEKNE_DIRENCI(0 To 500)
    Dim BOYUTLU_XJ(0 To 500), BOYUTLU_KT(0 To 500), BOYUTLU_KQ(0 To 500), BOYUTLU_RPM(0 To 500), ETAS(0 To 250)
    Dim PE_TRIM_WIND(0 To 250, 0 To 20), PE_TRIM_SEA(0 To 250, 0 To 20), PE_TRIM_CURRENT(0 To 250, 0 To 20)
    Dim SS_TRIM(0 To 250), ET0_TRIM(0 To 250, 0 To 20)
    ''' <summary>
    ''' Counts and values of the characteristic lists read from HM_TRIM. TrimVerileriniHesapla
    ''' writes them unchanged at the end of PROPULSION_TRIM.OUT.
    ''' </summary>
    Dim NKB(0 To 2) As Single, TRIMKB(0 To 2, 0 To 10) As Single
    ''' <summary>
    ''' RJ, RKT and RKQ hold the open-water table (J, Kt, Kq) with NJ rows. RKQ is stored as Kq
    ''' because the resource gives 10Kq and PropTrimDosyasiniOku divides by ten. VS and PE are
    ''' per-speed working copies of the condition in hand, so NVS must not exceed 20.
    ''' </summary>
    Dim RJ(0 To 500) As Single, RKT(0 To 500) As Single, RKQ(0 To 500) As Single, PE(0 To 20) As Single, VS(0 To 20) As Single
    ''' <summary>
    ''' The calm-water Pe of the condition in hand, kept apart from PE, which takes the added
    ''' powers speed by speed.
    ''' </summary>
    Dim PE_SAKIN(0 To 20) As Single
    ''' <summary>
    ''' Working copies of wake fraction, thrust deduction and relative rotative efficiency for the
    ''' condition in hand.
    ''' </summary>
    Dim WFT(0 To 20), THDF(0 To 20), ETAR(0 To 20)
    ''' <summary>
    ''' Description line of each condition, indexed 1..NTRIM, so no more than 100 conditions fit.
    ''' </summary>
    Dim TRIM_DURUM_ACIKLAMASI(0 To 100) As String

    ''' <summary>
    ''' Only input is created here; output is made on demand and limitler by Init.
    ''' </summary>
    Sub New()
        MyBase.new()
        input = New TrimOptimizasyonInput
    End Sub

    ''' <summary>
    ''' Order matters. The two resource readers set the arrays and counts, and TrimVerileriniHesapla
    ''' writes PROPULSION_TRIM.OUT from them. AnalizVerileriniOku then reads that file back and
    ''' builds TORT, NT and VIST, and LimitleriBelirle needs VIST and NIST from that step.
    ''' </summary>
    Sub Init()
        HMTrimDosyasiniOku()
        PropTrimDosyasiniOku()
        TrimVerileriniHesapla()

        AnalizVerileriniOku()

        LimitleriBelirle()
    End Sub

    Private Sub LimitleriBelirle()
        limitler = New TrimOptimizasyonLimitleri()

        ' The speed range comes from the fixed VIST list, not from the speeds in the data.
        limitler.Hiz.Alt = VIST(1)
        limitler.Hiz.Ust = VIST(NIST)
        ' Both bounds start at the first condition and widen over the rest. With one condition the
        ' loop does not run, and each lower bound equals its upper bound.
        limitler.Ta.Alt = TA_TRIM(1)
        limitler.Ta.Ust = TA_TRIM(1)
        limitler.Tf.Alt = TF_TRIM(1)
        limitler.Tf.Ust = TF_TRIM(1)

        For i As Integer = 2 To NTRIM
            If (TA_TRIM(i) < limitler.Ta.Alt) Then
                limitler.Ta.Alt = TA_TRIM(i)
            End If

            If (TF_TRIM(i) < limitler.Tf.Alt) Then
                limitler.Tf.Alt = TF_TRIM(i)
            End If

            If (TA_TRIM(i) > limitler.Ta.Ust) Then
                limitler.Ta.Ust = TA_TRIM(i)
            End If

            If (TF_TRIM(i) > limitler.Tf.Ust) Then
                limitler.Tf.Ust = TF_TRIM(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads back the file that TrimVerileriniHesapla writes to the working folder, repopulating
    ''' counts, draughts, displacements and every per-speed result, then derives the draught and
    ''' trim axes. The read layout must match that writer line for line.
    ''' </summary>
    Sub AnalizVerileriniOku()
        Dim fileLines() As String, words() As String, m As Integer, i As Single, k As Integer, j As Single, DelimRetOrFeed() As Char
        Dim NumberF As System.Globalization.NumberFormatInfo
        Dim l As Integer, ist As Integer

        Dim FileStr As String = File.ReadAllText("PROPULSION_TRIM.OUT")
        ' A decimal comma written under a local culture becomes a point, so the invariant-culture
        ' parses accept it.
        FileStr = FileStr.Replace(",", ".")
        NumberF = System.Globalization.CultureInfo.InvariantCulture.NumberFormat
        ' Line feed is also a token delimiter, so any line feed left on a line by the split does
        ' not join the first number.
        fileLines = FileStr.Split(vbCrLf)
        DelimRetOrFeed = New Char() {CChar(vbLf), " "c, CChar(vbTab)}

        l = 0
        words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
        NTRIM = Integer.Parse(words(0), NumberF)
        NVS = Integer.Parse(words(1), NumberF)

        ' Skips the first description line. Each later description is skipped by the increment at
        ' the loop end together with the one at the loop top.
        l = l + 1
        For k = 1 To NTRIM
            l = l + 1
            words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
            DEP_TRIM(k) = Single.Parse(words(0), NumberF)
            TF_TRIM(k) = Single.Parse(words(1), NumberF)
            TA_TRIM(k) = Single.Parse(words(2), NumberF)

            ' Steps over the column header line; the row loop then starts one line past it.
            l = l + 1
            For m = 1 To NVS

                l = l + 1
                words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
                ' Columns follow the writer's order: Vs, Pe, ThDF, WFT, ETAH, ETAR, ETA0, QPC, Pd,
                ' Pb, RPM, P/D in percent, PeWind, PeSea, PeCur.
                VS_TRIM(k, m) = Single.Parse(words(0), NumberF)
                PE_TRIM(k, m) = Single.Parse(words(1), NumberF)
                THDF_TRIM(k, m) = Single.Parse(words(2), NumberF)
                WFT_TRIM(k, m) = Single.Parse(words(3), NumberF)
                ETAH_TRIM(k, m) = Single.Parse(words(4), NumberF)
                ETAR_TRIM(k, m) = Single.Parse(words(5), NumberF)
                ETA0_TRIM(k, m) = Single.Parse(words(6), NumberF)
                QPC_TRIM(k, m) = Single.Parse(words(7), NumberF)
                PD_TRIM(k, m) = Single.Parse(words(8), NumberF)
                PB_TRIM(k, m) = Single.Parse(words(9), NumberF)
                RPM_TRIM(k, m) = Single.Parse(words(10), NumberF)
                PICOR_TRIM(k, m) = Single.Parse(words(11), NumberF)
                PE_TRIM_WIND(k, m) = Single.Parse(words(12), NumberF)
                PE_TRIM_SEA(k, m) = Single.Parse(words(13), NumberF)
                PE_TRIM_CURRENT(k, m) = Single.Parse(words(14), NumberF)

            Next
            ' Moves to the next description line. After the last condition it lands on the count
            ' line, which is read below without a further step.
            l = l + 1
        Next

        'Karakteristik akinti bilgileri
        words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
        NTKB(1) = Integer.Parse(words(0), NumberF)
        NTKB(2) = Integer.Parse(words(1), NumberF)
        l = l + 1
        words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
        For i = 1 To NTKB(1)
            TRIM_KB(1, i) = Single.Parse(words(i - 1), NumberF)
        Next i
        l = l + 1
        words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
        For j = 1 To NTKB(2)
            TRIM_KB(2, j) = Single.Parse(words(j - 1), NumberF)
        Next j

        'HESAPLANACAK MUTLAR HĞ NO LU SEVK NOKTALARI HIZLARI TESPİTİ
        m = 0
        ' The speed list is fixed here and does not depend on the file; NIST ends as 9.
        m = m + 1 : VIST(m) = 11
        m = m + 1 : VIST(m) = 11.5
        m = m + 1 : VIST(m) = 12
        m = m + 1 : VIST(m) = 12.5
        m = m + 1 : VIST(m) = 13
        m = m + 1 : VIST(m) = 13.5
        m = m + 1 : VIST(m) = 14
        m = m + 1 : VIST(m) = 14.5
        m = m + 1 : VIST(m) = 15
        NIST = m


        ' Each pass over VIST replaces QPC1, PBRAKE, TORT, NT and TRIM_MIKTAR from the previous
        ' pass. After the loop they hold the values of the last speed, and the draught and trim
        ' axes come out the same on every pass.
        For ist = 1 To NIST
            'Hesaplamanın yapılacağı mutlak sevk nok. hızının duruma göre orantılanması
            VISTENEN = VIST(ist)
            For k = 1 To NTRIM
                For m = 1 To NVS
                    XX(m) = VS_TRIM(k, m)
                    YY(m) = QPC_TRIM(k, m)
                    ZZ(m) = PB_TRIM(k, m)
                Next m
                N = NVS
                'PROPULSION_TRIM.out daki m sayıda, belirtilen farklı tekne hızlarına
                'ait değerlerden, hesaplanmak istenen her bir sevk noktası hızına karşı gelen
                'QPc değerinin bulunması

                Call Interpolasyon.Parabolik(N, XX, YY, VISTENEN, QPC1(k), 2)

                'Her tekne  hızına karşı gelen ustbaya1 değerlerinin, hesaplanmak istenen her
                'sevk noktası hızına gore tespiti
                Call Interpolasyon.Parabolik(N, XX, ZZ, VISTENEN, PBRAKE(k), 2)
            Next k

            'Hesaplanacak üç trim durumu tespit edilir

            m = 0
            ' Conditions whose fore and aft draughts agree within 0.001 m are even keel and form
            ' the mean-draught axis; for example, TF 7.5 and TA 7.5 add 7.5 to TORT. The k-th
            ' even-keel condition must belong to the k-th draught group.
            For k = 1 To NTRIM
                FARK = TF_TRIM(k) - TA_TRIM(k)
                If Abs(FARK) < 0.001 Then
                    m = m + 1
                    TORT(m) = TF_TRIM(k)
                End If

            Next k

            NTORT = m

            ' Gives the number of conditions per draught group: with 15 conditions and 3 even-keel
            ' ones, NT is 5. The division yields a Double that is converted to Integer, so a data
            ' set with no even-keel condition makes NTORT zero and the conversion throws.
            NT = NTRIM / NTORT
            For m = 1 To NT
                TRIM_MIKTAR(m) = 0
            Next m
            ' Half trims are taken only from the first NT conditions, so every draught group must
            ' list its trims in the same order. The range check later expects that order to run
            ' from most by the stern to most by the bow. A positive TRIM_MIKTAR means TA is above
            ' TF.
            For m = 1 To NT
                TRIM_MIKTAR(m) = (TA_TRIM(m) - TF_TRIM(m)) / 2
            Next m

        Next ist

    End Sub

    ''' <summary>
    ''' Reruns Init, then interpolates Pb, QPC, added powers and displacement at input.Vs over the
    ''' draught-by-half-trim grid. It compares the present condition with the trim in input.OptTrim,
    ''' fills output and writes the report.
    ''' </summary>
    Sub Trim_Optimizasyonu()

        Dim i As Integer, j As Integer, k As Integer, M As Integer

        If IsNothing(output) Then output = New TrimOptimizasyonOutput

        ' Init runs on every call, so the resources are reread and all three propulsion files are
        ' rewritten each time.
        Init()
        output.NT = NT

        VISTENEN = input.Vs

        ' Gets the Pb of each condition at the requested speed from its NVS tabulated speeds;
        ' PBRAKE(i) follows the condition order of the file.
        For i = 1 To NTRIM
            'Hesaplanacak ortak HĞ no lu sevk noktası hızına tekabül eden PB spline definisi ile tespiti
            For m = 1 To NVS
                XX(m) = VS_TRIM(i, m)
                ZZ(m) = PB_TRIM(i, m)
            Next m
            N = NVS

            Call Interpolasyon.Parabolik(N, XX, ZZ, VISTENEN, PBRAKE(i), 2)

        Next i


        '******************************************************************************************************
        '******************************************************************************************************

        'HESAPLANACAK DURUMUN GÖSTERİLECEĞİ TABLOYU OLUŞTUR
        i = 0

        'MEVCUT DRAFT HESABI
        For k = 1 To NTORT
            ' Condition i = (k-1)*NT + j goes to row k, column j; with NT 5, draught group 2 and
            ' trim 3 read condition 8. This ties the grid to the draught-major ordering of the
            ' file.
            YY(k) = TORT(k)

            For j = 1 To NT
                XX(j) = -TRIM_MIKTAR(j)
                i = i + 1
                FNXY(k, j) = PBRAKE(i)
            Next j

        Next k

        ' Pb over half trim and mean draught at the requested speed, as a Tecplot file.
        Graph_File_Name = "PB_TRIM.PLT"
        Graph_Title = "Pb - Trim - Ortalama Draft"
        Graph_Header = "Vs=" + Str(input.Vs) + " knot"
        ' The X axis is the half trim (TF-TA)/2 and the Y axis is the mean draught.
        TecplotHelper.PlotFunction(NT, NTORT, XX, YY, FNXY, Graph_File_Name, Graph_Title, "Pb(kW)", Graph_Header)

        '*** MEVCUT DURUMDA VERİLERİ OKU **************************************************************************************
        '********************************************************************************************************************
        Ta_Mevcut = input.DraftAP
        Tf_Mevcut = input.DraftFP
        ' Example: DraftAP 8.0 and DraftFP 7.4 give a mean of 7.7 m and a present trim of -0.6 m,
        ' which is by the stern in this sign convention.
        TORT_Mevcut = (Tf_Mevcut + Ta_Mevcut) / 2
        output.DraftOrtMevcut = TORT_Mevcut
        output.DraftAPMevcut = Ta_Mevcut
        output.DraftFPMevcut = Tf_Mevcut
        output.RuzgarHizi = input.RuzgarHizi

        TRIM_MIKTARI_Mevcut = -(Ta_Mevcut - Tf_Mevcut)
        output.TrimMevcut = TRIM_MIKTARI_Mevcut
        '**********************************************************************************

        '       *** PB Mevcut bul
        For j = 1 To NT
            For k = 1 To NTORT
                XX(k) = TORT(k)
                YY(k) = FNXY(k, j)
            Next k

            N = NTORT

            ' First stage: each trim column is interpolated over the mean draughts at the present
            ' mean draught, giving Pb per trim at that draught in PB_TORT_ISTENEN.
            Call Interpolasyon.Parabolik(N, XX, YY, TORT_Mevcut, PB_TORT_ISTENEN(j), 2)
        Next j

        For i = 1 To NT
            XX(i) = -TRIM_MIKTAR(i)
            YY(i) = PB_TORT_ISTENEN(i)
        Next i

        ' Second stage: the per-trim values are read at half the present trim, since the axis is
        ' half trim; with a trim of -0.6 the lookup is at -0.3.
        Call Interpolasyon.Parabolik(NT, XX, YY, TRIM_MIKTARI_Mevcut / 2, PB_Trimli_Mevcut, 2)
        output.PbMevcut = PB_Trimli_Mevcut

        For i = 1 To NT
            ' The trim axis is doubled back to full trim for the output curve and paired with Pb
            ' at the present mean draught.
            output.TrimVerileri(i) = -TRIM_MIKTAR(i) * 2
            output.PbVerileri(i) = PB_TORT_ISTENEN(i)
        Next
        '********************************************************************************************************************
        '********************************************************************************************************************


        '*** OPTİMUM DURUMDA VERİLERİ GİR **********************************************************************************
        '********************************************************************************************************************
        Trim_Optimum = input.OptTrim / 2

        '       ******** Girilen trim degeri kontrolü ************

        If Trim_Optimum < -TRIM_MIKTAR(1) Or Trim_Optimum > -TRIM_MIKTAR(NT) Then
            ' The bounds are the first and last half trims, so an OptTrim outside the tabulated
            ' trims is replaced. The message text doubles them back to full trims.
            Msg = "Excel Hucre E9 da trim degeri " + Str(2 * Trim_Optimum) + " m olarak girildi. Trimi hesap limitleri " & _
                 "(Bkz. grafik) icine aliniz. Azami basa trim Trim degeri " + Str(-2 * TRIM_MIKTAR(NT)) + " metre; " & _
                 "kica trim degeri ise " + Str(-2 * TRIM_MIKTAR(1)) + " metredir. Durum 0 trim (even keel) olarak " & _
                 "guncellenmistir. Yeni deger girmek icin 'Ènter' tusuna basiniz."
            Style = vbYesNo + vbCritical + vbDefaultButton2
            Title_MsgBox = "E9 hucresi trim degeri giris hatasi"

            Response = MsgBox(Msg, Style, Title_MsgBox)
            ' The answer from the box is not read; out-of-range input always falls back to even
            ' keel.
            Trim_Optimum = 0
        End If

        output.TrimOptimum = Trim_Optimum * 2

        ' The optimum draughts keep the present mean draught and split the optimum trim evenly: a
        ' mean of 7.7 with an optimum trim of 0.4 gives AP 7.5 and FP 7.9.
        output.DraftAPOptimum = output.DraftOrtMevcut - output.TrimOptimum / 2
        output.DraftFPOptimum = output.DraftOrtMevcut + output.TrimOptimum / 2

        '**********************************************************************************
        '*** Optimum PB bul

        For j = 1 To NT
            XX(j) = -TRIM_MIKTAR(j)
            YY(j) = PB_TORT_ISTENEN(j)
        Next j

        Call Interpolasyon.Parabolik(NT, XX, YY, Trim_Optimum, PB_Optimum, 2)
        output.PbOptimum = PB_Optimum

        output.KazancKW = output.PbMevcut - output.PbOptimum
        ' This is a fraction, not a percentage: 5000 kW present and 4800 kW optimum give 200 kW
        ' and 0.04.
        output.KazancKWYuzde = output.KazancKW / output.PbMevcut

        '********************************************************************************************************************
        '********************************************************************************************************************


        '******************************************************************************************************
        '*********** SEVK ANALİZİ PARAMETRELERİNİN HESAPLANMASI *****************************************************

        VISTENEN = input.Vs

        'Hesaplanacak ortak HĞ no lu sevk noktası hızına tekabül eden QPC lerin bulunması
        For i = 1 To NTRIM

            N = NVS

            For m = 1 To N
                XX(m) = VS_TRIM(i, m)
                ZZ(m) = QPC_TRIM(i, m)
            Next m

            ' QPC at input.Vs for each condition goes into YY in condition order, using YY as a
            ' length-NTRIM buffer before it is mapped onto the grid.
            Call Interpolasyon.Parabolik(N, XX, ZZ, VISTENEN, YY(i), 2)

        Next i

        '**** SQUAT ANALİZİ İÇİN GEREKLİ OLAN PD deferlerinin belirlenmesi
        i = 0

        For k = 1 To NTORT

            For j = 1 To NT
                XX(j) = -TRIM_MIKTAR(j)
                i = i + 1
                FNXY(k, j) = YY(i)
            Next j

        Next k

        ' Each trim's QPC is taken at the present mean draught, then read at the optimum half trim.
        For j = 1 To NT
            For k = 1 To NTORT
                YY(k) = FNXY(k, j)
            Next k
            ' The abscissa here is TORT itself. The trim lookup that follows reuses XX as the grid
            ' loop above left it, holding the half trims.
            Call Interpolasyon.Parabolik(NTORT, TORT, YY, TORT_Mevcut, ZZ(j), 2)
        Next j

        Call Interpolasyon.Parabolik(NT, XX, ZZ, Trim_Optimum, QPCISTENEN, 2)

        ' Pass 1 handles the current addition, pass 2 the wind and pass 3 the sea-state addition.
        ' Each uses the same speed, draught and trim interpolation as QPC.
        For j = 1 To 3
            For i = 1 To NTRIM
                N = NVS
                For m = 1 To N
                    XX(m) = VS_TRIM(i, m)
                    If j = 1 Then ZZ(m) = PE_TRIM_CURRENT(i, m)
                    If j = 2 Then ZZ(m) = PE_TRIM_WIND(i, m)
                    If j = 3 Then ZZ(m) = PE_TRIM_SEA(i, m)
                Next m

                Call Interpolasyon.Parabolik(N, XX, ZZ, VISTENEN, YY(i), 2)
            Next i

            i = 0

            For k = 1 To NTORT

                For m = 1 To NT
                    XX(m) = -TRIM_MIKTAR(m)
                    i = i + 1
                    FNXY(k, m) = YY(i)
                Next m

            Next k

            For m = 1 To NT
                For k = 1 To NTORT
                    YY(k) = FNXY(k, m)
                Next k
                Call Interpolasyon.Parabolik(NTORT, TORT, YY, TORT_Mevcut, ZZ(m), 2)
            Next m

            Call Interpolasyon.Parabolik(NT, XX, ZZ, Trim_Optimum, PEISTENEN, 2)

            ' Gives the delivered power needed for that added resistance at the optimum trim; for
            ' example, 300 kW of added Pe over a QPC of 0.7 gives about 429 kW.
            output.PD_ISTENEN(j) = PEISTENEN / QPCISTENEN

        Next j


        '********************************************************************************************************************
        '***********  Belirlenen Trim değerinde derinlikler ************************************************************


        For i = 1 To NTRIM
            Ort_Draft = (TF_TRIM(i) + TA_TRIM(i)) / 2
            Vol = DEP_TRIM(i) / 1.025

            ' Block coefficient of each condition: displacement over 1.025, divided by length
            ' XLBP, the breadth term 2*XBB and that condition's mean draught.
            CB_TRIM(i) = Vol / (XLBP * 2 * XBB * Ort_Draft)
        Next

        '***********  Orijinal Trim değerinde derinlikler ************************************************************
        i = 0 'For MevcutDraftPb
        For k = 1 To NTORT
            YY(k) = TORT(k)

            'Trim Mevcut
            For j = 1 To NT
                XX(j) = -TRIM_MIKTAR(j)

                i = i + 1
                ' Same condition-to-grid mapping as for Pb, here filled with displacement.
                FNXY(k, j) = DEP_TRIM(i)
            Next j

        Next k

        '       *** Dep_Trimli_Mevcut bul
        For j = 1 To NT
            For k = 1 To NTORT
                XX(k) = TORT(k)
                YY(k) = FNXY(k, j)
            Next k

            N = NTORT

            Call Interpolasyon.Parabolik(N, XX, YY, TORT_Mevcut, ZZ(j), 2)
        Next j

        For i = 1 To NT
            XX(i) = -TRIM_MIKTAR(i)
            YY(i) = ZZ(i)
        Next i

        ' Present displacement at the present half trim. The next lookup reuses the same ZZ column
        ' values at the optimum half trim.
        Call Interpolasyon.Parabolik(NT, XX, YY, TRIM_MIKTARI_Mevcut / 2, Dep_Trimli_Mevcut, 2)

        '***********************************************************
        For i = 1 To NT
            XX(i) = -TRIM_MIKTAR(i)
            YY(i) = ZZ(i)
        Next i

        Call Interpolasyon.Parabolik(NT, XX, YY, Trim_Optimum, Dep_Trimli_Optimum, 2)

        '*** SQUAT İÇİN GEREKLİ KATSAYI İLE İLGİLİ HESAPLAR
        Cb_Trimli_Mevcut = (Dep_Trimli_Mevcut / 1.025) / (XLBP * 2 * XBB * TORT_Mevcut)
        Cb_Trimli_Optimum = (Dep_Trimli_Optimum / 1.025) / (XLBP * 2 * XBB * TORT_Mevcut)

        ' Maximum squat is Cb times the speed in knots squared, over 100: Cb 0.8 at 14 knots gives
        ' 0.8*196/100 = 1.568 m.
        Squat_Max_Mevcut = Cb_Trimli_Mevcut * VISTENEN ^ 2 / 100
        Squat_Max_Optimum = Cb_Trimli_Optimum * VISTENEN ^ 2 / 100

        output.Squat_Max_Mevcut = Squat_Max_Mevcut
        output.Squat_Max_Optimum = Squat_Max_Optimum

        ' Optimum draughts for the report use the same split as the output fields: a mean of 7.7
        ' and a half trim of 0.2 give Ta 7.5 and Tf 7.9.
        Ta_Optimum = TORT_Mevcut - Trim_Optimum
        Tf_Optimum = TORT_Mevcut + Trim_Optimum
        '****************************************************************************************************

        SevkSonuclariniYazdir()

    End Sub

    ''' <summary>
    ''' Writes Trim_Opt_Prog.OUT next to the executable with the condition list, each condition's
    ''' propulsion table and the squat comparison. File number 1 is fixed, so no other file may hold
    ''' it open during this call.
    ''' </summary>
    Public Sub SevkSonuclariniYazdir()
        Dim I As Integer, K As Integer

        FileOpen(1, Application.StartupPath + IO.Path.DirectorySeparatorChar + "Trim_Opt_Prog.OUT", OpenMode.Output)
        PrintLine(1, "           HESAPLANAN TRIM DURUMLARI")
        PrintLine(1, "No   Draft AP[m] Draft FP[m]   Trim[m]   Deplasman[ton]")

        For I = 1 To NTRIM
            TRIM_OUT = -(TA_TRIM(I) - TF_TRIM(I))
            Text = Formatting.TamSayi(I, 2) + "      " + Formatting.ReelSayi(TA_TRIM(I), 2, 2) + "       " + Formatting.ReelSayi(TF_TRIM(I), 2, 2) + "     " + Formatting.ReelSayi(TRIM_OUT, 3, 2) + "         " + Formatting.TamSayi(DEP_TRIM(I), 5)
            PrintLine(1, Text)
        Next
        PrintLine(1, vbCrLf)
        PrintLine(1, vbCrLf)
        PrintLine(1, "    HESAPLANAN TRIM DURUMLARINDA SEVK ANALIZI")
        For I = 1 To NTRIM
            Text = "Trim No:" + Formatting.TamSayi(I, 2) + " -  Draft AP[m]=" + Formatting.ReelSayi(TA_TRIM(I), 2, 2) + " / Draft FP[m]=" + _
                   Formatting.ReelSayi(TF_TRIM(I), 2, 2)
            PrintLine(1, Text)
            PrintLine(1, "Vs[kn]  Pe[kW]    t       wt     Etah    Eta0    Etar    QPC    Pd[kW]  Pb[kW]")

            For K = 1 To NVS
                ' The PE_TRIM printed here is the total Pe with the added powers, as
                ' PROPULSION_TRIM.OUT gives it.
                Text = " " + Formatting.ReelSayi(VS_TRIM(I, K), 2, 1) + "   " + Formatting.TamSayi(PE_TRIM(I, K), 5) + "   " + Formatting.ReelSayi(THDF_TRIM(I, K), 1, 3) + "   "
                Text = Text + Formatting.ReelSayi(WFT_TRIM(I, K), 1, 3) + "   " + Formatting.ReelSayi(ETAH_TRIM(I, K), 1, 3) + "   " + Formatting.ReelSayi(ETA0_TRIM(I, K), 1, 3) + "   "
                Text = Text + Formatting.ReelSayi(ETAR_TRIM(I, K), 1, 3) + "   " + Formatting.ReelSayi(QPC_TRIM(I, K), 1, 3) + "   "
                Text = Text + Formatting.TamSayi(PD_TRIM(I, K), 5) + "   " + Formatting.TamSayi(PB_TRIM(I, K), 5)
                PrintLine(1, Text)
            Next

            PrintLine(1, vbCrLf)
        Next

        PrintLine(1, vbCrLf)
        PrintLine(1, vbCrLf)
        PrintLine(1, "                            SQUAT ANALIZI")
        PrintLine(1, "           Draft AP[m] Draft FP[m]   Trim[m]   Deplasman[ton]     Cb        Squat[m]")

        ' The present trim is printed in full and the optimum as 2*Trim_Optimum, so both rows show
        ' full trims.
        Text = "  Mevcut:    " + Formatting.ReelSayi(Ta_Mevcut, 2, 2) + "       " + Formatting.ReelSayi(Tf_Mevcut, 2, 2) + "      " + Formatting.ReelSayi(TRIM_MIKTARI_Mevcut, 3, 2) + "         " + _
               Formatting.TamSayi(Dep_Trimli_Mevcut, 5) + "         " + Formatting.ReelSayi(Cb_Trimli_Mevcut, 1, 3) + "      " + Formatting.ReelSayi(Squat_Max_Mevcut, 2, 3)
        PrintLine(1, Text)
        Text = " Optimum:    " + Formatting.ReelSayi(Ta_Optimum, 2, 2) + "       " + Formatting.ReelSayi(Tf_Optimum, 2, 2) + "      " + Formatting.ReelSayi(2 * Trim_Optimum, 3, 2) + _
               "         " + Formatting.TamSayi(Dep_Trimli_Optimum, 5) + "         " + Formatting.ReelSayi(Cb_Trimli_Optimum, 1, 3) + "      " + Formatting.ReelSayi(Squat_Max_Optimum, 2, 3)
        PrintLine(1, Text)
        FileClose(1)

    End Sub

    ''' <summary>
    ''' Reads the embedded HM_TRIM table. It holds a count line, then for each condition a
    ''' description, a line of displacement, TF, TA and SS, a skipped header, and NVS rows of Vs,
    ''' Pe, wake, thrust deduction and ETAR. The area and dimension line and the two characteristic
    ''' lists follow the blocks.
    ''' </summary>
    Public Sub HMTrimDosyasiniOku()
        Dim fileLines() As String, words() As String, m As Integer, i As Single, k As Integer, j As Single, DelimRetOrFeed() As Char
        Dim NumberF As System.Globalization.NumberFormatInfo
        Dim l As Integer


        Dim FileStr As String = My.Resources.HM_TRIM.ToString()
        NumberF = System.Globalization.CultureInfo.InvariantCulture.NumberFormat
        fileLines = FileStr.Split(vbCrLf)
        DelimRetOrFeed = New Char() {CChar(vbLf), " "c, CChar(vbTab)}

        l = 0
        words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
        NTRIM = Integer.Parse(words(0), NumberF)
        NVS = Integer.Parse(words(1), NumberF)

        l = l + 1
        For k = 1 To NTRIM
            ' Trim removes spaces and any stray line feed left by the split.
            TRIM_DURUM_ACIKLAMASI(k) = fileLines(l).Trim()
            l = l + 1
            words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
            DEP_TRIM(k) = Single.Parse(words(0), NumberF)
            TF_TRIM(k) = Single.Parse(words(1), NumberF)
            TA_TRIM(k) = Single.Parse(words(2), NumberF)
            SS_TRIM(k) = Single.Parse(words(3), NumberF)

            l = l + 1
            For m = 1 To NVS

                l = l + 1
                words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
                VS_TRIM(k, m) = Single.Parse(words(0), NumberF)
                PE_TRIM(k, m) = Single.Parse(words(1), NumberF)
                ' Wake comes before thrust deduction here, the reverse of the order in
                ' PROPULSION_TRIM.OUT.
                WFT_TRIM(k, m) = Single.Parse(words(2), NumberF)
                THDF_TRIM(k, m) = Single.Parse(words(3), NumberF)
                ETAR_TRIM(k, m) = Single.Parse(words(4), NumberF)

            Next
            l = l + 1

        Next

        '***** Derinlik Input Değerlerinin Okunması
        words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
        ' The side and frontal areas feed the wind drag. XLBP also sets the air Reynolds number
        ' and, with XBB, the block coefficients.
        YANAL_ALAN = Single.Parse(words(0), NumberF)
        DIKEY_ALAN = Single.Parse(words(1), NumberF)
        XLBP = Single.Parse(words(2), NumberF)
        XBB = Single.Parse(words(3), NumberF)

        'Karakteristik akinti bilgileri
        l = l + 1
        words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
        ' The counts are stored as Single and drive the Single loop counters below.
        NKB(1) = Single.Parse(words(0), NumberF)
        NKB(2) = Single.Parse(words(1), NumberF)

        'SU SEVİYESİ ART. DİREN Karakteristik akinti bilgileri
        l = l + 1
        words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
        For i = 1 To NKB(1)
            TRIMKB(1, i) = Single.Parse(words(i - 1), NumberF)
        Next i

        'SEVİYESİ ART. DİR Karakteristik akinti bilgileri
        l = l + 1
        words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
        For j = 1 To NKB(2)
            TRIMKB(2, j) = Single.Parse(words(j - 1), NumberF)
        Next j

    End Sub

    ''' <summary>
    ''' Reads the embedded propeller resource by fixed line positions. Design speed, design RPM,
    ''' propeller count, diameter and density are on the line at index 8, the loss divisor two lines
    ''' on and the description two more lines on. The open-water table count comes seven lines after
    ''' that, followed by its rows.
    ''' </summary>
    Private Sub PropTrimDosyasiniOku()
        Dim fileLines() As String, words() As String, DelimRetOrFeed() As Char, m As Integer, l As Integer
        Dim NumberF As System.Globalization.NumberFormatInfo
        Dim FileStr As String

        NumberF = System.Globalization.CultureInfo.InvariantCulture.NumberFormat

        FileStr = My.Resources.PROPULSION_TRIM.ToString()

        fileLines = FileStr.Split(vbCrLf)
        DelimRetOrFeed = New Char() {CChar(vbLf), " "c, CChar(vbTab)}

        '*********************************************************************** 
        l = 8 : words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
        VDESIGN = Single.Parse(words(0), NumberF)
        RPM_DESIGN = Single.Parse(words(1), NumberF)
        NOFPROP = Integer.Parse(words(2), NumberF)
        DIAM = Single.Parse(words(3), NumberF)
        RHO = Single.Parse(words(4), NumberF)

        l = l + 2 : words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
        ' Pd divided by this value gives the Pb written to PROPULSION_TRIM.OUT.
        SAFT_KAYIP = Single.Parse(words(0), NumberF)

        l = l + 2 : PERVANE_ACIKLAMASI = Trim(fileLines(l))

        l = l + 7 : words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
        NJ = Integer.Parse(words(0), NumberF)

        For m = 1 To NJ
            l = l + 1 : words = DataParse.ParseLine(fileLines(l), DelimRetOrFeed)
            RJ(m) = Single.Parse(words(0), NumberF)
            RKT(m) = Single.Parse(words(1), NumberF)
            RKQ(m) = Single.Parse(words(2), NumberF)
            ' The table gives 10Kq. Dividing here makes every efficiency formula use Kq itself,
            ' and the reports multiply by ten again.
            RKQ(m) = RKQ(m) / 10
        Next m

    End Sub

    ''' <summary>
    ''' For each condition and speed, adds sea, wind and current power to calm Pe and finds
    ''' propeller RPM from the required thrust through the open-water table. It then derives the
    ''' efficiencies, Pd and a controllable-pitch P/D, and writes three files. It changes PE_TRIM,
    ''' PD_TRIM, RPM_TRIM and PICOR_TRIM in place.
    ''' </summary>
    Sub TrimVerileriniHesapla()
        Dim M, I, k, L, N As Integer, P As Single, PIPV As Single, Msg As String, Style As MsgBoxStyle, Title_MsgBox As String, t As MsgBoxResult
        ' Converts knots to m/s.
        Dim KNOT As Single = 0.5144444

        Dim FileNum As Integer
        FileNum = FreeFile()
        ' Opened by relative name, so the file lands in the working folder, like the two files
        ' below.
        FileOpen(FileNum, "PROPULSION.OUT", OpenMode.Output)
        PrintLine(FileNum, "")
        PrintLine(FileNum, "")
        PrintLine(FileNum, "")
        PrintLine(FileNum, " Modulde okunan pervane acik su karakteristikleri")
        PrintLine(FileNum, "  i     J         Kt       10*Kq      Eta0")
        For M = 1 To NJ
            ' Example: J 0.6, Kt 0.2 and 10Kq 0.3 (Kq 0.03) give 0.2/0.03*0.6/6.2832 ≈ 0.637.
            ETA_0 = RKT(M) / RKQ(M) * RJ(M) / 6.2831853
            Text = " " + Formatting.TamSayi(M, 2) + " "
            Text = Text + Formatting.ReelSayi(RJ(M), 4, 4) + " "
            Text = Text + Formatting.ReelSayi(RKT(M), 4, 4) + " "
            Text = Text + Formatting.ReelSayi(RKQ(M) * 10, 4, 4) + " "
            Text = Text + Formatting.ReelSayi(ETA_0, 4, 4)
            PrintLine(FileNum, Text)
        Next M
        PrintLine(FileNum, "")
        PrintLine(FileNum, "")
        PrintLine(FileNum, "  RUZGAR, AKINTI, DENIZ SIDDETI DIRENCI ILE ILGILI BILGILER")
        PrintLine(FileNum, "")
        PrintLine(FileNum, "DENIZ SIDDETI - Beaufort=", input.BeaufortScale)
        PrintLine(FileNum, "RUZGAR HIZI - Vw(m/s)=", input.RuzgarHizi)
        PrintLine(FileNum, "RUZGAR ETKISI : ", input.RuzgarEtkisiToString())
        PrintLine(FileNum, "AKINTI HIZI - Vc(kn)=", input.AkintiHizi)
        PrintLine(FileNum, "AKINTI ETKISI : ", input.AkintiEtkisiToString())

        PI2 = 6.2831853

        ' The design point uses the speeds and wake of the first condition only.
        For M = 1 To NVS
            VS(M) = VS_TRIM(1, M)
            WFT(M) = WFT_TRIM(1, M)
        Next M

        '*********************************************************************************************
        '*** dizayn tekne hızına karşı gelen hız indisi tespit edilir ****
        For M = 1 To NVS
            ' Takes the first speed within 0.01 knot of VDESIGN; if none is that close, the loop
            ' leaves M at NVS+1.
            If Abs(VS(M) - VDESIGN) < 0.01 Then Exit For
        Next M

        I = M

        IND_DIZAYN = M

        ' Design advance ratio is Va/(nD): 14 kn, wake 0.3, 120 RPM and D 5 m give Va ≈ 5.04 m/s,
        ' n = 2 and J ≈ 0.504.
        AKJ_DESIGN = (VS(I) * KNOT * (1 - WFT(I))) / (RPM_DESIGN / 60 * DIAM)
        VA_PROP = VS(I) * KNOT * (1.0# - WFT(I))
        Call Interpolasyon.Parabolik(NJ, RJ, RKT, AKJ_DESIGN, XKT, 2)
        Call Interpolasyon.Parabolik(NJ, RJ, RKQ, AKJ_DESIGN, XKQ, 2)
        ETA0_DESIGN = (XKT / XKQ) * (AKJ_DESIGN / PI2)

        PrintLine(FileNum, "")
        PrintLine(FileNum, "")
        PrintLine(FileNum, "DIZAYN HIZI  = ", VDESIGN, " knot")
        PrintLine(FileNum, "PERVANE HIZI = ", VA_PROP, " m/s")
        PrintLine(FileNum, "DIZAYN DEVRI = ", RPM_DESIGN, " RPM")
        PrintLine(FileNum, "PERVANE CAPI = ", DIAM, " m. ")
        PrintLine(FileNum, "PERVANE ADEDI= ", NOFPROP)
        PrintLine(FileNum, "Ja(DIZAYN)   = ", AKJ_DESIGN)
        PrintLine(FileNum, "Kt(DIZAYN)   = ", XKT)
        PrintLine(FileNum, "10Kq(DIZAYN) = ", XKQ * 10)
        PrintLine(FileNum, "Eta0(DIZAYN) = ", ETA0_DESIGN)
        PrintLine(FileNum, "SAFT JEN'TOR = ", input.SaftJeneratorGucu, " kW")
        PrintLine(FileNum, "")
        PrintLine(FileNum, "")

        '****** SEVK ANALİZİ SONUÇLARININ POINT FILE KAYDI ***********************************
        Dim POINTDOSYA As Integer
        POINTDOSYA = FreeFile()
        ' Holds the thrust-RPM tables behind each RPM lookup.
        FileOpen(POINTDOSYA, "PROPULSION.TMP", OpenMode.Output)
        PrintLine(POINTDOSYA, "")
        PrintLine(POINTDOSYA, "")
        PrintLine(POINTDOSYA, "SEVK ANALIZI GECICI DOSYASI")
        PrintLine(FileNum, "               Sevk Karakteristikleri      ")


        '****** SEVK ANALİZİ SONUÇLARI ***********************************
        For N = 1 To NTRIM

            k = N

            For M = 1 To NVS

                ' PE starts as the calm value for this condition and is replaced speed by speed
                ' with the total below.
                VS(M) = VS_TRIM(k, M)
                PE(M) = PE_TRIM(k, M)
                PE_SAKIN(M) = PE(M)
                WFT(M) = WFT_TRIM(k, M)
                THDF(M) = THDF_TRIM(k, M)
                ETAR(M) = ETAR_TRIM(k, M)

            Next M

            PrintLine(FileNum, TRIM_DURUM_ACIKLAMASI(k))

            PrintLine(FileNum, " --------|--------|------|------|------|------|------|------|--------|------|--------|--------|--------|")
            PrintLine(FileNum, "    Vs        Pe    ThDF    WFT   ETAH   ETAR   ETA0    QPC     Pd      RPM   PeWind   PeSea    PeCur   ")
            PrintLine(FileNum, "   (Kn)      (kW)                                              (kW)            (kW)    (kW)     (kW)    ")
            PrintLine(FileNum, " --------|--------|------|------|------|------|------|------|--------|------|--------|--------|--------|")

            '*** Pervanenin Üzerine Etkiyen Suyun Hızının Tespiti *************************************************
            For I = 1 To NVS

                ' Ship speed in m/s, used for the wind, thrust and advance calculations.
                V = VS(I) * KNOT

                '******** %RUZGAR DİRENCİ DEĞERLERİNİN OTABA1YA'DAKİ FORMULE GÖRE BELİRLENMESİ ***********************************************************
                If input.BeaufortScale > 2 Then
                    ' The sea-state addition is (Beaufort-2) percent of calm Pe: Beaufort 5 with
                    ' Pe 3000 kW adds 90 kW, and Beaufort 2 or less adds none.
                    PE_TRIM_SEA(k, I) = PE_TRIM(k, I) * ((input.BeaufortScale - 2) / 100)
                Else
                    PE_TRIM_SEA(k, I) = 0
                End If

                'RUZGAR ETKİSİ HESAPLANMASI
                If input.RuzgarEtkisi = 2 Then
                    ' RuzgarEtkisi 2 drops both the wind and the sea-state additions.
                    PE_TRIM_SEA(k, I) = 0
                    PE_AIR = 0
                ElseIf input.RuzgarEtkisi = 0 Then
                    ' RuzgarEtkisi 0: the apparent wind is the wind speed plus the ship speed in
                    ' m/s, and the added power is positive.
                    VWIND = input.RuzgarHizi + V

                    ' Frontal drag in kN uses coefficient 0.32 on DIKEY_ALAN with air density
                    ' 1.225. Dividing by 1000 turns newtons into kN, so force times m/s gives kW.
                    FD_RUZGAR_DIK = (0.32 * DIKEY_ALAN * 1.225 * 0.5 * VWIND ^ 2) / 1000

                    RE_AIR = (Abs(VWIND) * XLBP) / 0.0000146

                    ' Flat-plate friction 0.074/Re^0.2 acts on both sides of YANAL_ALAN, with Re
                    ' from air kinematic viscosity 1.46e-5 over the length XLBP.
                    CF_YAN = 0.074 / (RE_AIR) ^ 0.2
                    FD_RUZGAR_YANAL = (CF_YAN * 2 * YANAL_ALAN * 1.225 * 0.5 * VWIND ^ 2) / 1000
                    PE_AIR = (FD_RUZGAR_DIK + Abs(FD_RUZGAR_YANAL)) * VWIND
                ElseIf input.RuzgarEtkisi = 1 Then
                    ' RuzgarEtkisi 1: only the wind speed counts, with a frontal coefficient of
                    ' 0.725, and the result is negated so the power is a reduction.
                    VWIND = input.RuzgarHizi
                    FD_RUZGAR_DIK = (0.725 * DIKEY_ALAN * 1.225 * 0.5 * VWIND ^ 2) / 1000

                    RE_AIR = (Abs(VWIND) * XLBP) / 0.0000146

                    ' No wind gives no Reynolds number and no friction.
                    If RE_AIR > 0 Then CF_YAN = 0.074 / (RE_AIR) ^ 0.2 Else CF_YAN = 0
                    FD_RUZGAR_YANAL = (CF_YAN * 2 * YANAL_ALAN * 1.225 * 0.5 * VWIND ^ 2) / 1000
                    PE_AIR = -(FD_RUZGAR_DIK + Abs(FD_RUZGAR_YANAL)) * VWIND
                End If
                'RUZGAR DİRENCİ HESAPLANMASI

                PE_TRIM_WIND(k, I) = PE_AIR

                '***** AKINTI HESABI ****************************************************
                If Abs(input.AkintiHizi) < 0.01 Then    ' YOK oLUSU DURUMU 
                    ' Currents under 0.01 knot in magnitude count as none.
                    PE_CURRENT = 0
                Else

                    If input.AkintiEtkisi = 2 Then
                        PE_CURRENT = 0
                    Else
                        If input.AkintiEtkisi = 0 Then
                            ' AkintiEtkisi 0: the hull meets water at Vs plus the current, so calm
                            ' Pe is read at that higher speed. With Pe 3000 at 12 kn and 3400 at
                            ' 12.5 kn, a 0.5 knot current adds 400 kW.
                            VCURRENT = VS(I) + input.AkintiHizi              'AKINTI HIZ BELİRLENMESİ
                            Call Interpolasyon.Parabolik(NVS, VS, PE_SAKIN, VCURRENT, PE_CURRENT_1, 1)
                        ElseIf input.AkintiEtkisi = 1 Then
                            If Abs(input.AkintiHizi) > 0.5 Then
                                Msg = "Akıntı hızının olumlu olması durumunda değerin 0.5 knot dan fazla girilmesi hesaplamada probleme yol açmaktadır. Bu durumda olumlu akıntı etkisi hızı 0.5 knot olarak sabitlenmiştir. 0.5 knot hızdan fazla olumlu akıntı etkisinin gemi hızı içinde değerlendirilmesi daha uygun olacaktır.  Devam için ENTER tuşuna basın veya YES butonuna basın."
                                Style = vbYesNo + vbCritical + vbDefaultButton2
                                Title_MsgBox = "Olumlu Akıntı Etkisi Düzeltmesi"
                                t = MsgBox(Msg, Style, Title_MsgBox)
                                ' Caps the input object itself, so the 0.5 knot value stays for
                                ' later speeds, conditions and calls.
                                input.AkintiHizi = 0.5
                            End If
                            ' Favourable current: calm Pe is read at Vs minus the current, giving
                            ' a negative addition.
                            VCURRENT = VS(I) - input.AkintiHizi              'AKINTI HIZ BELİRLENMESİ
                            Call Interpolasyon.Parabolik(NVS, VS, PE_SAKIN, VCURRENT, PE_CURRENT_1, 1)
                        End If
                        ' PE(I) is still the calm value here, since the total is stored into it
                        ' only after this block.
                        PE_CURRENT = PE_CURRENT_1 - PE(I)
                    End If
                End If
                '***** AKINTI HESABI ****************************************************

                PE_TRIM_CURRENT(k, I) = PE_CURRENT
                ' PE_TRIM is overwritten with the total, which every later step and file takes as
                ' Pe.
                PE_TRIM(k, I) = PE_TRIM(k, I) + PE_TRIM_WIND(k, I) + PE_TRIM_SEA(k, I) + PE_TRIM_CURRENT(k, I)
                PE(I) = PE_TRIM(k, I)


                PrintLine(POINTDOSYA, "")
                PrintLine(POINTDOSYA, "Vs=", VS(I), " knots / V=", V, " m/s")
                PrintLine(POINTDOSYA, "  wfr=", WFT(I), " /  thdf = ", THDF(I), " /  Dprop = ", DIAM, " m")
                PrintLine(POINTDOSYA, " i     RPM               Itme(kN)")


                L = 0
                ' Runs the table backwards, so L rises as J falls and RPM_DUMMY rises.
                For M = NJ To 1 Step -1

                    L = L + 1

                    ' RPM that puts the propeller at each tabulated J at this speed: n = Va/(J D),
                    ' times 60.
                    RPM_DUMMY(L) = ((V * (1 - WFT(I))) / (RJ(M) * DIAM)) * 60

                    ' Thrust at that RPM is Kt*rho*n^2*D^4, listed in kN in the point file.
                    PIT_DUMMY(L) = (RKT(M) * RHO * (RPM_DUMMY(L) / 60.0#) ^ 2) * DIAM ^ 4
                    PrintLine(POINTDOSYA, L, RPM_DUMMY(L), PIT_DUMMY(L))

                Next M

                NJJ = NJ

                ' NJJ cuts the table at the first point where thrust stops rising, so the RPM
                ' lookup works on a thrust curve that increases with RPM.
                For L = 2 To NJ
                    If PIT_DUMMY(L) < PIT_DUMMY(L - 1) Then
                        NJJ = L - 1
                        Exit For
                    End If
                Next L

                ' Thrust each propeller must give is the resistance Pe/NOFPROP/V over (1-t): Pe
                ' 3000 kW, two propellers, V 6 m/s and t 0.2 give 250 kN resistance and 312.5 kN
                ' thrust.
                PITME = ((PE(I) / NOFPROP) / V) / (1.0# - THDF(I))

                PERV_VERM_GER_ITME(I) = PITME

                TEKNE_DIRENCI(I) = (PE(I) / NOFPROP) / V

                PrintLine(POINTDOSYA, "Pervanenin Vermesi Gereken Itme Kuvveti - T = ", PERV_VERM_GER_ITME(I), " kN")
                PrintLine(POINTDOSYA, "Teknenin Direnci ----------------------- Rt = ", TEKNE_DIRENCI(I), " kN")

                'HANGI N IN ITMESI DAHA KUCUKSE INTERPOLASYON ONA GORE YAPILAK
                If PITME < PIT_DUMMY(1) Then
                    ' Below the first table thrust or above point NJJ, the RPM is extended
                    ' linearly from the two end points; in between, Spline.Solve gives it.
                    Interpolasyon.Lineer(PIT_DUMMY(1), RPM_DUMMY(1), PIT_DUMMY(2), RPM_DUMMY(2), PITME, RPM)
                ElseIf PITME > PIT_DUMMY(NJJ) Then
                    Interpolasyon.Lineer(PIT_DUMMY(NJJ - 1), RPM_DUMMY(NJJ - 1), PIT_DUMMY(NJJ), RPM_DUMMY(NJJ) _
                          , PITME, RPM)
                Else
                    Call Spline.Solve(NJJ, RPM_DUMMY, PIT_DUMMY, PITME, RPM)
                End If

                ' Advance ratio at the found RPM. Kt and Kq are then read from the open-water
                ' table and extended linearly past either end.
                XJ = (V * (1.0# - WFT(I))) / (RPM / 60 * DIAM)

                If XJ > RJ(NJJ) Then

                    Call Interpolasyon.Lineer(RJ(NJJ), RKT(NJJ), RJ(NJJ - 1), RKT(NJJ - 1), XJ, XKT)
                    Call Interpolasyon.Lineer(RJ(NJJ), RKQ(NJJ), RJ(NJJ - 1), RKQ(NJJ - 1), XJ, XKQ)
                Else

                    If XJ < RJ(1) Then
                        Call Interpolasyon.Lineer(RJ(1), RKT(1), RJ(2), RKT(2), XJ, XKT)
                        Call Interpolasyon.Lineer(RJ(1), RKQ(1), RJ(2), RKQ(2), XJ, XKQ)
                    Else
                        Call Interpolasyon.Parabolik(NJJ, RJ, RKT, XJ, XKT, 2)
                        Call Interpolasyon.Parabolik(NJJ, RJ, RKQ, XJ, XKQ, 2)
                    End If
                End If

                BOYUTLU_XJ(I) = XJ
                BOYUTLU_KT(I) = XKT
                BOYUTLU_KQ(I) = XKQ
                BOYUTLU_RPM(I) = RPM


                PrintLine(POINTDOSYA, "  Pervane Itmesine Karsi Gelen Devir ------ N = ", RPM, " RPM")
                PrintLine(POINTDOSYA, "  Bu devre karsi gelen ---------- J, Kt, 10Kq = ", XJ, XKT, XKQ * 10)
                PrintLine(POINTDOSYA, "                                            T = ", XKT * RHO * (RPM / 60.0#) ^ 2 * DIAM ^ 4, " kN")

                ' With t 0.2, w 0.3, ETAR 1 and ETA0 0.6, QPC ≈ 0.686, so Pe 3000 gives Pd 4375
                ' plus the shaft generator power.
                ETA0 = (XKT / XKQ) * (XJ / PI2)
                ETAS(I) = ETA0
                ETAH = (1 - THDF(I)) / (1 - WFT(I))
                QPCx = ETAH * ETAR(I) * ETA0
                IPDEL = Int(PE(I) / QPCx + input.SaftJeneratorGucu)
                ET0_TRIM(k, I) = ETA0
                PD_TRIM(k, I) = IPDEL
                RPM_TRIM(k, I) = RPM

                Int_Pe = Int(PE(I))
                Int_Pe_Wind = Int(PE_TRIM_WIND(k, I))
                Int_Pe_Sea = Int(PE_TRIM_SEA(k, I))
                Int_Pe_Cur = Int(PE_TRIM_CURRENT(k, I))

                '*** PE, THDF, WFT, NPER, ITME, ETAH, ETA0, ETAR, ETAD, DIAM A1 YAZDIR ***

                Text = Formatting.ReelSayi(VS(I), 4, 2) + "  "
                Text = Text + Formatting.TamSayi(Int_Pe, 8) + "   "
                Text = Text + Formatting.ReelSayi(THDF(I), 1, 3) + " "
                Text = Text + " " + Formatting.ReelSayi(WFT(I), 1, 3) + "  "
                Text = Text + Formatting.ReelSayi(ETAH, 1, 3) + "  "
                Text = Text + Formatting.ReelSayi(ETAR(I), 1, 3)

                Text = Text + "  " + Formatting.ReelSayi(ETA0, 1, 3)
                Text = Text + "  " + Formatting.ReelSayi(QPCx, 1, 3) + ""
                Text = Text + Formatting.TamSayi(IPDEL, 8) + "   "
                Text = Text + Formatting.TamSayi(RPM, 4)

                Text = Text + "  " + Formatting.TamSayi(Int_Pe_Wind, 6) + "   " + Formatting.TamSayi(Int_Pe_Sea, 6) + "   " & _
                            Formatting.TamSayi(Int_Pe_Cur, 6)
                PrintLine(FileNum, Text)

            Next I

            PrintLine(FileNum, " --------|--------|------|------|------|------|------|------|--------|------|-------|-------|-------|")

            '**** CP PERVANELER İÇİN SUİ KRS TABLOSU BAŞLAT

            PrintLine(FileNum, "               Sevk Karakteristikleri - CP Pervane      ")

            PrintLine(FileNum, " --------|--------|------|------|------|------|------|------|--------|------|")

            PrintLine(FileNum, "    Vs        Pe    ThDF    WFT   ETAH   ETAR   ETA0    QPC     Pd      P/D  ")

            PrintLine(FileNum, "  (Knot)     (kW)                                              (kW)   (%Pic) ")

            PrintLine(FileNum, " --------|--------|------|------|------|------|------|------|--------|------|")

            '*** P/D HESABI ******************************************************************************************
            PICOR07 = 0.633
            ' Controllable-pitch case: a reference pitch ratio of 0.633 at radius 0.7R and its
            ' geometric pitch angle in degrees.
            P = PICOR07 * DIAM
            R07 = 0.7 * (DIAM / 2.0#)
            DTOR = PI / 180
            RTOD = 180 / PI
            BG07 = (Atan(P / (PI2 * R07))) * RTOD

            ' Hydrodynamic pitch angle at design speed and design RPM; the speed conversion here
            ' uses 0.5144.
            I = IND_DIZAYN
            V = VS(I) * 0.5144

            VA = V * (1.0# - WFT(I))

            RPS = RPM_DESIGN / 60.0#
            BH07 = (Atan(VA / (PI2 * RPS * R07))) * RTOD
            FARK_DIZAYN = BG07 - BH07

            For I = 1 To NVS

                V = VS(I) * 0.5144
                VA = V * (1.0# - WFT(I))
                ' The pitch angle is shifted by the difference between the advance angle at this
                ' speed's fixed-pitch RPM and at design RPM. The new angle then gives P/D back
                ' through tan.
                RPS = BOYUTLU_RPM(I) / 60.0#
                BH07_RPM = (Atan(VA / (PI2 * RPS * R07))) * RTOD
                BH07_CPP = (Atan(VA / (PI2 * RPM_DESIGN / 60.0# * R07))) * RTOD

                FARK = BG07 - (BH07_RPM - BH07_CPP)

                P = (Tan(FARK * DTOR) * PI2 * R07) / DIAM

                ' Pitch as a ratio to 0.633, printed and stored as a whole percent.
                PICORVS = P / PICOR07
                PICOR_TRIM(k, I) = PICORVS

                ETA0 = ET0_TRIM(k, I)
                ETAH = (1.0# - THDF(I)) / (1.0# - WFT(I))
                QPCx = ETAH * ETAR(I) * ETA0
                ' ETA0 comes from the fixed-pitch pass, so QPC matches that table.
                PIPV = PE(I) / QPCx
                IPDEL = Int(PIPV)

                PrintLine(FileNum, VS(I), Int(PE(I)), THDF(I), WFT(I), ETAH, ETAR(I), ETA0, QPCx, IPDEL, Int(PICORVS * 100))

            Next I

            PrintLine(FileNum, " --------|--------|------|------|------|------|------|------|--------|------|")

        Next N

        '********Dosya kapat ********************************************************************
        FileClose(POINTDOSYA)

        FileClose(FileNum)

        '************************************************************************************
        ' HESAPLANAN TrimDurumlarının Yeniden yeniye Pb de Aktarılması
        '************************************************************************************

        Dim FILETRIM As Integer
        FILETRIM = FreeFile()
        ' Layout read back by AnalizVerileriniOku: counts, then for each condition a description,
        ' displacement TF TA, a header and NVS rows of 15 values, then the characteristic lists.
        FileOpen(FILETRIM, "PROPULSION_TRIM.OUT", OpenMode.Output)

        PrintLine(FILETRIM, NTRIM, NVS)

        For N = 1 To NTRIM

            PrintLine(FILETRIM, TRIM_DURUM_ACIKLAMASI(N))
            PrintLine(FILETRIM, DEP_TRIM(N), TF_TRIM(N), TA_TRIM(N))
            PrintLine(FILETRIM, "Vs     Pe   ThDF   WFT  ETAH  ETAR  ETA0   QPC    Pd     Pb   RPM    P/D  PeWind  PeSea  PeCur")

            For I = 1 To NVS

                ETA0 = ET0_TRIM(N, I)
                PICORVS = PICOR_TRIM(N, I)
                ETAH = (1.0# - THDF_TRIM(N, I)) / (1.0# - WFT_TRIM(N, I))
                QPCx = ETAH * ETAR_TRIM(N, I) * ETA0
                RPM = RPM_TRIM(N, I)
                IPDEL = PD_TRIM(N, I)
                ' Pb is Pd over SAFT_KAYIP; 4375 kW with 0.97 gives about 4510 kW.
                IPBRAKE = PD_TRIM(N, I) / SAFT_KAYIP

                PrintLine(FILETRIM, VS_TRIM(N, I), PE_TRIM(N, I), THDF_TRIM(N, I), WFT_TRIM(N, I), ETAH, ETAR_TRIM(N, I), ETA0, QPCx, _
                          PD_TRIM(N, I), (PD_TRIM(N, I) / SAFT_KAYIP), RPM, Int(PICORVS * 100.0#), _
                          PE_TRIM_WIND(N, I), PE_TRIM_SEA(N, I), PE_TRIM_CURRENT(N, I))

            Next

        Next

        ' The lists are written with Print, so each stays on one line, ended by the empty
        ' PrintLine.
        PrintLine(FILETRIM, NKB(1), NKB(2))
        For L = 1 To NKB(1)
            Print(FILETRIM, TRIMKB(1, L))
        Next L
        PrintLine(FILETRIM, "")

        For L = 1 To NKB(2)
            Print(FILETRIM, TRIMKB(2, L))
        Next L
        PrintLine(FILETRIM, "")
        Call FileClose(FILETRIM)

    End Sub


End Class
