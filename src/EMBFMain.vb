' Lets the user assign rooms and air spaces selected in the drawing to an area category with a
' percentage, and shows each item's area, its derived energy area and a sum row. Load checks for
' the configured data source, builds both grids, fills the category combo, sets button rights and
' registers a data provider with the plug-in manager. Selection changes fill m_arrRKVIds, and
' LoadDgDaten then queries each id and binds dgRaum and dgSumme. Assign, delete and save write to
' t_em_energieflaechen through m_datasource, then reload the grid and republish through the
' provider. Report windows opened from the header are kept in m_ReportWindows, follow selection
' changes, are closed together with the dock form, and one report's data is reworked in
' UpdateReportDataset.
Imports ISH
Imports ISH.ISH2DEngine
Imports ISH.BLL
Imports ISH.ISH_Theming
Imports ISH.PlugInLib
Imports System.Drawing
Imports ISH.XMLStructure
Imports ISH.RKVView.CommonUIControls.Tools


''' <summary>
''' The attributes register the control under the same name that ProvidedName uses as the security
''' policy key.
''' </summary>
<ISH.PlugInLib.PlugInInfo("EnergieBeheizteFlaeche", True, "EnergieBeheizteFlaeche"), ISH.PlugInLib.SecurityInfo(New String() {"EnergieBeheizteFlaeche"})> Public Class EMBFMain
    Inherits AbstractPlugInUC
    ''' <summary>
    ''' Mirrors chkEigenschaften. Being Shared, one value is seen by every instance of this class.
    ''' </summary>
    Public Shared p_RefreshEigenschaften As Boolean = False
    ''' <summary>
    ''' Set only by CheckDataSource when the configured source exists. When it is Nothing, Load
    ''' skips every step that queries it.
    ''' </summary>
    Private m_datasource As ISHDataSource
    Private m_RKVIds As String
    ''' <summary>
    ''' Ids of the rooms and air spaces shown in dgRaum, rooms first and then air spaces. It stays
    ''' Nothing until the first selection, is emptied on document change and is refilled by
    ''' cmdAlleRaeume. CheckRights enables the write buttons only while it holds ids.
    ''' </summary>
    Private m_arrRKVIds As ArrayList
    Private m_LiegId As String
    ''' <summary>
    ''' The table bound to dgRaum. Save walks its Modified rows and cancel rejects its changes, so
    ''' it must have been accepted right after loading.
    ''' </summary>
    Private m_dt As DataTable
    ''' <summary>
    ''' Set in CheckRights. AllowWrite gates the write buttons and also gates save and cancel after
    ''' a cell edit.
    ''' </summary>
    Private m_SecPolicy As LROOESecurityPolicy
    ''' <summary>
    ''' Stays -1 when no current user exists at load time. This value is written into chuid on every
    ''' insert and update.
    ''' </summary>
    Private m_UID As Integer = -1
    Const FLDateFormat As String = "yyyy-MM-dd HH:mm:ss"

    ''' <summary>
    ''' ParentForm is assigned to a DockContent field, so the hosting form is expected to be a
    ''' DockContent. Its FormClosing is used to close the report windows.
    ''' </summary>
    Dim m_DockContentHandler As WeifenLuo.WinFormsUI.Docking.DockContent
    ''' <summary>
    ''' Set False while SelectedGraphElementsChanged rebuilds the list and grid, and back to True
    ''' afterwards.
    ''' </summary>
    Dim m_EnableEvents As Boolean = True

    ''' <summary>
    ''' Created anew on each load and stored in the manager's provider dictionary under its own
    ''' name. PublishAll is called after every write.
    ''' </summary>
    Private m_DataProvider As BeheizteFlaeche.BHFDataProvider

    Public Const ProvidedName As String = "EnergieBeheizteFlaeche"

    ''' <summary>
    ''' Open report windows keyed by their ID. Entries are added in cmdReport_Click, removed one at
    ''' a time in ReportFormClosing and cleared all at once in CloseAllReportWindows.
    ''' </summary>
    Private m_ReportWindows As Dictionary(Of System.Guid, BLL.LROOE.FReports) = New Dictionary(Of System.Guid, BLL.LROOE.FReports)

