<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDatenbankViewer
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDatenbankViewer))
        Me.dgvData = New System.Windows.Forms.DataGridView()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.LL = New combit.ListLabel24.ListLabel(Me.components)
        Me.cbOnlyDisplayableColumns = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbDescription = New System.Windows.Forms.TextBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CmbField1 = New System.Windows.Forms.ComboBox()
        Me.CmbField2 = New System.Windows.Forms.ComboBox()
        Me.CmbField3 = New System.Windows.Forms.ComboBox()
        Me.CmbField4 = New System.Windows.Forms.ComboBox()
        Me.CmbSort4 = New System.Windows.Forms.ComboBox()
        Me.CmbSort3 = New System.Windows.Forms.ComboBox()
        Me.CmbSort2 = New System.Windows.Forms.ComboBox()
        Me.CmbSort1 = New System.Windows.Forms.ComboBox()
        Me.TxtFilter1 = New System.Windows.Forms.TextBox()
        Me.TxtFilter2 = New System.Windows.Forms.TextBox()
        Me.TxtFilter3 = New System.Windows.Forms.TextBox()
        Me.TxtFilter4 = New System.Windows.Forms.TextBox()
        Me.LblDescription1 = New System.Windows.Forms.Label()
        Me.LblDescription2 = New System.Windows.Forms.Label()
        Me.LblDescription3 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeriennummerAnfordernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeriennummerEingebenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnsichtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HellToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DunkelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvData
        '
        Me.dgvData.AllowUserToOrderColumns = True
        Me.dgvData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvData.Location = New System.Drawing.Point(21, 102)
        Me.dgvData.Name = "dgvData"
        Me.dgvData.Size = New System.Drawing.Size(831, 278)
        Me.dgvData.TabIndex = 5
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(74, 48)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(135, 21)
        Me.ComboBox1.TabIndex = 6
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(722, 386)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(130, 24)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Drucken"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(586, 386)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(130, 24)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Designen"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'LL
        '
        Me.LL.AutoDestination = CType(4096, combit.ListLabel24.LlPrintMode)
        Me.LL.AutoPrinterSettingsStream = Nothing
        Me.LL.AutoProjectStream = Nothing
        Me.LL.AutoShowPrintOptions = False
        Me.LL.AutoShowSelectFile = False
        Me.LL.DataBindingMode = CType(3, combit.ListLabel24.DataBindingMode)
        Me.LL.DrilldownAvailable = True
        Me.LL.EMFResolution = 100
        Me.LL.GenericMaximumRecordCount = -1
        Me.LL.LockNextChar = 8288
        Me.LL.MaxRTFVersion = 65280
        Me.LL.PhantomSpace = 8203
        Me.LL.PreviewControl = Nothing
        Me.LL.Unit = CType(0, combit.ListLabel24.LlUnits)
        Me.LL.UseHardwareCopiesForLabels = False
        Me.LL.UseTableSchemaForDesignMode = False
        '
        'cbOnlyDisplayableColumns
        '
        Me.cbOnlyDisplayableColumns.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbOnlyDisplayableColumns.AutoSize = True
        Me.cbOnlyDisplayableColumns.Location = New System.Drawing.Point(375, 391)
        Me.cbOnlyDisplayableColumns.Name = "cbOnlyDisplayableColumns"
        Me.cbOnlyDisplayableColumns.Size = New System.Drawing.Size(183, 17)
        Me.cbOnlyDisplayableColumns.TabIndex = 9
        Me.cbOnlyDisplayableColumns.Text = "Nur anzeigbare Spalten anzeigen"
        Me.cbOnlyDisplayableColumns.UseVisualStyleBackColor = True
        Me.cbOnlyDisplayableColumns.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 391)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Projekt Beschreibung:"
        '
        'tbDescription
        '
        Me.tbDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbDescription.Location = New System.Drawing.Point(132, 389)
        Me.tbDescription.Name = "tbDescription"
        Me.tbDescription.Size = New System.Drawing.Size(186, 20)
        Me.tbDescription.TabIndex = 11
        Me.tbDescription.Text = "Dynamisch erstelltes Projekt"
        '
        'ComboBox2
        '
        Me.ComboBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(752, 48)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(100, 21)
        Me.ComboBox2.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(706, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Anzahl:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Tabelle:"
        '
        'CmbField1
        '
        Me.CmbField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbField1.FormattingEnabled = True
        Me.CmbField1.Location = New System.Drawing.Point(292, 33)
        Me.CmbField1.Name = "CmbField1"
        Me.CmbField1.Size = New System.Drawing.Size(102, 21)
        Me.CmbField1.TabIndex = 16
        '
        'CmbField2
        '
        Me.CmbField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbField2.FormattingEnabled = True
        Me.CmbField2.Location = New System.Drawing.Point(392, 33)
        Me.CmbField2.Name = "CmbField2"
        Me.CmbField2.Size = New System.Drawing.Size(102, 21)
        Me.CmbField2.TabIndex = 17
        '
        'CmbField3
        '
        Me.CmbField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbField3.FormattingEnabled = True
        Me.CmbField3.Location = New System.Drawing.Point(495, 33)
        Me.CmbField3.Name = "CmbField3"
        Me.CmbField3.Size = New System.Drawing.Size(102, 21)
        Me.CmbField3.TabIndex = 18
        '
        'CmbField4
        '
        Me.CmbField4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbField4.FormattingEnabled = True
        Me.CmbField4.Location = New System.Drawing.Point(597, 33)
        Me.CmbField4.Name = "CmbField4"
        Me.CmbField4.Size = New System.Drawing.Size(102, 21)
        Me.CmbField4.TabIndex = 19
        '
        'CmbSort4
        '
        Me.CmbSort4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSort4.FormattingEnabled = True
        Me.CmbSort4.Location = New System.Drawing.Point(597, 52)
        Me.CmbSort4.Name = "CmbSort4"
        Me.CmbSort4.Size = New System.Drawing.Size(102, 21)
        Me.CmbSort4.TabIndex = 23
        '
        'CmbSort3
        '
        Me.CmbSort3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSort3.FormattingEnabled = True
        Me.CmbSort3.Location = New System.Drawing.Point(495, 52)
        Me.CmbSort3.Name = "CmbSort3"
        Me.CmbSort3.Size = New System.Drawing.Size(102, 21)
        Me.CmbSort3.TabIndex = 22
        '
        'CmbSort2
        '
        Me.CmbSort2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSort2.FormattingEnabled = True
        Me.CmbSort2.Location = New System.Drawing.Point(392, 52)
        Me.CmbSort2.Name = "CmbSort2"
        Me.CmbSort2.Size = New System.Drawing.Size(102, 21)
        Me.CmbSort2.TabIndex = 21
        '
        'CmbSort1
        '
        Me.CmbSort1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSort1.FormattingEnabled = True
        Me.CmbSort1.Location = New System.Drawing.Point(292, 52)
        Me.CmbSort1.Name = "CmbSort1"
        Me.CmbSort1.Size = New System.Drawing.Size(102, 21)
        Me.CmbSort1.TabIndex = 20
        '
        'TxtFilter1
        '
        Me.TxtFilter1.Location = New System.Drawing.Point(292, 72)
        Me.TxtFilter1.Name = "TxtFilter1"
        Me.TxtFilter1.Size = New System.Drawing.Size(102, 20)
        Me.TxtFilter1.TabIndex = 24
        '
        'TxtFilter2
        '
        Me.TxtFilter2.Location = New System.Drawing.Point(392, 72)
        Me.TxtFilter2.Name = "TxtFilter2"
        Me.TxtFilter2.Size = New System.Drawing.Size(102, 20)
        Me.TxtFilter2.TabIndex = 25
        '
        'TxtFilter3
        '
        Me.TxtFilter3.Location = New System.Drawing.Point(495, 72)
        Me.TxtFilter3.Name = "TxtFilter3"
        Me.TxtFilter3.Size = New System.Drawing.Size(102, 20)
        Me.TxtFilter3.TabIndex = 26
        '
        'TxtFilter4
        '
        Me.TxtFilter4.Location = New System.Drawing.Point(597, 72)
        Me.TxtFilter4.Name = "TxtFilter4"
        Me.TxtFilter4.Size = New System.Drawing.Size(102, 20)
        Me.TxtFilter4.TabIndex = 27
        '
        'LblDescription1
        '
        Me.LblDescription1.Location = New System.Drawing.Point(220, 36)
        Me.LblDescription1.Name = "LblDescription1"
        Me.LblDescription1.Size = New System.Drawing.Size(70, 14)
        Me.LblDescription1.TabIndex = 28
        Me.LblDescription1.Text = "Feld:"
        '
        'LblDescription2
        '
        Me.LblDescription2.Location = New System.Drawing.Point(220, 55)
        Me.LblDescription2.Name = "LblDescription2"
        Me.LblDescription2.Size = New System.Drawing.Size(70, 14)
        Me.LblDescription2.TabIndex = 29
        Me.LblDescription2.Text = "Sortierung:"
        '
        'LblDescription3
        '
        Me.LblDescription3.Location = New System.Drawing.Point(220, 75)
        Me.LblDescription3.Name = "LblDescription3"
        Me.LblDescription3.Size = New System.Drawing.Size(70, 14)
        Me.LblDescription3.TabIndex = 30
        Me.LblDescription3.Text = "Kriterien:"
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(722, 72)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(130, 24)
        Me.Button3.TabIndex = 31
        Me.Button3.Text = "Anzeigen"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.AnsichtToolStripMenuItem, Me.BeendenToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(864, 24)
        Me.MenuStrip1.TabIndex = 32
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SeriennummerAnfordernToolStripMenuItem, Me.SeriennummerEingebenToolStripMenuItem, Me.UpdateToolStripMenuItem})
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.DateiToolStripMenuItem.Text = "Datei"
        '
        'SeriennummerAnfordernToolStripMenuItem
        '
        Me.SeriennummerAnfordernToolStripMenuItem.Name = "SeriennummerAnfordernToolStripMenuItem"
        Me.SeriennummerAnfordernToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.SeriennummerAnfordernToolStripMenuItem.Text = "Seriennummer anfordern"
        '
        'SeriennummerEingebenToolStripMenuItem
        '
        Me.SeriennummerEingebenToolStripMenuItem.Name = "SeriennummerEingebenToolStripMenuItem"
        Me.SeriennummerEingebenToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.SeriennummerEingebenToolStripMenuItem.Text = "Seriennummer eingeben"
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        Me.UpdateToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.UpdateToolStripMenuItem.Text = "Update"
        '
        'AnsichtToolStripMenuItem
        '
        Me.AnsichtToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HellToolStripMenuItem, Me.DunkelToolStripMenuItem})
        Me.AnsichtToolStripMenuItem.Name = "AnsichtToolStripMenuItem"
        Me.AnsichtToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.AnsichtToolStripMenuItem.Text = "Ansicht"
        '
        'HellToolStripMenuItem
        '
        Me.HellToolStripMenuItem.Name = "HellToolStripMenuItem"
        Me.HellToolStripMenuItem.Size = New System.Drawing.Size(111, 22)
        Me.HellToolStripMenuItem.Text = "Hell"
        '
        'DunkelToolStripMenuItem
        '
        Me.DunkelToolStripMenuItem.Name = "DunkelToolStripMenuItem"
        Me.DunkelToolStripMenuItem.Size = New System.Drawing.Size(111, 22)
        Me.DunkelToolStripMenuItem.Text = "Dunkel"
        '
        'BeendenToolStripMenuItem
        '
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        Me.BeendenToolStripMenuItem.Text = "Beenden"
        '
        'FrmDatenbankViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(864, 419)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.LblDescription3)
        Me.Controls.Add(Me.LblDescription2)
        Me.Controls.Add(Me.LblDescription1)
        Me.Controls.Add(Me.TxtFilter4)
        Me.Controls.Add(Me.TxtFilter3)
        Me.Controls.Add(Me.TxtFilter2)
        Me.Controls.Add(Me.TxtFilter1)
        Me.Controls.Add(Me.CmbSort4)
        Me.Controls.Add(Me.CmbSort3)
        Me.Controls.Add(Me.CmbSort2)
        Me.Controls.Add(Me.CmbSort1)
        Me.Controls.Add(Me.CmbField4)
        Me.Controls.Add(Me.CmbField3)
        Me.Controls.Add(Me.CmbField2)
        Me.Controls.Add(Me.CmbField1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.tbDescription)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbOnlyDisplayableColumns)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.dgvData)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(852, 458)
        Me.Name = "FrmDatenbankViewer"
        Me.Text = "Datenbank Viewer"
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents dgvData As DataGridView
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Private WithEvents LL As combit.ListLabel24.ListLabel
    Friend WithEvents cbOnlyDisplayableColumns As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents tbDescription As TextBox
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents CmbField1 As ComboBox
    Friend WithEvents CmbField2 As ComboBox
    Friend WithEvents CmbField3 As ComboBox
    Friend WithEvents CmbField4 As ComboBox
    Friend WithEvents CmbSort4 As ComboBox
    Friend WithEvents CmbSort3 As ComboBox
    Friend WithEvents CmbSort2 As ComboBox
    Friend WithEvents CmbSort1 As ComboBox
    Friend WithEvents TxtFilter1 As TextBox
    Friend WithEvents TxtFilter2 As TextBox
    Friend WithEvents TxtFilter3 As TextBox
    Friend WithEvents TxtFilter4 As TextBox
    Friend WithEvents LblDescription1 As Label
    Friend WithEvents LblDescription2 As Label
    Friend WithEvents LblDescription3 As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents DateiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SeriennummerAnfordernToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SeriennummerEingebenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UpdateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AnsichtToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HellToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DunkelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem As ToolStripMenuItem
End Class
