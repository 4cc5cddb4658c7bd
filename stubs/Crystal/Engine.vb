' Stand-in for Crystal Reports (CrystalDecisions.CrystalReports.Engine): there is no report
' renderer and no .rpt layout here. A report keeps the name of its layout, the data set and the
' texts the code hands it; the viewer shows that data as tables and an export writes it to the
' file in the format asked for (PDF as plain text lines, Excel as CSV).
Imports System.IO
Imports CrystalDecisions.[Shared]

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class ReportDocument
        Inherits System.ComponentModel.Component

        Private _fileName As String = ""
        Private _data As DataSet
        Private ReadOnly _definition As New ReportDefinition
        Private ReadOnly _printOptions As New PrintOptions

        ''' <summary>Keeps the layout name; a missing .rpt is no error, as there is no layout to read.</summary>
        Public Sub Load(ByVal filename As String)
            _fileName = filename
        End Sub

        Public Sub SetDataSource(ByVal dataSet As DataSet)
            _data = dataSet
        End Sub

        Public ReadOnly Property ReportDefinition() As ReportDefinition
            Get
                Return _definition
            End Get
        End Property

        Public ReadOnly Property PrintOptions() As PrintOptions
            Get
                Return _printOptions
            End Get
        End Property

        ''' <summary>PDF gets the report's text lines; Excel gets the tables as CSV.</summary>
        Public Sub ExportToDisk(ByVal formatType As ExportFormatType, ByVal fileName As String)
            Select Case formatType
                Case ExportFormatType.PortableDocFormat
                    File.WriteAllBytes(fileName, PdfWriter.Write(TextLines()))
                Case ExportFormatType.Excel
                    Using w As New StreamWriter(fileName)
                        For Each t As DataTable In Tables()
                            Dim cols As New List(Of String)
                            For Each c As DataColumn In t.Columns
                                cols.Add(Csv(c.ColumnName))
                            Next
                            w.WriteLine(String.Join(",", cols))
                            For Each r As DataRow In t.Rows
                                w.WriteLine(String.Join(",", r.ItemArray.Select(Function(v) Csv(Convert.ToString(v)))))
                            Next
                            w.WriteLine()
                        Next
                    End Using
                Case Else
                    Throw New NotSupportedException(formatType.ToString())
            End Select
        End Sub

        ''' <summary>
        ''' The page range is ignored: every text line is printed, whatever startPageN and endPageN
        ''' say. Crystal Reports prints only the pages asked for, with 0 and 0 meaning all pages.
        ''' </summary>
        Public Sub PrintToPrinter(ByVal nCopies As Integer, ByVal collated As Boolean, ByVal startPageN As Integer, ByVal endPageN As Integer)
            Dim lines As List(Of String) = TextLines()
            Dim index As Integer = 0
            Using doc As New System.Drawing.Printing.PrintDocument
                If _printOptions.PrinterName <> "" Then doc.PrinterSettings.PrinterName = _printOptions.PrinterName
                doc.PrinterSettings.Copies = CShort(nCopies)
                doc.PrinterSettings.Collate = collated
                ' PaperSize is never read, so the printer's default paper is used. Crystal Reports
                ' prints on the size set in PrintOptions.PaperSize.
                doc.DefaultPageSettings.Landscape = (_printOptions.PaperOrientation = PaperOrientation.Landscape)
                Dim m As PageMargins = _printOptions.PageMargins
                ' Twips to hundredths of an inch.
                If m IsNot Nothing Then doc.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(m.leftMargin \ 14, m.rightMargin \ 14, m.topMargin \ 14, m.bottomMargin \ 14)
                AddHandler doc.PrintPage,
                    Sub(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
                        Using f As New Font(FontFamily.GenericMonospace, 9)
                            Dim y As Single = e.MarginBounds.Top
                            While index < lines.Count AndAlso y + f.Height <= e.MarginBounds.Bottom
                                e.Graphics.DrawString(lines(index), f, Brushes.Black, e.MarginBounds.Left, y)
                                y += f.Height
                                index += 1
                            End While
                        End Using
                        e.HasMorePages = index < lines.Count
                    End Sub
                doc.Print()
            End Using
        End Sub

        ''' <summary>
        ''' Only the data set is dropped; the layout name, texts and print options stay on the
        ''' object. Crystal Reports' Close closes the report and releases its resources.
        ''' </summary>
        Public Sub Close()
            _data = Nothing
        End Sub

        ''' <summary>The data's tables, or none.</summary>
        Friend Function Tables() As DataTable()
            If _data Is Nothing Then Return New DataTable() {}
            Return _data.Tables.Cast(Of DataTable)().ToArray()
        End Function

        ''' <summary>The layout name, the texts set on the report and every table, one row a line.</summary>
        Friend Function TextLines() As List(Of String)
            Dim lines As New List(Of String)
            lines.Add(Path.GetFileNameWithoutExtension(_fileName))
            For Each o As ReportObject In _definition.ReportObjects
                ' Only each object's own EnableSuppress is checked, and
                ' SectionFormat.EnableSuppress is never read. In Crystal Reports, suppressing a
                ' section hides every object in it.
                If o.Text <> "" AndAlso Not o.ObjectFormat.EnableSuppress Then lines.Add(o.Text)
            Next
            For Each t As DataTable In Tables()
                lines.Add("")
                lines.Add(t.TableName)
                lines.Add(String.Join(vbTab, t.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName)))
                For Each r As DataRow In t.Rows
                    lines.Add(String.Join(vbTab, r.ItemArray.Select(Function(v) Convert.ToString(v))))
                Next
            Next
            Return lines
        End Function

        Private Shared Function Csv(ByVal value As String) As String
            If value.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return value
            Return """" & value.Replace("""", """""") & """"
        End Function

    End Class

    ''' <summary>Base of the typed report classes; each names its layout resource.</summary>
    Public Class ReportClass
        Inherits ReportDocument

        ''' <summary>
        ''' Nothing here reads ResourceName, so a typed report gets its layout name only through
        ''' Load. Crystal Reports loads the embedded layout this property names.
        ''' </summary>
        Public Overridable Property ResourceName() As String
        Public Overridable Property NewGenerator() As Boolean
        Public Overridable Property FullResourceName() As String
    End Class

    Public Class PrintOptions
        Public Property PaperSize() As PaperSize
        Public Property PaperOrientation() As PaperOrientation
        Public Property PrinterName() As String = ""
        Friend Property PageMargins() As PageMargins

        Public Sub ApplyPageMargins(ByVal margins As PageMargins)
            PageMargins = margins
        End Sub
    End Class

    ''' <summary>The report's sections and objects; with no layout, each is made when first asked for.</summary>
    Public Class ReportDefinition
        Public ReadOnly Property Sections() As New Sections
        Public ReadOnly Property ReportObjects() As New ReportObjects
    End Class

    Public Class Sections
        Private ReadOnly _items As New List(Of Section)

        Default Public ReadOnly Property Item(ByVal index As Integer) As Section
            Get
                While _items.Count <= index
                    _items.Add(New Section With {.Name = "Section" & (_items.Count + 1)})
                End While
                Return _items(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Section
            Get
                Dim s As Section = _items.Find(Function(x) x.Name = name)
                If s Is Nothing Then
                    s = New Section With {.Name = name}
                    _items.Add(s)
                End If
                Return s
            End Get
        End Property
    End Class

    Public Class Section
        Public Property Name() As String = ""
        Public ReadOnly Property SectionFormat() As New SectionFormat
    End Class

    Public Class SectionFormat
        Public Property EnableSuppress() As Boolean
    End Class

    ''' <summary>Objects by name; an unknown name gets a new object.</summary>
    Public Class ReportObjects
        Implements IEnumerable
        Private ReadOnly _items As New List(Of ReportObject)

        Default Public ReadOnly Property Item(ByVal name As String) As ReportObject
            Get
                Dim o As ReportObject = _items.Find(Function(x) x.Name = name)
                If o Is Nothing Then
                    o = New ReportObject With {.Name = name}
                    _items.Add(o)
                End If
                Return o
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' An object of the report. With no layout to say what kind an object is, each one is of
    ''' every kind the code looks for (text, field, picture field, line, box).
    ''' </summary>
    Public Class ReportObject
        Implements TextObject, FieldObject, BlobFieldObject, LineObject, BoxObject

        Public Property Name() As String = "" Implements ReportObjectBase.Name
        Public Property Left() As Integer Implements ReportObjectBase.Left
        Public Property Top() As Integer Implements ReportObjectBase.Top
        Public Property Width() As Integer Implements ReportObjectBase.Width
        Public Property Height() As Integer Implements ReportObjectBase.Height
        Public ReadOnly Property ObjectFormat() As New ObjectFormat Implements ReportObjectBase.ObjectFormat
        Public ReadOnly Property Border() As New Border Implements ReportObjectBase.Border
        Public Property Text() As String = "" Implements TextObject.Text
        Public Property Color() As Color Implements TextObject.Color, FieldObject.Color
        Friend Property Font() As Font
        Public ReadOnly Property FieldFormat() As New FieldFormat Implements FieldObject.FieldFormat
        Public Property Right() As Integer Implements DrawingObject.Right
        Public Property Bottom() As Integer Implements DrawingObject.Bottom
        Public Property LineColor() As Color Implements DrawingObject.LineColor

        Public Sub ApplyFont(ByVal font As Font) Implements TextObject.ApplyFont, FieldObject.ApplyFont
            Me.Font = font
        End Sub
    End Class

    Public Interface ReportObjectBase
        Property Name() As String
        Property Left() As Integer
        Property Top() As Integer
        Property Width() As Integer
        Property Height() As Integer
        ReadOnly Property ObjectFormat() As ObjectFormat
        ReadOnly Property Border() As Border
    End Interface

    Public Interface TextObject
        Inherits ReportObjectBase
        Property Text() As String
        Property Color() As Color
        Sub ApplyFont(ByVal font As Font)
    End Interface

    Public Interface FieldObject
        Inherits ReportObjectBase
        Property Color() As Color
        ReadOnly Property FieldFormat() As FieldFormat
        Sub ApplyFont(ByVal font As Font)
    End Interface

    Public Interface BlobFieldObject
        Inherits ReportObjectBase
    End Interface

    Public Interface DrawingObject
        Inherits ReportObjectBase
        Property Right() As Integer
        Property Bottom() As Integer
        Property LineColor() As Color
    End Interface

    Public Interface LineObject
        Inherits DrawingObject
    End Interface

    Public Interface BoxObject
        Inherits DrawingObject
    End Interface

    Public Class ObjectFormat
        Public Property EnableSuppress() As Boolean
    End Class

    Public Class Border
        Public Property BorderColor() As Color
    End Class

    Public Class FieldFormat
        Public ReadOnly Property NumericFormat() As New NumericFormat
    End Class

    Public Class NumericFormat
        Public Property DecimalPlaces() As Integer
    End Class

End Namespace