#Region "Initialisierung"
    ''' <summary>
    ''' The order matters. CheckRights runs before any selection exists, so m_arrRKVIds is Nothing
    ''' and every write button ends up disabled. The provider is registered only when a data source
    ''' exists. The header and help are set up even without a data source.
    ''' </summary>
    Private Sub EMBFMain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        m_DockContentHandler = ParentForm
        ' The lambda closes every report window when the hosting dock form closes, so report
        ' windows do not stay open after the plug-in is gone.
        AddHandler m_DockContentHandler.FormClosing, Sub() CloseAllReportWindows()

        InitializeControlState()
        ' Without a data source, the grids, combo, rights and provider are never set up, and only
        ' the "no data source" label shows.
        If CheckDataSource() = True Then
            LoadDgStruktur(dgRaum)
            LoadDgStruktur(dgSumme)
            LoadCombo()
            CheckRights()
            ' m_UID keeps -1 when no user is logged in.
            If Not LROOESecurityProvider.CurrentUser Is Nothing Then
                m_UID = LROOESecurityProvider.CurrentUser.ID
            End If
            RegisterProvider()
        End If

        'CommonPlugIn Header
        'Plugin Titel, Reportbutton ja/nein, Hilfebutton
        hlp.InitializeHelpNamespaceFromType(GetType(EMBFMain))
        LoadHeader()
    End Sub
    ''' <summary>
    ''' Looks up the data source named in the settings inside the active project. On success it
    ''' shows the "not selected" label and keeps the panel hidden until a selection arrives. It
    ''' returns False when there is no project or no such source.
    ''' </summary>
    Private Function CheckDataSource() As Boolean
        If Not XMLProject.ActiveProject Is Nothing Then
            If Not XMLProject.ActiveProject.GetDataSource(My.Settings.DataSource) Is Nothing Then
                lblNoDataSource.Visible = False
                lblNotSelected.Visible = True
                panFL.Visible = False
                m_datasource = XMLProject.ActiveProject.GetDataSource(My.Settings.DataSource)
                Return True
            End If
        End If
        lblNoDataSource.Visible = True
        lblNotSelected.Visible = False
        panFL.Visible = False
        Return False
    End Function
    ''' <summary>
    ''' Builds the policy from the floor ids of the rooms, then resets the buttons. Assign, delete
    ''' and "all rooms" are enabled only with write rights and at least one id in m_arrRKVIds. Save
    ''' and cancel are always disabled here; only a cell edit enables them again.
    ''' </summary>
    Private Sub CheckRights()
        '... which kind of rights does the user have?
        Dim ArrRoomIds As String() = Common.ObjectKeyProvider.GetFloorIds_FromROOMs_Arr
        ' A Nothing result is replaced by an empty array, so the policy call and the Length check
        ' below always get an array.
        If ArrRoomIds Is Nothing Then ArrRoomIds = New String() {}
        m_SecPolicy = LROOESecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedName, ArrRoomIds)

        cmdAddZuweisung.Enabled = False
        cmdDelZuweisung.Enabled = False
        cmdAlleRaeume.Enabled = False
        cmdAddAuswahl.Enabled = False
        cmdSave.Enabled = False
        cmdClose.Enabled = False
        If m_SecPolicy.AllowWrite AndAlso Not m_arrRKVIds Is Nothing AndAlso m_arrRKVIds.Count > 0 Then
            cmdAddZuweisung.Enabled = True
            cmdDelZuweisung.Enabled = True
            cmdAlleRaeume.Enabled = True
            ' Adding categories also needs a group level of at most 100; for example, 100 enables
            ' it and 101 does not.
            If m_SecPolicy.GroupLevel <= 100 Then
                cmdAddAuswahl.Enabled = True
            End If

        End If
        ' The first floor id is expected to have at least six characters, because its first six
        ' become m_LiegId.
        If ArrRoomIds.Length > 0 Then
            m_LiegId = ArrRoomIds(0).Substring(0, 6)
        End If
    End Sub
    ''' <summary>
    ''' Applies the visual settings once, with layout suspended, and sets the window icon from the
    ''' resource bitmap. It then calls the resize handler directly, so the labels are centered
    ''' before the first real resize happens.
    ''' </summary>
    Private Sub InitializeControlState()
        Me.SuspendLayout()
        ' Allgemeine Control-Einstellungen

        Me.BackColor = Color.White
        ' Eigenes Menü unterdrücken
        Me.ContainerFormMenu.Visible = False

        'Icon setzen
        Me.ContainerForm.Icon = System.Drawing.Icon.FromHandle(My.Resources.PlugInIcon.GetHicon)
        panFL.Dock = DockStyle.Fill

        Me.ResumeLayout(True)
        EMBFMain_Resize(Me, New EventArgs)
    End Sub
    Private Sub EMBFMain_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        ' Centers each label horizontally in panMain at half the height of panFL. For example,
        ' with a width of 800 and a label width of 200, the x value is 400 - 100 = 300. The Double
        ' result of / is converted implicitly to Integer.
        lblNoDataSource.Location = New Point(panMain.Width / 2 - lblNoDataSource.Width / 2, panFL.Height / 2)
        lblNotSelected.Location = New Point(panMain.Width / 2 - lblNotSelected.Width / 2, panFL.Height / 2)
    End Sub

    ''' <summary>
    ''' The header fills panTop and sends its help and report clicks to cmdHelp_Click and
    ''' cmdReport_Click.
    ''' </summary>
    Private Sub LoadHeader()
        ' Reportbutton & Hilfebutton hinzufügen

        Dim hdr As New PlugInLib.ucHeader
        panTop.Controls.Add(hdr)
        hdr.Title = "Energiebenutzte Flächen"
        hdr.EnableReports = True

        AddHandler hdr.HelpClicked, AddressOf cmdHelp_Click
        AddHandler hdr.ReportClicked, AddressOf cmdReport_Click

        hdr.Dock = DockStyle.Fill
    End Sub
#End Region
    ''' <summary>
    ''' Any provider already registered under the same name is replaced rather than added again.
    ''' This keeps only this instance in the dictionary and avoids a duplicate-key error from Add.
    ''' </summary>
    Private Sub RegisterProvider()
        m_DataProvider = New BeheizteFlaeche.BHFDataProvider(Me.PlugInManager, XMLProject.ActiveProject.GetDataSource(My.Settings.DataSource))

        If PlugInManager.ElementsDataProviders.ContainsKey(m_DataProvider.Name) Then
            PlugInManager.ElementsDataProviders(m_DataProvider.Name) = m_DataProvider
        Else
            PlugInManager.ElementsDataProviders.Add(m_DataProvider.Name, m_DataProvider)
        End If
    End Sub

