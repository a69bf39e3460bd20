' Stand-in for Microsoft.Reporting.WinForms (the ReportViewer control), which no package registry
' here serves. A report renderer is not rebuilt: this plain control lists the report's parameters
' with their values and shows in a grid the rows of the data source that the rdlc's dataset names.
' Only the members that b5 calls are here.
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Linq

Namespace Global.Microsoft.Reporting.WinForms

    Public Enum ProcessingMode
        Local
    End Enum

    Public Class ReportDataSource
        Public Property Name As String
        Public Property Value As Object

        Public Sub New()
        End Sub

        Public Sub New(name As String, dataSourceValue As Object)
            Me.Name = name
            Value = dataSourceValue
        End Sub
    End Class

    Public Class ReportParameter
        Public Property Name As String
        Public ReadOnly Property Values As New List(Of String)

        Public Sub New(name As String, value As String)
            Me.Name = name
            Values.Add(value)
        End Sub
    End Class

    Public Class LocalReport
        Public ReadOnly Property DataSources As New List(Of ReportDataSource)
        Public Property ReportPath As String
        Friend ReadOnly Parameters As New List(Of ReportParameter)

        ' The rdlc at ReportPath, its backslashes made the machine's separators.
        Friend Function Definition() As XElement
            Return XDocument.Load(ReportPath.Replace("\"c, Path.DirectorySeparatorChar)).Root
        End Function

        ' Like the real control, refuses a parameter that the report does not declare.
        Public Sub SetParameters(parameters As IEnumerable(Of ReportParameter))
            Dim report = Definition()
            Dim declared = report.Descendants(report.Name.Namespace + "ReportParameter").Select(Function(p) p.Attribute("Name").Value).ToList()
            For Each parameter In parameters
                If Not declared.Contains(parameter.Name) Then
                    Throw New ArgumentException("An attempt was made to set a report parameter '" + parameter.Name + "' that is not defined in this report.")
                End If
                Me.Parameters.RemoveAll(Function(p) p.Name = parameter.Name)
                Me.Parameters.Add(parameter)
            Next
        End Sub
    End Class

    Public Class ReportViewer
        Inherits UserControl

        Public Property ProcessingMode As ProcessingMode
        Public ReadOnly Property LocalReport As New LocalReport
        Friend ReadOnly ParameterText As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Top, .Height = 150}
        Friend ReadOnly DataGrid As New DataGridView With {.ReadOnly = True, .Dock = DockStyle.Fill, .AllowUserToAddRows = False}

        Public Sub New()
            Controls.Add(DataGrid)
            Controls.Add(ParameterText)
        End Sub

        Public Sub Reset()
            _LocalReport = New LocalReport
            ParameterText.Text = ""
            DataGrid.DataSource = Nothing
        End Sub

        Public Sub RefreshReport()
            ParameterText.Lines = LocalReport.Parameters.Select(Function(p) p.Name + ": " + String.Join(", ", p.Values)).ToArray()
            Dim definition = LocalReport.Definition()
            Dim dataSet = definition.Descendants(definition.Name.Namespace + "DataSet").First().Attribute("Name").Value
            DataGrid.DataSource = LocalReport.DataSources.First(Function(d) d.Name = dataSet).Value
        End Sub
    End Class
End Namespace
