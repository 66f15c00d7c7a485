' Stand-in for the host's report window (ISH.BLL.LROOE). The host's report renderer is not rebuilt:
' a report is a SQL file named by the report in the folder of its group; running it shows its rows
' in a grid, after the plug-in had its say through UpdateReportDataSetEvent.
Namespace ISH.BLL.LROOE
    Public Enum ReportWindowStyle
        MdiChild
    End Enum

    Public Enum EnumReportAusgabe
        PreviewAndPrint
    End Enum

    Public Class UpdateReportDataSetEventArgs
        Inherits EventArgs
        Public Property ReportName As String
        Public Property Data As DataTable
        Public Property UpdatedData As DataTable
    End Class

    Public Class FReports
        Inherits Form

        Public Enum FilterScope
            Liegenschaft
        End Enum

        Public Event UpdateReportDataSetEvent(ByVal sender As Object, ByVal e As UpdateReportDataSetEventArgs)
        Public Event ArrangeReportWindows As EventHandler
        Public Event MinimizeReportWindows As EventHandler
        Public Event RestoreReportWindows As EventHandler

        Public ReadOnly Property ID As Guid = Guid.NewGuid()
        Public Property Filter As FilterScope
        Public ReadOnly Property SQLParameters As New Dictionary(Of String, Object)
        Public Property SelectedObjects As String
        Public Property ObjectList As String()

        Private ReadOnly m_Folder As String
        Private ReadOnly m_Connection As IDbConnection
        Private ReadOnly cbReport As New ComboBox With {.Name = "cbReport", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 220}
        Private WithEvents cmdRun As New Button With {.Name = "cmdRun", .Text = "Ausführen"}
        Private WithEvents cmdArrange As New Button With {.Name = "cmdArrange", .Text = "Anordnen"}
        Private WithEvents cmdMinimize As New Button With {.Name = "cmdMinimize", .Text = "Minimieren"}
        Private WithEvents cmdRestore As New Button With {.Name = "cmdRestore", .Text = "Wiederherstellen", .AutoSize = True}
        Private ReadOnly dgReport As New DataGridView With {.Name = "dgReport", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}

        Public Sub New(ByVal ReportsFolder As String, ByVal ReportGroup As String, ByVal ObjectList As String(), ByVal Connection As IDbConnection, ByVal SelectedObjects As String, ByVal UserName As String, ByVal WindowStyle As ReportWindowStyle, ByVal Ausgabe As EnumReportAusgabe)
            Me.ObjectList = ObjectList
            Me.SelectedObjects = SelectedObjects
            m_Connection = Connection
            m_Folder = IO.Path.Combine(ReportsFolder, ReportGroup)
            Text = "Berichte " & ReportGroup & " (" & UserName & ")"
            Size = New Size(800, 400)
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
            bar.Controls.AddRange(New Control() {cbReport, cmdRun, cmdArrange, cmdMinimize, cmdRestore})
            Controls.AddRange(New Control() {dgReport, bar})
            If IO.Directory.Exists(m_Folder) Then
                For Each file As String In IO.Directory.GetFiles(m_Folder, "*.sql")
                    cbReport.Items.Add(IO.Path.GetFileNameWithoutExtension(file))
                Next
            End If
        End Sub

        Private Sub cmdRun_Click(sender As Object, e As EventArgs) Handles cmdRun.Click
            Dim args As New UpdateReportDataSetEventArgs With {.ReportName = cbReport.Text, .Data = New DataTable}
            Using cmd As IDbCommand = m_Connection.CreateCommand()
                cmd.CommandText = IO.File.ReadAllText(IO.Path.Combine(m_Folder, args.ReportName & ".sql"))
                For Each param As KeyValuePair(Of String, Object) In SQLParameters
                    Dim p As IDbDataParameter = cmd.CreateParameter()
                    p.ParameterName = param.Key
                    p.Value = param.Value
                    cmd.Parameters.Add(p)
                Next
                ' Filled like a data adapter does, without the columns' lengths and keys.
                Using reader As IDataReader = cmd.ExecuteReader()
                    For i As Integer = 0 To reader.FieldCount - 1
                        args.Data.Columns.Add(reader.GetName(i), reader.GetFieldType(i))
                    Next
                    While reader.Read()
                        Dim values(reader.FieldCount - 1) As Object
                        reader.GetValues(values)
                        args.Data.Rows.Add(values)
                    End While
                End Using
            End Using
            RaiseEvent UpdateReportDataSetEvent(Me, args)
            dgReport.DataSource = If(args.UpdatedData, args.Data)
        End Sub

        Private Sub cmdArrange_Click(sender As Object, e As EventArgs) Handles cmdArrange.Click
            RaiseEvent ArrangeReportWindows(Me, e)
        End Sub

        Private Sub cmdMinimize_Click(sender As Object, e As EventArgs) Handles cmdMinimize.Click
            RaiseEvent MinimizeReportWindows(Me, e)
        End Sub

        Private Sub cmdRestore_Click(sender As Object, e As EventArgs) Handles cmdRestore.Click
            RaiseEvent RestoreReportWindows(Me, e)
        End Sub
    End Class
End Namespace
