''' <summary>
''' The data rules of clsEWSCData and clsWaterSkiConnect that the program rests on.
''' </summary>
Public Class DataRulesTests
    ''' <summary>
    ''' Clone has to deep-copy the driver. Changing the copy's officialName leaves the source's
    ''' "Bob" alone.
    ''' </summary>
    <Fact>
    Public Sub PassCloneCopiesFieldsAndNeverSharesTheDriver()
        Dim source As New clsEWSCData.Pass With {.athleteName = "Ann", .speed = "55", .rope = "12.00", .round = "2", .passNumber = "3"}
        source.driver = New clsEWSCData.Pass.Official With {.officialName = "Bob"}
        Dim copy = source.Clone()
        copy.driver.officialName = "Changed"
        Assert.Equal("Ann", copy.athleteName)
        Assert.Equal("12.00", copy.rope)
        Assert.Equal("Bob", source.driver.officialName)

        ' A source with no driver still gives the copy a driver, and that driver's officialName is
        ' the empty string.
        source.driver = Nothing
        Assert.Equal("", source.Clone().driver.officialName)
    End Sub

    ''' <summary>
    ''' The count is the number before "@" or "/". Text holding neither gives 0. When the part
    ''' before the slash is not a number, as in "x/6", the expected count is 6.1.
    ''' </summary>
    <Theory>
    <InlineData("3 @ 10.75", 3.0)>
    <InlineData("2.5/6", 2.5)>
    <InlineData("", 0.0)>
    <InlineData("no buoys", 0.0)>
    <InlineData("x/6", 6.1)>
    Public Sub GetBuoyCountReadsTheScoreText(score As String, buoys As Double)
        Dim s As New clsEWSCData.ScoringScore With {.score = score}
        s.GetBuoyCount()
        Assert.Equal(buoys, s.score_buoy)
    End Sub

    ''' <summary>
    ''' Unlike Pass.Clone, this Clone keeps the same driver object. It copies the athlete but leaves
    ''' score unset and score_buoy at 0, even though the source's count was already worked out.
    ''' </summary>
    <Fact>
    Public Sub ScoringScoreCloneSharesTheDriverAndLeavesTheScore()
        Dim s As New clsEWSCData.ScoringScore With {.athleteName = "Ann", .score = "3 @ 10.75", .driver = New clsEWSCData.ScoringScore.Official}
        s.GetBuoyCount()
        Dim copy = s.Clone()
        Assert.Same(s.driver, copy.driver)
        Assert.Equal("Ann", copy.athleteName)
        Assert.Null(copy.score)
        Assert.Equal(0.0, copy.score_buoy)
    End Sub

    ''' <summary>
    ''' The first argument feeds both deviation and zone. Halves round to even: 12.5 gives 12 and
    ''' 13.5 gives 14. Text that is not a number, and Nothing, both give "0".
    ''' </summary>
    <Fact>
    Public Sub SummaryRecordRoundsHalvesToEvenAndZeroesText()
        Dim r As New clsEWSCData.boat_path_summary_record("12.5", "13.5")
        Assert.Equal("12", r.deviation)
        Assert.Equal("12", r.zone)
        Assert.Equal("14", r.cumulative)
        Dim bad As New clsEWSCData.boat_path_summary_record("wide", Nothing)
        Assert.Equal("0", bad.deviation)
        Assert.Equal("0", bad.cumulative)
    End Sub

    <Fact>
    Public Sub JumpScoreGivesWholeFeet()
        ' 50 m is about 164.04 ft, so the whole-feet value is 164 and the metres stay 50.
        Dim j As New clsEWSCData.jumpmeasurement_score.score_jump(50.0)
        Assert.Equal(164, j.distanceFeet)
        Assert.Equal(50.0, j.distanceMetres)
    End Sub

    <Fact>
    Public Sub ReplaceDoubleDoubleQuotesCleansTheStartListPayload()
        ' As a VB literal this is {\\\"message\\\": then CR LF then []}. Removing the backslashes
        ' in front of the quotes and the line break gives plain JSON. JSON that is already plain
        ' passes through unchanged.
        Dim raw = "{\\\""message\\\"":" & vbCrLf & "[]}"
        Assert.Equal("{""message"":[]}", clsWaterSkiConnect.ReplaceDoubleDoubleQuotes(raw))
        Assert.Equal("{""a"":1}", clsWaterSkiConnect.ReplaceDoubleDoubleQuotes("{""a"":1}"))
    End Sub
End Class
