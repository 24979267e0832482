''' <summary>
''' Checks that PlotFunction writes, for a 3 by 2 grid, a title, the variable names and a zone of 6
''' points and 2 quadrilaterals. Then come the points with x running fastest and F(iy, ix) as the
''' value, each cell's 1-based corner numbers, and a closing text line for the label.
''' </summary>
Public Class TecplotHelperTests

    <Fact>
    Public Sub PlotFunction_WritesPointsQuadrilateralsAndHeader()
        Dim f(2, 3) As Single
        For iy As Integer = 1 To 2
            For ix As Integer = 1 To 3
                f(iy, ix) = 10 * iy + ix
            Next
        Next
        Dim dosya As String = Path.GetTempFileName()
        TecplotHelper.PlotFunction(3, 2, {0, -1, 0, 1}, {0, 5, 10}, f, dosya, "T", "Pb", "Baslik")
        Dim q As String = ControlChars.Quote
        Assert.Equal({
            "Title =" & q & "T" & q,
            "VARIABLES =" & q & "Trim(m)" & q & "," & q & "Tort(m)" & q & "," & q & "Pb" & q,
            "ZONE N= 6, E= 2, F=FEPOINT, ET=QUADRILATERAL, C=BLUE",
            "-1,5,11", "0,5,12", "1,5,13", "-1,10,21", "0,10,22", "1,10,23",
            "1,2,5,4", "2,3,6,5",
            "TEXT X= 0, Y= 10.5, CS=GRID, AN=MIDRIGHT, H=2.75, A=0, T=" & q & "Baslik" & q}, File.ReadAllLines(dosya))
        File.Delete(dosya)
    End Sub
End Class
