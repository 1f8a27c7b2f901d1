<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTransAdmin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormTransAdmin))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LangKeyList = New BrightIdeasSoftware.DataListView()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CboCategory = New System.Windows.Forms.ComboBox()
        Me.ContextMenuCat = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuAddCat = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDeleteCat = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CboLang = New System.Windows.Forms.ComboBox()
        Me.ContextMenuLang = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuAddLang = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDeleteLang = New System.Windows.Forms.ToolStripMenuItem()
        Me.LblInfo = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.ExportCategory = New System.Windows.Forms.Button()
        Me.ExportAll = New System.Windows.Forms.Button()
        Me.ImportExcel = New System.Windows.Forms.Button()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.TranslationList = New BrightIdeasSoftware.DataListView()
        Me.OlvColumn1 = CType(New BrightIdeasSoftware.OLVColumn(), BrightIdeasSoftware.OLVColumn)
        Me.SmallImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuKey = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuAddKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEditKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDeleteKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDeleteKeyLang = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.BtnHelp = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.LangKeyList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.ContextMenuCat.SuspendLayout()
        Me.ContextMenuLang.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        CType(Me.TranslationList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuKey.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.SplitContainer1.Panel1MinSize = 200
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TranslationList)
        Me.SplitContainer1.Size = New System.Drawing.Size(517, 377)
        Me.SplitContainer1.SplitterDistance = 215
        Me.SplitContainer1.TabIndex = 1
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 51.39949!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.60051!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 136.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LangKeyList, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LblInfo, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel2, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(517, 215)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'LangKeyList
        '
        Me.LangKeyList.AccessibleName = "mi"
        Me.LangKeyList.AlternateRowBackColor = System.Drawing.Color.LightGreen
        Me.LangKeyList.CellEditUseWholeCell = False
        Me.LangKeyList.DataSource = Nothing
        Me.LangKeyList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LangKeyList.GridLines = True
        Me.LangKeyList.HasCollapsibleGroups = False
        Me.LangKeyList.HighlightBackgroundColor = System.Drawing.Color.Empty
        Me.LangKeyList.HighlightForegroundColor = System.Drawing.Color.Empty
        Me.LangKeyList.Location = New System.Drawing.Point(198, 3)
        Me.LangKeyList.Name = "LangKeyList"
        Me.TableLayoutPanel1.SetRowSpan(Me.LangKeyList, 2)
        Me.LangKeyList.ShowGroups = False
        Me.LangKeyList.Size = New System.Drawing.Size(179, 209)
        Me.LangKeyList.TabIndex = 1
        Me.LangKeyList.UseCompatibleStateImageBehavior = False
        Me.LangKeyList.View = System.Windows.Forms.View.Details
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.Label1)
        Me.FlowLayoutPanel1.Controls.Add(Me.CboCategory)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label2)
        Me.FlowLayoutPanel1.Controls.Add(Me.CboLang)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 103)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(189, 94)
        Me.FlowLayoutPanel1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Kategorien"
        '
        'CboCategory
        '
        Me.CboCategory.ContextMenuStrip = Me.ContextMenuCat
        Me.CboCategory.FormattingEnabled = True
        Me.CboCategory.Location = New System.Drawing.Point(3, 16)
        Me.CboCategory.Name = "CboCategory"
        Me.CboCategory.Size = New System.Drawing.Size(186, 21)
        Me.CboCategory.TabIndex = 1
        '
        'ContextMenuCat
        '
        Me.ContextMenuCat.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuAddCat, Me.MenuDeleteCat})
        Me.ContextMenuCat.Name = "ContextMenuCat"
        Me.ContextMenuCat.Size = New System.Drawing.Size(188, 48)
        '
        'MenuAddCat
        '
        Me.MenuAddCat.Name = "MenuAddCat"
        Me.MenuAddCat.Size = New System.Drawing.Size(187, 22)
        Me.MenuAddCat.Text = "Kategorie hinzufügen"
        '
        'MenuDeleteCat
        '
        Me.MenuDeleteCat.Name = "MenuDeleteCat"
        Me.MenuDeleteCat.Size = New System.Drawing.Size(187, 22)
        Me.MenuDeleteCat.Text = "Kategorie löschen"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Sprache"
        '
        'CboLang
        '
        Me.CboLang.ContextMenuStrip = Me.ContextMenuLang
        Me.CboLang.FormattingEnabled = True
        Me.CboLang.Location = New System.Drawing.Point(3, 56)
        Me.CboLang.Name = "CboLang"
        Me.CboLang.Size = New System.Drawing.Size(186, 21)
        Me.CboLang.TabIndex = 2
        '
        'ContextMenuLang
        '
        Me.ContextMenuLang.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuAddLang, Me.MenuDeleteLang})
        Me.ContextMenuLang.Name = "ContextMenuCat"
        Me.ContextMenuLang.Size = New System.Drawing.Size(180, 48)
        '
        'MenuAddLang
        '
        Me.MenuAddLang.Name = "MenuAddLang"
        Me.MenuAddLang.Size = New System.Drawing.Size(179, 22)
        Me.MenuAddLang.Text = "Sprache hinzufügen"
        '
        'MenuDeleteLang
        '
        Me.MenuDeleteLang.Name = "MenuDeleteLang"
        Me.MenuDeleteLang.Size = New System.Drawing.Size(179, 22)
        Me.MenuDeleteLang.Text = "Sprache löschen"
        '
        'LblInfo
        '
        Me.LblInfo.AutoEllipsis = True
        Me.LblInfo.AutoSize = True
        Me.LblInfo.Location = New System.Drawing.Point(3, 0)
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.Size = New System.Drawing.Size(39, 13)
        Me.LblInfo.TabIndex = 3
        Me.LblInfo.Text = "LblInfo"
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.ExportCategory)
        Me.FlowLayoutPanel2.Controls.Add(Me.ExportAll)
        Me.FlowLayoutPanel2.Controls.Add(Me.ImportExcel)
        Me.FlowLayoutPanel2.Controls.Add(Me.BtnSave)
        Me.FlowLayoutPanel2.Controls.Add(Me.BtnHelp)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(383, 3)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.TableLayoutPanel1.SetRowSpan(Me.FlowLayoutPanel2, 2)
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(131, 209)
        Me.FlowLayoutPanel2.TabIndex = 5
        '
        'ExportCategory
        '
        Me.ExportCategory.Location = New System.Drawing.Point(3, 3)
        Me.ExportCategory.Name = "ExportCategory"
        Me.ExportCategory.Size = New System.Drawing.Size(113, 23)
        Me.ExportCategory.TabIndex = 4
        Me.ExportCategory.Text = "Exp. Kategorie"
        Me.ExportCategory.UseVisualStyleBackColor = True
        '
        'ExportAll
        '
        Me.ExportAll.Location = New System.Drawing.Point(3, 32)
        Me.ExportAll.Name = "ExportAll"
        Me.ExportAll.Size = New System.Drawing.Size(113, 23)
        Me.ExportAll.TabIndex = 5
        Me.ExportAll.Text = "Exp. Alles"
        Me.ExportAll.UseVisualStyleBackColor = True
        '
        'ImportExcel
        '
        Me.ImportExcel.Location = New System.Drawing.Point(3, 61)
        Me.ImportExcel.Name = "ImportExcel"
        Me.ImportExcel.Size = New System.Drawing.Size(113, 23)
        Me.ImportExcel.TabIndex = 6
        Me.ImportExcel.Text = "Import Excel"
        Me.ImportExcel.UseVisualStyleBackColor = True
        '
        'BtnSave
        '
        Me.BtnSave.Location = New System.Drawing.Point(3, 90)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(113, 23)
        Me.BtnSave.TabIndex = 7
        Me.BtnSave.Text = "Speichern"
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'TranslationList
        '
        Me.TranslationList.AllColumns.Add(Me.OlvColumn1)
        Me.TranslationList.AlternateRowBackColor = System.Drawing.Color.LightGreen
        Me.TranslationList.CellEditActivation = BrightIdeasSoftware.ObjectListView.CellEditActivateMode.SingleClickAlways
        Me.TranslationList.CellEditUseWholeCell = False
        Me.TranslationList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.OlvColumn1})
        Me.TranslationList.Cursor = System.Windows.Forms.Cursors.Default
        Me.TranslationList.DataSource = Nothing
        Me.TranslationList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TranslationList.GridLines = True
        Me.TranslationList.HasCollapsibleGroups = False
        Me.TranslationList.HighlightBackgroundColor = System.Drawing.Color.Empty
        Me.TranslationList.HighlightForegroundColor = System.Drawing.Color.Empty
        Me.TranslationList.LargeImageList = Me.SmallImageList
        Me.TranslationList.Location = New System.Drawing.Point(0, 0)
        Me.TranslationList.Name = "TranslationList"
        Me.TranslationList.ShowGroups = False
        Me.TranslationList.Size = New System.Drawing.Size(517, 158)
        Me.TranslationList.SmallImageList = Me.SmallImageList
        Me.TranslationList.TabIndex = 0
        Me.TranslationList.UseCompatibleStateImageBehavior = False
        Me.TranslationList.View = System.Windows.Forms.View.Details
        '
        'OlvColumn1
        '
        Me.OlvColumn1.AspectName = "Key"
        Me.OlvColumn1.Text = "Key"
        Me.OlvColumn1.Width = 97
        '
        'SmallImageList
        '
        Me.SmallImageList.ImageStream = CType(resources.GetObject("SmallImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SmallImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.SmallImageList.Images.SetKeyName(0, "Edit")
        '
        'ContextMenuKey
        '
        Me.ContextMenuKey.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuAddKey, Me.MenuEditKey, Me.MenuDeleteKey, Me.MenuDeleteKeyLang})
        Me.ContextMenuKey.Name = "ContextMenuCat"
        Me.ContextMenuKey.Size = New System.Drawing.Size(227, 92)
        '
        'MenuAddKey
        '
        Me.MenuAddKey.Name = "MenuAddKey"
        Me.MenuAddKey.Size = New System.Drawing.Size(226, 22)
        Me.MenuAddKey.Text = "Schlüssel hinzufügen"
        '
        'MenuEditKey
        '
        Me.MenuEditKey.Name = "MenuEditKey"
        Me.MenuEditKey.Size = New System.Drawing.Size(226, 22)
        Me.MenuEditKey.Text = "Schüssel editieren"
        '
        'MenuDeleteKey
        '
        Me.MenuDeleteKey.Name = "MenuDeleteKey"
        Me.MenuDeleteKey.Size = New System.Drawing.Size(226, 22)
        Me.MenuDeleteKey.Text = "Schlüssel löschen"
        '
        'MenuDeleteKeyLang
        '
        Me.MenuDeleteKeyLang.Name = "MenuDeleteKeyLang"
        Me.MenuDeleteKeyLang.Size = New System.Drawing.Size(226, 22)
        Me.MenuDeleteKeyLang.Text = "Schüssel für Sprache löschen"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'BtnHelp
        '
        Me.BtnHelp.Location = New System.Drawing.Point(3, 126)
        Me.BtnHelp.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(113, 23)
        Me.BtnHelp.TabIndex = 8
        Me.BtnHelp.Text = "Hilfe"
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'FormTransAdmin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(517, 377)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormTransAdmin"
        Me.Text = "Translation Admin Editor"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.LangKeyList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ContextMenuCat.ResumeLayout(False)
        Me.ContextMenuLang.ResumeLayout(False)
        Me.FlowLayoutPanel2.ResumeLayout(False)
        CType(Me.TranslationList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuKey.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TranslationList As BrightIdeasSoftware.DataListView
    Friend WithEvents OlvColumn1 As BrightIdeasSoftware.OLVColumn
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LangKeyList As BrightIdeasSoftware.DataListView
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CboLang As System.Windows.Forms.ComboBox
    Friend WithEvents LblInfo As System.Windows.Forms.Label
    Friend WithEvents ExportCategory As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ExportAll As System.Windows.Forms.Button
    Friend WithEvents ImportExcel As System.Windows.Forms.Button
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents ContextMenuCat As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuDeleteCat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAddCat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuLang As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuDeleteLang As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAddLang As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuKey As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuDeleteKey As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAddKey As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmallImageList As System.Windows.Forms.ImageList
    Friend WithEvents MenuDeleteKeyLang As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuEditKey As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents BtnHelp As System.Windows.Forms.Button

End Class
