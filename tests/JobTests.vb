Imports System.Diagnostics
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Linq
Imports System.Windows.Forms
Imports TestGridPrint
Imports Xunit

''' <summary>One test a job of the two programs, through their own forms and button handlers.</summary>
Public Class JobTests

  <Theory>
  <InlineData(GetType(TestGridPrint.MainForm), "dataGridView1")>
  <InlineData(GetType(Sample_clsDataGridViewPrinter.MainForm), "dgvMain")>
  Public Sub StartFillsHundredRowsAndColoursEveryFifteenth(ByVal form As Type, ByVal gridName As String)
    Dim view As DataGridView = Member(Activator.CreateInstance(form), gridName)
    Assert.Equal(100, view.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
    For i As Integer = 0 To 99
      Dim coloured As Boolean = i Mod 15 = 0
      Assert.Equal(If(coloured, Color.Red, Color.Empty), view.Rows(i).DefaultCellStyle.BackColor)
      Assert.Equal(If(coloured, Color.Green, Color.Empty), view.Rows(i).DefaultCellStyle.ForeColor)
      Assert.Equal(If(coloured, Color.Blue, Color.Empty), view.Rows(i).Cells(3).Style.BackColor)
    Next
  End Sub

  <Fact>
  Public Sub PreviewShowsTheGridsPagesTitledOnPageOne()
    Dim form As New Sample_clsDataGridViewPrinter.MainForm
    Dim shown As PrintDocument = Nothing
    Assert.Equal(1, Press(Sub() form.btnPreviewClick(Nothing, EventArgs.Empty),
                          Sub(d)
                            shown = DirectCast(d, PrintPreviewDialog).Document
                            d.Close()
                          End Sub))
    Dim printer As clsDataGridViewPrinter = Member(form, "m_objDgPrn")
    Assert.Same(Document(printer), shown)
    Assert.Equal("ﾃﾞｰﾀ表", shown.DocumentName)
    Dim pages As Bitmap() = Render(printer)
    Assert.True(pages.Length > 1)
    ' The title stands in the margin's top-left corner of page 1, and that page's table starts
    ' 180 below the margin; the next page's starts at the margin.
    Assert.False(InkBounds(pages(0), New Rectangle(50, 50, 400, 170)).IsEmpty)
    Assert.Equal(230, Scan(pages(0), 700, 0, 0, 1)(0))
    Assert.Equal(50, Scan(pages(1), 700, 0, 0, 1)(0))
  End Sub

  <Fact>
  Public Sub PagesKeepHalfInchMargins()
    Dim form As New TestGridPrint.MainForm
    Dim page As Bitmap = Render(Member(form, "m_objDgPrn"))(1)
    Assert.Equal(50, Scan(page, 0, 60, 1, 0)(0))
    Assert.Equal(50, Scan(page, 700, 0, 0, 1)(0))
  End Sub

  ''' <summary>
  ''' Makes a change in the dialog that a handler opens, first cancelled, then taken with OK, and
  ''' returns what the document holds after each.
  ''' </summary>
  Private Shared Function CancelThenOk(Of T)(ByVal handler As Action, ByVal change As Action(Of Form), ByVal held As Func(Of T)) As T()
    Return {False, True}.Select(
      Function(ok)
        Press(handler,
              Sub(d)
                change(d)
                Dim button As IButtonControl = If(ok, d.AcceptButton, d.CancelButton)
                button.PerformClick()
              End Sub)
        Return held()
      End Function).ToArray
  End Function

  <Fact>
  Public Sub PageSettingTakesTheDialogsSettingsOnOkOnly()
    Dim form As New TestGridPrint.MainForm
    Dim doc As PrintDocument = Document(Member(form, "m_objDgPrn"))
    Assert.Equal({False, True}, CancelThenOk(Sub() form.Button1Click(Nothing, EventArgs.Empty),
                                             Sub(d) DirectCast(d.Controls.Find("radio_landscape", True)(0), RadioButton).Checked = True,
                                             Function() doc.DefaultPageSettings.Landscape))
  End Sub

  <Fact>
  Public Sub PrinterSettingTakesTheDialogsSettingsOnOkOnly()
    Dim form As New TestGridPrint.MainForm
    Dim doc As PrintDocument = Document(Member(form, "m_objDgPrn"))
    Assert.Equal({1S, 3S}, CancelThenOk(Sub() form.Button2Click(Nothing, EventArgs.Empty),
                                        Sub(d) Descendants(d).OfType(Of NumericUpDown).First.Value = 3,
                                        Function() doc.PrinterSettings.Copies))
  End Sub

  <Fact>
  Public Sub PrintPreviewsAfterOkAndThePreviewPrintsToThePrinter()
    Dim form As New TestGridPrint.MainForm
    Dim jobs As Func(Of Integer) = Function() Process.Start(New ProcessStartInfo("lpstat", "-W all -o") With {.RedirectStandardOutput = True, .UseShellExecute = False}).StandardOutput.ReadToEnd.Split(Chr(10)).Length
    Dim before As Integer = jobs()
    Dim name As String = Nothing
    Assert.Equal(1, Press(Sub() form.Button3Click(Nothing, EventArgs.Empty), Sub(d) d.CancelButton.PerformClick()))
    Assert.Equal(2, Press(Sub() form.Button3Click(Nothing, EventArgs.Empty),
                          Sub(d) d.AcceptButton.PerformClick(),
                          Sub(d)
                            Dim doc As PrintDocument = DirectCast(d, PrintPreviewDialog).Document
                            name = doc.DocumentName
                            ' What the preview's print button does on Windows, where the preview gives the
                            ' document back its own controller; Mono's button prints nothing.
                            doc.PrintController = New StandardPrintController
                            doc.Print()
                            ' Mono reports every print run as PrintToFile, so EndPrint leaves the preview open.
                            d.Close()
                          End Sub))
    Assert.Equal("ﾃﾞｰﾀ表", name)
    Assert.Equal(before + 1, jobs())
  End Sub

End Class
