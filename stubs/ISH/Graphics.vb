' Stand-in for the host's plan (ISH.ISH2DEngine, ISH.ISHCollections): the 2D engine is not rebuilt,
' a plan is a list of objects with their RKV id, trade, layer and selection.
Namespace ISH.ISH2DEngine
    Public Class GraphDoc
        ''' <summary>
        ''' Raised when an object selects itself (SelectMe), so the host can show the new selection.
        ''' </summary>
        Public Event SelectionChanged As EventHandler
        Public ReadOnly Property GraphObjects As New List(Of ISHGraphObjects.ISHGBase)

        Public Function Add(ByVal RKVId As String, ByVal GewerkID As Integer, ByVal Layer As String) As ISHGraphObjects.ISHGBase
            Dim obj As New ISHGraphObjects.ISHGBase(Me, RKVId, GewerkID, Layer)
            GraphObjects.Add(obj)
            Return obj
        End Function

        Friend Sub OnSelectionChanged()
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace

Namespace ISH.ISH2DEngine.ISHGraphObjects
    Public Class ISHGBase
        Private ReadOnly m_Doc As GraphDoc

        Friend Sub New(ByVal Doc As GraphDoc, ByVal RKVId As String, ByVal GewerkID As Integer, ByVal Layer As String)
            m_Doc = Doc
            Me.RKVId = RKVId
            Me.GewerkID = GewerkID
            Me.Layer = Layer
        End Sub

        Public ReadOnly Property RKVId As String
        Public ReadOnly Property GewerkID As Integer
        Public ReadOnly Property Layer As String
        Public Property Selected As Boolean

        ''' <summary>
        ''' Selects this object; without AddToSelection it becomes the only selected one.
        ''' </summary>
        Public Sub SelectMe(ByVal AddToSelection As Boolean)
            If Not AddToSelection Then
                For Each obj As ISHGBase In m_Doc.GraphObjects
                    obj.Selected = False
                Next
            End If
            Selected = True
            m_Doc.OnSelectionChanged()
        End Sub

        Public Overrides Function ToString() As String
            Return RKVId
        End Function
    End Class
End Namespace

Namespace ISH.ISHCollections
    ''' <summary>
    ''' The selected graphic objects, as handed to the plug-ins.
    ''' </summary>
    Public Class ISHHashArrayList
        Inherits ArrayList
        Public Sub New(ByVal Elements As ICollection)
            MyBase.New(Elements)
        End Sub
    End Class
End Namespace

Namespace ISH.BLL.Common
    ''' <summary>
    ''' Ids of the current plan's objects. An RKV id's first 6 characters name the property, its
    ''' first 14 the floor.
    ''' </summary>
    Public Class ObjectKeyProvider
        Public Enum GewerkIds
            Areas = 1
            Air = 2
        End Enum

        Public Shared Function GetFromSelectionByGewerkId(ByVal GewerkId As GewerkIds) As ArrayList
            Return New ArrayList(Selection().Where(Function(o) o.GewerkID = GewerkId).ToArray())
        End Function

        Public Shared Function GetFloorIds_FromROOMs_Arr() As String()
            Return FloorIds(XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc)
        End Function

        Public Shared Function GetFloorIds_FromROOMs_SQLIn(Optional ByVal Doc As XMLStructure.XMLDocument.XMLDoc = Nothing) As String
            Return SQLIn(FloorIds(If(Doc, XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc)))
        End Function

        Public Shared Function GetRKVIds_FromCurrentSel_SQLIn(ByVal Layer As String) As String
            Return SQLIn(Selection().Where(Function(o) o.Layer = Layer).Select(Function(o) o.RKVId))
        End Function

        Private Shared Function Selection() As IEnumerable(Of ISH2DEngine.ISHGraphObjects.ISHGBase)
            Dim doc As XMLStructure.XMLDocument.XMLDoc = XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc
            If doc Is Nothing Then Return New ISH2DEngine.ISHGraphObjects.ISHGBase() {}
            Return doc.GraphDoc.GraphObjects.Where(Function(o) o.Selected)
        End Function

        Private Shared Function FloorIds(ByVal Doc As XMLStructure.XMLDocument.XMLDoc) As String()
            If Doc Is Nothing Then Return New String() {}
            Return Doc.GraphDoc.GraphObjects.Where(Function(o) o.GewerkID = GewerkIds.Areas).Select(Function(o) o.RKVId.Substring(0, 14)).Distinct().ToArray()
        End Function

        Private Shared Function SQLIn(ByVal Ids As IEnumerable(Of String)) As String
            Return String.Join(",", Ids.Select(Function(id) "'" & id.Replace("'", "''") & "'"))
        End Function
    End Class
End Namespace
