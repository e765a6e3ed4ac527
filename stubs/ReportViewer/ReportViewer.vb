' Plain stand-in for Microsoft.Reporting.WinForms (ReportViewer control, LocalReport, ReportDataSource, ReportParameter): shows a report's data rows and selection text.
Namespace Microsoft.Reporting.WinForms

    Public Enum ProcessingMode
        Local = 0
        Remote = 1
    End Enum

    ''' <summary>A named value handed to the report (e.g. SelectionString).</summary>
    Public Class ReportParameter
        Private _name As String
        Private _values As New List(Of String)
        Private _visible As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As String)
            Me.New(name, value, True)
        End Sub

        Public Sub New(ByVal name As String, ByVal value As String, ByVal visible As Boolean)
            _name = name
            _values.Add(value)
            _visible = visible
        End Sub

        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        Public ReadOnly Property Values() As List(Of String)
            Get
                Return _values
            End Get
        End Property

        Public Property Visible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
            End Set
        End Property
    End Class

    ''' <summary>A data set of the report: its name in the report file and its rows.</summary>
    Public Class ReportDataSource
        Private _name As String
        Private _value As Object

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal dataSourceValue As Object)
            _name = name
            _value = dataSourceValue
        End Sub

        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        Public Property Value() As Object
            Get
                Return _value
            End Get
            Set(ByVal value As Object)
                _value = value
            End Set
        End Property
    End Class

    Public Class ReportDataSourceCollection
        Inherits System.Collections.ObjectModel.Collection(Of ReportDataSource)
    End Class

    ''' <summary>The report processed on this machine: the report file, its data sets and its parameters.</summary>
    Public Class LocalReport
        Private _reportPath As String = ""
        Private _dataSources As New ReportDataSourceCollection
        Private _parameters As New List(Of ReportParameter)

        Public Property ReportPath() As String
            Get
                Return _reportPath
            End Get
            Set(ByVal value As String)
                _reportPath = value
            End Set
        End Property

        Public ReadOnly Property DataSources() As ReportDataSourceCollection
            Get
                Return _dataSources
            End Get
        End Property

        Public Sub SetParameters(ByVal parameters As IEnumerable(Of ReportParameter))
            Dim defined As List(Of String) = ReadDefinition("ReportParameter")
            For Each p As ReportParameter In parameters
                If p Is Nothing Then Continue For
                If Not defined.Contains(p.Name) Then
                    Throw New InvalidOperationException("An attempt was made to set a report parameter '" & p.Name & "' that is not defined in this report.")
                End If
                _parameters.RemoveAll(Function(x) x.Name = p.Name)
                _parameters.Add(p)
            Next
        End Sub

        Public Function GetParameters() As List(Of ReportParameter)
            ' This returns the ReportParameter objects passed to SetParameters, one per name,
            ' whereas the real LocalReport.GetParameters returns a ReportParameterInfoCollection
            ' describing the parameters that the report defines.
            Return _parameters
        End Function

        ''' <summary>The Name of each element of that kind (DataSet, ReportParameter, or Field of DataSet "DataSet/name") in the report file.</summary>
        Friend Function ReadDefinition(ByVal kind As String) As List(Of String)
            Dim names As New List(Of String)
            Dim doc As New System.Xml.XmlDocument
            doc.Load(_reportPath)
            Dim parts() As String = kind.Split("/"c)
            For Each el As System.Xml.XmlElement In doc.GetElementsByTagName(parts(0))
                If parts.Length = 1 Then
                    names.Add(el.GetAttribute("Name"))
                ElseIf el.GetAttribute("Name") = parts(1) Then
                    For Each f As System.Xml.XmlElement In el.GetElementsByTagName("DataField")
                        names.Add(f.InnerText)
                    Next
                End If
            Next
            Return names
        End Function

        ''' <summary>The report's name: its file name without extension.</summary>
        Public Function GetTitle() As String
            If _reportPath = "" Then Return ""
            Return System.IO.Path.GetFileNameWithoutExtension(_reportPath)
        End Function
    End Class

    ''' <summary>
    ''' Shows the report: its name, each parameter's text (the selection) and the rows of its data sets in a grid.
    ''' </summary>
    Public Class ReportViewer
        Inherits UserControl

        Private _processingMode As ProcessingMode = ProcessingMode.Local
        Private _localReport As New LocalReport
        Private _header As New Label
        Private _grid As New DataGridView

        Public Sub New()
            _header.Dock = DockStyle.Top
            _header.AutoSize = False
            _header.Height = 48
            _header.Name = "ReportHeader"
            _grid.Dock = DockStyle.Fill
            _grid.ReadOnly = True
            _grid.AllowUserToAddRows = False
            _grid.AllowUserToDeleteRows = False
            _grid.Name = "ReportRows"
            Me.Controls.Add(_grid)
            Me.Controls.Add(_header)
        End Sub

        Public Property ProcessingMode() As ProcessingMode
            Get
                Return _processingMode
            End Get
            Set(ByVal value As ProcessingMode)
                ' The mode is only stored, because RefreshReport always shows LocalReport, while
                ' the real viewer processes the ServerReport in Remote mode.
                _processingMode = value
            End Set
        End Property

        Public ReadOnly Property LocalReport() As LocalReport
            Get
                Return _localReport
            End Get
        End Property

        ''' <summary>The text above the rows: report name and parameter values.</summary>
        Public ReadOnly Property HeaderText() As String
            Get
                Return _header.Text
            End Get
        End Property

        ''' <summary>The rows shown.</summary>
        Public ReadOnly Property Rows() As DataGridView
            Get
                Return _grid
            End Get
        End Property

        ''' <summary>
        ''' This fills the header and grid synchronously, before it returns, whereas the real
        ''' WinForms viewer processes the report in the background and signals when it is done
        ''' through RenderingComplete.
        ''' </summary>
        Public Sub RefreshReport()
            Dim txt As String = _localReport.GetTitle()
            For Each p As ReportParameter In _localReport.GetParameters()
                txt &= vbCrLf & String.Join(", ", p.Values.ToArray())
            Next
            _grid.DataSource = Nothing
            ' The rows of the report's data set, in the fields the report file names for it. As the real viewer, an
            ' unreadable report file is shown in the viewer, not thrown.
            Dim dataSets As New List(Of String)
            Try
                dataSets = _localReport.ReadDefinition("DataSet")
            Catch ex As Exception
                txt &= vbCrLf & "An error occurred during local report processing. " & ex.Message
            End Try
            For Each dataSet As String In dataSets
                Dim source As ReportDataSource = _localReport.DataSources.FirstOrDefault(Function(d) d.Name = dataSet)
                If source Is Nothing Then
                    txt &= vbCrLf & "A data source instance has not been supplied for the data source '" & dataSet & "'."
                    Continue For
                End If
                _grid.DataSource = source.Value
                Dim fields As List(Of String) = _localReport.ReadDefinition("DataSet/" & dataSet)
                For Each col As DataGridViewColumn In _grid.Columns
                    col.Visible = fields.Contains(col.DataPropertyName)
                Next
            Next
            _header.Text = txt
        End Sub
    End Class

End Namespace
