' Replacement for FastReport (Report, PrintSettings, Data.DataSourceBase), the third-party report
' engine, written for this project: a plain stand-in, not a renderer. There is no printer here, so
' Print writes the enabled data sources as text to Printed/ next to the exe, one file per printer
' and report; Design shows the data sources the template and the program name.
Imports System.IO
Imports System.Text

Namespace FastReport

    Public Class Report
        Inherits System.ComponentModel.Component

        Private reportPath As String = ""
        Private templateSources As New List(Of String)
        Private ReadOnly sources As New Dictionary(Of String, Data.DataSourceBase)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly settings As New PrintSettings

        ''' <summary>Loads a template (.frx); as with the real engine, a missing file throws. The
        ''' code's "\" separators are read on any system.</summary>
        Public Sub Load(ByVal path As String)
            Dim p As String = path.Replace("\"c, IO.Path.DirectorySeparatorChar)
            If Not File.Exists(p) Then Throw New FileNotFoundException("Could not find file '" & path & "'.", path)
            reportPath = p
            sources.Clear()
            templateSources = New List(Of String)
            Try
                Dim doc As New System.Xml.XmlDocument
                doc.Load(p)
                For Each el As System.Xml.XmlElement In doc.GetElementsByTagName("*")
                    If el.LocalName.EndsWith("DataSource") AndAlso el.HasAttribute("Name") Then
                        Dim cols As New List(Of String)
                        For Each c As System.Xml.XmlNode In el.ChildNodes
                            If c.LocalName = "Column" AndAlso TypeOf c Is System.Xml.XmlElement Then cols.Add(CType(c, System.Xml.XmlElement).GetAttribute("Name"))
                        Next
                        templateSources.Add(el.GetAttribute("Name") & ": " & String.Join(", ", cols))
                    End If
                Next
            Catch ex As System.Xml.XmlException
                ' A template that is not XML shows no data sources in Design.
            End Try
        End Sub

        ''' <summary>Makes each table of ds a data source named after the table, not yet enabled.</summary>
        Public Sub RegisterData(ByVal ds As DataSet)
            For Each t As DataTable In ds.Tables
                sources(t.TableName) = New Data.DataSourceBase(t)
            Next
        End Sub

        Public Function GetDataSource(ByVal name As String) As Data.DataSourceBase
            Dim s As Data.DataSourceBase = Nothing
            sources.TryGetValue(name, s)
            Return s
        End Function

        Public ReadOnly Property PrintSettings() As PrintSettings
            Get
                Return settings
            End Get
        End Property

        ''' <summary>Appends this print job to Printed/&lt;printer&gt; - &lt;report&gt;.txt: each
        ''' enabled data source as its column names and rows. ShowDialog is kept but no dialog is
        ''' shown (there is no printer to choose).</summary>
        Public Sub Print()
            Dim dir As String = Path.Combine(Application.StartupPath, "Printed")
            Directory.CreateDirectory(dir)
            Dim printer As String = If(String.IsNullOrEmpty(settings.Printer), "MacDinh", settings.Printer)
            Dim name As String = printer & " - " & Path.GetFileNameWithoutExtension(reportPath)
            For Each ch As Char In Path.GetInvalidFileNameChars()
                name = name.Replace(ch, "_"c)
            Next
            Dim sb As New StringBuilder
            sb.AppendLine("=== " & Path.GetFileName(reportPath) & " " & Now.ToString("yyyy-MM-dd HH:mm:ss"))
            For Each s As Data.DataSourceBase In sources.Values
                If Not s.Enabled Then Continue For
                sb.AppendLine("[" & s.Table.TableName & "]")
                sb.AppendLine(String.Join(" | ", s.Table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName)))
                For Each r As DataRow In s.Table.Rows
                    If r.RowState = DataRowState.Deleted Then Continue For
                    sb.AppendLine(String.Join(" | ", r.ItemArray.Select(Function(v) Convert.ToString(v))))
                Next
            Next
            sb.AppendLine()
            File.AppendAllText(Path.Combine(dir, name & ".txt"), sb.ToString(), Encoding.UTF8)
        End Sub

        ''' <summary>Shows the template's data sources and the tables the program registered.</summary>
        Public Sub Design()
            Dim lst As New ListBox With {.Dock = DockStyle.Fill}
            lst.Items.Add("Mẫu: " & reportPath)
            For Each s As String In templateSources
                lst.Items.Add("  " & s)
            Next
            lst.Items.Add("Dữ liệu của chương trình:")
            For Each s As Data.DataSourceBase In sources.Values
                lst.Items.Add("  " & s.Table.TableName & If(s.Enabled, "", " (không dùng)") & ": " &
                              String.Join(", ", s.Table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName)))
            Next
            Using f As New Form With {.Text = Path.GetFileName(reportPath), .Size = New Size(700, 450)}
                f.Controls.Add(lst)
                f.ShowDialog()
            End Using
        End Sub

    End Class

    Public Class PrintSettings
        Public Property Printer As String = ""
        Public Property ShowDialog As Boolean = True
    End Class

    Namespace Data
        Public Class DataSourceBase
            Public Property Enabled As Boolean
            Friend ReadOnly Table As DataTable

            Friend Sub New(ByVal t As DataTable)
                Table = t
            End Sub
        End Class
    End Namespace

End Namespace
