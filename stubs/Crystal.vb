' STAND-IN for Crystal Reports (a renderer that Linux lacks): the members the program calls.
' No .rpt exists: subreports, parameters and text objects come into being by name when first used.
' A report renders as plain text lines (comments, parameter values, text objects, then each bound
' table with its rows); the viewer shows those lines and ExportToDisk writes them as a plain PDF.
Imports System.Collections.Generic
Imports System.IO
Imports System.Text

Namespace Global.CrystalDecisions.Shared

    Public Enum ExportFormatType
        PortableDocFormat = 5
    End Enum

    ''' <summary>
    ''' Empty here, whereas Crystal Reports' ExportOptions carries the destination and format
    ''' settings for an export.
    ''' </summary>
    Public Class ExportOptions
    End Class

    Public Class RequestContext
    End Class

    Public Interface IParameterField
        ReadOnly Property Name As String
    End Interface

    Public Class ParameterDiscreteValue
        Public Property Value As Object
    End Class

    Public Class ParameterField
        Implements IParameterField

        Public ReadOnly Property CurrentValues As New List(Of ParameterDiscreteValue)

        Public Sub New(ByVal name As String)
            _name = name
        End Sub

        Private _name As String
        Public ReadOnly Property Name As String Implements IParameterField.Name
            Get
                Return _name
            End Get
        End Property
    End Class

    ''' <summary>Parameters by name, made on first use, or by their order.</summary>
    Public Class ParameterFields
        Inherits List(Of ParameterField)

        ''' <summary>
        ''' Unlike Crystal Reports, whose parameters come from the .rpt, any name asked for here
        ''' becomes a parameter.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As ParameterField
            Get
                Dim p As ParameterField = Find(Function(x) x.Name = name)
                If p Is Nothing Then
                    p = New ParameterField(name)
                    Add(p)
                End If
                Return p
            End Get
        End Property
    End Class
End Namespace

Namespace Global.CrystalDecisions.ReportSource

    Public Interface ICachedReport
        Property IsCacheable As Boolean
        Property ShareDBLogonInfo As Boolean
        Property CacheTimeOut As TimeSpan
        Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String
    End Interface

    Public Class CachedReportConstants
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromMinutes(10)
    End Class
End Namespace

