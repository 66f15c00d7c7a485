Imports ISH.BLL

' Open, select, category, document change, publishing and rights, from the example host's start.
Public Class StartTests
    Inherits HostTest

    <Fact>
    Public Sub OpenShowsHeaderCategoriesAndRegistersTheProvider()
        ' Checks the state the host shows right after start. The base constructor used the default
        ' data source name, so the no-data-source label stays hidden.
        Assert.Equal("Energiebenutzte Flächen", Header.Title)
        Assert.True(Find(Of Button)("cmdReport", Header).Visible)
        Assert.True(Find(Of Button)("cmdHelp", Header).Visible)
        Dim combo As ComboBox = Find(Of ComboBox)("cbAuswahl")
        Assert.Equal({"Beheizte Fläche", "Gekühlte Fläche"}, combo.Items.Cast(Of Object).Select(Function(i) combo.GetItemText(i)))
        ' The data provider is registered under the key "EMBFMain".
        Assert.IsType(Of GarlaRen.BeheizteFlaeche.BHFDataProvider)(Host.PlugIn.PlugInManager.ElementsDataProviders("EMBFMain"))
        Assert.False(Find(Of Label)("lblNoDataSource").Visible)
    End Sub

    <Fact>
    Public Sub SelectionShowsOneRowPerIdAndTheSums()
        ' OG_L001 is an air space; its door-number cell reads "Luftraum" instead of a number.
        SelectPlan(EG_R001, EG_R002, EG_R003, OG_L001)
        Assert.True(Find(Of Panel)("panFL").Visible)
        Assert.Equal({EG_R001, EG_R002, EG_R003, OG_L001}, Column("dgRaum", "colRKVID"))
        Assert.Equal({"0.01", "0.02", "0.03", "Luftraum"}, Column("dgRaum", "colTuersnr"))
        Assert.Equal({"100", "50", "", "100"}, Column("dgRaum", "colPrz"))
        Assert.Equal({"24,5", "18", "12,25", "8,75"}, Column("dgRaum", "colFlaeche"))
        ' The energy area is the area times the category percentage: 18 at 50 % gives 9. R003 has
        ' no percentage, so its energy cell stays empty.
        Assert.Equal({"24,5", "9", "", "8,75"}, Column("dgRaum", "colEnergieFlaeche"))
        Assert.Equal({"Anna Berger", "2.11.2026", "21", "Büro"}, {"colUID", "colDate", "colTemp", "colAnmerkung"}.Select(Function(c) Cell("dgRaum", 0, c)))
        ' Both sums leave out the row without a percentage. The area sum is 24.5 + 18 + 8.75 =
        ' 51.25, and the energy sum is 24.5 + 9 + 8.75 = 42.25.
        Assert.Equal({"SUMME:", "51,25", "42,25"}, {"colRKVID", "colFlaeche", "colEnergieFlaeche"}.Select(Function(c) Cell("dgSumme", 0, c)))

        ' An empty selection hides the grid panel and shows the not-selected label.
        SelectPlan()
        Assert.True(Find(Of Label)("lblNotSelected").Visible)
        Assert.False(Find(Of Panel)("panFL").Visible)
    End Sub

    <Fact>
    Public Sub AnotherCategoryReloadsTheGrid()
        SelectPlan(OG_R001, OG_R002, OG_L001)
        Assert.Equal({"100", "", "100"}, Column("dgRaum", "colPrz"))
        Dim combo As ComboBox = Find(Of ComboBox)("cbAuswahl")
        combo.SelectedIndex = 1
        Pump()
        ' The second category swaps the percentage column: rooms that had 100 under the first now
        ' show blank, and the other way round.
        Assert.Equal({"", "100", ""}, Column("dgRaum", "colPrz"))
        Assert.Equal("Serverraum", Cell("dgRaum", 1, "colAnmerkung"))

        ' An air space shows its share of the chosen category alone.
        SelectPlan(OG_L001)
        Find(Of NumericUpDown)("NumericUpDown1").Value = 30
        Click("cmdAddZuweisung")
        ' The air space keeps one share per category. Setting 30 under the second category leaves
        ' its 100 under the first untouched.
        Assert.Equal({"30"}, Column("dgRaum", "colPrz"))
        combo.SelectedIndex = 0
        Pump()
        Assert.Equal({"100"}, Column("dgRaum", "colPrz"))
    End Sub

    <Fact>
    Public Sub DocumentChangeReloadsOnlyWhileCheckedAndAlwaysPublishes()
        SelectPlan(EG_R001, EG_R002)
        ' Clears the captured console so only what this document change publishes is checked.
        Output.GetStringBuilder().Clear()
        Host.PlugIn.XMLDocChanged(Host.Plan)
        ' With chkZoom checked, as after start, a document change empties the grid.
        Assert.Empty(Column("dgRaum", "colRKVID"))
        Assert.Contains("GarlaRen.DRARALIODataCollector", Output.ToString())

        SelectPlan(EG_R001, EG_R002)
        Find(Of CheckBox)("chkZoom").Checked = False
        Output.GetStringBuilder().Clear()
        Host.PlugIn.XMLDocChanged(Host.Plan)
        ' With chkZoom unchecked, the selection survives the change.
        Assert.Equal({EG_R001, EG_R002}, Column("dgRaum", "colRKVID"))
        Assert.Contains("GarlaRen.DRARALIODataCollector", Output.ToString())
    End Sub

    <Fact>
    Public Sub PublishingSendsEachRoomsPropertiesThenTheColouring()
        Dim nl As String = Environment.NewLine
        ' The console has been captured since the host started, so it already holds what was
        ' published on open.
        Dim published As String = Output.ToString()
        Assert.Contains(String.Join(nl, "GarlaRen.DRARALIODataCollector | EMBFMain  | " & EG_R001, "  ProzentBeheizte Fläche = 100", "  TemperaturBeheizte Fläche = 21", "  AnmerkungBeheizte Fläche = Büro", "  ZustandBeheizte Fläche = Ja"), published)
        Assert.Contains("GarlaRen.DRARALIODataCollector | EMBFMain  | " & OG_R002 & nl & "  ProzentGekühlte Fläche = 100", published)
        ' The colouring entry comes last, after the property lines of each room.
        Assert.EndsWith("Eigenschaftenfärbung | EMBFMain  | " & nl, published)

        Find(Of CheckBox)("chkEigenschaften").Checked = False
        Output.GetStringBuilder().Clear()
        Host.PlugIn.XMLDocChanged(Host.Plan)
        ' With chkEigenschaften off, a document change publishes nothing.
        Assert.Equal("", Output.ToString())
        Find(Of CheckBox)("chkEigenschaften").Checked = True
        ' Checking it again publishes at once, without a further document change.
        Assert.Contains("GarlaRen.DRARALIODataCollector | EMBFMain  | " & EG_R001, Output.ToString())
    End Sub

    <Fact>
    Public Sub EditingNeedsWriteRightsAndAddingCategoriesGroupLevel100()
        Dim buttons As String() = {"cmdAddZuweisung", "cmdDelZuweisung", "cmdAlleRaeume", "cmdAddAuswahl"}
        ' Without write rights all four buttons are disabled. Editing a temperature then leaves
        ' Save disabled too.
        LROOESecurityProvider.CurrentUser.Policy.AllowWrite = False
        SelectPlan(EG_R001)
        Assert.All(buttons, Sub(b) Assert.False(Find(Of Button)(b).Enabled))
        Edit(Find(Of DataGridView)("dgRaum"), 0, "colTemp", "18")
        Assert.False(Find(Of Button)("cmdSave").Enabled)

        LROOESecurityProvider.CurrentUser.Policy.AllowWrite = True
        ' At group level 101 only cmdAddAuswahl stays disabled; setting level 100 enables it.
        LROOESecurityProvider.CurrentUser.Policy.GroupLevel = 101
        SelectPlan(EG_R002)
        Assert.Equal({True, True, True, False}, buttons.Select(Function(b) Find(Of Button)(b).Enabled))
        LROOESecurityProvider.CurrentUser.Policy.GroupLevel = 100
        SelectPlan(EG_R001)
        Assert.True(Find(Of Button)("cmdAddAuswahl").Enabled)
    End Sub
End Class

''' <summary>
''' Starts the host with a data source name that does not match the one the plug-in expects.
''' </summary>
Public Class NoDataSourceTests
    Inherits HostTest

    Public Sub New()
        MyBase.New("DRARALIO_Test")
    End Sub

    <Fact>
    Public Sub OpenWithoutTheDataSourceSaysSo()
        Assert.True(Find(Of Label)("lblNoDataSource").Visible)
        Assert.False(Find(Of Label)("lblNotSelected").Visible)
        ' No data provider gets registered in that case.
        Assert.Empty(Host.PlugIn.PlugInManager.ElementsDataProviders)
    End Sub
End Class
