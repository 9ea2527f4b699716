Partial Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Designer variable used to keep track of non-visual components.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Disposes resources used by the form.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (Not components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    '''<summary>
    '''  Required method for Designer support - do not modify
    '''  the contents of this method with the code editor.
    '''</summary>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.printDialog1 = New System.Windows.Forms.PrintDialog
        Me.btnPageSetting = New System.Windows.Forms.Button
        Me.pageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.btnPrinterSetting = New System.Windows.Forms.Button
        Me.printDocument1 = New System.Drawing.Printing.PrintDocument
        Me.printPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.dgvMain = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnPreview = New System.Windows.Forms.Button
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'printDialog1
        '
        Me.printDialog1.UseEXDialog = True
        '
        'btnPageSetting
        '
        Me.btnPageSetting.Location = New System.Drawing.Point(12, 12)
        Me.btnPageSetting.Name = "btnPageSetting"
        Me.btnPageSetting.Size = New System.Drawing.Size(75, 23)
        Me.btnPageSetting.TabIndex = 0
        Me.btnPageSetting.Text = "ﾍﾟｰｼﾞ設定"
        Me.btnPageSetting.UseVisualStyleBackColor = True
        AddHandler Me.btnPageSetting.Click, AddressOf Me.btnPageSettingClick
        '
        'btnPrinterSetting
        '
        Me.btnPrinterSetting.Location = New System.Drawing.Point(12, 41)
        Me.btnPrinterSetting.Name = "btnPrinterSetting"
        Me.btnPrinterSetting.Size = New System.Drawing.Size(75, 23)
        Me.btnPrinterSetting.TabIndex = 1
        Me.btnPrinterSetting.Text = "ﾌﾟﾘﾝﾀ設定"
        Me.btnPrinterSetting.UseVisualStyleBackColor = True
        AddHandler Me.btnPrinterSetting.Click, AddressOf Me.btnPrinterSettingClick
        '
        'printPreviewDialog1
        '
        Me.printPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.printPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.printPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.printPreviewDialog1.Enabled = True
        Me.printPreviewDialog1.Icon = CType(resources.GetObject("printPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.printPreviewDialog1.Name = "printPreviewDialog1"
        Me.printPreviewDialog1.Visible = False
        '
        'dgvMain
        '
        Me.dgvMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMain.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7})
        Me.dgvMain.Location = New System.Drawing.Point(12, 100)
        Me.dgvMain.Name = "dgvMain"
        Me.dgvMain.RowTemplate.Height = 21
        Me.dgvMain.Size = New System.Drawing.Size(771, 288)
        Me.dgvMain.TabIndex = 4
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        Me.Column2.HeaderText = "Column2"
        Me.Column2.Name = "Column2"
        '
        'Column3
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column3.HeaderText = "Column3"
        Me.Column3.Name = "Column3"
        '
        'Column4
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column4.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column4.HeaderText = "Column4"
        Me.Column4.Name = "Column4"
        '
        'Column5
        '
        Me.Column5.HeaderText = "Column5"
        Me.Column5.Name = "Column5"
        '
        'Column6
        '
        Me.Column6.HeaderText = "Column6"
        Me.Column6.Name = "Column6"
        '
        'Column7
        '
        Me.Column7.HeaderText = "Column7"
        Me.Column7.Name = "Column7"
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(93, 71)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(75, 23)
        Me.btnPrint.TabIndex = 3
        Me.btnPrint.Text = "印刷"
        Me.btnPrint.UseVisualStyleBackColor = True
        AddHandler Me.btnPrint.Click, AddressOf Me.btnPrintClick
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(12, 71)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(75, 23)
        Me.btnPreview.TabIndex = 2
        Me.btnPreview.Text = "ﾌﾟﾚﾋﾞｭｰ"
        Me.btnPreview.UseVisualStyleBackColor = True
        AddHandler Me.btnPreview.Click, AddressOf Me.btnPreviewClick
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(791, 399)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.dgvMain)
        Me.Controls.Add(Me.btnPrinterSetting)
        Me.Controls.Add(Me.btnPageSetting)
        Me.Name = "MainForm"
        Me.Text = "Sample clsDataGridVeiwPrinter"
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private printDialog1 As PrintDialog
    Private btnPageSetting As Button
    Private pageSetupDialog1 As PageSetupDialog
    Private btnPrinterSetting As Button
    Private printDocument1 As Printing.PrintDocument
    Private printPreviewDialog1 As PrintPreviewDialog
    Private dgvMain As DataGridView
    Private Column1 As DataGridViewTextBoxColumn
    Private Column2 As DataGridViewTextBoxColumn
    Private Column3 As DataGridViewTextBoxColumn
    Private Column4 As DataGridViewTextBoxColumn
    Private Column5 As DataGridViewTextBoxColumn
    Private Column6 As DataGridViewTextBoxColumn
    Private Column7 As DataGridViewTextBoxColumn
    Private btnPrint As Button
    Private btnPreview As Button
End Class
