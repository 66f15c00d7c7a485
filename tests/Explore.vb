Public Class Explore
    <Fact>
    Public Sub Look()
        Dim db = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".db")
        Dim h As New ExampleHost.Host(db)
        h.Show()
        Application.DoEvents()
        Console.WriteLine("culture " & Globalization.CultureInfo.CurrentCulture.Name & " " & (1.5).ToString())
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   Console.WriteLine("form " & f.GetType().FullName & " text=" & f.Text)
                                   For Each fi In f.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       If fi.FieldType Is GetType(String) Then Console.WriteLine("  " & fi.Name & "=" & CStr(fi.GetValue(f)))
                                   Next
                                   If f.GetType().Name = "MessageBoxForm" Then f.DialogResult = DialogResult.Yes : t.Stop()
                               Next
                           End Sub
        t.Start()
        MsgBox("Hallo Welt", MsgBoxStyle.YesNo)
        h.PlanList.SetSelected(0, True)
        h.PlanList.SetSelected(1, True)
        h.PlanList.SetSelected(5, True)
        Application.DoEvents()
        Dim dg = CType(h.PlugIn.Controls.Find("dgRaum", True)(0), DataGridView)
        For Each c As DataGridViewColumn In dg.Columns
            Console.Write(c.Name & "/" & c.DataPropertyName & " ")
        Next
        Console.WriteLine()
        For Each r As DataGridViewRow In dg.Rows
            Console.WriteLine(String.Join(" | ", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.FormattedValue)))
        Next
        Dim ds = CType(h.PlugIn.Controls.Find("dgSumme", True)(0), DataGridView)
        For Each r As DataGridViewRow In ds.Rows
            Console.WriteLine(String.Join(" | ", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) ds.Columns(c.ColumnIndex).Name & "=" & c.FormattedValue)))
        Next
        For k = 1 To 20 : Application.DoEvents() : Threading.Thread.Sleep(20) : Next
        Process.Start("import", "-window root /tmp/shot2.png").WaitForExit()
    End Sub
End Class
