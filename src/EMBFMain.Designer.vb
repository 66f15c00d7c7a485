<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EMBFMain
    Inherits ISH.PlugInLib.AbstractPlugInUC

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EMBFMain))
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.panTop = New System.Windows.Forms.Panel()
        Me.panMain = New System.Windows.Forms.Panel()
        Me.lblNoDataSource = New System.Windows.Forms.Label()
        Me.lblNotSelected = New System.Windows.Forms.Label()
        Me.panFL = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.chkEigenschaften = New System.Windows.Forms.CheckBox()
        Me.chkZoom = New System.Windows.Forms.CheckBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.dgRaum = New ISH.ISH_DataGridView()
        Me.dgSumme = New ISH.ISH_DataGridView()
        Me.cmdAddZuweisung = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdAlleRaeume = New System.Windows.Forms.Button()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.cmdDelZuweisung = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbAuswahl = New System.Windows.Forms.ComboBox()
        Me.cmdAddAuswahl = New System.Windows.Forms.Button()
        Me.hlp = New ISH.BLL.ISHHelpProvider()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.panMain.SuspendLayout()
        Me.panFL.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.dgRaum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgSumme, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'panTop
        '
        Me.panTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTop.Location = New System.Drawing.Point(0, 0)
        Me.panTop.Name = "panTop"
        Me.panTop.Size = New System.Drawing.Size(689, 60)
        Me.panTop.TabIndex = 0
        '
        'panMain
        '
        Me.panMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panMain.Controls.Add(Me.lblNoDataSource)
        Me.panMain.Controls.Add(Me.lblNotSelected)
        Me.panMain.Controls.Add(Me.panFL)
        Me.panMain.Location = New System.Drawing.Point(3, 66)
        Me.panMain.Name = "panMain"
        Me.panMain.Size = New System.Drawing.Size(681, 532)
        Me.panMain.TabIndex = 7
        '
        'lblNoDataSource
        '
        Me.lblNoDataSource.AutoSize = True
        Me.lblNoDataSource.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoDataSource.ForeColor = System.Drawing.Color.Firebrick
        Me.lblNoDataSource.Location = New System.Drawing.Point(216, 10)
        Me.lblNoDataSource.Name = "lblNoDataSource"
        Me.lblNoDataSource.Size = New System.Drawing.Size(240, 18)
        Me.lblNoDataSource.TabIndex = 9
        Me.lblNoDataSource.Text = "Datenquellen nicht vorhanden!"
        '
        'lblNotSelected
        '
        Me.lblNotSelected.AutoSize = True
        Me.lblNotSelected.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotSelected.ForeColor = System.Drawing.Color.Firebrick
        Me.lblNotSelected.Location = New System.Drawing.Point(3, 10)
        Me.lblNotSelected.Name = "lblNotSelected"
        Me.lblNotSelected.Size = New System.Drawing.Size(174, 18)
        Me.lblNotSelected.TabIndex = 0
        Me.lblNotSelected.Text = "Keine Fläche gewählt!"
        '
        'panFL
        '
        Me.panFL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panFL.Controls.Add(Me.TableLayoutPanel2)
        Me.panFL.Location = New System.Drawing.Point(6, 31)
        Me.panFL.Name = "panFL"
        Me.panFL.Size = New System.Drawing.Size(672, 498)
        Me.panFL.TabIndex = 8
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 5
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.dgRaum, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.dgSumme, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdAddZuweisung, 2, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel3, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdAlleRaeume, 4, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown1, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdDelZuweisung, 3, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cbAuswahl, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdAddAuswahl, 4, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.FlowLayoutPanel1, 0, 6)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 9)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 7
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(661, 492)
        Me.TableLayoutPanel2.TabIndex = 32
        '
        'chkEigenschaften
        '
        Me.chkEigenschaften.AutoSize = True
        Me.chkEigenschaften.Checked = True
        Me.chkEigenschaften.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEigenschaften.Location = New System.Drawing.Point(183, 6)
        Me.chkEigenschaften.Name = "chkEigenschaften"
        Me.chkEigenschaften.Size = New System.Drawing.Size(156, 17)
        Me.chkEigenschaften.TabIndex = 3
        Me.chkEigenschaften.Text = "Eigenschaften aktualisieren" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.chkEigenschaften.UseVisualStyleBackColor = True
        '
        'chkZoom
        '
        Me.chkZoom.AutoSize = True
        Me.chkZoom.Checked = True
        Me.chkZoom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkZoom.Location = New System.Drawing.Point(3, 6)
        Me.chkZoom.Name = "chkZoom"
        Me.chkZoom.Size = New System.Drawing.Size(177, 17)
        Me.chkZoom.TabIndex = 2
        Me.chkZoom.Text = "Tabelle neu laden bei Änderung"
        Me.chkZoom.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Image = CType(resources.GetObject("cmdClose.Image"), System.Drawing.Image)
        Me.cmdClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClose.Location = New System.Drawing.Point(514, 2)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(138, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Änderungen verwerfen"
        Me.cmdClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(346, 2)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(156, 23)
        Me.cmdSave.TabIndex = 0
        Me.cmdSave.Text = "Änderungen Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'dgRaum
        '
        Me.dgRaum.AllowUserToAddRows = False
        Me.dgRaum.AllowUserToDeleteRows = False
        Me.dgRaum.AllowUserToResizeRows = False
        Me.dgRaum.BackgroundColor = System.Drawing.Color.White
        Me.dgRaum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgRaum.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgRaum.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgRaum.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TableLayoutPanel2.SetColumnSpan(Me.dgRaum, 5)
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Arial", 9.0!)
        DataGridViewCellStyle13.ForeColor = ISH.ISH_Theming.Theming.CurrentTheme.TextColor
        DataGridViewCellStyle13.SelectionBackColor = ISH.ISH_Theming.Theming.CurrentTheme.AccentColor
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgRaum.DefaultCellStyle = DataGridViewCellStyle13
        Me.dgRaum.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgRaum.EnableHeadersVisualStyles = False
        Me.dgRaum.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.dgRaum.GridColor = System.Drawing.Color.White
        Me.dgRaum.Location = New System.Drawing.Point(6, 90)
        Me.dgRaum.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.dgRaum.MultiSelect = False
        Me.dgRaum.Name = "dgRaum"
        Me.dgRaum.RowHeadersVisible = False
        Me.dgRaum.RowHeadersWidth = 25
        Me.dgRaum.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgRaum.ShowEditingIcon = False
        Me.dgRaum.Size = New System.Drawing.Size(649, 287)
        Me.dgRaum.TabIndex = 7
        '
        'dgSumme
        '
        Me.dgSumme.AllowUserToAddRows = False
        Me.dgSumme.AllowUserToDeleteRows = False
        Me.dgSumme.AllowUserToResizeRows = False
        Me.dgSumme.BackgroundColor = System.Drawing.Color.White
        Me.dgSumme.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgSumme.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgSumme.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgSumme.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TableLayoutPanel2.SetColumnSpan(Me.dgSumme, 5)
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Arial", 9.0!)
        DataGridViewCellStyle14.ForeColor = ISH.ISH_Theming.Theming.CurrentTheme.TextColor
        DataGridViewCellStyle14.SelectionBackColor = ISH.ISH_Theming.Theming.CurrentTheme.AccentColor
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgSumme.DefaultCellStyle = DataGridViewCellStyle14
        Me.dgSumme.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgSumme.EnableHeadersVisualStyles = False
        Me.dgSumme.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.dgSumme.GridColor = System.Drawing.Color.White
        Me.dgSumme.Location = New System.Drawing.Point(6, 377)
        Me.dgSumme.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.dgSumme.MultiSelect = False
        Me.dgSumme.Name = "dgSumme"
        Me.dgSumme.RowHeadersVisible = False
        Me.dgSumme.RowHeadersWidth = 25
        Me.dgSumme.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgSumme.ShowEditingIcon = False
        Me.dgSumme.Size = New System.Drawing.Size(649, 80)
        Me.dgSumme.TabIndex = 7
        '
        'cmdAddZuweisung
        '
        Me.hlp.SetHelpKeyword(Me.cmdAddZuweisung, "fmbeschreibung")
        Me.hlp.SetHelpNavigator(Me.cmdAddZuweisung, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdAddZuweisung.Location = New System.Drawing.Point(186, 46)
        Me.cmdAddZuweisung.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdAddZuweisung.Name = "cmdAddZuweisung"
        Me.hlp.SetShowHelp(Me.cmdAddZuweisung, True)
        Me.cmdAddZuweisung.Size = New System.Drawing.Size(72, 21)
        Me.cmdAddZuweisung.TabIndex = 7
        Me.cmdAddZuweisung.Text = "Zuweisen"
        Me.cmdAddZuweisung.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = ISH.ISH_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel2.SetColumnSpan(Me.Panel3, 5)
        Me.Panel3.Location = New System.Drawing.Point(3, 83)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(655, 3)
        Me.Panel3.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 48)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 15)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Zuweisung (%)"
        '
        'cmdAlleRaeume
        '
        Me.cmdAlleRaeume.Location = New System.Drawing.Point(396, 46)
        Me.cmdAlleRaeume.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdAlleRaeume.Name = "cmdAlleRaeume"
        Me.cmdAlleRaeume.Size = New System.Drawing.Size(128, 21)
        Me.cmdAlleRaeume.TabIndex = 32
        Me.cmdAlleRaeume.Text = "alle Räume auswählen"
        Me.cmdAlleRaeume.UseVisualStyleBackColor = True
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(108, 48)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(68, 20)
        Me.NumericUpDown1.TabIndex = 31
        '
        'cmdDelZuweisung
        '
        Me.hlp.SetHelpKeyword(Me.cmdDelZuweisung, "fmdelete")
        Me.hlp.SetHelpNavigator(Me.cmdDelZuweisung, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdDelZuweisung.Location = New System.Drawing.Point(268, 46)
        Me.cmdDelZuweisung.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdDelZuweisung.Name = "cmdDelZuweisung"
        Me.hlp.SetShowHelp(Me.cmdDelZuweisung, True)
        Me.cmdDelZuweisung.Size = New System.Drawing.Size(122, 21)
        Me.cmdDelZuweisung.TabIndex = 6
        Me.cmdDelZuweisung.Text = "Zuweisung löschen"
        Me.cmdDelZuweisung.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = ISH.ISH_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel2.SetColumnSpan(Me.Panel1, 5)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(655, 3)
        Me.Panel1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 25)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 15)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "Auswahl"
        '
        'cbAuswahl
        '
        Me.cbAuswahl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.SetColumnSpan(Me.cbAuswahl, 3)
        Me.cbAuswahl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAuswahl.FormattingEnabled = True
        Me.cbAuswahl.Location = New System.Drawing.Point(108, 23)
        Me.cbAuswahl.Name = "cbAuswahl"
        Me.cbAuswahl.Size = New System.Drawing.Size(284, 21)
        Me.cbAuswahl.TabIndex = 34
        '
        'cmdAddAuswahl
        '
        Me.cmdAddAuswahl.Location = New System.Drawing.Point(398, 23)
        Me.cmdAddAuswahl.Name = "cmdAddAuswahl"
        Me.cmdAddAuswahl.Size = New System.Drawing.Size(126, 19)
        Me.cmdAddAuswahl.TabIndex = 35
        Me.cmdAddAuswahl.Text = "Auswahl Hinzufügen"
        Me.cmdAddAuswahl.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.SetColumnSpan(Me.FlowLayoutPanel1, 5)
        Me.FlowLayoutPanel1.Controls.Add(Me.chkZoom)
        Me.FlowLayoutPanel1.Controls.Add(Me.chkEigenschaften)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdSave)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdClose)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 463)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(651, 29)
        Me.FlowLayoutPanel1.TabIndex = 36
        '
        'EMBFMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panTop)
        Me.Controls.Add(Me.panMain)
        Me.Name = "EMBFMain"
        Me.Size = New System.Drawing.Size(689, 601)
        Me.panMain.ResumeLayout(False)
        Me.panMain.PerformLayout()
        Me.panFL.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.dgRaum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgSumme, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panTop As System.Windows.Forms.Panel
    Friend WithEvents panMain As System.Windows.Forms.Panel
    Friend WithEvents lblNotSelected As System.Windows.Forms.Label
    Friend WithEvents panFL As System.Windows.Forms.Panel
    Friend WithEvents lblNoDataSource As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents dgRaum As ISH.ISH_DataGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdAddZuweisung As System.Windows.Forms.Button
    Friend WithEvents cmdDelZuweisung As System.Windows.Forms.Button
    Friend WithEvents cmdAlleRaeume As System.Windows.Forms.Button
    Friend WithEvents dgSumme As ISH.ISH_DataGridView
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkZoom As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbAuswahl As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAddAuswahl As System.Windows.Forms.Button
    Friend WithEvents chkEigenschaften As System.Windows.Forms.CheckBox
    Friend WithEvents hlp As ISH.BLL.ISHHelpProvider
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
