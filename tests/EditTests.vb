' Assign, delete, edit and save, all rooms, categories dialog, zoom and help, from the example host.
Public Class EditTests
    Inherits HostTest

    ''' <summary>
    ''' Counts the stored rows for one RKV id. The id is put into the statement between quotes. The
    ''' count comes back as Object and is converted to Long, so callers compare it with Long
    ''' literals such as 1L.
    ''' </summary>
    Private Function Rows(ByVal Id As String) As Long
        Return DataSource.GetFirstRow("select count(*) as n from t_em_energieflaechen where rkv_id='" & Id & "'")("n")
    End Function

    ''' <summary>
    ''' Assigning writes each selected object's row, inserting it the first time and updating it
    ''' after that. The percentages 4,9 and 3,5 are 40 % of areas of 12.25 and 8.75. Their sum, 8.4,
    ''' is shown in the sum row as 8,40. The date appears as day.month.year without leading zeros.
    ''' </summary>
    <Fact>
    Public Sub AssignInsertsFirstThenUpdatesAndPublishes()
        SelectPlan(EG_R003, OG_L001)
        Find(Of NumericUpDown)("NumericUpDown1").Value = 40
        Click("cmdAddZuweisung")
        Assert.Equal({"40", "40"}, Column("dgRaum", "colPrz"))
        Assert.Equal({"4,9", "3,5"}, Column("dgRaum", "colEnergieFlaeche"))
        Assert.Equal({"Anna Berger", Today.Day & "." & Today.Month & "." & Today.Year}, {"colUID", "colDate"}.Select(Function(c) Cell("dgRaum", 0, c)))
        Assert.Equal("8,40", Cell("dgSumme", 0, "colEnergieFlaeche"))
        Assert.Contains(EG_R003 & Environment.NewLine & "  ProzentBeheizte Fläche = 40", Output.ToString())

        ' A second assignment to the same room changes its one row rather than adding one. A share
        ' of 0 is published with its state as Nein.
        Find(Of NumericUpDown)("NumericUpDown1").Value = 0
        Click("cmdAddZuweisung")
        Assert.Equal({"0", "0"}, Column("dgRaum", "colPrz"))
        Assert.Equal(1L, Rows(EG_R003))
        Assert.Contains(EG_R003 & Environment.NewLine & "  ProzentBeheizte Fläche = 0", Output.ToString())
        Assert.Contains("  ZustandBeheizte Fläche = Nein", Output.ToString())
    End Sub

    ''' <summary>
    ''' The question's two lines are joined by vbLf. Answering No keeps every value.
    ''' </summary>
    <Fact>
    Public Sub DeleteRemovesTheCategorysRowsAfterYesOnly()
        SelectPlan(EG_R001, EG_R002, OG_R002)
        Dim question As String = Answer(DialogResult.No, Sub() Click("cmdDelZuweisung"))
        Assert.Equal("Alle Zuweisungen der ausgewählten Räume werden gelöscht." & vbLf & "Wollen Sie das wirklich durchführen?", question)
        Assert.Equal({"100", "50", ""}, Column("dgRaum", "colPrz"))

        ' OG_R002 showed no percentage in this grid, yet it keeps its one stored row after the
        ' delete. Only the rows that belong to the grid's entries are removed.
        Answer(DialogResult.Yes, Sub() Click("cmdDelZuweisung"))
        Assert.Equal({"", "", ""}, Column("dgRaum", "colPrz"))
        Assert.Equal({0L, 0L, 1L}, {EG_R001, EG_R002, OG_R002}.Select(AddressOf Rows))
    End Sub

    ''' <summary>
    ''' The spin box is set to 30 but never assigned. This lets the later check show that an
    ''' inserted row takes its edited values and not this 30.
    ''' </summary>
    <Fact>
    Public Sub GridEditsAreCheckedThenSavedOrDiscarded()
        SelectPlan(EG_R001, EG_R002, EG_R003)
        Find(Of NumericUpDown)("NumericUpDown1").Value = 30
        Dim grid As DataGridView = Find(Of DataGridView)("dgRaum")
        ' As a user: the plug-in's window is active and the grid has the focus; a wrong value is
        ' typed into the cell, which is then left. One box comes up and the stored value is back.
        Host.Container.Activate()
        WaitFor(Function() Form.ActiveForm Is Host.Container)
        grid.Focus()
        ' Each of the values 120, -1 and abc brings up the same single message. After the edit is
        ' cancelled, the stored 50 is back.
        For Each wrong As String In {"120", "-1", "abc"}
            grid.CurrentCell = grid.Rows(1).Cells("colPrz")
            grid.BeginEdit(True)
            grid.EditingControl.Text = wrong
            Assert.Equal({"Kein gültiger Wert (zw. 0 und 100)!"}, AnswerEach(Sub() grid.CurrentCell = grid.Rows(2).Cells("colPrz"), AddressOf grid.CancelEdit))
            Assert.Equal("50", Cell("dgRaum", 1, "colPrz"))
        Next
        ' Rejected edits leave nothing to save, so Save stays disabled.
        Assert.False(Find(Of Button)("cmdSave").Enabled)
        ' Emptying a percentage brings up no message. It is saved as 0.
        Assert.Null(Answer(DialogResult.OK, Sub() Edit(grid, 0, "colPrz", "")))
        Edit(grid, 1, "colPrz", "75")
        Edit(grid, 1, "colTemp", "22")
        Edit(grid, 1, "colAnmerkung", "Flur")
        Edit(grid, 2, "colPrz", "60")
        Edit(grid, 2, "colTemp", "18")
        Assert.True(Find(Of Button)("cmdSave").Enabled)
        Assert.True(Find(Of Button)("cmdClose").Enabled)
        Click("cmdSave")
        ' A row without a stored entry is inserted with its edited values, not the spin box's.
        Assert.Equal({"0", "75", "60"}, Column("dgRaum", "colPrz"))
        Assert.Equal({"21", "22", "18"}, Column("dgRaum", "colTemp"))
        Assert.Equal({"13,5", "Flur"}, {"colEnergieFlaeche", "colAnmerkung"}.Select(Function(c) Cell("dgRaum", 1, c)))
        Assert.False(Find(Of Button)("cmdSave").Enabled)
        ' An edit in the first row is still open in the grid when Save is clicked; it is saved too.
        Edit(grid, 0, "colTemp", "20")
        Click("cmdSave")
        Assert.Equal("20", Cell("dgRaum", 0, "colTemp"))

        Edit(grid, 1, "colPrz", "10")
        ' A statement that the database refuses is reported, and the edit stays to be saved.
        DataSource.ExcecuteNonQuery("create trigger refuse before update on t_em_energieflaechen begin select raise(abort, 'refused'); end")
        Assert.Equal("Fehler beim Speichern!", Answer(DialogResult.OK, Sub() Click("cmdSave")))
        Assert.True(Find(Of Button)("cmdSave").Enabled)
        Click("cmdClose")
        Assert.Equal("75", Cell("dgRaum", 1, "colPrz"))
        Assert.False(Find(Of Button)("cmdClose").Enabled)
    End Sub

    ''' <summary>
    ''' Only EG_R001 is selected, but the button lists every plan object in plan order, air spaces
    ''' included.
    ''' </summary>
    <Fact>
    Public Sub AllRoomsListsEveryRoomAndAirSpaceOfThePlan()
        SelectPlan(EG_R001)
        Click("cmdAlleRaeume")
        Assert.Equal(Host.Plan.GraphDoc.GraphObjects.Select(Function(o) o.RKVId), Column("dgRaum", "colRKVID"))
    End Sub

    <Fact>
    Public Sub CategoriesDialogAddsAndDeletesCategories()
        SelectPlan(EG_R001)
        Dim listed As String() = Nothing, added As String = Nothing, refused As String = Nothing, afterDelete As String() = Nothing
        ' The body runs on the FAddBereich dialog, which opens when cmdAddAuswahl is clicked. The
        ' variable added keeps only the message of the last addition.
        OnForm("FAddBereich", Sub(frm)
                                  Dim grid As DataGridView = Find(Of DataGridView)("dgBereich", frm)
                                  Dim names = Function() grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("colBereich").Value)).ToArray()
                                  listed = names()
                                  For Each name As String In {"Lüftung", "Warmwasser"}
                                      Find(Of TextBox)("tbBereich", frm).Text = name
                                      added = Answer(DialogResult.OK, Sub() Click("cmdAdd", frm))
                                  Next
                                  ' Row 0 still has assignments, so its deletion is refused. Row 3
                                  ' is Warmwasser, the second category added, and it is deleted
                                  ' after Yes.
                                  refused = Answer(DialogResult.OK, Sub() ClickContent(grid, 0, "colDelete"))
                                  Answer(DialogResult.Yes, Sub() ClickContent(grid, 3, "colDelete"))
                                  afterDelete = names()
                                  Click("cmdSchließen", frm)
                              End Sub, Sub() Click("cmdAddAuswahl"))
        Assert.Equal({"Beheizte Fläche", "Gekühlte Fläche"}, listed)
        Assert.Equal("Speichern erfolgreich.", added)
        Assert.Equal("Es sind noch Zuweisungen vorhanden. Löschung nicht möglich.", refused)
        Assert.Equal({"Beheizte Fläche", "Gekühlte Fläche", "Lüftung"}, afterDelete)
        ' Once the dialog closes, the selection box lists the same categories as the dialog did.
        Dim combo As ComboBox = Find(Of ComboBox)("cbAuswahl")
        Assert.Equal(afterDelete, combo.Items.Cast(Of Object).Select(Function(i) combo.GetItemText(i)))
    End Sub

    <Fact>
    Public Sub RKVIDLinkZoomsToThePlanObjectAndSelectsIt()
        SelectPlan(EG_R001, EG_R002)
        ' Clicking row 1's link zooms to EG_R002 and selects it alone in the plan. The host's list
        ' follows that selection and tells the plug-in, so the grid then shows only EG_R002.
        ClickContent(Find(Of DataGridView)("dgRaum"), 1, "colRKVID")
        Assert.Contains("Zoom: " & EG_R002, Output.ToString())
        Assert.Equal({EG_R002}, Host.PlanList.SelectedItems.Cast(Of Object).Select(Function(o) o.ToString()))
        Assert.Equal({EG_R002}, Column("dgRaum", "colRKVID"))
    End Sub

    <Fact>
    Public Sub HelpButtonShowsThePlugInsHelpPage()
        Click("cmdHelp", Header)
        ' The help address is built as ms-its: followed by the help file, then :: and the page.
        Assert.Contains("Hilfe: ms-its:EnergieFlaechen.chm::/EnergieFlaechen.htm", Output.ToString())
    End Sub

    <Fact>
    Public Sub SumRowShowsTheEnergyAreaInItsColumnWithTwoDecimals()
        SelectPlan(EG_R002)
        ' EG_R002 has an area of 18 at 50 %, which gives 9. The sum row writes both values with
        ' two decimals, while the room grid showed 4,9.
        Assert.Equal({"SUMME:", "18,00", "9,00"}, {"colRKVID", "colFlaeche", "colEnergieFlaeche"}.Select(Function(c) Cell("dgSumme", 0, c)))
        Assert.Equal(9, Find(Of DataGridView)("dgSumme").Columns.Count)
    End Sub
End Class
