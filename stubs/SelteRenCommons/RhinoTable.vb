' Working replacement for the maker's table commons library: reads table files, lays tables out and
' draws them as linked blocks in the host's document.
Imports System.Data
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports ExcelDataReader
Imports Rhino
Imports Rhino.DocObjects
Imports Rhino.Geometry
Imports SelteRenCommons_License.SelteRen

Namespace SelteRenCommons_Table_RH6.SelteRen.RhinoTable
    Public NotInheritable Class TableTools
        ''' <summary>Every line or sheet row of the file as a row of text cells, named after the file:
        ''' .xlsx and .xls files are read at the sheet sheetIndex (0 is the first), other files as text
        ''' split on separator. Nothing when the file can't be read.</summary>
        Public Shared Function ReadTableFile(filePath As String, separator As String, skipEmptyLines As Boolean, sheetIndex As Integer) As DataTable
            Dim rows As New List(Of String())
            Try
                If {".xlsx", ".xls"}.Contains(Path.GetExtension(filePath).ToLowerInvariant()) Then
                    Using stream = File.OpenRead(filePath), reader = ExcelReaderFactory.CreateReader(stream)
                        For i = 1 To sheetIndex
                            If Not reader.NextResult() Then Return Nothing
                        Next
                        While reader.Read()
                            rows.Add(Enumerable.Range(0, reader.FieldCount).Select(Function(c) Convert.ToString(reader.GetValue(c), CultureInfo.InvariantCulture)).ToArray())
                        End While
                    End Using
                Else
                    rows = File.ReadAllLines(filePath).Select(Function(line) line.Split({separator}, StringSplitOptions.None)).ToList()
                End If
            Catch ex As Exception
                Return Nothing
            End Try
            If skipEmptyLines Then rows.RemoveAll(Function(r) r.All(Function(cell) cell = ""))
            Dim table As New DataTable(Path.GetFileNameWithoutExtension(filePath))
            For i = 1 To rows.Select(Function(r) r.Length).DefaultIfEmpty(0).Max()
                table.Columns.Add()
            Next
            For Each r In rows
                table.Rows.Add(r)
            Next
            Return table
        End Function

        Public Shared Function GetWindowsFontNames() As List(Of String)
            Return FontFamily.Families.Select(Function(f) f.Name).ToList()
        End Function
    End Class

    Public Class TableClass
        Public Enum CornerLocation
            TopLeft
            TopRight
            BottomLeft
            BottomRight
        End Enum

        ''' <summary>Where the title row goes: in the editor's order Hidden, Below, Above.</summary>
        Public Enum TitleRowOpt
            Hidden
            LastRow
            FirstRow
        End Enum

        Private Const DataKey = "TableData", DimStyleKey = "DimStyle"
        Private ReadOnly doc As RhinoDoc
        Private ReadOnly geometry As New List(Of GeometryBase)
        Private dimStyle As DimensionStyle
        Private corner As CornerLocation
        Private titleOpt As TitleRowOpt

        Public Sub New(doc As RhinoDoc)
            Me.doc = doc
        End Sub

        ''' <summary>Lays the cells out in a grid, with the corner at the origin: a row is twice the dim
        ''' style's text height, a column as wide as its longest text. A title row holds the table's
        ''' name, unless titleOpt is Hidden or the name is empty.</summary>
        Public Function ComputeTable(data As DataTable, dimStyle As DimensionStyle, corner As CornerLocation, titleOpt As TitleRowOpt) As TableClass
            Me.dimStyle = dimStyle : Me.corner = corner : Me.titleOpt = titleOpt
            geometry.Clear()
            Dim h = dimStyle.TextHeight, rowHeight = 2 * h
            Dim rows = data.Rows.Cast(Of DataRow)().Select(Function(r) r.ItemArray.Select(Function(c) Convert.ToString(c)).ToArray()).ToList()
            Dim widths = Enumerable.Range(0, data.Columns.Count).Select(Function(c) h * (1 + 0.6 * rows.Select(Function(r) r(c).Length).DefaultIfEmpty(0).Max())).ToArray()
            Dim width = widths.Sum()
            Dim titleIndex = If(titleOpt = TitleRowOpt.FirstRow, 0, rows.Count)
            Dim hasTitle = titleOpt <> TitleRowOpt.Hidden AndAlso data.TableName <> ""
            If hasTitle Then rows.Insert(titleIndex, {data.TableName})
            Dim left = If(corner = CornerLocation.TopRight OrElse corner = CornerLocation.BottomRight, -width, 0)
            Dim top = If(corner = CornerLocation.BottomLeft OrElse corner = CornerLocation.BottomRight, rows.Count * rowHeight, 0)
            For r = 0 To rows.Count
                Dim y = top - r * rowHeight
                geometry.Add(New LineCurve(New Point3d(left, y, 0), New Point3d(left + width, y, 0)))
                If r = rows.Count Then Exit For
                Dim x = left
                For c = 0 To rows(r).Length - 1
                    Dim w = If(hasTitle AndAlso r = titleIndex, width, widths(c))
                    geometry.Add(New TextEntity With {.PlainText = rows(r)(c), .TextHeight = h, .Plane = New Plane(New Point3d(x + w / 2, y - h, 0), New Vector3d(1, 0, 0), New Vector3d(0, 1, 0))})
                    geometry.Add(New LineCurve(New Point3d(x, y, 0), New Point3d(x, y - rowHeight, 0)))
                    x += w
                Next
                geometry.Add(New LineCurve(New Point3d(left + width, y, 0), New Point3d(left + width, y - rowHeight, 0)))
            Next
            Return Me
        End Function

        ''' <summary>Adds a block definition of the computed table that keeps serializedData and the dim
        ''' style, and inserts it on plane. A linked table's block keeps the file's path, absolute and
        ''' relative to the drawing's folder, and its sheet. Gives back the block reference's id.</summary>
        Public Function Draw(plane As Plane, linked As Boolean, serializedData As String, selectTable As Boolean, filePath As String, sheetIndex As Integer) As Guid
            Dim definition As New InstanceDefinition()
            definition.Geometry.AddRange(geometry)
            definition.SetUserString(DataKey, serializedData)
            definition.SetUserString(DimStyleKey, dimStyle.Name)
            doc.InstanceDefinitions.Add(definition)
            Dim attributes As New ObjectAttributes()
            attributes.SetUserString("TableCorner", corner.ToString())
            attributes.SetUserString("TitleRow", titleOpt.ToString())
            If linked Then
                attributes.SetUserString("FilePath", filePath)
                If Not String.IsNullOrEmpty(doc.Path) Then attributes.SetUserString("RelativeFilePath",
                    Uri.UnescapeDataString(New Uri(doc.Path).MakeRelativeUri(New Uri(filePath)).ToString()).Replace("/"c, Path.DirectorySeparatorChar))
                attributes.SetUserString("SpreadSheetIndex", sheetIndex.ToString())
            End If
            Return doc.Objects.AddInstanceObject(doc.InstanceDefinitions.Count - 1, Transform.PlaneToPlane(Plane.WorldXY, plane), attributes)
        End Function

        ''' <summary>The table that the block definition keeps; False when it keeps none.</summary>
        Public Shared Function GetTableData(definition As InstanceDefinition, ByRef data As DataTable) As Boolean
            Dim text = definition.GetUserString(DataKey)
            If String.IsNullOrEmpty(text) Then Return False
            data = Deserialize(text)
            Return True
        End Function

        Public Shared Function GetTableDimStyle(doc As RhinoDoc, definition As InstanceDefinition) As DimensionStyle
            Return doc.DimStyles.FindName(definition.GetUserString(DimStyleKey))
        End Function
    End Class
End Namespace
