Imports System.Reflection
Imports ISH.XMLStructure

''' <summary>
''' Starts the example host on a new sample database, as the README's start does, and works the
''' plug-in's controls as a user would. Dialogs are handled by a timer, like a user's click.
''' </summary>
Public MustInherit Class HostTest
    Implements IDisposable

    ' Rooms and the air space of the sample property LG0001: ground floor E00, upper floor E01.
    Protected Const EG_R001 As String = "LG0001GEB01E00R001"
    Protected Const EG_R002 As String = "LG0001GEB01E00R002"
    Protected Const EG_R003 As String = "LG0001GEB01E00R003"
    Protected Const OG_R001 As String = "LG0001GEB01E01R001"
    Protected Const OG_R002 As String = "LG0001GEB01E01R002"
    Protected Const OG_L001 As String = "LG0001GEB01E01L001"

    Protected ReadOnly Host As ExampleHost.Host
    Protected ReadOnly Output As New IO.StringWriter
    Private ReadOnly m_Console As IO.TextWriter = Console.Out
    Private ReadOnly m_Db As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".db")

    Protected Sub New(Optional ByVal DataSourceName As String = "DRARALIO_SQLServer")
        Console.SetOut(Output)
        Host = New ExampleHost.Host(m_Db, DataSourceName)
        Host.Show()
        Pump()
    End Sub

    Protected ReadOnly Property DataSource As ISHDataSource
        Get
            Return XMLProject.ActiveProject.GetDataSource("DRARALIO_SQLServer")
        End Get
    End Property

    Protected ReadOnly Property Header As ISH.PlugInLib.ucHeader
        Get
            Return Find(Of Panel)("panTop").Controls.OfType(Of ISH.PlugInLib.ucHeader).Single()
        End Get
    End Property

    Protected Shared Sub Pump()
        For i As Integer = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    Protected Function Find(Of T As Control)(ByVal Name As String, Optional ByVal Parent As Control = Nothing) As T
        Return CType(If(Parent, Host.PlugIn).Controls.Find(Name, True).Single(), T)
    End Function

    Protected Sub Click(ByVal Name As String, Optional ByVal Parent As Control = Nothing)
        Find(Of Button)(Name, Parent).PerformClick()
        Pump()
    End Sub

    ''' <summary>
    ''' Selects these ids in the plan list, as the user does in the graphic.
    ''' </summary>
    Protected Sub SelectPlan(ByVal ParamArray Ids As String())
        Host.PlanList.ClearSelected()
        For Each id As String In Ids
            Host.PlanList.SetSelected(Host.PlanList.FindStringExact(id), True)
        Next
        Pump()
    End Sub

    Protected Function Cell(ByVal Grid As String, ByVal Row As Integer, ByVal Column As String) As String
        Return CStr(Find(Of DataGridView)(Grid).Rows(Row).Cells(Column).FormattedValue)
    End Function

    Protected Function Column(ByVal Grid As String, ByVal Name As String) As String()
        Return Find(Of DataGridView)(Grid).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(Name).FormattedValue)).ToArray()
    End Function

    ''' <summary>
    ''' Runs the trigger and, once a form of that type comes up (a modal dialog), handles it.
    ''' </summary>
    Protected Shared Sub OnForm(ByVal TypeName As String, ByVal Handle As Action(Of Form), ByVal Trigger As Action)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim frm As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = TypeName)
                                   If frm Is Nothing Then Return
                                   timer.Stop()
                                   Handle(frm)
                               End Sub
        timer.Start()
        Trigger()
        timer.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the trigger and answers the MsgBox that it shows with the given button; returns the
    ''' box's text, or Nothing where none came up.
    ''' </summary>
    Protected Shared Function Answer(ByVal Result As DialogResult, ByVal Trigger As Action) As String
        Dim shown As String = Nothing
        OnForm("MessageBoxForm", Sub(box)
                                     shown = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                     box.DialogResult = Result
                                 End Sub, Trigger)
        Return shown
    End Function

    ''' <summary>
    ''' Runs the trigger and pumps on while the window manager answers, two seconds; answers each
    ''' MsgBox with OK and returns their texts. From the second box on, Break runs first, so a box
    ''' that comes back without end ends all the same.
    ''' </summary>
    Protected Shared Function AnswerEach(ByVal Trigger As Action, ByVal Break As Action) As List(Of String)
        Dim shown As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.DialogResult = DialogResult.None)
                                   If box Is Nothing Then Return
                                   If shown.Count > 0 Then Break()
                                   shown.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                   box.DialogResult = DialogResult.OK
                               End Sub
        timer.Start()
        Trigger()
        WaitFor(Function() False)
        timer.Dispose()
        Return shown
    End Function

    ''' <summary>
    ''' Types a value into a grid cell and leaves the cell.
    ''' </summary>
    Protected Shared Sub Edit(ByVal Grid As DataGridView, ByVal Row As Integer, ByVal Column As String, ByVal Value As String)
        Grid.CurrentCell = Grid.Rows(Row).Cells(Column)
        Grid.BeginEdit(True)
        Grid.EditingControl.Text = Value
        If Not Grid.EndEdit() Then Grid.CancelEdit()
        Pump()
    End Sub

    ''' <summary>
    ''' Pumps until the condition holds (the window manager answers later), two seconds at most.
    ''' </summary>
    Protected Shared Sub WaitFor(ByVal Condition As Func(Of Boolean))
        Dim last As Date = Date.Now.AddSeconds(2)
        While Not Condition() AndAlso Date.Now < last
            Pump()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' A click on a grid cell's content, as the grid raises it.
    ''' </summary>
    Protected Shared Sub ClickContent(ByVal Grid As DataGridView, ByVal Row As Integer, ByVal Column As String)
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid, {New DataGridViewCellEventArgs(Grid.Columns(Column).Index, Row)})
        Pump()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Host.Container.IsDisposed Then Host.Container.Close()
        Host.PlanForm.Close()
        Console.SetOut(m_Console)
        IO.File.Delete(m_Db)
    End Sub
End Class