Namespace Global.CrystalDecisions.CrystalReports.Engine

    Public Class Section
    End Class

    Public Class ReportObject
        Public Property Name As String
    End Class

    Public Class TextObject
        Inherits ReportObject
        Public Property Text As String = ""
    End Class

    Public Class ReportDefinition
        Private ReadOnly _objects As New List(Of TextObject)
        Private ReadOnly _sections As New List(Of Section)

        ''' <summary>
        ''' An unknown name adds a new empty TextObject here, whereas Crystal Reports only gives
        ''' objects that the .rpt defines.
        ''' </summary>
        Public ReadOnly Property ReportObjects(ByVal name As String) As ReportObject
            Get
                Dim o As TextObject = _objects.Find(Function(x) x.Name = name)
                If o Is Nothing Then
                    o = New TextObject With {.Name = name}
                    _objects.Add(o)
                End If
                Return o
            End Get
        End Property

        ''' <summary>
        ''' An index past the end pads the list with empty sections here, rather than only giving
        ''' sections that the .rpt defines.
        ''' </summary>
        Public ReadOnly Property Sections(ByVal index As Integer) As Section
            Get
                While _sections.Count <= index
                    _sections.Add(New Section)
                End While
                Return _sections(index)
            End Get
        End Property

        Friend ReadOnly Property TextObjects As List(Of TextObject)
            Get
                Return _objects
            End Get
        End Property
    End Class

    Public Class DataDefinition
        Public ReadOnly Property ParameterFields As New CrystalDecisions.Shared.ParameterFields
    End Class

    Public Class SummaryInfo
        Public Property ReportComments As String = ""
    End Class

    Public Class Subreports
        Private ReadOnly _reports As New Dictionary(Of String, ReportDocument)

        ''' <summary>
        ''' An unknown name makes a new empty subreport titled with that name, whereas Crystal
        ''' Reports only gives subreports that the .rpt defines.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal name As String) As ReportDocument
            Get
                If Not _reports.ContainsKey(name) Then _reports(name) = New ReportDocument With {.Title = name}
                Return _reports(name)
            End Get
        End Property

        Friend ReadOnly Property All As IEnumerable(Of ReportDocument)
            Get
                Return _reports.Values
            End Get
        End Property
    End Class

    Public Class ReportDocument
        Inherits ComponentModel.Component

        Friend Title As String = ""
        Private ReadOnly _tables As New List(Of DataTable)

        Public ReadOnly Property DataSourceConnections As New List(Of Object)
        Public ReadOnly Property SummaryInfo As New SummaryInfo
        Public ReadOnly Property ReportDefinition As New ReportDefinition
        Public ReadOnly Property DataDefinition As New DataDefinition
        Public ReadOnly Property Subreports As New Subreports

        Public Overridable Property ResourceName As String
            Get
                Return Title
            End Get
            Set(ByVal value As String)
                Title = value
            End Set
        End Property

        Public ReadOnly Property ParameterFields As CrystalDecisions.Shared.ParameterFields
            Get
                Return DataDefinition.ParameterFields
            End Get
        End Property

        Public Sub SetDataSource(ByVal table As DataTable)
            _tables.Clear()
            _tables.Add(table)
        End Sub

        Public Sub SetDataSource(ByVal data As DataSet)
            _tables.Clear()
            For Each t As DataTable In data.Tables
                _tables.Add(t)
            Next
        End Sub

        ''' <summary>The report as text lines: its heading, comments, parameters, text objects and tables.</summary>
        Public Function RenderLines() As List(Of String)
            Dim lines As New List(Of String) From {ResourceName, "Comments: " & SummaryInfo.ReportComments}
            For Each p As CrystalDecisions.Shared.ParameterField In ParameterFields
                For Each v As CrystalDecisions.Shared.ParameterDiscreteValue In p.CurrentValues
                    lines.Add(String.Format("Parameter {0}: {1}", p.Name, v.Value))
                Next
            Next
            For Each o As TextObject In ReportDefinition.TextObjects
                lines.Add(String.Format("{0}: {1}", o.Name, o.Text))
            Next
            Dim shown As New List(Of DataTable)
            AddTables(lines, shown)
            For Each s As ReportDocument In Subreports.All
                s.AddTables(lines, shown)
            Next
            Return lines
        End Function

        Private Sub AddTables(ByVal lines As List(Of String), ByVal shown As List(Of DataTable))
            For Each t As DataTable In _tables
                If shown.Contains(t) Then Continue For
                shown.Add(t)
                lines.Add("")
                lines.Add(String.Format("[{0}] {1} row(s)", t.TableName, t.Rows.Count))
                Dim cols As New List(Of String)
                For Each c As DataColumn In t.Columns
                    cols.Add(c.ColumnName)
                Next
                lines.Add(String.Join(" | ", cols))
                For Each r As DataRow In t.Rows
                    Dim vals As New List(Of String)
                    For Each v As Object In r.ItemArray
                        vals.Add(Convert.ToString(v))
                    Next
                    lines.Add(String.Join(" | ", vals))
                Next
            Next
        End Sub

        ''' <summary>Writes the rendered lines as a PDF of Courier text, 60 lines a page.</summary>
        Public Sub ExportToDisk(ByVal format As CrystalDecisions.Shared.ExportFormatType, ByVal fileName As String)
            ' The format argument is ignored: the output is always this plain-text PDF, whereas
            ' Crystal Reports exports in the format asked for.
            Dim lines As List(Of String) = RenderLines()
            Dim pages As New List(Of String)
            For first As Integer = 0 To Math.Max(lines.Count - 1, 0) Step 60
                Dim sb As New StringBuilder("BT /F1 8 Tf 30 810 Td 12 TL" & vbLf)
                For i As Integer = first To Math.Min(first + 59, lines.Count - 1)
                    sb.Append("(" & lines(i).Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") '" & vbLf)
                Next
                pages.Add(sb.Append("ET").ToString)
            Next
            Dim objs As New List(Of String) From {"<< /Type /Catalog /Pages 2 0 R >>", "", "<< /Type /Font /Subtype /Type1 /BaseFont /Courier /Encoding /WinAnsiEncoding >>"}
            Dim kids As New List(Of String)
            For Each content As String In pages
                kids.Add(objs.Count + 1 & " 0 R")
                objs.Add(String.Format("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents {0} 0 R >>", objs.Count + 2))
                objs.Add(String.Format("<< /Length {0} >>" & vbLf & "stream" & vbLf & "{1}" & vbLf & "endstream", Encoding.GetEncoding(1252).GetByteCount(content), content))
            Next
            objs(1) = String.Format("<< /Type /Pages /Kids [{0}] /Count {1} >>", String.Join(" ", kids), kids.Count)
            Dim pdf As New StringBuilder("%PDF-1.4" & vbLf)
            Dim offsets As New List(Of Integer)
            For i As Integer = 0 To objs.Count - 1
                offsets.Add(Encoding.GetEncoding(1252).GetByteCount(pdf.ToString))
                pdf.Append(String.Format("{0} 0 obj" & vbLf & "{1}" & vbLf & "endobj" & vbLf, i + 1, objs(i)))
            Next
            Dim xref As Integer = Encoding.GetEncoding(1252).GetByteCount(pdf.ToString)
            pdf.Append(String.Format("xref" & vbLf & "0 {0}" & vbLf & "0000000000 65535 f " & vbLf, objs.Count + 1))
            For Each o As Integer In offsets
                pdf.Append(o.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            pdf.Append(String.Format("trailer << /Size {0} /Root 1 0 R >>" & vbLf & "startxref" & vbLf & "{1}" & vbLf & "%%EOF" & vbLf, objs.Count + 1, xref))
            File.WriteAllBytes(fileName, Encoding.GetEncoding(1252).GetBytes(pdf.ToString))
        End Sub
    End Class

    Public Class ReportClass
        Inherits ReportDocument
    End Class
End Namespace

Namespace Global.CrystalDecisions.Windows.Forms

    ''' <summary>Shows the report's text lines when it becomes visible.</summary>
    Public Class CrystalReportViewer
        Inherits System.Windows.Forms.UserControl

        Private ReadOnly tbReport As New System.Windows.Forms.TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = System.Windows.Forms.ScrollBars.Both, .WordWrap = False, .Dock = System.Windows.Forms.DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9)}

        Public Property ReportSource As Object

        Public Sub New()
            Controls.Add(tbReport)
        End Sub

        ''' <summary>
        ''' Unlike Crystal Reports' viewer, the text is built only when the control becomes visible,
        ''' so a ReportSource set while it is already shown does not appear until the control is
        ''' hidden and shown again.
        ''' </summary>
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            If Visible AndAlso TypeOf ReportSource Is CrystalDecisions.CrystalReports.Engine.ReportDocument Then
                tbReport.Text = String.Join(vbCrLf, CType(ReportSource, CrystalDecisions.CrystalReports.Engine.ReportDocument).RenderLines())
                tbReport.Select(0, 0)
            End If
            MyBase.OnVisibleChanged(e)
        End Sub
    End Class
End Namespace
