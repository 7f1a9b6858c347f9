' Reloads tables that were placed as block instances, using their source spreadsheet files. The
' command first scans every instance reference and keeps those whose definition yields table data
' and whose source file can be found. It then asks the user to confirm the count. For each kept
' table it rereads the file, rebuilds the table at the old insertion plane with the stored
' dimension style, corner and title-row settings, and deletes the old instance. The RhinoTable
' structure carries each instance's plane, data, style and object from the scan to the rebuild.
Imports Rhino
Imports Rhino.Commands
Imports Rhino.DocObjects
Imports Rhino.Geometry
Imports Rhino.Input
Imports Rhino.Input.Custom
Imports System.Collections.Generic
Imports System.Data
Imports SelteRenCommons_License.SelteRen
Imports SelteRenCommons_RH6.SelteRen
Imports SelteRenCommons_Table_RH6.SelteRen
Imports SelteRenCommons_Table_RH6.SelteRen.RhinoTable
Imports System.IO

Namespace Table
Public Class TableReload
    Inherits SelteRenCommand

    Public Overrides ReadOnly Property EnglishName As String
        Get
            Return "TablesReload"
        End Get
    End Property

    Protected Overrides ReadOnly Property CommandContextHelpUrl As String
        Get
            Return "https://wiki.plugins.example/doku.php?id=start:plugins:table:table-usermanual#tablesreload"
        End Get
    End Property

    Protected Overrides Function RunTkCommand(ByVal doc As RhinoDoc, ByVal mode As RunMode) As Result

        Dim tables As New List(Of RhinoTable)()
        Dim instObjs = doc.Objects.FindByObjectType(ObjectType.InstanceReference)

        For i = 0 To instObjs.Length - 1

            Dim instObj = TryCast(instObjs(i), InstanceObject)
            If instObj Is Nothing Then Continue For

            ' Transforming the world XY plane by the instance transform gives the plane the block
            ' was inserted on, so the rebuilt table lands in the same place.
            Dim insPlane = Plane.WorldXY
            insPlane.Transform(instObj.InstanceXform)

            Dim rTable = New RhinoTable()
            rTable.InsertionPlane = insPlane
            rTable.Instobj = instObj
            rTable.dimStyle = TableClass.GetTableDimStyle(doc, instObj.InstanceDefinition)

            ' Instances whose definition holds no table data are not treated as tables and are
            ' skipped.
            If Not TableClass.GetTableData(instObj.InstanceDefinition, rTable.data) Then
                Continue For
            End If

            Dim filePath = instObj.Attributes.GetUserString("FilePath")
            ' A table is kept if its absolute FilePath exists, or if the document has been saved
            ' and RelativeFilePath, resolved against the document folder, exists.
            If Not File.Exists(filePath) _
                AndAlso (String.IsNullOrEmpty(doc.Path) OrElse Not File.Exists(GetAbsolutePath(Path.GetDirectoryName(doc.Path), instObj.Attributes.GetUserString("RelativeFilePath")))) Then _
                Continue For

            tables.Add(rTable)

        Next

        Dim opts As New GetOption()
        opts.AcceptNothing(True)
        opts.SetCommandPrompt(String.Format("{0} tables will be reloaded. Continue?", tables.Count))

        ' Only Cancel stops the command; pressing Enter or any other result goes on to reload.
        Select Case opts.Get()
            Case GetResult.Cancel
                Return Result.Cancel
            Case GetResult.Nothing
            Case GetResult.Option
        End Select

        For Each rTable In tables

            Dim filePath = rTable.Instobj.Attributes.GetUserString("FilePath")
            ' Repeats the scan's path resolution, preferring the absolute path and using the
            ' relative one only when the absolute file is gone.
            If Not File.Exists(filePath) AndAlso Not String.IsNullOrEmpty(doc.Path) Then filePath = GetAbsolutePath(Path.GetDirectoryName(doc.Path), rTable.Instobj.Attributes.GetUserString("RelativeFilePath"))

            Dim sheetIndex As Integer = Integer.Parse(rTable.Instobj.Attributes.GetUserString("SpreadSheetIndex"))
            Dim corner As TableClass.CornerLocation

            ' A missing or unparseable TableCorner attribute falls back to top-left; TitleRow
            ' below likewise falls back to the first row.
            Try
                corner = CType(System.Enum.Parse(GetType(TableClass.CornerLocation), rTable.Instobj.Attributes.GetUserString("TableCorner")), TableClass.CornerLocation)
            Catch ex As Exception
                corner = TableClass.CornerLocation.TopLeft
            End Try

            Dim titleOpt As TableClass.TitleRowOpt

            Try
                titleOpt = CType(System.Enum.Parse(GetType(TableClass.TitleRowOpt), rTable.Instobj.Attributes.GetUserString("TitleRow")), TableClass.TitleRowOpt)
            Catch ex As Exception
                titleOpt = TableClass.TitleRowOpt.FirstRow
            End Try

            ' A Nothing result means the file could not be read, so the old instance is left
            ' untouched.
            Dim tableData As DataTable = TableTools.ReadTableFile(filePath, ";", True, sheetIndex)
            If tableData Is Nothing Then
                RhinoApp.WriteLine("Error - impossible to reload: ""{0}""", filePath)
                Continue For
            End If

            Dim tableObj As New TableClass(doc)
            ' The new table is drawn before the old instance is deleted, and it receives the file
            ' path, sheet index and serialized data.
            tableObj.ComputeTable(tableData, rTable.dimStyle, corner, titleOpt).Draw(rTable.InsertionPlane, True, tableData.Serialize(), False, filePath, sheetIndex)

            doc.Objects.Delete(rTable.Instobj)
            doc.Views.Redraw()

        Next

        Return Result.Success

    End Function

    ''' <summary>
    ''' Add copies this structure into the list, but its object fields still refer to the same
    ''' instance, data table and style.
    ''' </summary>
    Public Structure RhinoTable
        Public InsertionPlane As Plane
        Public data As DataTable
        Public dimStyle As DimensionStyle
        Public Instobj As InstanceObject
    End Structure

End Class
End Namespace
