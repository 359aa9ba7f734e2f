Imports System.IO
Imports System.Text
Imports IxbeRix.Testing
Imports IxbeRix.Utilities


''' <summary>
''' Display chooses one of four renderers from _displayType, and each renderer reads tp.Output and
''' shows it in one of the injected controls. XML and HTML output is written to a file in the parent
''' of the startup folder, and the browser object wb is navigated to that file. Hash and tabular
''' output is bound to the data grid dg, and anything else goes to the property grid pg. Record
''' counts are appended to the status strip sb. The controls set through the write-only properties,
''' together with tp, must be assigned before Display runs, because every renderer uses them without
''' checking for Nothing.
''' </summary>
Public Class TestDisplay
    'this class will take a testprofile script and its output 
    'and serialize into the desired output type for display
    'after serializing the input, data will be placed into the window passed in

    Private wb As Object
    Private _displayType As DisplayType
    Private tp As TestProfiler
    Private sb As StatusStrip
    Private dg As DataGrid
    Private pg As PropertyGrid


    Public ReadOnly Property OutputDisplayType() As DisplayType
        Get
            Return _displayType
        End Get
    End Property

    Public WriteOnly Property XmlDisplayer() As Object
        Set(ByVal value As Object)
            wb = value
        End Set
    End Property

    Public WriteOnly Property StatusDisplayer() As StatusStrip
        Set(ByVal value As StatusStrip)
            sb = value
        End Set
    End Property

    Public WriteOnly Property DataDisplayer() As DataGrid
        Set(ByVal value As DataGrid)
            dg = value
        End Set
    End Property

    Public WriteOnly Property ObjectDisplayer() As PropertyGrid
        Set(ByVal value As PropertyGrid)
            pg = value
        End Set
    End Property

    ''' <summary>
    ''' A null output clears the property grid's selection and refreshes it. A byte array is also
    ''' left unselected, but the grid is still shown.
    ''' </summary>
    Private Sub DisplayObject() 'will introspect an object and produce the names and values of the properties
        dg.Visible = False

        wb.visible = False
        If tp.Output Is Nothing Then
            pg.SelectedObject = Nothing

            pg.Refresh()
            pg.Visible = True
            Return
        End If
        ' The match is on the full type name, so only a one-dimensional Byte array is excluded,
        ' and every other type, including other arrays, is handed to the property grid.
        If tp.Output.GetType().FullName() <> "System.Byte[]" Then
            pg.SelectedObject = tp.Output
            pg.Visible = True
        Else
            pg.SelectedObject = Nothing
            pg.Visible = True
        End If
    End Sub

    Private Sub DisplayXML()
        Dim xmlFilePath As String
        Dim xmlString As String
        Dim swr As StreamWriter = Nothing
        Dim streamwriter As StringWriter = Nothing
        Try
            Dim serializer As System.Xml.Serialization.XmlSerializer

            If Not tp.Output Is Nothing Then
                ' For a startup path of C:\App\bin, LastIndexOf finds the last backslash and the
                ' file becomes C:\App\results.xml. A startup path with no backslash would make
                ' Substring throw.
                xmlFilePath = _
                 Application.StartupPath.Substring(0, _
                    Application.StartupPath.LastIndexOf( _
                        "\")) & "\results.xml"

                ' An XmlDocument with empty InnerXml falls through to the serializer branch. An
                ' XmlElement's inner XML is wrapped in a results root element with an XML
                ' declaration.
                If tp.Output.GetType.FullName = "System.Xml.XmlDocument" AndAlso tp.Output.innerXml.length > 0 Then
                    xmlString = tp.Output.innerXml
                ElseIf tp.Output.GetType.FullName = "System.Xml.XmlElement" Then
                    xmlString = "<?xml version=""1.0""?><results>" + tp.Output.innerXml + "</results>"
                ElseIf tp.Output.GetType.FullName = "System.Data.DataSet" Then
                    xmlString = tp.Output.GetXml()
                Else
                    Try
                        ' If building the serializer or serializing throws, the output's ToString
                        ' text is written instead, so the browser may receive content that is not
                        ' XML.
                        serializer = New Xml.Serialization.XmlSerializer(tp.Output.GetType())
                        streamwriter = New EncodedStringWriter(System.Text.Encoding.UTF8)
                        serializer.Serialize(streamwriter, tp.Output)
                        xmlString = streamwriter.GetStringBuilder.ToString()
                    Catch serException As Exception
                        xmlString = tp.Output.ToString()
                    Finally
                        If Not streamwriter Is Nothing Then streamwriter.Close()
                    End Try
                End If
                ' The False argument overwrites any earlier results file instead of appending to
                ' it.
                swr = New StreamWriter(xmlFilePath, False, System.Text.Encoding.UTF8)
                swr.Write(xmlString)
                swr.Close()
                wb.Navigate(xmlFilePath)
            Else
                wb.Navigate(Application.StartupPath.Substring(0, Application.StartupPath.LastIndexOf( _
                            "\")) & "\noresults.htm")
            End If
            dg.Visible = False
            wb.visible = True
        Finally
            ' Closes the writer again when an exception skipped the earlier Close; a second Close
            ' on a StreamWriter has no effect.
            If Not swr Is Nothing Then swr.Close()
        End Try
    End Sub
    
    ''' <summary>
    ''' Writes the output's string form to results.html in the same parent folder and navigates the
    ''' browser to it, or to noresults.htm when there is no output.
    ''' </summary>
    Private Sub DisplayHTML() 'will display html 

        Dim htmlFilePath As String
        If Not tp.Output Is Nothing Then
            htmlFilePath = _
                Application.StartupPath.Substring(0, _
                    Application.StartupPath.LastIndexOf( _
                "\")) & "\results.html"
            Dim swr As StreamWriter = New StreamWriter(htmlFilePath, False)
            If Not tp.Output Is Nothing Then swr.Write(tp.Output)
            swr.Close()
            wb.Navigate(htmlFilePath)
        Else
            wb.Navigate(Application.StartupPath.Substring(0, _
               Application.StartupPath.LastIndexOf( _
                "\")) & "\noresults.htm")
        End If
        dg.Visible = False
        wb.visible = True
    End Sub

    ''' <summary>
    ''' A null output clears the grid's data source and returns without changing which control is
    ''' visible. A conversion failure is shown in an error form, and the grid is then made visible
    ''' anyway.
    ''' </summary>
    Private Sub DisplayHash()
        'will display each hash pair on a row
        Dim idic As ListSource = New ListSource()
        If tp.Output Is Nothing Then
            dg.DataSource = Nothing
            Return
        End If
        Try
            dg.DataSource = idic.GetTableFromHash(tp.Output)
        Catch ex As Exception
            Dim frmb As New frmError()
            Dim message As String = GetExceptionMessage(ex, String.Empty)
            Dim stack As String = ex.StackTrace
            frmb.ShowError(message, stack, MsgBoxStyle.Information, "Output Display", False)
        End Try
        wb.visible = False
        dg.Visible = True
    End Sub

    ''' <summary>
    ''' DataTable, DataSet and IDataReader outputs go through GetDataSetFromObject, while ArrayList
    ''' and array outputs go through GetTableFromArray. Any other object is bound to the grid as it
    ''' is.
    ''' </summary>
    Private Sub DisplayDataSet() 'will displays datatable as datagrid type or datasets into multiple grids
        Dim idic As ListSource = New ListSource()
        Dim ds As Object
        Dim frmb As frmError = New frmError()
        wb.visible = False
        dg.Visible = True
        If tp.Output Is Nothing Then
            dg.DataSource = Nothing
            Return
        End If
        Try
            If tp.Output.GetType.FullName = "System.Data.DataTable" Then
                sb.Text &= " Records: " & tp.Output.rows.count()
                ds = idic.GetDataSetFromObject(tp.Output)
            ElseIf tp.Output.GetType.FullName = "System.Data.DataSet" Then
                ' Only the first table's rows are counted, and a DataSet with no tables adds
                ' nothing to the status text.
                If tp.Output.tables.Count > 0 Then
                    sb.Text &= " Records: " & tp.Output.tables(0).rows.count()
                End If
                ds = idic.GetDataSetFromObject(tp.Output)
            ElseIf tp.Output.GetType.FullName = "System.Collections.ArrayList" Then
                sb.Text &= " Records: " & tp.Output.count()
                ds = idic.GetTableFromArray(tp.Output)
            ElseIf tp.Output.GetType.BaseType.FullName = "System.Array" Then
                sb.Text &= " Records: " & tp.Output.length()
                ds = idic.GetTableFromArray(tp.Output)
            Else 'dsd means either data or multiple resultsets
                Dim dr As Type = tp.Output.GetType().GetInterface("System.Data.IDataReader")
                If Not dr Is Nothing Then
                    Try
                        ds = idic.GetDataSetFromObject(tp.Output)
                    Catch ex As Exception
                        Dim message As String = GetExceptionMessage(ex, String.Empty)
                        Dim stack As String = ex.StackTrace
                        frmb.ShowError(message, stack, MsgBoxStyle.Information, "Output Display", False)
                    Finally
                        ' The reader is closed whether or not conversion succeeded. On failure ds
                        ' is still Nothing, so the grid is bound to Nothing.
                        tp.Output.Close()
                    End Try

                Else
                    ds = tp.Output
                End If
            End If
            dg.DataSource = Nothing
            dg.SetDataBinding(ds, "")
        Catch ex As Exception
            Dim message As String = GetExceptionMessage(ex, String.Empty)
            Dim stack As String = ex.StackTrace
            frmb.ShowError(message, stack, MsgBoxStyle.Critical, "Output Display", False)
        End Try

    End Sub

    ''' <summary>
    ''' Any DisplayType other than Xml, Html or DataSet falls through to the property-grid view.
    ''' </summary>
    Private Sub Display() 'will display the parsed results
        Select Case _displayType
            Case DisplayType.Xml
                DisplayXML()
            Case DisplayType.Html
                DisplayHTML()
            Case DisplayType.DataSet
                DisplayDataSet()
            Case Else
                DisplayObject()

        End Select
    End Sub
    ''' <summary>
    ''' Walks the InnerException chain recursively, adding a space, the message and a line feed for
    ''' each exception. For an outer message A with inner message B and an empty start, the result
    ''' is " A", a line feed, " B" and a line feed. A Nothing exception can only arrive on the first
    ''' call, because the recursion checks the inner exception before calling itself, and it yields
    ''' an empty string.
    ''' </summary>
    Friend Function GetExceptionMessage(ByVal e As Exception, ByVal parentMessage As String) As String
        If Not e Is Nothing Then
            parentMessage += " " + e.Message + vbLf
            If Not e.InnerException Is Nothing Then
                Return GetExceptionMessage(e.InnerException, parentMessage)
            Else : Return parentMessage
            End If
        Else : Return String.Empty
        End If
    End Function

End Class
