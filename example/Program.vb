' The example: does a CAD host's part for the plug-in's TablesReload command, and a caller's part for
' its SpreadSheetEditor dialog, on the stand-in document of stubs/RhinoCommon.
Imports System.Data
Imports System.IO
Imports Rhino
Imports Rhino.Commands
Imports Rhino.DocObjects
Imports Rhino.Geometry
Imports SelteRenCommons_License.SelteRen
Imports SelteRenCommons_Table_RH6.SelteRen.RhinoTable

Module Program
    <STAThread>
    Function Main(args As String()) As Integer
        If args.Length = 0 OrElse (args(0) = "--edit" AndAlso args.Length < 2) Then
            Console.WriteLine("Usage: TableHost.exe DRAWING.3dm TABLEFILE...   or   TableHost.exe --edit DRAWING.3dm [TABLEFILE]")
            Return 2
        End If
        If args(0) = "--edit" Then Return Edit(args(1), args.Skip(2).FirstOrDefault())

        Dim doc As New RhinoDoc(Path.GetFullPath(args(0)))
        RhinoDoc.ActiveDoc = doc
        ' Each file becomes a linked table block, as the plug-in's table commands leave them.
        For i = 1 To args.Length - 1
            Dim filePath = Path.GetFullPath(args(i))
            Dim data = TableTools.ReadTableFile(filePath, ";", True, 0)
            If data Is Nothing Then
                Console.WriteLine("Can't read ""{0}""", filePath)
                Continue For
            End If
            Dim place = Plane.WorldXY
            place.Origin = New Point3d(0, -100 * i, 0)
            Dim table As New TableClass(doc)
            table.ComputeTable(data, doc.DimStyles.Current, TableClass.CornerLocation.TopLeft, TableClass.TitleRowOpt.FirstRow).Draw(place, True, data.Serialize(), False, filePath, 0)
        Next
        ' The host creates the commands of the plug-in that it loads.
        For Each type In GetType(Table.SpreadSheetEditor).Assembly.GetTypes().Where(Function(t) t.IsSubclassOf(GetType(Command)) AndAlso Not t.IsAbstract)
            Activator.CreateInstance(type)
        Next
        ListTables(doc)
        Do
            Console.Write("Command: ")
            Dim name = Console.ReadLine()
            If String.IsNullOrWhiteSpace(name) Then Return 0
            RhinoApp.RunScript(name)
            ListTables(doc)
        Loop
    End Function

    Private Sub ListTables(doc As RhinoDoc)
        For Each block As InstanceObject In doc.Objects.FindByObjectType(ObjectType.InstanceReference)
            Dim a = block.Attributes
            Console.WriteLine("Table ""{0}"", sheet {1}, corner {2}, title {3}:", a.GetUserString("FilePath"), a.GetUserString("SpreadSheetIndex"), a.GetUserString("TableCorner"), a.GetUserString("TitleRow"))
            For Each row In block.InstanceDefinition.Geometry.OfType(Of TextEntity)().GroupBy(Function(t) t.Plane.Origin.Y).OrderByDescending(Function(g) g.Key)
                Console.WriteLine("  | " & String.Join(" | ", row.OrderBy(Function(t) t.Plane.Origin.X).Select(Function(t) t.PlainText)))
            Next
        Next
    End Sub

    ''' <summary>Opens the dialog on the table of tableFile, or on a new table, and prints what a caller
    ''' reads back.</summary>
    Private Function Edit(drawing As String, tableFile As String) As Integer
        Dim doc As New RhinoDoc(If(drawing = "", "", Path.GetFullPath(drawing)))
        RhinoDoc.ActiveDoc = doc
        Dim editor = If(tableFile Is Nothing, New Table.SpreadSheetEditor(3, 3, doc:=doc),
            New Table.SpreadSheetEditor(TableTools.ReadTableFile(Path.GetFullPath(tableFile), ";", True, 0), doc:=doc))
        Console.WriteLine("Dialog result: {0}", editor.ShowDialog())
        Console.WriteLine("Title: {0}; title mode: {1}; font: {2}; text height: {3}", editor.TableContent.TableName, editor.TitleRowMode, editor.DisplayFontName, editor.DisplayFontHeight)
        For Each row As DataRow In editor.TableContent.Rows
            Console.WriteLine("  | " & String.Join(" | ", row.ItemArray))
        Next
        Return 0
    End Function
End Module
