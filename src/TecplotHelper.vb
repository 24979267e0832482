''' <summary>
''' Writes a 2D grid of values to a Tecplot finite-element point file made of quadrilateral cells.
''' PlotFunction numbers the nodes row by row and builds a four-corner connectivity entry for every
''' cell between adjacent nodes. It then writes a header, one X, Y, value line per node, one
''' connectivity line per cell, and a text label placed just above the largest Y. All input arrays
''' are read from index 1, so index 0 is ignored.
''' </summary>
Public Class TecplotHelper

    ' ### This udf generates data for a generic 2D PRISM Plot. ### 
    ' ### The UDF creates a Tecplot data file ###
    ' ###
    ' ### Function arguments: ###
    ' ### NX, NY       !Number of nodes in X and Y ###
    ' ### XX(NX), YY(NY) !Float array of nodal coordinates ###
    ' ### FNXY(NY, NX) !Values on 2D grid ###

    Public Shared Sub PlotFunction(ByVal NX As Integer, ByVal NY As Integer, ByVal XX() As Single, ByVal YY() As Single, ByVal FNXY(,) As Single _
    , ByVal Cikis_Dosya_Adi As String, ByVal Title As String, ByVal Variable As String, ByVal Graph_Header As String)
        ' Node numbers are 1-based and run row by row: with NX=3, the node at row 2, column 1 is
        ' number 4. The 50 by 50 bounds cap NX and NY at 50.
        Dim NGrid(50, 50) As Single
        ' Each row lists the corners of one cell in the order (Iy,Ix), (Iy,Ix+1), (Iy+1,Ix+1),
        ' (Iy+1,Ix). The 250-row bound caps (NX-1)*(NY-1) at 250.
        Dim L(250, 4) As Single
        Dim N, NPts, NElements As Integer
        Dim NPlotfile As Integer

        Dim Q As Char = ControlChars.Quote
        N = 0
        Dim I, J As Integer
        Dim s1, s2, s3 As String
        Dim XC, YC, YMax, YMin As Single
        Dim Ix, Iy, II, ITP As Integer
        Dim xmax As Single
        Dim xmin As Single

        For I = 1 To NY
            For J = 1 To NX
                N = N + 1
                NGrid(I, J) = N
            Next J
        Next I
        NPts = N

        NPlotfile = 1
        For Iy = 1 To NY - 1
            For Ix = 1 To NX - 1
                L(NPlotfile, 1) = NGrid(Iy, Ix)
                L(NPlotfile, 2) = NGrid(Iy, Ix + 1)
                L(NPlotfile, 3) = NGrid(Iy + 1, Ix + 1)
                L(NPlotfile, 4) = NGrid(Iy + 1, Ix)
                NPlotfile = NPlotfile + 1
            Next Ix
        Next Iy
        ' The counter ends one past the last cell, so NX=3 and NY=2 give 2 elements.
        NElements = NPlotfile - 1

        ' The cell counter is reused here as the file number.
        NPlotfile = FreeFile()
        FileOpen(NPlotfile, Cikis_Dosya_Adi, OpenMode.Output)

        s1 = "Title =" & Q & Title & Q
        s2 = "VARIABLES =" & Q & "Trim(m)" & Q & "," & Q & "Tort(m)" & Q & "," & Q & Variable & Q
        ' Str puts a leading space before non-negative numbers, which Tecplot accepts.
        s3 = "ZONE N=" & Str(NPts) & ", " & "E=" & Str(NElements) & ", " & "F=FEPOINT, ET=QUADRILATERAL, C=BLUE"

        PrintLine(NPlotfile, s1)
        PrintLine(NPlotfile, s2)
        PrintLine(NPlotfile, s3)

        For Iy = 1 To NY
            For Ix = 1 To NX
                ' Nodes must be written Y-outer, X-inner to match the NGrid numbering that the
                ' connectivity lines refer to.
                WriteLine(NPlotfile, XX(Ix), YY(Iy), FNXY(Iy, Ix))
            Next Ix
        Next Iy

        For II = 1 To NElements
            WriteLine(NPlotfile, L(II, 1), L(II, 2), L(II, 3), L(II, 4))
        Next II

        ' Because the extremes start at zero, YMax never drops below 0 and YMin never rises above
        ' 0.
        xmax = 0.0
        xmin = 0.0
        YMax = 0.0
        YMin = 0.0

        For ITP = 1 To NX
            If XX(ITP) >= xmax Then
                xmax = XX(ITP)
            End If
            If XX(ITP) <= xmin Then xmin = XX(ITP)
        Next ITP

        For ITP = 1 To NY
            If YY(ITP) >= YMax Then
                YMax = YY(ITP)
            End If
            If YY(ITP) <= YMin Then YMin = YY(ITP)
        Next ITP

        ' The label sits 5% above the largest Y at X=0, so YMax=20 puts it at Y=21.
        YC = 1.05 * YMax
        XC = 0.0
        s1 = Graph_Header
        s3 = "TEXT X=" & Str(XC) & ", Y=" & Str(YC) & ", CS=GRID, AN=MIDRIGHT, H=2.75, A=0, T=" & Q & s1 & Q

        PrintLine(NPlotfile, s3)
        FileClose(NPlotfile)


    End Sub
End Class
