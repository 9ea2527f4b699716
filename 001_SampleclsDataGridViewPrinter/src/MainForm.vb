''' <summary>
''' Sets up a printer object for the grid dgvMain, fills the grid with 100 sample rows and routes
''' four button handlers to page setup, printer setup, print and preview. A per-page callback draws
''' a large title on page 1 and a page number at the foot of every page, and narrows the vertical
''' band the grid may use on that page.
''' </summary>
Public Class MainForm
    Private WithEvents m_objDgPrn As clsDataGridViewPrinter

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_objDgPrn = New clsDataGridViewPrinter(dgvMain)
        m_objDgPrn.JointUpperCell = "1,2"
        m_objDgPrn.DrawColor = True

        For i As Integer = 0 To 99
            ' Each row takes seven values from i; for i = 9 these are "2", "4", "9", "9", "9",
            ' "9", "10".
            Dim j As Integer = dgvMain.Rows.Add(CStr(i \ 4), CStr(i \ 2), CStr(i), CStr(i), CStr(i), CStr(i), CStr(i + 1))
            ' j is the new row's index, so rows at indexes 15, 30 and so on are coloured.
            If j Mod 15 = 0 Then
                dgvMain.Rows.Item(j).DefaultCellStyle.BackColor = Color.Red
                dgvMain.Rows.Item(j).DefaultCellStyle.ForeColor = Color.Green
                dgvMain.Rows.Item(j).Cells(3).Style.BackColor = Color.Blue
            End If
        Next
        AddHandler m_objDgPrn.BeforePrintPage, AddressOf m_objDgPrn_BeforePrintPage
    End Sub


    Sub btnPageSettingClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objDgPrn.PageSetting()
    End Sub
    Sub btnPrinterSettingClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objDgPrn.PrinterSetting()
    End Sub
    Sub btnPrintClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objDgPrn.Print("ﾃﾞｰﾀ表")
    End Sub
    Sub btnPreviewClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objDgPrn.Preview("ﾃﾞｰﾀ表")
    End Sub

    Public Sub m_objDgPrn_BeforePrintPage(ByRef sender As Object, ByRef e As clsDataGridViewPrinter.BeforePrintPageEventArgs)
        If e.PageNum = 1 Then
            'First Page
            Dim titleFont As New Font(Me.Font.FontFamily, 180, GraphicsUnit.Pixel)
            ' The font is in pixels, so Size is 180 and page 1 content starts 180 below the top
            ' margin.
            e.VirticalStartPosition = e.MarginBounds.Top + titleFont.Size
            e.Graphics.DrawString("TEST", titleFont, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top)
            titleFont.Dispose()
        End If
        'ﾍﾟｰｼﾞ番号
        Dim pageNumFont As New Font(Me.Font.FontFamily, 32, GraphicsUnit.Pixel)
        ' This reserves 32 + 5 above the bottom margin for the page number.
        e.VirticalEndPosition = e.MarginBounds.Bottom - pageNumFont.Size - 5
        e.Graphics.DrawString(e.PageNum.ToString, pageNumFont, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right) / 2, e.VirticalEndPosition + 2)
        pageNumFont.Dispose()
    End Sub

End Class
