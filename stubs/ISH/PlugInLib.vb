' Stand-in for the host's plug-in library (ISH.PlugInLib). The host program is not rebuilt: published
' properties, zoom requests and help calls are written to standard output.
Imports ISH.ISH2DEngine.ISHGraphObjects
Imports ISH.XMLStructure.XMLDocument

Namespace ISH.PlugInLib
    <AttributeUsage(AttributeTargets.Class)>
    Public Class PlugInInfoAttribute
        Inherits Attribute
        Public Sub New(ByVal Name As String, ByVal Visible As Boolean, ByVal Title As String)
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class SecurityInfoAttribute
        Inherits Attribute
        Public Sub New(ByVal Names As String())
        End Sub
    End Class

    Public Interface IElementsDataProvider
        ReadOnly Property Name As String
        ReadOnly Property ProvidedName As String
        ReadOnly Property ProvidedName2 As String
        ReadOnly Property ProvidedName3 As String
        ReadOnly Property SupportsPublishDataByData As Boolean
        ReadOnly Property SupportsPublishDataByDoc As Boolean
        ReadOnly Property SupportsPulishAll As Boolean
        ReadOnly Property SupportsQuery As Boolean
        Function PublishAll(ByVal Doc As XMLDoc) As Integer
        Function PublishData(ByVal data As IList) As Integer
        Function QueryData(ByVal Doc As XMLDoc) As Object
    End Interface

    Public Class PropertyValue
        Public Sub New(ByVal Name As String, ByVal Value As String, ByVal DisplayName As String, ByVal Category As String, ByVal Description As String, ByVal TypeName As String)
            Me.Name = Name
            Me.Value = Value
        End Sub
        Public ReadOnly Property Name As String
        Public ReadOnly Property Value As String
    End Class

    Public Class PlugInManager
        Public Shared Property ReportsPath As String
        Public ReadOnly Property ElementsDataProviders As New Dictionary(Of String, IElementsDataProvider)

        Public Sub PublishInformation(ByVal Channel As String, ByVal Sender As String, ByVal Key As String, ByVal Values As Dictionary(Of String, PropertyValue))
            Console.WriteLine("{0} | {1} | {2}", Channel, Sender, Key)
            If Values Is Nothing Then Return
            For Each value As PropertyValue In Values.Values
                Console.WriteLine("  {0} = {1}", value.Name, value.Value)
            Next
        End Sub

        Public Sub ZoomOnElement(ByVal Element As ISHGBase)
            Console.WriteLine("Zoom: " & Element.RKVId)
            Element.SelectMe(False)
        End Sub

        Public Sub ShowHelp(ByVal Owner As Control, ByVal Url As String)
            Console.WriteLine("Hilfe: " & Url)
        End Sub
    End Class

    ''' <summary>
    ''' Base of a plug-in window; the host sets manager and container before it shows the control.
    ''' </summary>
    Public Class AbstractPlugInUC
        Inherits UserControl
        Public Property PlugInManager As PlugInManager
        Public Property ContainerForm As Form
        Public Property ContainerFormMenu As MenuStrip

        Public Overridable Sub XMLDocChanged(ByVal CurrXMLDoc As XMLDoc)
        End Sub

        Public Overridable Sub SelectedGraphElementsChanged(ByVal Elements As ISHCollections.ISHHashArrayList)
        End Sub
    End Class

    ''' <summary>
    ''' Title bar of a plug-in with a report and a help button.
    ''' </summary>
    Public Class ucHeader
        Inherits UserControl
        Public Event ReportClicked As EventHandler
        Public Event HelpClicked As EventHandler
        Private ReadOnly lblTitle As New Label With {.Name = "lblTitle", .Dock = DockStyle.Fill, .Font = New Font("Arial", 12.0!, FontStyle.Bold)}
        Private WithEvents cmdReport As New Button With {.Name = "cmdReport", .Text = "Bericht", .Dock = DockStyle.Right, .Visible = False}
        Private WithEvents cmdHelp As New Button With {.Name = "cmdHelp", .Text = "Hilfe", .Dock = DockStyle.Right}

        Public Sub New()
            Controls.AddRange(New Control() {lblTitle, cmdReport, cmdHelp})
        End Sub

        Public Property Title As String
            Get
                Return lblTitle.Text
            End Get
            Set(ByVal value As String)
                lblTitle.Text = value
            End Set
        End Property

        Public WriteOnly Property EnableReports As Boolean
            Set(ByVal value As Boolean)
                cmdReport.Visible = value
            End Set
        End Property

        Private Sub cmdReport_Click(sender As Object, e As EventArgs) Handles cmdReport.Click
            RaiseEvent ReportClicked(Me, e)
        End Sub

        Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
            RaiseEvent HelpClicked(Me, e)
        End Sub
    End Class
End Namespace
