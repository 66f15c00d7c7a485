' Example host: stands in for the facility-management program that loads the plug-in. It opens the
' sample database (SQLite), shows the plan as a multi-select list and the plug-in in a DockContent.
Imports System.IO
Imports ISH.BLL
Imports ISH.BLL.Common
Imports ISH.ISHCollections
Imports ISH.PlugInLib
Imports ISH.XMLStructure
Imports ISH.XMLStructure.XMLDocument
Imports WeifenLuo.WinFormsUI.Docking

Public Class Host
    Public ReadOnly Property Plan As New XMLDoc
    Public ReadOnly Property PlanForm As New Form With {.Text = "Plan", .Size = New Size(260, 420), .StartPosition = FormStartPosition.Manual}
    Public ReadOnly Property PlanList As New ListBox With {.Name = "lstPlan", .SelectionMode = SelectionMode.MultiExtended, .Dock = DockStyle.Fill}
    Public ReadOnly Property Container As New DockContent With {.Text = "Energiebenutzte Flächen", .Size = New Size(720, 680), .StartPosition = FormStartPosition.Manual, .Location = New Point(270, 0)}
    Public ReadOnly Property PlugIn As New GarlaRen.EMBFMain With {.Dock = DockStyle.Fill}
    Private m_Syncing As Boolean

    ''' <summary>
    ''' Opens the database (made from the schema and the sample data if missing) under the given
    ''' data-source name, loads the plan and signs in the sample user.
    ''' </summary>
    Public Sub New(ByVal DatabaseFile As String, Optional ByVal DataSourceName As String = "DRARALIO_SQLServer")
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim isNew As Boolean = Not File.Exists(DatabaseFile)
        Dim ds As New ISHDataSource(DatabaseFile)
        If isNew Then
            ds.ExcecuteNonQuery(File.ReadAllText(Path.Combine(dir, "Schema.sql")))
            ds.ExcecuteNonQuery(File.ReadAllText(Path.Combine(dir, "Data", "host.sql")))
        End If
        XMLProject.ActiveProject = New XMLProject
        XMLProject.ActiveProject.DataSources.Add(DataSourceName, ds)
        PlugInManager.ReportsPath = Path.Combine(dir, "Reports")

        For Each row As DataRow In ds.RunQuery("select rkv_id from qrr_raum order by rkv_id").Rows
            Plan.GraphDoc.Add(row("rkv_id"), ObjectKeyProvider.GewerkIds.Areas, "NETTOFLAECHE")
        Next
        For Each row As DataRow In ds.RunQuery("select rkv_id from qrr_luftraum order by rkv_id").Rows
            Plan.GraphDoc.Add(row("rkv_id"), ObjectKeyProvider.GewerkIds.Air, "LUFTRAUM")
        Next
        XMLDoc.CurrentXMLDoc = Plan

        Dim user As DataRow = ds.GetFirstRow("select id, name from ixuser order by id")
        LROOESecurityProvider.CurrentUser = New LROOEUser With {.ID = user("id"), .Name = user("name")}
        LROOESecurityProvider.CurrentUser.Policy.AllowWrite = True
        LROOESecurityProvider.CurrentUser.Policy.GroupLevel = 100

        Dim menu As New MenuStrip
        PlugIn.PlugInManager = New PlugInManager
        PlugIn.ContainerForm = Container
        PlugIn.ContainerFormMenu = menu
        Container.Controls.Add(PlugIn)
        Container.Controls.Add(menu)
        Container.MainMenuStrip = menu

        PlanList.Items.AddRange(Plan.GraphDoc.GraphObjects.ToArray())
        PlanForm.Controls.Add(PlanList)
        AddHandler PlanList.SelectedIndexChanged, AddressOf PlanList_SelectedIndexChanged
        AddHandler Plan.GraphDoc.SelectionChanged, AddressOf Plan_SelectionChanged
    End Sub

    ''' <summary>
    ''' Shows plan and plug-in, then tells the plug-in that the plan is loaded.
    ''' </summary>
    Public Sub Show()
        PlanForm.Show()
        Container.Show()
        PlugIn.XMLDocChanged(Plan)
    End Sub

    ' A selection in the list is the user's selection in the graphic.
    Private Sub PlanList_SelectedIndexChanged(sender As Object, e As EventArgs)
        If m_Syncing Then Return
        For i As Integer = 0 To PlanList.Items.Count - 1
            Plan.GraphDoc.GraphObjects(i).Selected = PlanList.GetSelected(i)
        Next
        NotifySelection()
    End Sub

    ' An object selected itself (zoom from the plug-in): the list follows.
    Private Sub Plan_SelectionChanged(sender As Object, e As EventArgs)
        m_Syncing = True
        For i As Integer = 0 To PlanList.Items.Count - 1
            PlanList.SetSelected(i, Plan.GraphDoc.GraphObjects(i).Selected)
        Next
        m_Syncing = False
        NotifySelection()
    End Sub

    Private Sub NotifySelection()
        PlugIn.SelectedGraphElementsChanged(New ISHHashArrayList(Plan.GraphDoc.GraphObjects.Where(Function(o) o.Selected).ToArray()))
    End Sub
End Class

Public Module Program
    <STAThread>
    Public Sub Main(ByVal args As String())
        Console.OutputEncoding = New Text.UTF8Encoding(False)
        Dim host As New Host(If(args.Length > 0, args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "garlaren.db")))
        host.Show()
        Application.Run(host.PlanForm)
    End Sub
End Module
