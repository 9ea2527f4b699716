Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports TestGridPrint
Imports Xunit

' Windows Forms under Mono wants one thread at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: reaching a form's private parts, answering modal dialogs as a user would,
''' and rendering a printer's document to page images that are read pixel by pixel.
''' </summary>
Public Module Helpers

  ''' <summary>Reads a private field, or the property that a WithEvents field stands behind.</summary>
  Public Function Member(ByVal owner As Object, ByVal name As String) As Object
    Return owner.GetType.InvokeMember(name, BindingFlags.GetField Or BindingFlags.GetProperty Or BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, owner, Nothing)
  End Function

  Public Function Document(ByVal printer As clsDataGridViewPrinter) As PrintDocument
    Return Member(printer, "m_objPrinterDoc")
  End Function

  ''' <summary>
  ''' Runs a button handler while a timer answers each modal dialog that it opens, in turn. A dialog
  ''' beyond the answers given is closed. Returns how many dialogs opened.
  ''' </summary>
  Public Function Press(ByVal handler As Action, ByVal ParamArray answers() As Action(Of Form)) As Integer
    Dim opened As Integer = 0
    Dim failure As Exception = Nothing
    Dim answered As Form = Nothing
    Dim waited As Integer = 0
    Dim timer As New Timer With {.Interval = 100}
    AddHandler timer.Tick,
      Sub()
        Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Modal)
        If dialog Is Nothing Then Return
        If dialog Is answered Then
          ' Still open 10 seconds after its answer: closed, so that the test fails and does not hang.
          waited += 1
          If waited < 100 Then Return
          failure = New TimeoutException(dialog.Text & " stayed open after its answer")
          dialog.Close()
          Return
        End If
        answered = dialog
        waited = 0
        opened += 1
        Try
          If opened > answers.Length Then dialog.Close() Else answers(opened - 1)(dialog)
        Catch ex As Exception
          failure = ex
          dialog.Close()
        End Try
      End Sub
    timer.Start()
    Try
      handler()
    Finally
      timer.Stop()
    End Try
    If failure IsNot Nothing Then Throw failure
    Return opened
  End Function

  Public Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
    Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Descendants(c)))
  End Function

  ''' <summary>A grid of the given column widths, with no new-row line, holding the given rows.</summary>
  Public Function Grid(ByVal widths() As Integer, ByVal ParamArray rows()() As Object) As DataGridView
    Dim view As New DataGridView With {.AllowUserToAddRows = False}
    For Each width As Integer In widths
      view.Columns.Add(New DataGridViewTextBoxColumn With {.Width = width})
    Next
    For Each row As Object() In rows
      view.Rows.Add(row)
    Next
    Return view
  End Function

  ''' <summary>Prints the printer's document through a PreviewPrintController; one bitmap a page.</summary>
  Public Function Render(ByVal printer As clsDataGridViewPrinter) As Bitmap()
    Dim controller As New PreviewPrintController
    Dim doc As PrintDocument = Document(printer)
    doc.PrintController = controller
    doc.Print()
    Return controller.GetPreviewPageInfo.Select(Function(p) New Bitmap(p.Image)).ToArray
  End Function

  Public Function Inked(ByVal page As Bitmap, ByVal x As Integer, ByVal y As Integer) As Boolean
    Return page.GetPixel(x, y).GetBrightness < 0.9
  End Function

  ''' <summary>Where each run of ink starts, walking from (x, y) by (dx, dy) to the page's edge.</summary>
  Public Function Scan(ByVal page As Bitmap, ByVal x As Integer, ByVal y As Integer, ByVal dx As Integer, ByVal dy As Integer) As List(Of Integer)
    Dim starts As New List(Of Integer)
    Dim before As Boolean = False
    Do While x < page.Width AndAlso y < page.Height
      Dim now As Boolean = Inked(page, x, y)
      If now AndAlso Not before Then starts.Add(If(dx <> 0, x, y))
      before = now
      x += dx
      y += dy
    Loop
    Return starts
  End Function

  ''' <summary>The bounds of the ink inside an area; empty where there is none.</summary>
  Public Function InkBounds(ByVal page As Bitmap, ByVal area As Rectangle) As Rectangle
    Dim found As Rectangle = Rectangle.Empty
    For y As Integer = area.Top To area.Bottom - 1
      For x As Integer = area.Left To area.Right - 1
        If Inked(page, x, y) Then
          found = If(found.IsEmpty, New Rectangle(x, y, 1, 1), Rectangle.Union(found, New Rectangle(x, y, 1, 1)))
        End If
      Next
    Next
    Return found
  End Function

End Module
