''' <summary>
''' Checks TrimOptimizasyonInput. InputDegisti is raised by Vs, DraftAP and DraftFP but not by
''' OptTrim or AkintiHizi, so the five assignments count 3. xUnit builds a new class instance for
''' each test, so the counter starts at 0. Both effect strings follow the sign of the effect, and
''' Beaufort 4 gives a wind speed of 6.688.
''' </summary>
Public Class TrimOptimizasyonInputTests

    Private WithEvents girdi As New TrimOptimizasyonInput
    Private sayac As Integer

    Private Sub Degisti() Handles girdi.InputDegisti
        sayac += 1
    End Sub

    <Fact>
    Public Sub InputDegisti_IsRaisedByVsAndTheDrafts()
        girdi.OptTrim = 1
        girdi.AkintiHizi = 1
        girdi.Vs = 14
        girdi.DraftAP = 9
        girdi.DraftFP = 9
        Assert.Equal(3, sayac)
    End Sub

    <Theory>
    <InlineData(-1, "OLUMSUZ")>
    <InlineData(0, "ETKISIZ")>
    <InlineData(2, "OLUMLU")>
    Public Sub EtkiToString_FollowsTheSign(etki As Integer, beklenen As String)
        girdi.AkintiEtkisi = etki
        girdi.RuzgarEtkisi = etki
        Assert.Equal(beklenen, girdi.AkintiEtkisiToString())
        Assert.Equal(beklenen, girdi.RuzgarEtkisiToString())
    End Sub

    <Fact>
    Public Sub RuzgarHizi_FollowsTheBeaufortScale()
        girdi.BeaufortScale = 4
        Assert.Equal(6.688F, girdi.RuzgarHizi, 3)
    End Sub
End Class
