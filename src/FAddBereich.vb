Imports ISH.XMLStructure

Public Class FAddBereich

    Private m_ds As ISHDataSource

    Public Sub New(ByVal ds As ISHDataSource)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Only the designer columns bound by DataPropertyName are shown; otherwise select * would
        ' add a column for every table field.
        Me.dgBereich.AutoGenerateColumns = False
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ds = ds
        Me.loadDaten()

    End Sub

    Private Sub loadDaten()
        Try
            Dim query As String = "select * from t_em_energieflaechen_bereiche order by bereich"
            Dim dt As DataTable = m_ds.RunQuery(query)

            Me.dgBereich.DataSource = dt

        Catch ex As Exception
            MsgBox("Fehler beim Laden der Daten." & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdSchließen_Click(sender As Object, e As EventArgs) Handles cmdSchließen.Click
        Me.Close()
    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Try
            ' Doubling single quotes keeps an apostrophe in the name from ending the SQL string
            ' literal.
            Dim query As String = "insert into t_em_energieflaechen_bereiche(Bereich) values('" & Me.tbBereich.Text.Replace("'", "''") & "')"
            m_ds.ExcecuteNonQuery(query)
            MsgBox("Speichern erfolgreich.")
            ' Reload so the new entry appears in sorted order.
            Me.loadDaten()
        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen der Daten" & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub dgBereich_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgBereich.CellContentClick
        ' Clicks on the column header or the row header report index -1 and are ignored.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then

            Dim selRow As DataGridViewRow = Me.dgBereich.Rows(e.RowIndex)

            If Me.dgBereich.Columns(e.ColumnIndex).Name = "colDelete" Then
                Dim query As String = "select bereichsid from t_em_energieflaechen where bereichsid=" & selRow.Cells("colAutoid").Value

                Dim dt As DataTable = m_ds.RunQuery(query)
                ' Delete only when no floor area in t_em_energieflaechen still points to this
                ' area's autoid through bereichsid.
                If dt.Rows.Count = 0 Then

                    If MsgBox("Wollen Sie die Daten wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                        Dim deleteq As String = "delete from t_em_energieflaechen_bereiche where autoid=" & selRow.Cells("colAutoid").Value
                        m_ds.ExcecuteNonQuery(deleteq)
                        Me.loadDaten()
                    End If
                Else
                    MsgBox("Es sind noch Zuweisungen vorhanden. Löschung nicht möglich.", MsgBoxStyle.Information)
                End If

            End If

        End If

    End Sub
End Class
