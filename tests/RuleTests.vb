Imports System.Collections.Generic
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports TestGridPrint
Imports Xunit

''' <summary>
''' clsDataGridViewPrinter's page rules, read off the pages that its document renders. The stand-in
''' printer's A4 page is 827 by 1169 with margins of 50, so the margin band runs from 50 to 777 across
''' and 50 to 1119 down.
''' </summary>
Public Class RuleTests

  Private Shared Function EmptyRows(ByVal count As Integer) As Object()()
    Return Enumerable.Range(0, count).Select(Function(i) New Object() {Nothing}).ToArray
  End Function

  ''' <summary>The top of row k of a grid printed at 1:1 from the margin's top.</summary>
  Private Shared Function RowTop(ByVal view As DataGridView, ByVal k As Integer) As Integer
    Return 50 + view.ColumnHeadersHeight + k * view.RowTemplate.Height
  End Function

  <Fact>
  Public Sub RowsCarryOverPagesAndEachRunStartsAgain()
    Dim printer As New clsDataGridViewPrinter(Grid({100}, EmptyRows(120)))
    Dim numbers As New List(Of Integer)
    AddHandler printer.BeforePrintPage, Sub(ByRef sender As Object, ByRef e As clsDataGridViewPrinter.BeforePrintPageEventArgs) numbers.Add(e.PageNum)
    ' Down an empty column, each row adds one line to the header's two.
    Dim rows As Func(Of Bitmap(), Integer()) = Function(pages) pages.Select(Function(p) Scan(p, 100, 0, 0, 1).Count - 2).ToArray
    Dim first As Integer() = rows(Render(printer))
    Assert.True(first.Length > 1)
    Assert.Equal(120, first.Sum)
    Assert.Equal(first, rows(Render(printer)))
    Dim once As IEnumerable(Of Integer) = Enumerable.Range(1, first.Length)
    Assert.Equal(once.Concat(once), numbers)
  End Sub

  <Fact>
  Public Sub BeforePrintPageNarrowsTheBandWithinTheMargins()
    Dim view As DataGridView = Grid({100}, EmptyRows(80))
    Dim printer As New clsDataGridViewPrinter(view)
    Dim clamped As New List(Of Point)
    ' Page 1 narrows the band; pages 2 and 3 ask for positions beyond the margins, both ways.
    Dim asked As Point() = {New Point(250, 819), New Point(-100, 5000), New Point(5000, -100)}
    AddHandler printer.BeforePrintPage,
      Sub(ByRef sender As Object, ByRef e As clsDataGridViewPrinter.BeforePrintPageEventArgs)
        If e.PageNum > asked.Length Then Return
        e.VirticalStartPosition = asked(e.PageNum - 1).X
        e.VirticalEndPosition = asked(e.PageNum - 1).Y
        clamped.Add(New Point(e.VirticalStartPosition, e.VirticalEndPosition))
      End Sub
    Dim pages As Bitmap() = Render(printer)
    Assert.Equal({New Point(250, 819), New Point(50, 1119), New Point(1119, 50)}, clamped)
    Dim lines As List(Of Integer) = Scan(pages(0), 100, 0, 0, 1)
    Assert.Equal(250, lines.First)
    Assert.InRange(lines.Last, 819 - view.RowTemplate.Height, 819)
    Assert.Equal(50, Scan(pages(1), 100, 0, 0, 1).First)
    ' A band too narrow for any row still takes one row a page, so printing ends.
    Dim tight As New clsDataGridViewPrinter(Grid({100}, EmptyRows(3)))
    AddHandler tight.BeforePrintPage, Sub(ByRef sender As Object, ByRef e As clsDataGridViewPrinter.BeforePrintPageEventArgs) If e.PageNum <= 3 Then e.VirticalEndPosition = e.MarginBounds.Top + 10
    Assert.Equal(3, Render(tight).Length)
  End Sub

  <Fact>
  Public Sub ColumnsScaleToTheMarginWidth()
    ' The table's right edge, read across the header.
    Dim rightEdge As Func(Of Integer(), Boolean, Integer) =
      Function(widths, limit) Scan(Render(New clsDataGridViewPrinter(Grid(widths, New Object() {Nothing})) With {.LimitMaxSize = limit})(0), 0, 55, 1, 0).Last
    Assert.InRange(rightEdge({800, 800}, True), 775, 777)
    Assert.InRange(rightEdge({100, 100}, True), 249, 251)
    Assert.InRange(rightEdge({100, 100}, False), 775, 777)
  End Sub

  <Fact>
  Public Sub JointUpperCellJoinsEqualValuesOnly()
    For Each joint As Boolean In {True, False}
      Dim view As DataGridView = Grid({100}, New Object() {"a"}, New Object() {"a"}, New Object() {"b"}, New Object() {Nothing}, New Object() {Nothing})
      Dim page As Bitmap = Render(New clsDataGridViewPrinter(view) With {.JointUpperCell = joint})(0)
      Dim lines As IEnumerable(Of Integer) = {50, RowTop(view, 0), RowTop(view, 1), RowTop(view, 2), RowTop(view, 3), RowTop(view, 4), RowTop(view, 5)}
      ' Joined, the second "a" has no line above it and no text of its own.
      Assert.Equal(lines.Where(Function(y) Not joint OrElse y <> RowTop(view, 1)), Scan(page, 140, 0, 0, 1))
      Dim written As IEnumerable(Of Integer) = Enumerable.Range(0, 5).Where(Function(k) Not InkBounds(page, New Rectangle(52, RowTop(view, k) + 3, 40, view.RowTemplate.Height - 6)).IsEmpty)
      Assert.Equal(If(joint, {0, 2}, {0, 1, 2}), written)
    Next
    ' A run that crosses a page break shows its value again on the new page, in every column.
    Dim paged As DataGridView = Grid({100, 100}, Enumerable.Range(0, 60).Select(Function(k) New Object() {k, "a"}).ToArray)
    Dim second As Bitmap = Render(New clsDataGridViewPrinter(paged))(1)
    Assert.False(InkBounds(second, New Rectangle(152, RowTop(paged, 0) + 3, 40, paged.RowTemplate.Height - 6)).IsEmpty)
  End Sub

  <Fact>
  Public Sub DrawColorTakesTheCellsThenTheRowsThenTheGridsColour()
    For Each draw As Boolean In {True, False}
      Dim view As DataGridView = Grid({100}, EmptyRows(3))
      view.DefaultCellStyle.BackColor = Color.Yellow
      view.Rows(0).DefaultCellStyle.BackColor = Color.Red
      view.Rows(1).DefaultCellStyle.BackColor = Color.Red
      view.Rows(0).Cells(0).Style.BackColor = Color.Blue
      Dim page As Bitmap = Render(New clsDataGridViewPrinter(view) With {.DrawColor = draw})(0)
      Dim expected As Color() = If(draw, {Color.Blue, Color.Red, Color.Yellow}, {Color.White, Color.White, Color.White})
      Assert.Equal(expected.Select(Function(c) c.ToArgb), Enumerable.Range(0, 3).Select(Function(k) page.GetPixel(100, RowTop(view, k) + 10).ToArgb))
    Next
  End Sub

  <Fact>
  Public Sub TextFollowsTheColumnsAlignmentAndShrinksToFit()
    Dim view As DataGridView = Grid({100, 100, 100, 100}, New Object() {"8", "8", "8", New String("8"c, 20)})
    view.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    view.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    Dim page As Bitmap = Render(New clsDataGridViewPrinter(view))(0)
    Dim text As Func(Of Integer, Rectangle) = Function(k) InkBounds(page, New Rectangle(52 + 100 * k, RowTop(view, 0) + 2, 96, view.RowTemplate.Height - 4))
    Assert.InRange(text(0).Left, 50, 60)
    Assert.InRange(text(1).Left + text(1).Width \ 2, 195, 205)
    Assert.InRange(text(2).Right, 340, 350)
    ' Twenty digits fit their cell in a smaller font than one digit.
    Assert.InRange(text(3).Right, 360, 450)
    Assert.True(text(3).Height < text(0).Height)
    ' Text that would shrink below a pixel is still printed, at the smallest size.
    Assert.Single(Render(New clsDataGridViewPrinter(Grid({5}, New Object() {New String("8"c, 40)}))))
  End Sub

End Class
