Imports ISH
Imports ISH.XMLStructure
Imports ISH.PlugInLib
Imports System.Data
Imports ISH.XMLStructure.XMLDocument
Imports ISH.BLL.Common

Namespace BeheizteFlaeche
''' <summary>
''' Implements IElementsDataProvider by reading heated and cooled area records through m_ds and
''' passing them, grouped per room, to m_PManager.
''' </summary>
Public Class BHFDataProvider
	Implements IElementsDataProvider


    ''' <summary>
    ''' Both fields are set only by the two-argument constructor; with the parameterless one they
    ''' stay Nothing, so the publishing methods hit a NullReferenceException that their Catch blocks
    ''' swallow.
    ''' </summary>
    Private m_PManager As PlugInManager
    Private m_ds As ISHDataSource


	Public Sub New()

	End Sub

	''' <summary>
	''' The provider keeps the manager and data source given here for its whole lifetime.
	''' </summary>
	Public Sub New(ByVal PManager As PlugInManager, ByVal ds As ISHDataSource)
		Me.m_PManager = PManager
		Me.m_ds = ds
	End Sub
    '
	Public ReadOnly Property Name() As String Implements IElementsDataProvider.Name
		Get
			' Also used as the sender name in PublishData, with a space appended ("EMBFMain ").
			Return "EMBFMain"
		End Get
	End Property
	'
	Public ReadOnly Property ProvidedName() As String Implements IElementsDataProvider.ProvidedName
		Get
			Return "EnergieBeheizteFlaeche"
		End Get
	End Property

	Public ReadOnly Property ProvidedName2() As String Implements IElementsDataProvider.ProvidedName2
		Get
			Return ""
		End Get
	End Property

	Public ReadOnly Property ProvidedName3() As String Implements IElementsDataProvider.ProvidedName3
		Get
			Return ""
		End Get
	End Property
	''' <summary>
	''' Publish all data. Load from DB
	''' </summary>
	''' <remarks></remarks>
    Friend Sub PublishAllInternal(ByVal AllowRead As Boolean, Optional ByVal ClearPrevData As Boolean = True, Optional ByVal GesId As String = "")
        ' A Static local keeps the last query result between calls on the same instance.
        Static m_Data As DataTable = Nothing
        Try
            ' When no ID list is passed, the floor IDs are taken from ObjectKeyProvider; gesId and
            ' GesId are the same variable because VB names ignore case.
            If gesId = String.Empty Then gesId = ObjectKeyProvider.GetFloorIds_FromROOMs_SQLIn
            ' Wraps a bare value in quotes so it can sit in the SQL IN list, e.g. ABC becomes
            ' 'ABC'; an input that already starts with a quote is left as is.
            If Not GesId.StartsWith("'") Then GesId = "'" & GesId & "'"

            If gesId <> String.Empty Then
                If AllowRead Then
                    ' Matches rooms by the first 14 characters of rkv_id; the union adds cooled
                    ' areas as mode 2 beside heated areas as mode 1, so both tables must give
                    ' compatible columns for select *.
                    Dim sql As String = "select *,1 as mode from T_EM_BeheizteFlaeche where left(rkv_id,14) in (" & gesId & ") "
                    sql = sql & "union select *,2 as mode from T_EM_gekuehlteFlaeche where left(rkv_id,14) in (" & gesId & ") "
                    Dim rez = m_ds.RunQuery(sql)
                    m_Data = rez

                    ' Select() returns a DataRow array, which is an IList, so this binds to the
                    ' IList overload of PublishData.
                    PublishData(rez.Select())
                    m_PManager.PublishInformation("Eigenschaftenfärbung", "BHFMain", Nothing, Nothing)
                End If
            End If
        Catch ex As Exception
            ' Any failure closes the connection, and the exception goes no further, so the caller
            ' gets no error.
            If Not m_ds Is Nothing Then
                m_ds.CloseConnection()
            End If
        End Try
    End Sub

	''' <summary>
	''' Publish all data. Data as XML Doc.
	''' Only Energie is suported. 
	''' </summary>
	''' <param name="Doc">The doc. is as XMLDoc.</param>
	''' <returns>Error Code</returns>
	''' <remarks></remarks>
	Function PublishAll(ByVal Doc As XMLDocument.XMLDoc) As Integer Implements IElementsDataProvider.PublishAll
        ' Returns the default 0 because no value is assigned; errors from PublishData are
        ' swallowed.
        Try
            PublishData(Doc)
        Catch ex As Exception
        End Try
	End Function

	Function PublishData(ByVal Doc As XMLDocument.XMLDoc) As Integer
        Try
            ' Nothing is queried or published unless EMBFMain.p_RefreshEigenschaften is set.
            If EMBFMain.p_RefreshEigenschaften Then
                '
                Dim GesId = ObjectKeyProvider.GetFloorIds_FromROOMs_SQLIn(Doc)
                If GesId <> String.Empty Then
                    'erst Energieflächen -----------------------------------------------------------------------------------------------------
                    Dim sql As String
                    ' The left join keeps energy areas with no matching Bereich row; their Bereich
                    ' columns come back null.
                    sql = "select * from t_em_energieflaechen a left join t_em_energieflaechen_bereiche b on a.bereichsid = b.autoid where left(rkv_id,14) in (" & GesId & ") "
                    ' Groups the rows by RKV_Id, so each group holds every area row of one room.
                    Dim data = From row As DataRow In m_ds.RunQuery(sql).Rows
                               Select row
                               Group By rkvid = row.Item("RKV_Id") Into Group


                    '
                    Dim ht As New Dictionary(Of String, String)
                    For Each de In data
                        'alle bereiche pro Raum
                        Dim bvValues As New Dictionary(Of String, PropertyValue)
                        '
                        If Not ht.ContainsKey(CStr(de.rkvid)) Then ht.Add(CStr(de.rkvid), Nothing)
                        ' Each row adds four entries keyed by type plus Bereich; Bereich "A" gives
                        ' ProzentA, TemperaturA, AnmerkungA and ZustandA. A repeated Bereich
                        ' within one room makes Dictionary.Add throw, and the outer Catch then
                        ' stops all remaining rooms.
                        For Each r As DataRow In de.Group
                            ' A null percent is treated as "0", so the room counts as not having
                            ' that area.
                            Dim prozent As String = IIf(IsDBNull(r.Item("percent")), "0", r.Item("percent").ToString)

                            Dim bv As New PropertyValue("Prozent" & r.Item("Bereich").ToString, prozent, "Prozent", r.Item("Bereich").ToString, "Prozent", GetType(String).FullName)
                            bvValues.Add(bv.Name, bv)

                            bv = New PropertyValue("Temperatur" & r.Item("Bereich").ToString, r.Item("Temperatur").ToString, "Temperatur", r.Item("Bereich").ToString, "Temperatur", GetType(String).FullName)
                            bvValues.Add(bv.Name, bv)

                            bv = New PropertyValue("Anmerkung" & r.Item("Bereich").ToString, r.Item("anmerkung").ToString, "Anmerkung", r.Item("Bereich").ToString, "Anmerkung", GetType(String).FullName)
                            bvValues.Add(bv.Name, bv)


                            ' The string is converted to a number for the comparison: 25 gives
                            ' "Ja", null (read as "0") gives "Nein", and non-numeric text throws
                            ' into the outer Catch.
                            If prozent = 0 Then
                                bv = New PropertyValue("Zustand" & r.Item("Bereich").ToString, "Nein", r.Item("Bereich").ToString, r.Item("Bereich").ToString, r.Item("Bereich").ToString, GetType(String).FullName)
                                bvValues.Add(bv.Name, bv)
                            Else
                                bv = New PropertyValue("Zustand" & r.Item("Bereich").ToString, "Ja", r.Item("Bereich").ToString, r.Item("Bereich").ToString, r.Item("Bereich").ToString, GetType(String).FullName)
                                bvValues.Add(bv.Name, bv)
                            End If
                        Next
                        ' Sends one property set per room, keyed by the room's RKV_Id.
                        Me.m_PManager.PublishInformation("GarlaRen.DRARALIODataCollector", Me.Name & " ", CType(de.rkvid, String), bvValues)
                    Next
                    'Eigenschaftsfärbung muss z.Zt. auf jeden Fall erfolgen Attributsabfrage
                    Me.m_PManager.PublishInformation("Eigenschaftenfärbung", Me.Name & " ", Nothing, Nothing)

                End If

            End If

        Catch ex As Exception
        End Try
	End Function
	''' <summary>
	''' Publish data in as List! 
	''' </summary>
	''' <param name="data">Data in as list.</param>
	''' <returns>Error code</returns>
	''' <remarks></remarks>
	Function PublishData(ByVal data As System.Collections.IList) As Integer Implements IElementsDataProvider.PublishData
	End Function


	''' <summary>
	''' Has no body, so it returns Nothing; SupportsQuery reports False to match.
	''' </summary>
	Function QueryData(ByVal Doc As XMLDocument.XMLDoc) As Object Implements IElementsDataProvider.QueryData

	End Function

	''' <summary>
	''' Tells callers that the IList overload of PublishData is not offered.
	''' </summary>
	Public ReadOnly Property SupportsPublishDataByData() As Boolean Implements IElementsDataProvider.SupportsPublishDataByData
		Get
			Return False
		End Get
	End Property
	''' <summary>
	''' Publishing from an XMLDoc is the supported path, through PublishAll and PublishData(Doc).
	''' </summary>
	Public ReadOnly Property SupportsPublishDataByDoc() As Boolean Implements IElementsDataProvider.SupportsPublishDataByDoc
		Get
			Return True
		End Get
	End Property

	Public ReadOnly Property SupportsPulishAll() As Boolean Implements IElementsDataProvider.SupportsPulishAll
		Get
			Return True
		End Get
	End Property

	Public ReadOnly Property SupportsQuery() As Boolean Implements IElementsDataProvider.SupportsQuery
		Get
			Return False
		End Get
	End Property

End Class
End Namespace
