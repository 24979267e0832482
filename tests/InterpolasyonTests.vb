''' <summary>
''' Checks Interpolasyon.Parabolik and Lineer against tables whose exact values are known, with
''' every array read from index 1. Parabolik's first argument is the node count and its last picks
''' the method: 1 gives 3 at 1.5 on the x² nodes, 2 gives x² back inside every interval, and 3 gives
''' 15.625 for x³ at 2.5. Beyond the table it extends the line of the end interval, so nodes 1, 2, 3
''' with values 10, 20, 40 give 0 at x = 0 and 60 at x = 4. An interval with equal ends returns that
''' value, and Lineer returns y2 when x1 equals x2.
''' </summary>
Public Class InterpolasyonTests

    ' Index 0 is not a node: a value there that the interpolation picked up would show.
    Private Shared ReadOnly X4 As Single() = {99, 0, 1, 2, 3}
    Private Shared ReadOnly Kare4 As Single() = {99, 0, 1, 4, 9}

    <Fact>
    Public Sub Parabolik_Isec1_AveragesTheNeighbourSlope()
        Dim y As Single
        Interpolasyon.Parabolik(3, X4, Kare4, 1.5F, y, 1)
        Assert.Equal(3.0F, y, 4)
    End Sub

    <Theory>
    <InlineData(0.5F)>
    <InlineData(1.5F)>
    <InlineData(2.5F)>
    Public Sub Parabolik_Isec2_GivesBackAParabolaInEveryInterval(x As Single)
        Dim y As Single
        Interpolasyon.Parabolik(4, X4, Kare4, x, y, 2)
        Assert.Equal(x * x, y, 4)
    End Sub

    <Fact>
    Public Sub Parabolik_Isec3_FollowsACubicThroughTheSpline()
        Dim xx As Single() = {99, 0, 1, 2, 3, 4}
        Dim yy As Single() = {99, 0, 1, 8, 27, 64}
        Dim y As Single
        Interpolasyon.Parabolik(5, xx, yy, 2.5F, y, 3)
        Assert.Equal(15.625F, y, 2)
    End Sub

    <Theory>
    <InlineData(0.0F, 0.0F)>
    <InlineData(4.0F, 60.0F)>
    Public Sub Parabolik_OutsideTheTable_FollowsTheLineThroughTheEndPoints(x As Single, beklenen As Single)
        Dim xx As Single() = {99, 1, 2, 3}
        Dim yy As Single() = {99, 10, 20, 40}
        Dim y As Single
        Interpolasyon.Parabolik(3, xx, yy, x, y, 2)
        Assert.Equal(beklenen, y, 4)
    End Sub

    <Fact>
    Public Sub Parabolik_FlatInterval_ReturnsItsValue()
        Dim yy As Single() = {99, 5, 5, 9}
        Dim y As Single
        Interpolasyon.Parabolik(3, X4, yy, 0.5F, y, 2)
        Assert.Equal(5.0F, y)
    End Sub

    <Theory>
    <InlineData(2.0F, 2.0F)>
    <InlineData(0.0F, 4.0F)>
    Public Sub Lineer_IsTheStraightLineOrY2WhenXCoincide(x2 As Single, beklenen As Single)
        Dim y As Object = Nothing
        Interpolasyon.Lineer(0.0F, 0.0F, x2, 4.0F, 1.0F, y)
        Assert.Equal(beklenen, CSng(y), 4)
    End Sub
End Class
