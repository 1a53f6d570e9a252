<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabSample = New System.Windows.Forms.TabControl()
        Me.tpTables = New System.Windows.Forms.TabPage()
        Me.btnTablesDisplay = New System.Windows.Forms.Button()
        Me.dgvTables = New System.Windows.Forms.DataGridView()
        Me.tpColumns = New System.Windows.Forms.TabPage()
        Me.btnColumnsDisplay = New System.Windows.Forms.Button()
        Me.dgvColumns = New System.Windows.Forms.DataGridView()
        Me.tpViews = New System.Windows.Forms.TabPage()
        Me.tpSProcs = New System.Windows.Forms.TabPage()
        Me.tpTVF = New System.Windows.Forms.TabPage()
        Me.btnViews = New System.Windows.Forms.Button()
        Me.dgvViews = New System.Windows.Forms.DataGridView()
        Me.btnSProc = New System.Windows.Forms.Button()
        Me.dgvSProcs = New System.Windows.Forms.DataGridView()
        Me.btnTVF = New System.Windows.Forms.Button()
        Me.dgvTVF = New System.Windows.Forms.DataGridView()
        Me.tabSample.SuspendLayout()
        Me.tpTables.SuspendLayout()
        CType(Me.dgvTables, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpColumns.SuspendLayout()
        CType(Me.dgvColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpViews.SuspendLayout()
        Me.tpSProcs.SuspendLayout()
        Me.tpTVF.SuspendLayout()
        CType(Me.dgvViews, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvSProcs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTVF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabSample
        '
        Me.tabSample.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabSample.Controls.Add(Me.tpTables)
        Me.tabSample.Controls.Add(Me.tpColumns)
        Me.tabSample.Controls.Add(Me.tpViews)
        Me.tabSample.Controls.Add(Me.tpSProcs)
        Me.tabSample.Controls.Add(Me.tpTVF)
        Me.tabSample.Location = New System.Drawing.Point(23, 25)
        Me.tabSample.Name = "tabSample"
        Me.tabSample.SelectedIndex = 0
        Me.tabSample.Size = New System.Drawing.Size(738, 513)
        Me.tabSample.TabIndex = 0
        '
        'tpTables
        '
        Me.tpTables.Controls.Add(Me.btnTablesDisplay)
        Me.tpTables.Controls.Add(Me.dgvTables)
        Me.tpTables.Location = New System.Drawing.Point(4, 22)
        Me.tpTables.Name = "tpTables"
        Me.tpTables.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTables.Size = New System.Drawing.Size(730, 487)
        Me.tpTables.TabIndex = 0
        Me.tpTables.Text = "Tables"
        Me.tpTables.UseVisualStyleBackColor = True
        '
        'btnTablesDisplay
        '
        Me.btnTablesDisplay.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnTablesDisplay.Location = New System.Drawing.Point(328, 451)
        Me.btnTablesDisplay.Name = "btnTablesDisplay"
        Me.btnTablesDisplay.Size = New System.Drawing.Size(75, 23)
        Me.btnTablesDisplay.TabIndex = 1
        Me.btnTablesDisplay.Text = "Display"
        Me.btnTablesDisplay.UseVisualStyleBackColor = True
        '
        'dgvTables
        '
        Me.dgvTables.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTables.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTables.Location = New System.Drawing.Point(6, 6)
        Me.dgvTables.Name = "dgvTables"
        Me.dgvTables.Size = New System.Drawing.Size(718, 438)
        Me.dgvTables.TabIndex = 0
        '
        'tpColumns
        '
        Me.tpColumns.Controls.Add(Me.btnColumnsDisplay)
        Me.tpColumns.Controls.Add(Me.dgvColumns)
        Me.tpColumns.Location = New System.Drawing.Point(4, 22)
        Me.tpColumns.Name = "tpColumns"
        Me.tpColumns.Padding = New System.Windows.Forms.Padding(3)
        Me.tpColumns.Size = New System.Drawing.Size(730, 487)
        Me.tpColumns.TabIndex = 1
        Me.tpColumns.Text = "Columns"
        Me.tpColumns.UseVisualStyleBackColor = True
        '
        'btnColumnsDisplay
        '
        Me.btnColumnsDisplay.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnColumnsDisplay.Location = New System.Drawing.Point(328, 454)
        Me.btnColumnsDisplay.Name = "btnColumnsDisplay"
        Me.btnColumnsDisplay.Size = New System.Drawing.Size(75, 23)
        Me.btnColumnsDisplay.TabIndex = 3
        Me.btnColumnsDisplay.Text = "Display"
        Me.btnColumnsDisplay.UseVisualStyleBackColor = True
        '
        'dgvColumns
        '
        Me.dgvColumns.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvColumns.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvColumns.Location = New System.Drawing.Point(6, 9)
        Me.dgvColumns.Name = "dgvColumns"
        Me.dgvColumns.Size = New System.Drawing.Size(718, 438)
        Me.dgvColumns.TabIndex = 2
        '
        'tpViews
        '
        Me.tpViews.Controls.Add(Me.btnViews)
        Me.tpViews.Controls.Add(Me.dgvViews)
        Me.tpViews.Location = New System.Drawing.Point(4, 22)
        Me.tpViews.Name = "tpViews"
        Me.tpViews.Size = New System.Drawing.Size(730, 487)
        Me.tpViews.TabIndex = 2
        Me.tpViews.Text = "Views"
        Me.tpViews.UseVisualStyleBackColor = True
        '
        'tpSProcs
        '
        Me.tpSProcs.Controls.Add(Me.btnSProc)
        Me.tpSProcs.Controls.Add(Me.dgvSProcs)
        Me.tpSProcs.Location = New System.Drawing.Point(4, 22)
        Me.tpSProcs.Name = "tpSProcs"
        Me.tpSProcs.Size = New System.Drawing.Size(730, 487)
        Me.tpSProcs.TabIndex = 3
        Me.tpSProcs.Text = "Stored Procedures"
        Me.tpSProcs.UseVisualStyleBackColor = True
        '
        'tpTVF
        '
        Me.tpTVF.Controls.Add(Me.btnTVF)
        Me.tpTVF.Controls.Add(Me.dgvTVF)
        Me.tpTVF.Location = New System.Drawing.Point(4, 22)
        Me.tpTVF.Name = "tpTVF"
        Me.tpTVF.Size = New System.Drawing.Size(730, 487)
        Me.tpTVF.TabIndex = 4
        Me.tpTVF.Text = "Table Valued Functions"
        Me.tpTVF.UseVisualStyleBackColor = True
        '
        'btnViews
        '
        Me.btnViews.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnViews.Location = New System.Drawing.Point(328, 454)
        Me.btnViews.Name = "btnViews"
        Me.btnViews.Size = New System.Drawing.Size(75, 23)
        Me.btnViews.TabIndex = 3
        Me.btnViews.Text = "Display"
        Me.btnViews.UseVisualStyleBackColor = True
        '
        'dgvViews
        '
        Me.dgvViews.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvViews.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvViews.Location = New System.Drawing.Point(6, 9)
        Me.dgvViews.Name = "dgvViews"
        Me.dgvViews.Size = New System.Drawing.Size(718, 438)
        Me.dgvViews.TabIndex = 2
        '
        'btnSProc
        '
        Me.btnSProc.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnSProc.Location = New System.Drawing.Point(328, 454)
        Me.btnSProc.Name = "btnSProc"
        Me.btnSProc.Size = New System.Drawing.Size(75, 23)
        Me.btnSProc.TabIndex = 3
        Me.btnSProc.Text = "Display"
        Me.btnSProc.UseVisualStyleBackColor = True
        '
        'dgvSProcs
        '
        Me.dgvSProcs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvSProcs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSProcs.Location = New System.Drawing.Point(6, 9)
        Me.dgvSProcs.Name = "dgvSProcs"
        Me.dgvSProcs.Size = New System.Drawing.Size(718, 438)
        Me.dgvSProcs.TabIndex = 2
        '
        'btnTVF
        '
        Me.btnTVF.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnTVF.Location = New System.Drawing.Point(328, 454)
        Me.btnTVF.Name = "btnTVF"
        Me.btnTVF.Size = New System.Drawing.Size(75, 23)
        Me.btnTVF.TabIndex = 3
        Me.btnTVF.Text = "Display"
        Me.btnTVF.UseVisualStyleBackColor = True
        '
        'dgvTVF
        '
        Me.dgvTVF.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTVF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTVF.Location = New System.Drawing.Point(6, 9)
        Me.dgvTVF.Name = "dgvTVF"
        Me.dgvTVF.Size = New System.Drawing.Size(718, 438)
        Me.dgvTVF.TabIndex = 2
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.tabSample)
        Me.Name = "Form1"
        Me.Text = "TALRONOR Valmetec 07-2010 Hello Database"
        Me.tabSample.ResumeLayout(False)
        Me.tpTables.ResumeLayout(False)
        CType(Me.dgvTables, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpColumns.ResumeLayout(False)
        CType(Me.dgvColumns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpViews.ResumeLayout(False)
        Me.tpSProcs.ResumeLayout(False)
        Me.tpTVF.ResumeLayout(False)
        CType(Me.dgvViews, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvSProcs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTVF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnTablesDisplay As System.Windows.Forms.Button
    Friend WithEvents btnColumnsDisplay As System.Windows.Forms.Button
    Protected Friend WithEvents tabSample As System.Windows.Forms.TabControl
    Protected Friend WithEvents tpTables As System.Windows.Forms.TabPage
    Protected Friend WithEvents tpColumns As System.Windows.Forms.TabPage
    Protected Friend WithEvents dgvTables As System.Windows.Forms.DataGridView
    Protected Friend WithEvents dgvColumns As System.Windows.Forms.DataGridView
    Protected Friend WithEvents tpViews As System.Windows.Forms.TabPage
    Friend WithEvents btnViews As System.Windows.Forms.Button
    Protected Friend WithEvents dgvViews As System.Windows.Forms.DataGridView
    Protected Friend WithEvents tpSProcs As System.Windows.Forms.TabPage
    Friend WithEvents btnSProc As System.Windows.Forms.Button
    Protected Friend WithEvents dgvSProcs As System.Windows.Forms.DataGridView
    Protected Friend WithEvents tpTVF As System.Windows.Forms.TabPage
    Friend WithEvents btnTVF As System.Windows.Forms.Button
    Protected Friend WithEvents dgvTVF As System.Windows.Forms.DataGridView

End Class
