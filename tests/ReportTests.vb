Imports ISH.BLL.LROOE

' The report window: heated areas per floor with totals, arranging, and keeping windows in step.
Public Class ReportTests
    Inherits HostTest

    ''' <summary>
    ''' Clicks the header's report button and takes the newest report window. Without a selected id
    ''' no window comes up, so callers select first.
    ''' </summary>
    Private Function OpenReport() As FReports
        Click("cmdReport", Header)
        Return Application.OpenForms.OfType(Of FReports).Last()
    End Function

    ''' <summary>
    ''' Picks the heated-area listing by its shown name, runs it and returns every grid row, totals
    ''' row included.
    ''' </summary>
    Private Function Run(ByVal Report As FReports) As DataGridViewRow()
        Find(Of ComboBox)("cbReport", Report).SelectedItem = "Aufstellung beh. Flächen"
        Click("cmdRun", Report)
        Return Find(Of DataGridView)("dgReport", Report).Rows.Cast(Of DataGridViewRow).ToArray()
    End Function

    ''' <summary>
    ''' Reads the five columns in this fixed order and rounds each to four places. This lets
    ''' Assert.Equal compare them exactly with the expected values, which are rounded the same way.
    ''' </summary>
    Private Shared Function Values(ByVal Row As DataGridViewRow) As Double()
        Return {"geschossflaeche", "behFlaeche", "durchschnittlicheRaumhoehe", "BGFbeheizt", "mittlere_geschosshoehe"}.Select(Function(c) Math.Round(CDbl(Row.Cells(c).Value), 4)).ToArray()
    End Function

    <Fact>
    Public Sub ReportShowsHeatedAreaRoomHeightAndHeatedFloorAreaPerFloorWithTotals()
        Click("cmdReport", Header)
        Assert.Empty(Application.OpenForms.OfType(Of FReports))
        SelectPlan(EG_R001)
        Dim report As FReports = OpenReport()
        ' The parameter is the selected room's property part, "LG0001", followed by "%".
        Assert.Equal("LG0001%", report.SQLParameters("@rkvid"))
        Dim rows As DataGridViewRow() = Run(report)
        ' One row per floor of the property comes first, then a row with an empty id that holds
        ' the totals.
        Assert.Equal({"LG0001GEB01E00", "LG0001GEB01E01", ""}, rows.Select(Function(r) CStr(r.Cells("rkv_id").FormattedValue)))
        Assert.Equal({"", "", "Summe:"}, rows.Select(Function(r) CStr(r.Cells("Unterscheidung").Value)))
        ' Heated: 24.5 + 18 * 50 % of 54.75 m² net on the ground floor, 30 + 8.75 of 54.25 m² upstairs.
        Assert.Equal({70, 33.5, 2.8, Math.Round(33.5 * 70 / 54.75, 4), 3.2}, Values(rows(0)))
        ' BGFbeheizt is the floor area scaled by the heated share of the net area: 38.75 * 65 /
        ' 54.25 ≈ 46.4286.
        Assert.Equal({65, 38.75, 3.1, Math.Round(38.75 * 65 / 54.25, 4), 3.4}, Values(rows(1)))
        Dim bgf As Double() = {33.5 * 70 / 54.75, 38.75 * 65 / 54.25}
        ' The totals add the areas: 70 + 65 = 135 and 33.5 + 38.75 = 72.25. Room height is
        ' weighted by heated area: (93.8 + 120.125) / 72.25 ≈ 2.9609. Storey height is weighted by
        ' BGFbeheizt.
        Assert.Equal({135, 72.25, Math.Round((33.5 * 2.8 + 38.75 * 3.1) / 72.25, 4), Math.Round(bgf.Sum(), 4), Math.Round((bgf(0) * 3.2 + bgf(1) * 3.4) / bgf.Sum(), 4)}, Values(rows(2)))
    End Sub

    <Fact>
    Public Sub ReportDataThatCannotBeBuiltEndsInTheErrorRow()
        ' The extra floor row starts with the same "LG0001" prefix, so it falls under the report's
        ' parameter. With it, the data cannot be built.
        DataSource.ExcecuteNonQuery("insert into qrr_geschoss values ('LG0001X', 'Dach', 10, 2)")
        SelectPlan(EG_R001)
        Dim rows As DataGridViewRow() = Run(OpenReport())
        Assert.Equal("Fehler", rows.Last().Cells("Unterscheidung").Value)
        Assert.DoesNotContain(rows, Function(r) "Summe:".Equals(r.Cells("Unterscheidung").Value))
    End Sub

    <Fact>
    Public Sub ReportWindowsAreArrangedMinimizedAndRestoredTogether()
        SelectPlan(EG_R001)
        Dim first As FReports = OpenReport(), second As FReports = OpenReport()
        OpenReport().Close()
        Pump()
        Click("cmdArrange", second)
        ' The two windows left open share the screen's working area side by side. The third window
        ' was closed before, so it takes no slot.
        Dim area As Rectangle = Screen.FromHandle(first.Handle).WorkingArea
        ' CInt rounds half to even, so an odd width such as 1921 gives 960.
        Dim half As Integer = CInt(area.Width / 2)
        Assert.Equal(New Rectangle(0, 0, half, area.Height), first.Bounds)
        Assert.Equal(New Rectangle(half, 0, half, area.Height), second.Bounds)
        Click("cmdMinimize", first)
        ' Minimizing one window reaches the other only once the window manager answers, hence the
        ' wait.
        WaitFor(Function() second.WindowState = FormWindowState.Minimized)
        Assert.Equal({FormWindowState.Minimized, FormWindowState.Minimized}, {first.WindowState, second.WindowState})
        Click("cmdRestore", first)
        WaitFor(Function() second.WindowState = FormWindowState.Normal)
        Assert.Equal({FormWindowState.Normal, FormWindowState.Normal}, {first.WindowState, second.WindowState})
    End Sub

    <Fact>
    Public Sub NewSelectionReachesOpenReportWindows()
        SelectPlan(EG_R001)
        Dim report As FReports = OpenReport()
        SelectPlan(EG_R001, EG_R002)
        ' SelectedObjects holds the selected ids, each quoted and joined by commas.
        Assert.Equal("'" & EG_R001 & "','" & EG_R002 & "'", report.SelectedObjects)
        ' Both floors of the property are listed, although both selected rooms lie on E00.
        Assert.Equal({"'LG0001GEB01E00'", "'LG0001GEB01E01'"}, report.ObjectList)
    End Sub

    <Fact>
    Public Sub ClosingThePlugInsContainerClosesItsReportWindows()
        SelectPlan(EG_R001)
        Dim reports As FReports() = {OpenReport(), OpenReport()}
        ' Closing the container also disposes every report window it opened.
        Host.Container.Close()
        Pump()
        Assert.All(reports, Sub(r) Assert.True(r.IsDisposed))
    End Sub
End Class
