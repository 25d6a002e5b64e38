' Stand-in for the report viewer control and its local report (Microsoft.Reporting.WinForms),
' a renderer that no package registry here serves. It reads the parameter names that a report
' definition (.rdlc) declares, refuses others as the real control does, renders one blank page
' as an EMF, and shows the report's parameters and its data source's rows as plain text lines.
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml.Linq

Namespace Microsoft.Reporting.WinForms

    Public Enum DisplayMode
        Normal = 0
        PrintLayout = 1
    End Enum

    Public Delegate Function CreateStreamCallback(ByVal name As String, ByVal extension As String, ByVal encoding As Encoding, ByVal mimeType As String, ByVal willSeek As Boolean) As Stream

    Public Class Warning
        Public Property Message As String
    End Class

    Public Class ReportParameter
        Public Property Name As String
        Public ReadOnly Property Values As New List(Of String)
        Public Sub New(ByVal name As String, ByVal value As String)
            Me.Name = name
            Values.Add(value)
        End Sub
    End Class

    Public Class ReportDataSource
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class LocalReport
        Public Property ReportPath As String
        Public Property ReportEmbeddedResource As String
        Public ReadOnly Property DataSources As New Collection(Of ReportDataSource)
        ''' <summary>The parameters set so far, by name, in the order they were first set.</summary>
        Public ReadOnly Property Parameters As New Dictionary(Of String, String)

        ''' <summary>Refuses a parameter that the report definition at ReportPath doesn't declare.</summary>
        Public Sub SetParameters(ByVal parameter As ReportParameter)
            Dim declared = XDocument.Load(ReportPath).Descendants().
                Where(Function(e) e.Name.LocalName = "ReportParameter").
                Select(Function(e) CStr(e.Attribute("Name")))
            If Not declared.Contains(parameter.Name) Then
                Throw New InvalidOperationException("An attempt was made to set a report parameter '" & parameter.Name & "' that is not defined in this report.")
            End If
            Parameters(parameter.Name) = parameter.Values(0)
        End Sub

        ''' <summary>
        ''' Renders the report as one blank EMF page (a header and an end-of-file record) handed to
        ''' the stream callback, sized by PageWidth and PageHeight in deviceInfo.
        ''' </summary>
        Public Function Render(ByVal format As String, ByVal deviceInfo As String, ByVal createStream As CreateStreamCallback, ByRef warnings As Warning()) As Integer
            warnings = New Warning() {}
            Dim info = XElement.Parse(deviceInfo)
            Dim mm = Function(name As String) As Double
                         Dim value = CStr(info.Element(name))
                         Dim unit = value.TrimStart("0123456789.".ToCharArray())
                         Dim number = Double.Parse(value.Substring(0, value.Length - unit.Length), Globalization.CultureInfo.InvariantCulture)
                         Return number * If(unit = "cm", 10, If(unit = "in", 25.4, 1))
                     End Function
            Dim widthMm = mm("PageWidth"), heightMm = mm("PageHeight")
            Dim widthPx = CInt(widthMm / 25.4 * 96), heightPx = CInt(heightMm / 25.4 * 96)

            Dim stream = createStream("Page1", "emf", Encoding.UTF8, "image/x-emf", True)
            Dim w As New BinaryWriter(stream)
            ' EMR_HEADER: type 1, 108 bytes; bounds in pixels, frame in 0.01 mm; " EMF", version,
            ' file size, 2 records, 1 handle; reference device in pixels and millimetres; no
            ' pixel format, no OpenGL; the device in micrometres.
            For Each v In {1, 108, 0, 0, widthPx - 1, heightPx - 1, 0, 0, CInt(widthMm * 100), CInt(heightMm * 100), &H464D4520, &H10000, 128, 2, 1, 0, 0, 0,
                           widthPx, heightPx, CInt(widthMm), CInt(heightMm), 0, 0, 0, CInt(widthMm * 1000), CInt(heightMm * 1000)}
                w.Write(v)
            Next
            ' EMR_EOF: type 14, 20 bytes, no palette entries, their offset, and its own size.
            For Each v In {14, 20, 0, 16, 20}
                w.Write(v)
            Next
            w.Flush()
            Return 1
        End Function

        ''' <summary>The report as text: its parameters, then its first data source's rows.</summary>
        Public Function ToText() As String
            Dim text As New StringBuilder
            For Each p In Parameters
                text.AppendLine(p.Key & ": " & p.Value)
            Next
            Dim table = TryCast(If(DataSources.Count > 0, DataSources(0).Value, Nothing), DataTable)
            If table IsNot Nothing Then
                text.AppendLine(String.Join(vbTab, table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)))
                For Each row As DataRow In table.Rows
                    text.AppendLine(String.Join(vbTab, row.ItemArray.Select(Function(v) Convert.ToString(v))))
                Next
            End If
            Return text.ToString()
        End Function
    End Class

    Public Class ReportViewer
        Inherits UserControl

        Private ReadOnly page As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill}
        Public Property LocalReport As New LocalReport
        Public Property DocumentMapWidth As Integer
        Public Property DisplayMode As DisplayMode

        Public Sub New()
            Controls.Add(page)
        End Sub

        Public Sub SetDisplayMode(ByVal mode As DisplayMode)
            DisplayMode = mode
        End Sub

        Public Sub RefreshReport()
            page.Text = LocalReport.ToText()
        End Sub

        Public Sub Reset()
            LocalReport = New LocalReport
            page.Text = ""
        End Sub
    End Class

End Namespace
