''' <summary>
''' The XData jobs: BindComponents, BindBreakEnts, BindBreakLineEnts, UpdateInfoAfterBreak.
''' </summary>
Public Class BindTests
    <Fact>
    Public Sub BindComponentsLinksThePartsAndRoundsTheReals()
        ' Handle 300 is the main entity, 310 to 313 its parts, and the three numbers are the reals
        ' it carries. Each real comes back rounded: 99.123456789 as 99.1234568, and 2.5000049 as
        ' 2.5.
        Dim document = Drawing.Open("300", "310", "311", "312", "313", "99.123456789", "1.234567891", "2.5000049")
        Call New MainCommands().BindWrapper()
        Assert.Equal({"1001:VicPiping", "1005:310", "1005:311", "1005:312", "1005:313", "1040:99.1234568", "1040:1.23457", "1040:2.5"}, Drawing.XData(document, "300"))
        ' Each part gets a back-link (1005) to 300 and a role name (1000). Only the cylinder also
        ' carries the first real, rounded the same way.
        Assert.Equal({"1001:VicPiping", "1005:300", "1000:CYLINDER", "1040:99.1234568"}, Drawing.XData(document, "310"))
        Assert.Equal({"1001:VicPiping", "1005:300", "1000:CENTERLINE"}, Drawing.XData(document, "311"))
        Assert.Equal({"1001:VicPiping", "1005:300", "1000:NODE1"}, Drawing.XData(document, "312"))
        Assert.Equal({"1001:VicPiping", "1005:300", "1000:NODE2"}, Drawing.XData(document, "313"))
    End Sub

    <Fact>
    Public Sub UpdateInfoAfterBreakReplacesTheOldLineAndAppendsTheRest()
        ' The first new handle, 4A0, takes the old line's slot between 110 and 112. 4A1 and 4A2 go
        ' after the reals.
        Dim document = Drawing.Open("100", "111", "4A0,4A1,4A2")
        Call New MainCommands().UpdateInfoAfterBreak()
        Assert.Equal({"1001:VicPiping", "1005:110", "1005:4A0", "1005:112", "1005:113", "1040:120.5", "1040:0", "1040:1.1875", "1005:4A1", "1005:4A2"}, Drawing.XData(document, "100"))
    End Sub

    <Fact>
    Public Sub UpdateInfoAfterBreakWithoutTheOldLineLeavesTheXData()
        ' 999 is not among the main entity's links, so nothing is replaced or appended.
        Dim document = Drawing.Open("100", "999", "4A0,4A1")
        Dim before = Drawing.XData(document, "100")
        Call New MainCommands().UpdateInfoAfterBreak()
        Assert.Equal(before, Drawing.XData(document, "100"))
    End Sub

    <Fact>
    Public Sub BindBreakEntsNamesTheCylinderOnTheBreakLine()
        Dim document = Drawing.Open("110", "211", "30.25")
        Call New MainCommands().BindBreakEnts()
        Assert.Equal({"1001:VicPiping", "1005:110", "1000:CYLINDER", "1040:30.25"}, Drawing.XData(document, "211"))
    End Sub

    <Fact>
    Public Sub BindBreakLineEntsNamesTheMainEntityOnTheLine()
        Dim document = Drawing.Open("100", "211")
        Call New MainCommands().BindBreakLineEnts()
        ' The break line gets the link and BREAKLINE but, unlike the cylinder, no real.
        Assert.Equal({"1001:VicPiping", "1005:100", "1000:BREAKLINE"}, Drawing.XData(document, "211"))
    End Sub
End Class
