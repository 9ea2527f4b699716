' Prints a DataGridView by scaling the visible columns to fit the page width, repeating the column
' headers on every page and splitting rows across pages. The constructor links a PrintDocument to
' a preview dialog. Print shows the printer dialog and then the preview. Each run calls BeginPrint
' once, PrintPage once per page, then EndPrint. BeginPrint resets the shared row cursor and page
' counter, and PrintPage advances them so each page resumes at the first unprinted row. Before
' each page, BeforePrintPage lets a handler narrow the vertical band the table uses, and optional
' settings control style colors and the merging of equal adjacent cells.
Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Public Class clsDataGridViewPrinter
  ''' <summary>
  ''' Page event arguments that also carry the page number and a vertical band inside the margin.
  ''' Both band setters clamp to MarginBounds Top..Bottom, so with a margin from 50 to 1050 a value
  ''' of 10 becomes 50 and 2000 becomes 1050.
  ''' </summary>
  Public Class BeforePrintPageEventArgs
    Inherits PrintPageEventArgs

    '縦方向の開始位置をページの上端からの距離で表す。
    Private m_intVirticalStartPosition As Integer

    '縦方向の終了位置をページの上端からの距離で表す。
    Private m_intVirticalEndPosition As Integer

    '現在印刷中の印刷ページ番号を表す。
    Private m_intPageNum As Integer

    '印刷中のページ数を取得する
    Public ReadOnly Property PageNum() As Integer
      Get
        Return (m_intPageNum)
      End Get
    End Property

    '縦方向の印刷開始位置を取得、設定する。
    Public Property VirticalStartPosition() As Integer
      Get
        Return (m_intVirticalStartPosition)
      End Get
      Set(ByVal value As Integer)
        m_intVirticalStartPosition = value
        If m_intVirticalStartPosition < MyBase.MarginBounds.Top Then
          m_intVirticalStartPosition = MyBase.MarginBounds.Top
        End If
        If m_intVirticalStartPosition > MyBase.MarginBounds.Bottom Then
          m_intVirticalStartPosition = MyBase.MarginBounds.Bottom
        End If
      End Set
    End Property

    '縦方向の印刷終了位置を取得、設定する。
    Public Property VirticalEndPosition() As Integer
      Get
        Return (m_intVirticalEndPosition)
      End Get
      Set(ByVal value As Integer)
        m_intVirticalEndPosition = value
        If m_intVirticalEndPosition < MyBase.MarginBounds.Top Then
          m_intVirticalEndPosition = MyBase.MarginBounds.Top
        End If
        If m_intVirticalEndPosition > MyBase.MarginBounds.Bottom Then
          m_intVirticalEndPosition = MyBase.MarginBounds.Bottom
        End If
      End Set
    End Property

    '新しいインスタンスを生成する。
    Public Sub New(ByRef graphics As Graphics, ByRef marginBounds As Rectangle, ByRef pageBounds As Rectangle, ByRef pageSetteings As PageSettings, ByRef pagenum As Integer)
      MyBase.New(graphics, marginBounds, pageBounds, pageSetteings)
      m_intVirticalStartPosition = marginBounds.Top
      m_intVirticalEndPosition = marginBounds.Bottom
      m_intPageNum = pagenum
    End Sub

  End Class
  ''' <summary>
  ''' Declared WithEvents, but its handlers are attached with AddHandler in the constructor rather
  ''' than Handles clauses. The same document is rendered by the preview and sent to the printer.
  ''' </summary>
  Private WithEvents m_objPrinterDoc As PrintDocument = New PrintDocument
  Private m_objPrintPreview As PrintPreviewDialog = New PrintPreviewDialog
  Private m_objGrid As DataGridView
  Private m_intWidth As Integer                    'This will hold the width of all the columns of the DataGridView
  ''' <summary>
  ''' Counts the pages of the current run; reset in BeginPrint and passed to BeforePrintPage.
  ''' </summary>
  Private m_intNowPage As Integer
  ''' <summary>
  ''' Index of the next grid row to print. It keeps its value between PrintPage calls so a new page
  ''' continues where the last one stopped. BeginPrint resets it to 0, so a preview followed by a
  ''' real print both start at the first row.
  ''' </summary>
  Private m_intIndx As Integer
  Private m_fntFont As Font
  Private m_fntHeader As Font
  Private m_icoPreview As Icon
  Private m_blJointUpperCell As Boolean = True
  Private m_blDrawColor As Boolean = False
  Private m_blLimitMaxSize As Boolean = True

  ''' <summary>
  ''' Raised at the start of every page, before any drawing and before the origin moves to the
  ''' margin, so handlers draw in page coordinates and can move VirticalStartPosition and
  ''' VirticalEndPosition to reserve space above or below the table.
  ''' </summary>
  Public Event BeforePrintPage(ByRef sender As Object, ByRef e As BeforePrintPageEventArgs)

  ''' <summary>
  ''' When True the scale is capped at 1, so a grid narrower than the margin keeps its screen size
  ''' instead of being stretched to the full width.
  ''' </summary>
  Public Property LimitMaxSize() As Boolean
    Get
      Return (m_blLimitMaxSize)
    End Get
    Set(ByVal value As Boolean)
      m_blLimitMaxSize = value
    End Set
  End Property

  ''' <summary>
  ''' When True, headers and cells are filled and written with their grid style colors; otherwise
  ''' text is black with no fill.
  ''' </summary>
  Public Property DrawColor() As Boolean
    Get
      Return (m_blDrawColor)
    End Get
    Set(ByVal value As Boolean)
      m_blDrawColor = value
    End Set
  End Property


  ''' <summary>
  ''' When True, vertically adjacent cells in a column whose values have the same text share one
  ''' box: the border between them is left out and the text is printed only in the first cell of the
  ''' run.
  ''' </summary>
  Public Property JointUpperCell() As Boolean
    Get
      Return (m_blJointUpperCell)
    End Get
    Set(ByVal value As Boolean)
      m_blJointUpperCell = value
    End Set
  End Property

  ''' <summary>
  ''' Also applied straight to the preview dialog.
  ''' </summary>
  Public Property PreviewDialogIcon() As Icon
    Get
      Return (m_icoPreview)
    End Get
    Set(ByVal value As Icon)
      m_icoPreview = value
      m_objPrintPreview.Icon = value
    End Set
  End Property

  ''' <summary>
  ''' Only the family is used, because m_fncGetJustFont picks the size from each cell's height.
  ''' </summary>
  Public Property HeaderFont() As Font
    Get
      Return (m_fntHeader)
    End Get
    Set(ByVal value As Font)
      m_fntHeader = value
    End Set
  End Property

  Public Property Font() As Font
    Get
      Return (m_fntFont)
    End Get
    Set(ByVal value As Font)
      m_fntFont = value
    End Set
  End Property

  ''' <summary>
  ''' The grid is kept by reference and read again on every run, so later changes to its rows and
  ''' columns appear in the output.
  ''' </summary>
  Public Sub New(ByVal GridView As DataGridView)

    With m_objPrintPreview
      '印刷イメージの設定
      .Document = m_objPrinterDoc
      .StartPosition = FormStartPosition.CenterScreen
      ' The window is 80% of the working area high and that height divided by the square root of
      ' two wide, a portrait page shape: a working height of 1000 gives 800 by about 566.
      .Height = Screen.PrimaryScreen.WorkingArea.Height * 0.8
      .Width = .Height / 1.41421356
    End With

    '印刷マージンの設定
    With m_objPrinterDoc.DefaultPageSettings.Margins
      ' Margins are in hundredths of an inch, so 50 gives half an inch on each side.
      .Left = 50
      .Top = 50
      .Right = 50
      .Bottom = 50
    End With

    m_objGrid = GridView            'Get the DataGridview from user into our class
    ' Size 1 is enough because cell drawing takes only the family from these fonts.
    m_fntFont = New Font("ＭＳ Ｐ明朝", 1)   'Set default font for data printing
    m_fntHeader = New Font("ＭＳ Ｐゴシック", 1)        'Set default font for column headers

    'Assign the events of the PrintDocument to our handlers
    AddHandler m_objPrinterDoc.BeginPrint, AddressOf m_objPrinterDoc_BeginPrint
    AddHandler m_objPrinterDoc.EndPrint, AddressOf m_objPrinterDoc_EndPrint
    AddHandler m_objPrinterDoc.PrintPage, AddressOf m_objPrinterDoc_PrintPage

  End Sub

  ''' <summary>
  ''' Shows only the printer dialog and keeps the chosen printer settings without printing.
  ''' </summary>
  Public Sub PrinterSetting()

    m_subPrint(False)
  End Sub

  Public Sub PageSetting()
    ' Works on a clone so Cancel leaves the document's page settings untouched.
    Dim objPageSetteings As PageSettings = m_objPrinterDoc.DefaultPageSettings.Clone
    Dim objPageSetupDlg As New PageSetupDialog

    objPageSetupDlg.PageSettings = objPageSetteings
    objPageSetupDlg.EnableMetric = True
    If objPageSetupDlg.ShowDialog = DialogResult.OK Then
      m_objPrinterDoc.DefaultPageSettings = objPageSetupDlg.PageSettings
    End If
  End Sub

  ''' <summary>
  ''' Shows the printer dialog and, if it is accepted, opens the preview, from which the pages are
  ''' sent to the printer.
  ''' </summary>
  Public Sub Print(Optional ByVal DocumentName As String = "ﾃﾞｰﾀ表")
    m_subPrint(True, DocumentName)

  End Sub

  ''' <summary>
  ''' Opening the dialog renders all pages through the same BeginPrint, PrintPage and EndPrint
  ''' handlers.
  ''' </summary>
  Public Sub Preview(Optional ByVal DocumentName As String = "ﾃﾞｰﾀ表")
    m_objPrinterDoc.DocumentName = DocumentName
    m_objPrintPreview.ShowDialog()

  End Sub

  ''' <summary>
  ''' Runs before the first page of each preview or print, so the total width is recomputed from the
  ''' current columns every time. Only visible columns count, matching those PrintPage draws.
  ''' </summary>
  Private Sub m_objPrinterDoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
    'Calculate the total width of all the columns in the DataGridView
    'and stor it in m_intWidth
    m_intWidth = 0
    m_intNowPage = 0
    m_intIndx = 0
    For Each col As DataGridViewColumn In m_objGrid.Columns
      If col.Visible Then m_intWidth += col.Width
    Next
  End Sub

  Private Sub m_objPrinterDoc_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
    ' After a real print the preview window is hidden; a preview rendering leaves it open.
    If e.PrintAction = PrintAction.PrintToPrinter Then
      m_objPrintPreview.Hide()
    End If
  End Sub

  ''' <summary>
  ''' Draws one page: the header row, then rows from m_intIndx until one no longer fits above
  ''' Cell_Bottom. HasMorePages asks for another call.
  ''' </summary>
  Private Sub m_objPrinterDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
    Dim subX As Single
    Dim subY As Single
    ' This starts True on every page, so no top border of the page's first row is dropped for
    ' joining. It is cleared once that row has been drawn.
    Dim blPageFirstRow As Boolean = True
    Dim CellText As String
    Dim Cell_BackColor As Color
    Dim Cell_ForeColor As Color
    Dim Cell_Scale As Double
    Dim Cell_DrowLower As Boolean
    Dim Cell_DrowRange As RectangleF
    Dim Cell_DrowBackColor As Color
    Dim Cell_Bottom As Single
    Dim Cell_DrowTop As Boolean    '上罫線を引いたセルにのみ値を印刷する。


    m_intNowPage += 1

    Dim objPageEventArgs As New clsDataGridViewPrinter.BeforePrintPageEventArgs(e.Graphics, e.MarginBounds, e.PageBounds, e.PageSettings, m_intNowPage)
    RaiseEvent BeforePrintPage(Me, objPageEventArgs)

    e.Graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
    e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
    ' From here on, coordinates are relative to the margin's top-left corner, which is why the
    ' margin top is subtracted from the start position below.
    e.Graphics.TranslateTransform(e.MarginBounds.Left, e.MarginBounds.Top)
    ' Maps grid pixels to page units: a margin 700 wide and visible columns totalling 1400 give
    ' 0.5, while a total of 500 gives 1.4, which LimitMaxSize caps at 1.
    Cell_Scale = e.MarginBounds.Width / m_intWidth
    If m_blLimitMaxSize Then
      If Cell_Scale > 1 Then
        Cell_Scale = 1
      End If
    End If
    ' Cell_Bottom is the lowest usable y. For example, with the margin running from 50 to 1050 and
    ' an end position of 950, it becomes 900.
    Cell_Bottom = e.MarginBounds.Height
    ' A start position of 200 with the margin top at 50 puts the header at y 150 of the translated
    ' area.
    If objPageEventArgs.VirticalStartPosition > e.MarginBounds.Top Then
      subY = objPageEventArgs.VirticalStartPosition - e.MarginBounds.Top
    End If
    If objPageEventArgs.VirticalEndPosition < e.MarginBounds.Bottom Then
      Cell_Bottom -= (e.MarginBounds.Bottom - objPageEventArgs.VirticalEndPosition)
    End If

    'For each column in the DataGridview
    '列見出しを印刷する。
    For i As Integer = 0 To m_objGrid.Columns.Count - 1
      If Not m_objGrid.Columns(i).Visible Then Continue For
      Dim Cell_Range As New RectangleF(subX, subY, m_objGrid.Columns(i).Width * Cell_Scale, m_objGrid.ColumnHeadersHeight * Cell_Scale)

      CellText = m_objGrid.Columns(i).HeaderText
      ' A new font sized to this cell is made for each header and disposed after drawing.
      Dim NewFont As Font = m_fncGetJustFont(e.Graphics, m_fntHeader, CellText, New SizeF(Cell_Range.Width, Cell_Range.Height))
      With e.Graphics
        If m_blDrawColor Then
          'Draw the header cell
          '列見出しに色指定がある場合に印刷にも適用する。
          Cell_BackColor = m_objGrid.Columns(i).HeaderCell.Style.BackColor
          Cell_ForeColor = m_objGrid.Columns(i).HeaderCell.Style.ForeColor
          ' Empty colors on the header cell fall back to the grid's column header default style.
          If Cell_BackColor = Color.Empty Then
            Cell_BackColor = m_objGrid.ColumnHeadersDefaultCellStyle.BackColor
          End If
          If Cell_ForeColor = Color.Empty Then
            Cell_ForeColor = m_objGrid.ColumnHeadersDefaultCellStyle.ForeColor
          End If
          .FillRectangle(New SolidBrush(Cell_BackColor), CInt(Cell_Range.Left), CInt(Cell_Range.Top), CInt(Cell_Range.Width), CInt(Cell_Range.Height))
          ' The text is placed near the vertical middle by taking half the font's point size and 2
          ' off the cell's center.
          .DrawString(CellText, NewFont, New SolidBrush(Cell_ForeColor), Cell_Range.Left, Cell_Range.Top + Cell_Range.Height / 2 - NewFont.SizeInPoints / 2 - 2)
        Else
          .DrawString(CellText, NewFont, Brushes.Black, Cell_Range.Left, Cell_Range.Top + Cell_Range.Height / 2 - NewFont.SizeInPoints / 2 - 2)
        End If
        .DrawRectangle(Pens.Black, Cell_Range.Left, Cell_Range.Top, Cell_Range.Width, Cell_Range.Height)
      End With
      NewFont.Dispose()
      ' Cells are drawn at the exact scaled width, but x advances by the truncated value: with
      ' width 75 and scale 0.5, a cell 37.5 wide is followed by the next one 37 later.
      subX += Int(m_objGrid.Columns(i).Width * Cell_Scale)
    Next
    subY += Int(m_objGrid.ColumnHeadersHeight * Cell_Scale)

    '明細行を印刷する。
    Do While m_intIndx < m_objGrid.Rows.Count

      '1行の高さを取得
      Dim Cell_dRowHeight As Single = Int(m_objGrid.Rows(m_intIndx).Height * Cell_Scale)

      '次行の幅が足りない場合、下罫線を引く。
      '次行が結合を行う行の場合には、改行を予告する。
      If m_intIndx < m_objGrid.Rows.Count - 1 AndAlso subY + Cell_dRowHeight + Int(m_objGrid.Rows(m_intIndx + 1).Height * Cell_Scale) > Cell_Bottom Then
        Cell_DrowLower = True
      Else
        Cell_DrowLower = False
      End If

      '１行分の印刷ができない場合には、改ページする。
      ' A row that does not fit even as the page's first row is printed anyway, so printing ends.
      If subY + Cell_dRowHeight > Cell_Bottom AndAlso Not blPageFirstRow Then
        e.HasMorePages = True
        Exit Sub
      End If

      ' Each row starts again at the left margin.
      subX = 0!
      For i As Integer = 0 To m_objGrid.Columns.Count - 1
        If Not m_objGrid.Columns(i).Visible Then Continue For

        '行背景色、罫線の設定
        Cell_DrowRange = New RectangleF(subX, subY, m_objGrid.Columns(i).Width * Cell_Scale, m_objGrid.Rows(m_intIndx).Height * Cell_Scale)

        '背景色が設定されていれば背景色を設定する。
        With e.Graphics
          .PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
          .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
          If m_blDrawColor Then
            ' The fill color falls back from the cell style to the row default and then to the
            ' grid default.
            Cell_DrowBackColor = m_objGrid.Rows(m_intIndx).Cells(i).Style.BackColor
            If Cell_DrowBackColor = Color.Empty Then
              Cell_DrowBackColor = m_objGrid.Rows(m_intIndx).DefaultCellStyle.BackColor
              If Cell_DrowBackColor = Color.Empty Then
                Cell_DrowBackColor = m_objGrid.DefaultCellStyle.BackColor
              End If
            End If
            .FillRectangle(New SolidBrush(Cell_DrowBackColor), CInt(Cell_DrowRange.Left), CInt(Cell_DrowRange.Top), CInt(Cell_DrowRange.Width), CInt(Cell_DrowRange.Height))
          End If

          '上罫線を引く。
          If Not m_blJointUpperCell OrElse blPageFirstRow _
            OrElse m_intIndx = 0 _
            OrElse IsNothing(m_objGrid.Rows(m_intIndx - 1).Cells(i).Value) _
            OrElse IsNothing(m_objGrid.Rows(m_intIndx).Cells(i).Value) _
            OrElse m_objGrid.Rows(m_intIndx - 1).Cells(i).Value.ToString <> m_objGrid.Rows(m_intIndx).Cells(i).Value.ToString Then
            .DrawLine(Pens.Black, Cell_DrowRange.Left, Cell_DrowRange.Top, Cell_DrowRange.Left + Cell_DrowRange.Width, Cell_DrowRange.Top)
            Cell_DrowTop = True
          Else
            Cell_DrowTop = False
          End If

          '左罫線、右罫線を引く。
          .DrawLine(Pens.Black, Cell_DrowRange.Left, Cell_DrowRange.Top, Cell_DrowRange.Left, Cell_DrowRange.Top + Cell_DrowRange.Height + 0.5!)
          .DrawLine(Pens.Black, Cell_DrowRange.Left + Cell_DrowRange.Width, Cell_DrowRange.Top, Cell_DrowRange.Left + Cell_DrowRange.Width, Cell_DrowRange.Top + Cell_DrowRange.Height + 0.5!)

          '下罫線を引く。
          If Not m_blJointUpperCell OrElse Cell_DrowLower _
            OrElse m_intIndx = m_objGrid.Rows.Count - 1 _
            OrElse IsNothing(m_objGrid.Rows(m_intIndx).Cells(i).Value) _
            OrElse IsNothing(m_objGrid.Rows(m_intIndx + 1).Cells(i).Value) _
            OrElse m_objGrid.Rows(m_intIndx).Cells(i).Value.ToString <> m_objGrid.Rows(m_intIndx + 1).Cells(i).Value.ToString Then
            .DrawLine(Pens.Black, Cell_DrowRange.Left, Cell_DrowRange.Top + Cell_DrowRange.Height, Cell_DrowRange.Left + Cell_DrowRange.Width, Cell_DrowRange.Top + Cell_DrowRange.Height)
          End If

          'セルの値を取得する。
          If Not IsNothing(m_objGrid.Rows(m_intIndx).Cells(i).Value) Then
            Dim RowCellText As String = m_objGrid.Rows(m_intIndx).Cells(i).Value.ToString

            'セルのアライメントを設定する。
            Dim Cell_DrowFont As Font = m_fncGetJustFont(e.Graphics, m_fntFont, RowCellText, New SizeF(Cell_DrowRange.Width, Cell_DrowRange.Height))
            Dim Cell_DrowStringFormat As New StringFormat
            Dim Cell_Alignment As DataGridViewContentAlignment = m_objGrid.Rows(m_intIndx).Cells(i).Style.Alignment
            ' Falls back from the cell style to the column default. Only the horizontal part is
            ' used, and a value still NotSet matches no case, leaving the default Near.
            If Cell_Alignment = DataGridViewContentAlignment.NotSet Then
              Cell_Alignment = m_objGrid.Columns(i).DefaultCellStyle.Alignment
            End If
            Select Case Cell_Alignment
              Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.TopLeft
                Cell_DrowStringFormat.Alignment = StringAlignment.Near
              Case DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.TopCenter
                Cell_DrowStringFormat.Alignment = StringAlignment.Center
              Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight
                Cell_DrowStringFormat.Alignment = StringAlignment.Far
            End Select
            If Cell_DrowTop Then
              'セルを出力する。
              Dim Cell_DrowTextRange As New RectangleF(Cell_DrowRange.Left, Cell_DrowRange.Top + Cell_DrowRange.Height / 2 - Cell_DrowFont.SizeInPoints / 2 - 2, Cell_DrowRange.Width, Cell_DrowRange.Height)
              If m_blDrawColor Then
                'セル文字色に指定がある場合色指定あり
                Dim Cell_DrowForeColor As Color = m_objGrid.Rows(m_intIndx).Cells(i).Style.ForeColor
                If Cell_DrowForeColor = Color.Empty Then
                  Cell_DrowForeColor = m_objGrid.Rows(m_intIndx).DefaultCellStyle.ForeColor
                  If Cell_DrowForeColor = Color.Empty Then
                    Cell_DrowForeColor = m_objGrid.DefaultCellStyle.ForeColor
                  End If
                End If
                .DrawString(RowCellText, Cell_DrowFont, New SolidBrush(Cell_DrowForeColor), Cell_DrowTextRange, Cell_DrowStringFormat)

              Else
                .DrawString(RowCellText, Cell_DrowFont, Brushes.Black, Cell_DrowTextRange, Cell_DrowStringFormat)
              End If
            End If
            ' The font and format are created per cell, so they are disposed per cell.
            Cell_DrowFont.Dispose()
            Cell_DrowStringFormat.Dispose()
          End If
        End With
        subX += Int(m_objGrid.Columns(i).Width * Cell_Scale)
      Next
      ' Cleared after the first row, so the fit test can break the page from the second row on.
      blPageFirstRow = False

      subY += Cell_dRowHeight
      m_intIndx += 1

    Loop
    ' Reached only once the last row is drawn, which ends the run.
    e.HasMorePages = False

  End Sub

  Private Sub m_subPrint(ByVal IsPrint As Boolean, Optional ByVal DocumentName As String = "ﾃﾞｰﾀ表")

    Dim dlgPrint As New PrintDialog
    ' Works on a clone so Cancel leaves the document's printer settings untouched.
    Dim objPrinterSetteings As PrinterSettings = m_objPrinterDoc.PrinterSettings.Clone

    dlgPrint.PrinterSettings = objPrinterSetteings
    If dlgPrint.ShowDialog = DialogResult.OK Then
      m_objPrinterDoc.PrinterSettings = dlgPrint.PrinterSettings
      ' With IsPrint False only the printer settings change.
      If IsPrint Then
        Preview(DocumentName)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Returns a new font of basefont's family, sized in pixels, which the caller must dispose. It
  ''' starts from the box height less 2. If the measured text is not narrower than the box, it
  ''' scales once by box width over text width: a box 40 wide and 20 high starts at 18, and text 60
  ''' wide gives 18 × 40 / 60 = 12.
  ''' </summary>
  Private Function m_fncGetJustFont(ByVal g As Graphics _
                                   , ByVal basefont As Font _
                                   , ByVal txt As String _
                                   , ByVal sz As SizeF) As Font

    Dim ret_font As Font
    Dim draw_PixelSize As Integer
    ' The size is kept at 1 or more, because the Font constructor rejects zero and below.
    draw_PixelSize = Math.Max(CInt(sz.Height) - 2, 1)

    ret_font = New Font(basefont.FontFamily, draw_PixelSize, GraphicsUnit.Pixel)

    'テキストの大きさを測定する
    Dim s As SizeF = g.MeasureString(txt, ret_font)

    '求めたフォントでのテキストの幅がセル幅より小さければ終了
    If s.Width < sz.Width Then Return ret_font

    'テキストの幅がセル幅に収まるようにフォントの大きさを小さくする
    draw_PixelSize = Math.Max((draw_PixelSize * sz.Width) / s.Width, 1)
    ' The text is not measured again at the new size. The smaller size is kept at 1 or more and is
    ' rounded when it is stored as an Integer.
    ret_font.Dispose()
    ret_font = New Font(basefont.FontFamily, draw_PixelSize, GraphicsUnit.Pixel)

    Return ret_font

  End Function

End Class