#Region "Events form class"
    ''' <summary>
    ''' Clears and rebuilds the columns. Their names are what the other handlers look up: colPrz,
    ''' colRKVID, colFlaeche and colEnergieFlaeche. Any exception is swallowed, which can leave the
    ''' grid partly built.
    ''' </summary>
    Private Sub LoadDgStruktur(ByVal dgv As DataGridView)

        Try
            'zunächst alle Spalten löschen
            dgv.Columns.Clear()
            Dim col3 As ISH_LinkColumn
            ' Only dgRaum gets a link column for the id, and clicking it zooms to the element in
            ' CellContentClick. dgSumme holds the "SUMME:" label there, as read-only text.
            If dgv.Name = "dgRaum" Then
                col3 = New ISH_LinkColumn
                col3.Width = 150

                col3.Name = "colRKVID"
                col3.HeaderText = "RKVID"
                col3.DataPropertyName = "rkv_id"
                col3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                dgv.Columns.Add(col3)
            Else 'dgSumme
                AddTextboxColumnToDG(dgv, "colRKVID", "RKVID", "rkv_id", 50, 150, , True, True)
            End If


            ' Arguments are max input length, width, auto-size, read-only and visible. Only
            ' percent, temperature and remark are editable, and "Zuweisung von" is hidden.
            AddTextboxColumnToDG(dgv, "colTuersnr", "Tuersnr", "tuersnr", 50, 80, , True, True)
            AddTextboxColumnToDG(dgv, "colPrz", "Prozent", "percent", 50, 80, , False, True)
            AddTextboxColumnToDG(dgv, "colFlaeche", "Fläche [m2]", "flaeche", 250, 100, , True, True)
            AddTextboxColumnToDG(dgv, "colEnergieFlaeche", "Fläche [m2]", "energieflaeche", 250, 130, , True, True)
            AddTextboxColumnToDG(dgv, "colUID", "Zuweisung von", "ZuweisungVon", 255, 200, , True, False)
            AddTextboxColumnToDG(dgv, "colDate", "Zuweisung am", "ZuweisungAm", 255, 120, , True, True)
            AddTextboxColumnToDG(dgv, "colTemp", "Temperatur °C", "Temperatur", 250, 40, , False, True)
            AddTextboxColumnToDG(dgv, "colAnmerkung", "Anmerkung", "anmerkung", 250, 80, , False, True)

            ' Width is locked only for the columns listed; colEnergieFlaeche and colTemp are not
            ' set here.
            dgv.Columns("colRKVID").Resizable = DataGridViewTriState.[False]
            dgv.Columns("colTuersnr").Resizable = DataGridViewTriState.[False]
            dgv.Columns("colPrz").Resizable = DataGridViewTriState.[False]
            dgv.Columns("colFlaeche").Resizable = DataGridViewTriState.[False]
            dgv.Columns("colFlaeche").Resizable = DataGridViewTriState.[False]
            dgv.Columns("colUID").Resizable = DataGridViewTriState.[False]
            dgv.Columns("colDate").Resizable = DataGridViewTriState.[False]
            dgv.Columns("colAnmerkung").Resizable = DataGridViewTriState.[False]

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds one row per selected id. It queries the stored assignment for that id in the category
    ''' named in the combo, and copies the first result row. Without an assignment it falls back to
    ''' the room area, then to the air-space area. It binds the result to dgRaum, puts a one-row
    ''' total into dgSumme and accepts changes, so that later edits are the only Modified rows.
    ''' </summary>
    Private Sub LoadDgDaten()
        Try
            Dim FlaecheSumme As Double = 0
            Dim beheizteFlaecheSumme As Double = 0
            ' The columns have no type set, so they default to String. The sums are therefore
            ' taken from the query values, not from this table.
            Dim dt As New DataTable
            dt.Columns.Add("rkv_id")
            dt.Columns.Add("tuersnr")
            dt.Columns.Add("percent")
            dt.Columns.Add("temperatur")
            dt.Columns.Add("anmerkung")
            dt.Columns.Add("flaeche")
            dt.Columns.Add("energieflaeche")
            dt.Columns.Add("ZuweisungVon")
            dt.Columns.Add("ZuweisungAm")

            If Not m_arrRKVIds Is Nothing AndAlso m_arrRKVIds.Count > 0 Then ' Ausgewählte Fläche
                For Each strRKV_ID As String In m_arrRKVIds
                    Dim dr As DataRow = dt.NewRow()
                    ' DataTable column lookup ignores case when no exact match exists, so "RKV_ID"
                    ' writes the "rkv_id" column.
                    dr("RKV_ID") = strRKV_ID
                    Dim strsql As String = ""

                    ' The energy area is the area times percent/100; for example, 40 m² at 75
                    ' percent gives 30 m².
                    strsql = "select embf.*,[name] as username ,qrr_raum.flaeche, qrr_raum.flaeche * [percent]/100 as EnergieFlaeche,qrr_raum.tuersnr " & vbNewLine
                    strsql = strsql & " from t_em_energieFlaechen embf " & _
                    " left join t_em_energieflaechen_bereiche embfb on embf.bereichsid=embfb.autoid" & vbNewLine & _
                    " left join ixuser on embf.chuid = ixuser.id " & _
                    "inner join qrr_raum on qrr_raum.rkv_id = embf.rkv_id " & vbNewLine
                    ' Rows are filtered by the category's display text from the joined categories
                    ' table, not by its id. SqlText doubles the quotes in both values.
                    strsql = strsql & " where embf.rkv_id='" & SqlText(strRKV_ID) & "' and bereich='" & SqlText(cbAuswahl.Text) & "'"

                    ' For these two categories a UNION adds matches from air spaces of the same
                    ' category, so selected air spaces show their values as well as rooms.
                    If cbAuswahl.Text = "Beheizte Fläche" Then
                        ' This matches air spaces for the same id and category. The literal
                        ' 'Luftraum' sits in the door-number position, and the columns of a UNION
                        ' are matched by position.
                        strsql = strsql & "union select embf.*,[name] as username ,qrr_luftraum.flaeche, convert(float,qrr_luftraum.flaeche) * [percent]/100 as EnergieFlaeche,'Luftraum' " & vbNewLine
                        strsql = strsql & " from t_em_energieFlaechen embf " & _
                         " left join t_em_energieflaechen_bereiche embfb on embf.bereichsid=embfb.autoid" & vbNewLine & _
                         " left join ixuser on embf.chuid = ixuser.id " & _
                         "inner join qrr_luftraum on qrr_luftraum.rkv_id = embf.rkv_id " & vbNewLine
                        strsql = strsql & " where embf.rkv_id='" & SqlText(strRKV_ID) & "' and bereich='" & SqlText(cbAuswahl.Text) & "'"
                    ElseIf cbAuswahl.Text = "Gekühlte Fläche" Then
                        strsql = strsql & "union select embf.*,[name] as username ,qrr_luftraum.flaeche, convert(float,qrr_luftraum.flaeche) * [percent]/100 as EnergieFlaeche,'Luftraum' " & vbNewLine
                        strsql = strsql & " from t_em_energieFlaechen embf " & _
                      " left join t_em_energieflaechen_bereiche embfb on embf.bereichsid=embfb.autoid" & vbNewLine & _
                      " left join ixuser on embf.chuid = ixuser.id " & _
                      "inner join qrr_luftraum on qrr_luftraum.rkv_id = embf.rkv_id " & vbNewLine
                        strsql = strsql & " where embf.rkv_id='" & SqlText(strRKV_ID) & "' and bereich='" & SqlText(cbAuswahl.Text) & "'"
                    End If


                    ' Only the first returned row is used. No ORDER BY is given, so when a room
                    ' and an air space both match, the row the database returns first wins.
                    Dim dtable As DataTable = m_datasource.RunQuery(strsql)

                    If dtable.Rows.Count > 0 Then
                        dr("percent") = dtable.Rows(0).Item("percent")
                        dr("tuersnr") = dtable.Rows(0).Item("tuersnr")
                        dr("temperatur") = dtable.Rows(0).Item("temperatur")
                        dr("anmerkung") = dtable.Rows(0).Item("anmerkung")
                        dr("flaeche") = dtable.Rows(0).Item("flaeche")
                        dr("EnergieFlaeche") = dtable.Rows(0).Item("EnergieFlaeche")
                        dr("zuweisungVon") = dtable.Rows(0).Item("username")
                        ' The date is shown as day.month.year without zero padding; for example,
                        ' day 5 and month 3 give "5.3." followed by the year.
                        Dim udat As DateTime = dtable.Rows(0).Item("chdat")
                        dr("zuweisungAm") = udat.Day & "." & udat.Month & "." & udat.Year
                        ' Only ids with a stored assignment add to both sums; fallback rows add
                        ' nothing.
                        FlaecheSumme += dtable.Rows(0).Item("flaeche")
                        beheizteFlaecheSumme += dtable.Rows(0).Item("EnergieFlaeche")

                    Else
                        ' No assignment in this category: the row shows only the room's door
                        ' number and area, and percent and energy area stay empty.
                        strsql = "select qrr_raum.tuersnr,flaeche from qrr_raum where rkv_id='" & SqlText(strRKV_ID) & "'"
                        Dim dtb As DataTable = m_datasource.RunQuery(strsql)
                        If dtb.Rows.Count > 0 Then
                            dr("tuersnr") = dtb.Rows(0).Item("tuersnr")
                            dr("flaeche") = dtb.Rows(0).Item("flaeche")
                        Else
                            ' The id is not a room, so the air-space area is shown with "Luftraum"
                            ' as its door number. If neither query matches, the row holds just the
                            ' id.
                            strsql = "select 'Luftraum' as tuersnr,flaeche from qrr_luftraum where rkv_id='" & SqlText(strRKV_ID) & "'"
                            Dim dtlubfl As DataTable = m_datasource.RunQuery(strsql)
                            If dtlubfl.Rows.Count > 0 Then
                                dr("tuersnr") = dtlubfl.Rows(0).Item("tuersnr")
                                dr("flaeche") = dtlubfl.Rows(0).Item("flaeche")
                            End If
                        End If
                    End If

                    dt.Rows.Add(dr)
                Next

                ' Replacing m_dt drops any unsaved edits of the previous table.
                m_dt = dt
                DataGridViewServiceProvider.Fill(Me.dgRaum, dt)
                ' The sum table has a single row labeled "SUMME:" and hidden headers, so it reads
                ' as a footer under dgRaum.
                Dim dts As New DataTable
                dts.Columns.Add("rkv_id")
                dts.Columns.Add("percent")
                dts.Columns.Add("Temperatur")
                dts.Columns.Add("anmerkung")
                dts.Columns.Add("flaeche")
                dts.Columns.Add("energieflaeche")
                dts.Columns.Add("ZuweisungVon")
                dts.Columns.Add("ZuweisungAm")
                Dim drs As DataRow = dts.NewRow()
                drs("RKV_ID") = "SUMME:"
                drs("flaeche") = FlaecheSumme
                drs("energieflaeche") = beheizteFlaecheSumme
                dts.Rows.Add(drs)
                dgSumme.DataSource = dts
                dgSumme.ColumnHeadersVisible = False
                dgSumme.ReadOnly = True
                ' Freshly loaded data has no edits, so save and cancel are switched off.
                cmdSave.Enabled = False
                cmdClose.Enabled = False
                m_dt.AcceptChanges()
            Else
                m_dt = dt
                DataGridViewServiceProvider.Fill(Me.dgRaum, dt)
                dgSumme.DataSource = dt
                m_dt.AcceptChanges()
            End If

        Catch ex As Exception
            ' A failure inside the loop shows the message before the new table is bound, so dgRaum
            ' keeps its previous rows.
            MsgBox("Fehler beim Befüllen des Datatables " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' The categories are sorted by name. ValueMember and DisplayMember are set before DataSource,
    ''' so SelectedValue yields autoid, which the writes use, and Text yields the name, which
    ''' LoadDgDaten filters on. This runs again after a category is added.
    ''' </summary>
    Private Sub LoadCombo()
        Try
            Dim strsql As String = "select * from t_em_energieflaechen_Bereiche order by Bereich"
            Dim dt As DataTable = m_datasource.RunQuery(strsql)
            cbAuswahl.ValueMember = "autoid"
            cbAuswahl.DisplayMember = "Bereich"
            cbAuswahl.DataSource = dt
        Catch ex As Exception
            MsgBox("Fehler beim Befüllen der Combo." & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Any edit enables save and cancel, but only for users with write rights.
    ''' </summary>
    Private Sub dgRaum_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRaum.CellValueChanged
        cmdSave.Enabled = m_SecPolicy.AllowWrite
        cmdClose.Enabled = m_SecPolicy.AllowWrite
    End Sub
    ''' <summary>
    ''' Percent must be numeric and from 0 to 100, or empty. AndAlso binds tighter than OrElse, so
    ''' "50" and "" pass, while "120" and "abc" fail. Setting Cancel keeps the focus in the cell.
    ''' </summary>
    Private Sub dgRaum_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgRaum.CellValidating
        Try
            If dgRaum.Columns(e.ColumnIndex).Name = "colPrz" Then
                If IsNumeric(e.FormattedValue) AndAlso e.FormattedValue >= 0 AndAlso e.FormattedValue <= 100 OrElse e.FormattedValue = String.Empty Then
                    e.Cancel = False
                Else
                    MsgBox("Kein gültiger Wert (zw. 0 und 100)!", MsgBoxStyle.Information)
                    ' The cell gets back its stored value, so the box comes once.
                    dgRaum.CancelEdit()
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only link clicks in real rows and columns count, so a header click with index -1 is ignored.
    ''' The handler scans every graph object of the current document and zooms to and selects the
    ''' first one whose RKVId equals the clicked value.
    ''' </summary>
    Private Sub dgRaum_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRaum.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                If dgRaum.Columns(e.ColumnIndex).Name = "colRKVID" Then
                    For Each objGraph As ISHGraphObjects.ISHGBase In XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects
                        If Not objGraph Is Nothing AndAlso objGraph.RKVId = dgRaum.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Then
                            Me.PlugInManager.ZoomOnElement(objGraph)
                            objGraph.SelectMe(False)
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows both area columns of the sum row with two decimals in the current culture; for
    ''' example, 12.3 shows as 12.30.
    ''' </summary>
    Private Sub dgSumme_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgSumme.CellFormatting
        Try
            If dgSumme.Columns(e.ColumnIndex).Name = "colEnergieFlaeche" OrElse dgSumme.Columns(e.ColumnIndex).Name = "colFlaeche" Then
                e.Value = FormatNumber(e.Value, 2)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds only the columns of dgRaum, then reloads the rows for the new category.
    ''' </summary>
    Private Sub cbAuswahl_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cbAuswahl.SelectedIndexChanged
        LoadDgStruktur(dgRaum)
        LoadDgDaten()
    End Sub
    ''' <summary>
    ''' When chkZoom is checked, the list is emptied, so CheckRights disables the write buttons and
    ''' LoadDgDaten shows an empty grid. Provider data is republished for the new document either
    ''' way, and errors are swallowed.
    ''' </summary>
    Public Overrides Sub XMLDocChanged(CurrXMLDoc As XMLDocument.XMLDoc)
        ' Beim Laden des Dokumentes wird das Event gefeuert
        Try
            If chkZoom.Checked Then
                'neue Zoom berücksichtigen
                If Not m_arrRKVIds Is Nothing Then m_arrRKVIds.Clear()
                CheckRights()
                LoadDgDaten()
            End If

            m_DataProvider.PublishAll(XMLDocument.XMLDoc.CurrentXMLDoc)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Acts on the selection only while chkZoom is checked. It gathers selected rooms (Areas) and
    ''' air spaces (Air), rebuilds m_arrRKVIds in that order, re-evaluates rights and reloads. Open
    ''' report windows follow the selection even when chkZoom is unchecked.
    ''' </summary>
    Public Overrides Sub SelectedGraphElementsChanged(Elements As ISH.ISHCollections.ISHHashArrayList)
        ' Selektierte Elemente wurden verändert
        Try
            If chkZoom.Checked Then
                Dim arr_Raeume As ArrayList = BLL.Common.ObjectKeyProvider.GetFromSelectionByGewerkId(BLL.Common.ObjectKeyProvider.GewerkIds.Areas)
                Dim arr_Luftraum As ArrayList = BLL.Common.ObjectKeyProvider.GetFromSelectionByGewerkId(BLL.Common.ObjectKeyProvider.GewerkIds.Air)

                m_arrRKVIds = Nothing

                m_EnableEvents = False
                ' AndAlso binds tighter than OrElse: the test is "rooms non-empty" or "air spaces
                ' non-empty".
                If Not arr_Raeume Is Nothing AndAlso arr_Raeume.Count > 0 OrElse (Not arr_Luftraum Is Nothing AndAlso arr_Luftraum.Count > 0) Then
                    lblNotSelected.Visible = False
                    panFL.Visible = True

                    ' These collect quoted ids separated by commas, and the first 14 characters of
                    ' each id longer than 14.
                    Dim strRaume As String = ""
                    Dim strGBST As String = ""

                    m_arrRKVIds = New ArrayList

                    For Each iBau As ISHGraphObjects.ISHGBase In arr_Raeume
                        Dim RKV_ID As String = iBau.RKVId
                        strRaume &= "'" & RKV_ID & "'" & ","
                        If RKV_ID.Length > 14 Then strGBST &= RKV_ID.Substring(0, 14) & ","
                        m_arrRKVIds.Add(iBau.RKVId)
                    Next
                    strRaume = strRaume.TrimEnd(",")
                    strGBST = strGBST.TrimEnd(",")
                    For Each iBau As ISHGraphObjects.ISHGBase In arr_Luftraum
                        Dim RKV_ID As String = iBau.RKVId
                        strRaume &= "'" & RKV_ID & "'" & ","
                        If RKV_ID.Length > 14 Then strGBST &= RKV_ID.Substring(0, 14) & ","
                        m_arrRKVIds.Add(iBau.RKVId)
                    Next
                    strRaume = strRaume.TrimEnd(",")
                    strGBST = strGBST.TrimEnd(",")

                    If m_arrRKVIds.Count > 0 Then 'Räume selektiert
                        CheckRights()
                    End If
                    LoadDgDaten()
                Else
                    panFL.Visible = False
                    lblNotSelected.Visible = True
                    m_RKVIds = String.Empty
                End If
                m_EnableEvents = True
            End If
            UpdateReportWindows()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' For each shown id, an existence check picks insert or update for the selected category. The
    ''' spinner's percent, m_UID and the server time from getdate() are written. Rows written before
    ''' a failure stay written, and afterwards the grid is reloaded and the provider republished.
    ''' </summary>
    Private Sub cmdAddZuweisung_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddZuweisung.Click
        Try
            Dim sqlone As String = ""

            For Each strRaumID As String In m_arrRKVIds

                If m_datasource.RunQuery("select rkv_id from t_em_energieflaechen where rkv_id='" & SqlText(strRaumID) & "' and bereichsid='" & cbAuswahl.SelectedValue & "'").Rows.Count = 0 Then
                    sqlone = "insert into t_em_energieflaechen(rkv_id,Bereichsid,[percent],chuid,chdat) values" & vbNewLine
                    sqlone = sqlone & "('" & SqlText(strRaumID) & "','" & cbAuswahl.SelectedValue & "','" & NumericUpDown1.Value & "'," & m_UID & ",getdate())"
                Else
                    sqlone = "update t_em_energieflaechen set [percent]=" & NumericUpDown1.Value & ", chuid=" & m_UID & ", chdat=getdate() " & _
                    " where rkv_id='" & SqlText(strRaumID) & "' and bereichsid='" & cbAuswahl.SelectedValue & "'"
                End If
                m_datasource.ExcecuteNonQuery(sqlone)

            Next

            LoadDgDaten()
            m_DataProvider.PublishAll(XMLDocument.XMLDoc.CurrentXMLDoc)

        Catch ex As Exception
            MsgBox("Fehler beim Zuweisen!", MsgBoxStyle.Critical, "Zuweisen...")
        End Try
    End Sub
    ''' <summary>
    ''' After confirmation, each shown id loses its assignment in the currently selected category
    ''' only. On failure the data source connection is closed.
    ''' </summary>
    Private Sub cmdDelZuweisung_Click(sender As System.Object, e As System.EventArgs) Handles cmdDelZuweisung.Click
        Try
            If MsgBox("Alle Zuweisungen der ausgewählten Räume werden gelöscht." & vbLf & "Wollen Sie das wirklich durchführen?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim sqlone As String
                For Each strRKVId As String In m_arrRKVIds

                    sqlone = "delete from t_em_energieflaechen where rkv_id='" & SqlText(strRKVId) & "' and bereichsid=" & cbAuswahl.SelectedValue
                    m_datasource.ExcecuteNonQuery(sqlone)

                Next
                LoadDgDaten()
                m_DataProvider.PublishAll(XMLDocument.XMLDoc.CurrentXMLDoc)
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Löschen der Zuweisung!", MsgBoxStyle.Critical, "Zuweisung löschen...")
            m_datasource.CloseConnection()
        End Try

    End Sub
    ''' <summary>
    ''' Only rows the user edited are written. A row that came from the room or air-space fallback
    ''' has no stored entry, so editing it creates one. The final reload replaces m_dt anyway;
    ''' AcceptChanges runs before it.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As System.EventArgs) Handles cmdSave.Click

        Try
            ' The grid's open row edit is ended first, so that row counts as Modified too.
            dgRaum.BindingContext(m_dt).EndCurrentEdit()
            For Each dzRow As DataRow In m_dt.Rows
                If dzRow.RowState = DataRowState.Modified Then
                    Dim sqlone As String = ""
                    ' A row with no stored entry for this category gets inserted, an existing entry
                    ' updated; both take percent, remark and temperature from the grid.
                    If m_datasource.RunQuery("select rkv_id from t_em_energieflaechen where rkv_id='" & SqlText(dzRow("rkv_id")) & "' and bereichsid='" & cbAuswahl.SelectedValue & "'").Rows.Count = 0 Then
                        sqlone = "insert into t_em_energieflaechen(rkv_id,Bereichsid,[percent],anmerkung,temperatur,chuid,chdat) values" & vbNewLine
                        sqlone = sqlone & "('" & SqlText(dzRow("rkv_id")) & "','" & cbAuswahl.SelectedValue & "','" & SqlText(dzRow("percent")) & "','" & SqlText(dzRow("anmerkung")) & "','" & SqlText(dzRow("temperatur")) & "'," & m_UID & ",getdate())"
                    Else
                        sqlone = "update t_em_energieflaechen set [percent]='" & SqlText(dzRow("percent")) & "',anmerkung='" & SqlText(dzRow("anmerkung")) & "',temperatur='" & SqlText(dzRow("temperatur")) & "', chuid=" & m_UID & ",chdat=getdate()" & _
                        " where rkv_id='" & SqlText(dzRow("rkv_id")) & "' and bereichsid='" & cbAuswahl.SelectedValue & "'"
                    End If
                    m_datasource.ExcecuteNonQuery(sqlone)
                End If
            Next
            cmdSave.Enabled = False
            cmdClose.Enabled = False
            m_dt.AcceptChanges()
            LoadDgDaten()
            m_DataProvider.PublishAll(XMLDocument.XMLDoc.CurrentXMLDoc)
        Catch ex As Exception
            MsgBox("Fehler beim Speichern!", MsgBoxStyle.Critical, "Speichern...")
        End Try
    End Sub
    ''' <summary>
    ''' RejectChanges returns edited rows to the values accepted at load, and the bound grid shows
    ''' them again.
    ''' </summary>
    Private Sub cmdClose_Click(sender As Object, e As System.EventArgs) Handles cmdClose.Click
        Try
            m_dt.RejectChanges()
            cmdSave.Enabled = False
            cmdClose.Enabled = False
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This button is enabled only by CheckRights when the list already holds ids, so the list
    ''' exists here. It is refilled with every room and air space of the current document, and then
    ''' the grid is reloaded.
    ''' </summary>
    Private Sub cmdAlleRaeume_Click(sender As System.Object, e As System.EventArgs) Handles cmdAlleRaeume.Click
        Try
            m_arrRKVIds.Clear()

            For Each ibau As ISHGraphObjects.ISHGBase In XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects
                If ibau.GewerkID = BLL.Common.ObjectKeyProvider.GewerkIds.Areas Or ibau.GewerkID = BLL.Common.ObjectKeyProvider.GewerkIds.Air Then
                    m_arrRKVIds.Add(ibau.RKVId)
                End If
            Next

            LoadDgDaten()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Opens the category dialog modally and reloads the combo afterwards, whatever the dialog's
    ''' result.
    ''' </summary>
    Private Sub cmdAddAuswahl_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddAuswahl.Click
        Try
            Dim frm As New FAddBereich(m_datasource)
            frm.StartPosition = FormStartPosition.CenterParent
            frm.ShowDialog()
            LoadCombo()
        Catch ex As Exception
            MsgBox("Fehler beim Öffnen des Fensterns. " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub
    ''' <summary>
    ''' Shared helper that adds one text column. An empty FormatStyle keeps the cell style's default
    ''' format.
    ''' </summary>
    Public Shared Sub AddTextboxColumnToDG(ByVal dg As DataGridView, ByVal Spaltenname As String, ByVal Headertext As String, ByVal Datenfeldname As String, ByVal maxlenght As Integer, ByVal Spaltenbreite As Integer, Optional ByVal auffuellen As DataGridViewAutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None, Optional ByVal onlyread As Boolean = False, Optional ByVal Visible As Boolean = True, Optional ByVal FormatStyle As String = "", Optional ByVal Ausrichtung As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)

        'Erstellen und befüllen der TextBox-SPalte
        Dim SpCool As New DataGridViewTextBoxColumn
        With SpCool
            .MaxInputLength = maxlenght
            .Width = Spaltenbreite
            .Name = Spaltenname
            .HeaderText = Headertext
            .DataPropertyName = Datenfeldname
            .AutoSizeMode = auffuellen
            .ReadOnly = onlyread
            .Visible = Visible
            If FormatStyle <> String.Empty Then .DefaultCellStyle.Format = FormatStyle
            .DefaultCellStyle.Alignment = Ausrichtung
            dg.Columns.Add(SpCool)
        End With
    End Sub

    ''' <summary>
    ''' Copies the checkbox state into the shared flag, and republishes provider data only when the
    ''' box is switched on.
    ''' </summary>
    Private Sub chkEigenschaften_CheckedChanged(sender As Object, e As EventArgs) Handles chkEigenschaften.CheckedChanged
        p_RefreshEigenschaften = chkEigenschaften.Checked
        If chkEigenschaften.Checked Then
            If Not m_DataProvider Is Nothing Then
                m_DataProvider.PublishAll(XMLDocument.XMLDoc.CurrentXMLDoc)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Convert.ToString turns Nothing and DBNull into an empty string. Doubling quotes keeps the
    ''' value inside a SQL string literal; for example, it's becomes it''s.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

#End Region

    ''' <summary>
    ''' Takes the selected ids as an SQL IN string and the floor ids as an array. The six characters
    ''' after the first character of the IN string become the property prefix. It opens an MDI-child
    ''' report, wires its window events into this class, stores it in m_ReportWindows and shows it.
    ''' A too-short string throws and is swallowed.
    ''' </summary>
    Private Sub cmdReport_Click(sender As Object, e As EventArgs)
        Try
            Dim RKVIds As String = BLL.Common.ObjectKeyProvider.GetRKVIds_FromCurrentSel_SQLIn("NETTOFLAECHE")
            Dim arrRoomIds As String() = Common.ObjectKeyProvider.GetFloorIds_FromROOMs_SQLIn.Split(",")
            Dim strLiegId As String = RKVIds.Substring(1, 6)


            If strLiegId <> String.Empty Then
                'für alle Geschossen der Liegenschaft werden Bestände gesucht
                'also alle RAum-Ids aus Liegenschaft holen und in Array packen
                'außerdem alle RAum-Ids einer Fläche als KommaSeparierter String (Selektion)

                Dim rptfolder As String = PlugInLib.PlugInManager.ReportsPath

                Dim FRep As New BLL.LROOE.FReports(rptfolder, "ENERGIEFLAECHEN", arrRoomIds, m_datasource.Connection, RKVIds, LROOESecurityProvider.CurrentUser.Name, BLL.LROOE.ReportWindowStyle.MdiChild, BLL.LROOE.EnumReportAusgabe.PreviewAndPrint)
                FRep.Filter = BLL.LROOE.FReports.FilterScope.Liegenschaft

                AddHandler FRep.FormClosing, AddressOf ReportFormClosing
                AddHandler FRep.ArrangeReportWindows, AddressOf ArrangeReportWindows
                AddHandler FRep.MinimizeReportWindows, AddressOf MinimizeWindows
                AddHandler FRep.RestoreReportWindows, AddressOf RestoreWindows

                AddHandler FRep.UpdateReportDataSetEvent, AddressOf UpdateReportDataset
                ' Appending "%" lets SQL LIKE match every id that starts with the six-character
                ' prefix.
                FRep.SQLParameters.Add("@rkvid", strLiegId & "%")
                'Reportwindows in dict aufnehmen
                m_ReportWindows.Add(FRep.ID, FRep)
                FRep.StartPosition = FormStartPosition.CenterScreen
                FRep.Show()

            Else
                MsgBox("Bitte laden Sie zurerst einen Plan!", MsgBoxStyle.Information, "Information...")

            End If
        Catch ex As Exception

        End Try
    End Sub

#Region "Report Notifications"
    ''' <summary>
    ''' Removes the closing report from the dictionary unless its Tag is "IGNORE".
    ''' CloseAllReportWindows sets that tag because it is enumerating the dictionary, and removing
    ''' entries during the loop would break the enumeration.
    ''' </summary>
    Private Sub ReportFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        'Window aus dict des plugins entfernen
        Try
            Dim rFrm As BLL.LROOE.FReports = sender
            Dim ReportWindowID As Guid = rFrm.ID
            If m_ReportWindows.ContainsKey(ReportWindowID) AndAlso rFrm.Tag <> "IGNORE" Then m_ReportWindows.Remove(ReportWindowID)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Each window is tagged, closed and disposed, and the dictionary is cleared once after the
    ''' loop.
    ''' </summary>
    Private Sub CloseAllReportWindows()
        'Closing all Reportwindows for the case, that plugin will be closed
        Try
            For Each rFrm As BLL.LROOE.FReports In m_ReportWindows.Values
                rFrm.Tag = "IGNORE"
                rFrm.Close()
                rFrm.Dispose()
            Next
            m_ReportWindows.Clear()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Pushes the current selection ids and floor ids into every open report. This method has no
    ''' error handling of its own; its caller in this file wraps it.
    ''' </summary>
    Private Sub UpdateReportWindows()
        'In case of changed selection in the graphic, all open report windows selection will be updated
        Dim ArrRoomIds As String() = Common.ObjectKeyProvider.GetFloorIds_FromROOMs_SQLIn.Split(",")
        Dim RKVIds As String = BLL.Common.ObjectKeyProvider.GetRKVIds_FromCurrentSel_SQLIn("NETTOFLAECHE")
        For Each rFrm As BLL.LROOE.FReports In m_ReportWindows.Values
            rFrm.SelectedObjects = RKVIds
            rFrm.ObjectList = ArrRoomIds
        Next
    End Sub

    ''' <summary>
    ''' Tiles all report windows side by side on the screen of the sending window, at full working
    ''' height. For example, a working width of 1920 with three windows gives widths of 640 at x =
    ''' 0, 640 and 1280.
    ''' </summary>
    Private Sub ArrangeReportWindows(ByVal sender As Object, ByVal e As EventArgs)
        'Alle Reportfenster werden sichtbar angeordnet
        Dim scrn As Screen = Screen.FromHandle(DirectCast(sender, BLL.LROOE.FReports).Handle)
        Dim xPos As Integer = CInt(scrn.WorkingArea.Width / m_ReportWindows.Count)
        Dim cnt As Integer = 0
        For Each rFrm As Form In m_ReportWindows.Values
            rFrm.WindowState = FormWindowState.Normal
            rFrm.Location = New Point(xPos * cnt, 0)
            rFrm.Size = New Size(xPos, scrn.WorkingArea.Height)
            cnt += 1
        Next
    End Sub

    Private Sub MinimizeWindows(ByVal sender As Object, ByVal e As EventArgs)
        For Each rFrm As Form In m_ReportWindows.Values
            rFrm.WindowState = FormWindowState.Minimized
        Next
    End Sub
    Private Sub RestoreWindows(ByVal sender As Object, ByVal e As EventArgs)
        For Each rFrm As Form In m_ReportWindows.Values
            rFrm.WindowState = FormWindowState.Normal
        Next
    End Sub

    ''' <summary>
    ''' Changes only the report "Aufstellung beh. Flächen" and works on a copy of its data. Per row,
    ''' it computes the energy area, the area-weighted room height and the heated gross floor area
    ''' from three queries. A second pass forms weighted averages over all rows, and a totals row is
    ''' appended. Any exception appends a single error row instead.
    ''' </summary>
    Private Sub UpdateReportDataset(ByVal sender As Object, ByVal e As BLL.LROOE.UpdateReportDataSetEventArgs)
        Try
            If e.ReportName = "Aufstellung beh. Flächen" Then
                e.UpdatedData = e.Data.Copy

                Dim totmiGf As Double = 0
                Dim totalGf As Double = 0
                Dim totFlBeh As Double = 0
                Dim totBgfBeh As Double = 0
                Dim totDiRHbeh As Double = 0

                Dim RkvIds As String = ""
                For Each drGEC As DataRow In e.UpdatedData.Rows
                    Dim mySQL As String = ""
                    ' Dots are replaced by commas because the implicit string-to-Double
                    ' conversions here follow the current culture, which this code expects to use
                    ' a comma as the decimal separator.
                    drGEC("geschossflaeche") = drGEC("geschossflaeche").ToString.Replace(".", ",")
                    totalGf += drGEC("geschossflaeche")
                    drGEC("mittlere_geschosshoehe") = drGEC("mittlere_geschosshoehe").ToString.Replace(".", ",")
                    mySQL &= vbTab & "select " & vbNewLine
                    ' Uses the room area when it is non-empty, otherwise the converted air-space
                    ' area, times percent/100. The sum covers every assignment with category id 1
                    ' whose id starts with this row's id.
                    mySQL &= vbTab & "sum(case when LEN(qrr_raum.flaeche) > 0 then qrr_raum.flaeche * [percent]/100 " & vbNewLine
                    mySQL &= vbTab & "else convert(float,QRR_LUFTRAUM.flaeche) * [percent]/100 end) as EnergieFlaeche" & vbNewLine
                    mySQL &= vbTab & "from t_em_energieFlaechen embf " & _
                             " left join t_em_energieflaechen_bereiche embfb on embf.bereichsid=embfb.autoid" & vbNewLine & _
                             vbTab & "left join qrr_raum on qrr_raum.rkv_id = embf.rkv_id" & vbNewLine
                    mySQL &= vbTab & "left join QRR_LUFTRAUM on QRR_LUFTRAUM.RKV_ID = embf.RKV_ID" & vbNewLine
                    mySQL &= " where embf.rkv_id like '" & SqlText(drGEC("rkv_id")) & "%'" & vbNewLine
                    mySQL &= "and bereichsid=1"
                    Dim drseb As DataRow = m_datasource.GetFirstRow(mySQL)
                    If Not IsDBNull(drseb("energieflaeche")) Then
                        drGEC("behFlaeche") = drseb("Energieflaeche")
                        totFlBeh += drseb("Energieflaeche").ToString.Replace(".", ",")
                        RkvIds &= drGEC("rkv_id") & ";" & drseb("Energieflaeche") & vbNewLine

                    Else
                        drGEC("behFlaeche") = 0
                    End If

                    'RHs holen
                    mySQL = vbTab & "select " & vbNewLine
                    ' The average height is weighted by area, over rooms with a numeric height
                    ' only; for example, 20 m² at 3 and 30 m² at 2.5 give (60 + 75) / 50 = 2.7.
                    mySQL &= vbTab & "sum(qrr_raum.flaeche * convert(float,qrr_raum.hoehe))  as kubatur,SUM(qrr_raum.flaeche) as flaeche," & vbNewLine
                    mySQL &= vbTab & "sum(qrr_raum.flaeche * convert(float,qrr_raum.hoehe))  / SUM(qrr_raum.flaeche) as durchschnittlicheRaumhoehe" & vbNewLine
                    mySQL &= vbTab & "from t_em_energieFlaechen embf " & _
                      " left join t_em_energieflaechen_bereiche embfb on embf.bereichsid=embfb.autoid" & vbNewLine & _
                      vbTab & "left join qrr_raum on qrr_raum.rkv_id = embf.rkv_id" & vbNewLine
                    mySQL &= " where embf.rkv_id like '" & SqlText(drGEC("rkv_id")) & "%'" & vbNewLine
                    mySQL &= " and  ISNUMERIC(qrr_raum.hoehe) = 1" & vbNewLine
                    mySQL &= "and bereichsid=1"

                    Dim drs As DataRow = m_datasource.GetFirstRow(mySQL)
                    If Not IsDBNull(drs("durchschnittlicheRaumhoehe")) Then
                        drGEC("durchschnittlicheRaumhoehe") = drs("durchschnittlicheRaumhoehe")
                    Else
                        drGEC("durchschnittlicheRaumhoehe") = 0
                    End If

                    ' Sums the net area of the floor given by the row id's first 14 characters,
                    ' from rooms and air spaces listed in T_ITEMS_AREA. Non-numeric area text
                    ' counts as 0, and the row id must be at least 14 characters long.
                    mySQL = vbTab & "SELECT" & vbNewLine
                    mySQL &= "gf.GES_ID," & vbNewLine
                    mySQL &= "Sum(CASE IsNumeric(GF.NTTO_STR) WHEN 1 THEN Convert(float, GF.NTTO_STR) ELSE 0 END) as NTTO" & vbNewLine
                    mySQL &= "FROM" & vbNewLine
                    mySQL &= "(" & vbNewLine
                    mySQL &= "select left(QRR_RAUM.rkv_id,14) as GES_ID,QRR_RAUM.rkv_id," & vbNewLine
                    mySQL &= "qrr_raum.FLAECHE AS NTTO_STR,convert(float,0) as BTTO_STR" & vbNewLine
                    mySQL &= "from QRR_RAUM" & vbNewLine
                    mySQL &= "where rkv_id in (Select T_ITEMS_AREA.RKV_ID as idx FROM T_ITEMS_AREA Where Left(T_ITEMS_AREA.RKV_ID,14) = '" & SqlText(drGEC("rkv_id").ToString.Substring(0, 14)) & "')" & vbNewLine
                    ' UNION, unlike UNION ALL, drops rows that are identical in both parts.
                    mySQL &= "union" & vbNewLine
                    mySQL &= " select left(QRR_LUFTRAUM.rkv_id,14) as GES_ID,QRR_LUFTRAUM.RKV_ID," & vbNewLine
                    mySQL &= " QRR_LUFTRAUM.flaeche,0" & vbNewLine
                    mySQL &= "from QRR_LUFTRAUM" & vbNewLine
                    mySQL &= "where RKV_ID in  (Select T_ITEMS_AREA.RKV_ID as idx FROM T_ITEMS_AREA Where Left(T_ITEMS_AREA.RKV_ID,14) = '" & SqlText(drGEC("rkv_id").ToString.Substring(0, 14)) & "'  )" & vbNewLine
                    mySQL &= ") AS GF" & vbNewLine
                    mySQL &= "group by GF.GES_ID" & vbNewLine
                    mySQL &= "order by gf.GES_ID" & vbNewLine

                    Dim drBTTO As DataRow = m_datasource.GetFirstRow(mySQL)
                    ' Heated gross floor area = energy area × floor area / net area; for example,
                    ' 300 × 1000 / 800 = 375. The result is 0 when any input is missing.
                    If Not IsDBNull(drBTTO("ntto")) AndAlso Not IsDBNull(drGEC("behFlaeche")) AndAlso Not IsDBNull(drGEC("geschossflaeche")) Then
                        drGEC("BGFbeheizt") = drGEC("behFlaeche") * drGEC("geschossflaeche").ToString.Replace(".", ",") / drBTTO("ntto")
                        totBgfBeh += drGEC("BGFbeheizt").ToString.Replace(".", ",")
                    Else
                        drGEC("BGFbeheizt") = 0
                    End If
                Next

                ' This pass needs the totals from the first loop. The weights divide by those
                ' totals; for example, areas 100 and 300 at heights 2.5 and 3.0 give (250 + 900) /
                ' 400 = 2.875. A zero total yields NaN or infinity from Double division, not an
                ' exception.
                For Each drGEC As DataRow In e.UpdatedData.Rows
                    drGEC("Unterscheidung") = ""
                    totDiRHbeh += (drGEC("behFlaeche") * drGEC("durchschnittlicheRaumhoehe")) / totFlBeh
                    totmiGf += (drGEC("BGFbeheizt") * drGEC("mittlere_geschosshoehe")) / totBgfBeh
                Next

                ' The totals row is labeled "Summe:", which is why Unterscheidung was blanked on
                ' every data row above.
                Dim drTotals As DataRow = e.UpdatedData.NewRow
                drTotals("Unterscheidung") = "Summe:"
                drTotals("mittlere_Geschosshoehe") = totmiGf

                drTotals("Geschossflaeche") = totalGf
                drTotals("bgfbeheizt") = totBgfBeh
                drTotals("behFlaeche") = totFlBeh
                drTotals("durchschnittlicheRaumhoehe") = totDiRHbeh
                e.UpdatedData.Rows.Add(drTotals)
            End If

        Catch ex As Exception
            ' The error row carries its message in the RKV_ID column, so it shows up in the report
            ' output.
            Dim eT As DataRow = e.UpdatedData.NewRow
            eT("Unterscheidung") = "Fehler"
            eT("RKV_ID") = "Fehler im Bericht: Bitte wenden Sie sich an Ihren FM Anlagenkoordinator!"
            e.UpdatedData.Rows.Add(eT)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Opens this plug-in's help page through the plug-in manager.
    ''' </summary>
    Private Sub cmdHelp_Click(sender As Object, e As EventArgs)
        PlugInManager.ShowHelp(Me, "ms-its:EnergieFlaechen.chm::/EnergieFlaechen.htm")
    End Sub
End Class
