Imports System.IO
Imports Rhino
Imports Rhino.DocObjects
Imports Rhino.Geometry
Imports SelteRenCommons_License.SelteRen
Imports SelteRenCommons_Table_RH6.SelteRen.RhinoTable

''' <summary>A saved drawing in a folder of its own, with the plug-in's command loaded as the host loads it.</summary>
Public Module Drawing
    Private ReadOnly Command As New Global.Table.Table.TableReload()

    Public Function NewDrawing() As RhinoDoc
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        RhinoDoc.ActiveDoc = New RhinoDoc(Path.Combine(folder, "plan.3dm"))
        Return RhinoDoc.ActiveDoc
    End Function

    Public Function WriteFile(doc As RhinoDoc, name As String, ParamArray lines As String()) As String
        Dim filePath = Path.Combine(Path.GetDirectoryName(doc.Path), name)
        File.WriteAllLines(filePath, lines)
        Return filePath
    End Function

    ''' <summary>A copy of the two-sheet spreadsheet beside the drawing.</summary>
    Public Function WriteBook(doc As RhinoDoc) As String
        Dim book = Path.Combine(Path.GetDirectoryName(doc.Path), "book.xlsx")
        File.Copy("two-sheets.xlsx", book)
        Return book
    End Function

    ''' <summary>Draws the table of dataFile as a block linked to linkedFile, as the plug-in's table commands leave it.</summary>
    Public Function DrawTable(doc As RhinoDoc, dataFile As String, Optional linkedFile As String = Nothing, Optional sheet As Integer = 0, Optional corner As TableClass.CornerLocation = TableClass.CornerLocation.TopLeft, Optional title As TableClass.TitleRowOpt = TableClass.TitleRowOpt.Hidden, Optional style As DimensionStyle = Nothing, Optional place As Plane? = Nothing) As InstanceObject
        Dim data = TableTools.ReadTableFile(dataFile, ";", True, sheet)
        Dim table As New TableClass(doc)
        table.ComputeTable(data, If(style, doc.DimStyles.Current), corner, title).Draw(If(place, Plane.WorldXY), True, data.Serialize(), False, If(linkedFile, dataFile), sheet)
        Return Blocks(doc).Last()
    End Function

    Public Function Blocks(doc As RhinoDoc) As InstanceObject()
        Return doc.Objects.FindByObjectType(ObjectType.InstanceReference).Cast(Of InstanceObject)().ToArray()
    End Function

    Public Function Texts(block As InstanceObject) As String()
        Return block.InstanceDefinition.Geometry.OfType(Of TextEntity)().Select(Function(t) t.PlainText).ToArray()
    End Function

    ''' <summary>Runs TablesReload as the host runs a command, answers its question and gives back what it printed.</summary>
    Public Function Reload(answer As String) As String
        Dim output As New StringWriter(), runnerOutput = Console.Out
        Console.SetIn(New StringReader(answer & vbLf))
        Console.SetOut(output)
        Try
            RhinoApp.RunScript(Command.EnglishName)
        Finally
            Console.SetOut(runnerOutput)
        End Try
        Return output.ToString()
    End Function
End Module
