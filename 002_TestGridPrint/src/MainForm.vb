' Fills the grid with 100 sample rows and drives a grid printer object: two buttons open its page
' and printer settings, and a third prints without color. Before each page, a handler draws a
' large title on page one and moves the grid's start below it, then puts the page number near the
' bottom and ends the grid above it.
Imports System.Drawing
Imports System.Windows.Forms

Public Partial Class MainForm
    Private WithEvents m_objDgPrn As clsDataGridViewPrinter

    Public Sub New()
        '
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        '
        Me.InitializeComponent()
        Dim intRows As Integer
        Dim intRet As Integer

        m_objDgPrn = New clsDataGridViewPrinter(Me.dataGridView1)

        For intRows = 0 To 99
            ' The first cell repeats the first digit of row\3 twenty times (row 35 gives "11", so
            ' "1" twenty times).
            intRet = Me.dataGridView1.Rows.Add(New Object() {New String(CChar((intRows \ 3).ToString), 20), intRows.ToString(), intRows.ToString(), intRows.ToString(), intRows.ToString(), intRows.ToString(), (intRows + 1).ToString()})

            ' Rows.Add returns the new row's index, so rows 0, 15, …, 90 (seven rows) get the
            ' colored style.
            If (intRet Mod 15) = 0 Then

                Me.dataGridView1.Rows(intRet).DefaultCellStyle.BackColor = Color.Red
                Me.dataGridView1.Rows(intRet).DefaultCellStyle.ForeColor = Color.Green
                Me.dataGridView1.Rows(intRet).Cells(3).Style.BackColor = Color.Blue

            End If
        Next

        AddHandler m_objDgPrn.BeforePrintPage, AddressOf Me.m_objDgPrn_BeforePrintPage

    End Sub

    Public Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)

        Me.m_objDgPrn.PageSetting()

    End Sub

    Public Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)

        Me.m_objDgPrn.PrinterSetting()

    End Sub

    Public Sub m_objDgPrn_BeforePrintPage(ByRef sender As Object, ByRef e As clsDataGridViewPrinter.BeforePrintPageEventArgs)
        If e.PageNum = 1 Then

            Dim titleFont As New Font(Me.Font.FontFamily, 180, GraphicsUnit.Pixel)

            ' Font.Size is in the font's unit, pixels here, so the grid starts 180 pixels below
            ' the top margin.
            e.VirticalStartPosition = e.MarginBounds.Top + titleFont.Size

            e.Graphics.DrawString("TEST", titleFont, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top)
            titleFont.Dispose()

        End If

        Dim myFont As New Font(Me.Font.FontFamily, 16)

        ' Leaves room below the grid for the page number, which is drawn 2 units under this line.
        e.VirticalEndPosition = CInt(e.MarginBounds.Bottom - myFont.SizeInPoints - 5)

        e.Graphics.DrawString(CStr(e.PageNum), myFont, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right) / 2.0, e.VirticalEndPosition + 2)
        myFont.Dispose()

    End Sub

    Public Sub Button3Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.m_objDgPrn.DrawColor = False
        Me.m_objDgPrn.Print("ﾃﾞｰﾀ表")
    End Sub


End Class
