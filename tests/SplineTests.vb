''' <summary>
''' Checks the spline routines on tables read from index 1. BuildSpline takes the node values in
''' C(1,i), and with either end condition 0 or 2 the x³ spline gives back every node and 15.625 at
''' 2.5. Dizim sorts tau ascending and carries rows 1 and 2 of C with it. It also leaves in indis
''' the old position of each sorted entry, so tau 3, 1, 2 gives indis 2, 3, 1. Solve finds the x
''' where the tabulated y reaches the target, for example 2 for 4 on x². With two points it follows
''' their line, so (1, 0) to (2, 4) reaches 1 at 1.25.
''' </summary>
Public Class SplineTests

    ' End condition 2 reads the second derivative at the last node, 24 for x³ at 4, from C(2,N).
    <Theory>
    <InlineData(0)>
    <InlineData(2)>
    Public Sub BuildSplineThenValue_GivesBackTheNodesAndFollowsACubic(ibcend As Integer)
        Dim tau As Single() = {0, 0, 1, 2, 3, 4}
        Dim c(4, 5) As Single
        For i As Integer = 1 To 5
            c(1, i) = tau(i) ^ 3
        Next
        c(2, 5) = 24
        Spline.BuildSpline(5, tau, c, 0, ibcend)
        Dim y As Single
        For Each x As Single In New Single() {0, 1, 2, 3, 4}
            Spline.Value(5, x, y, tau, c)
            Assert.Equal(x ^ 3, y, 3)
        Next
        Spline.Value(5, 2.5F, y, tau, c)
        Assert.Equal(15.625, y, 0.005)
    End Sub

    <Fact>
    Public Sub Dizim_SortsTauAndCarriesTheColumnsAndIndices()
        Dim tau As Single() = {0, 3, 1, 2}
        Dim c(4, 3) As Single
        c(1, 1) = 30 : c(2, 1) = 300
        c(1, 2) = 10 : c(2, 2) = 100
        c(1, 3) = 20 : c(2, 3) = 200
        Dim indis(3) As Integer
        Spline.Dizim(3, 2, tau, c, indis)
        Assert.Equal(New Single() {0, 1, 2, 3}, tau)
        Assert.Equal(New Single() {10, 20, 30}, {c(1, 1), c(1, 2), c(1, 3)})
        Assert.Equal(New Single() {100, 200, 300}, {c(2, 1), c(2, 2), c(2, 3)})
        Assert.Equal(New Integer() {2, 3, 1}, {indis(1), indis(2), indis(3)})
    End Sub

    <Theory>
    <InlineData(4.0F, 2.0F)>
    <InlineData(16.0F, 4.0F)>
    <InlineData(0.0F, 0.0F)>
    Public Sub Solve_FindsTheXWhereYEqualsF2(f2 As Single, beklenen As Single)
        Dim x As Object() = {0, 0, 1, 2, 3, 4}
        Dim y As Object() = {0, 0, 1, 4, 9, 16}
        Dim kok As Object = -1
        Spline.Solve(5, x, y, f2, kok)
        Assert.Equal(beklenen, CSng(kok), 3)
    End Sub

    <Fact>
    Public Sub Solve_OnTwoPoints_FollowsTheLine()
        Dim kok As Object = -1
        Spline.Solve(2, New Object() {0, 1, 2}, New Object() {0, 0, 4}, 1, kok)
        Assert.Equal(1.25F, CSng(kok), 3)
    End Sub
End Class
