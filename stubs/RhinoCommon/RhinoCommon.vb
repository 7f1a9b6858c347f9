' Plain stand-in for the CAD host's API (RhinoCommon), which no registry serves and whose host can't
' run here. It holds only the members that the plug-in, the commons and the example call: the
' document lives in memory, the command line is standard input and output, and nothing is rendered.
Imports Rhino.Commands
Imports Rhino.DocObjects
Imports Rhino.Geometry

Namespace Rhino
    Public Class RhinoDoc
        Public Shared Property ActiveDoc As RhinoDoc

        ''' <summary>The drawing's full path; Nothing or empty while it is unsaved.</summary>
        Public ReadOnly Property Path As String
        Public ReadOnly Property Objects As New ObjectTable(Me)
        Public ReadOnly Property InstanceDefinitions As New List(Of InstanceDefinition)
        Public ReadOnly Property DimStyles As New DimStyleTable From {New DimensionStyle With {.Name = "Default", .TextHeight = 1}}
        Public ReadOnly Property Views As New ViewTable

        Public Sub New(path As String)
            Me.Path = path
        End Sub

        ''' <summary>The drawing's file name, with its extension; Nothing while it is unsaved.</summary>
        Public ReadOnly Property Name As String
            Get
                Return If(String.IsNullOrEmpty(Path), Nothing, IO.Path.GetFileName(Path))
            End Get
        End Property
    End Class

    Public Class ViewTable
        ''' <summary>No renderer is rebuilt, so there is nothing to redraw.</summary>
        Public Sub Redraw()
        End Sub
    End Class

    Public NotInheritable Class RhinoApp
        Public Shared Sub WriteLine(format As String, ParamArray args As Object())
            Console.WriteLine(format, args)
        End Sub

        ''' <summary>Runs the loaded command whose English name is given, on the active document.</summary>
        Public Shared Function RunScript(script As String) As Boolean
            Dim command = Rhino.Commands.Command.Loaded.Find(Function(c) c.EnglishName.Equals(script.Trim(), StringComparison.OrdinalIgnoreCase))
            If command Is Nothing Then
                Console.WriteLine("Unknown command: {0}", script)
                Return False
            End If
            Return command.RunCommand(RhinoDoc.ActiveDoc, RunMode.Interactive) = Result.Success
        End Function
    End Class
End Namespace

Namespace Rhino.Runtime
    Public Class CommonObject
        Private ReadOnly userStrings As New Dictionary(Of String, String)

        Public Sub SetUserString(key As String, value As String)
            userStrings(key) = value
        End Sub

        ''' <summary>Nothing when the key was never set.</summary>
        Public Function GetUserString(key As String) As String
            Dim value As String = Nothing
            userStrings.TryGetValue(key, value)
            Return value
        End Function
    End Class
End Namespace

Namespace Rhino.Commands
    Public Enum Result
        Success
        Cancel
    End Enum

    Public Enum RunMode
        Interactive
    End Enum

    Public MustInherit Class Command
        ''' <summary>The commands that the host has created, as it does when it loads a plug-in.</summary>
        Friend Shared ReadOnly Loaded As New List(Of Command)

        Protected Sub New()
            Loaded.Add(Me)
        End Sub

        Public MustOverride ReadOnly Property EnglishName As String

        Protected Overridable ReadOnly Property CommandContextHelpUrl As String
            Get
                Return ""
            End Get
        End Property

        Protected Friend MustOverride Function RunCommand(doc As RhinoDoc, mode As RunMode) As Result
    End Class
End Namespace

Namespace Rhino.Input
    Public Enum GetResult
        Cancel
        [Nothing]
        [Option]
    End Enum
End Namespace

Namespace Rhino.Input.Custom
    Public Class GetOption
        Private prompt As String = ""
        Private acceptsNothing As Boolean

        Public Sub AcceptNothing(enable As Boolean)
            acceptsNothing = enable
        End Sub

        Public Sub SetCommandPrompt(prompt As String)
            Me.prompt = prompt
        End Sub

        ''' <summary>Reads the answer from standard input: "Cancel" or the end of input cancels, an empty
        ''' line is Enter, and any other word is taken as an option.</summary>
        Public Function [Get]() As GetResult
            Do
                Console.Write(prompt & " ")
                Dim answer = Console.ReadLine()
                If answer Is Nothing OrElse answer.Trim().Equals("Cancel", StringComparison.OrdinalIgnoreCase) Then Return GetResult.Cancel
                If answer.Trim() <> "" Then Return GetResult.Option
                If acceptsNothing Then Return GetResult.Nothing
            Loop
        End Function
    End Class
End Namespace

Namespace Rhino.DocObjects
    Public Enum ObjectType
        None
        InstanceReference
    End Enum

    Public Class ObjectAttributes
        Inherits Runtime.CommonObject
    End Class

    Public Class RhinoObject
        Public ReadOnly Property Id As Guid = Guid.NewGuid()
        Public Property Attributes As New ObjectAttributes

        Public Overridable ReadOnly Property ObjectType As ObjectType
            Get
                Return ObjectType.None
            End Get
        End Property
    End Class

    Public Class InstanceObject
        Inherits RhinoObject
        Public Property InstanceXform As Transform
        Public Property InstanceDefinition As InstanceDefinition

        Public Overrides ReadOnly Property ObjectType As ObjectType
            Get
                Return ObjectType.InstanceReference
            End Get
        End Property
    End Class

    ''' <summary>A block definition: its geometry is in the block's own space.</summary>
    Public Class InstanceDefinition
        Inherits Runtime.CommonObject
        Public ReadOnly Property Geometry As New List(Of GeometryBase)
    End Class

    Public Class DimensionStyle
        Public Property Name As String
        Public Property TextHeight As Double
    End Class

    Public Class DimStyleTable
        Inherits List(Of DimensionStyle)

        Public ReadOnly Property Current As DimensionStyle
            Get
                Return Me(0)
            End Get
        End Property

        Public Function FindName(name As String) As DimensionStyle
            Return Find(Function(d) d.Name = name)
        End Function
    End Class

    Public Class ObjectTable
        Private ReadOnly doc As RhinoDoc
        Private ReadOnly objects As New List(Of RhinoObject)

        Friend Sub New(doc As RhinoDoc)
            Me.doc = doc
        End Sub

        Public Function FindByObjectType(type As ObjectType) As RhinoObject()
            Return objects.Where(Function(o) o.ObjectType = type).ToArray()
        End Function

        Public Function Delete(obj As RhinoObject) As Boolean
            Return objects.Remove(obj)
        End Function

        ''' <summary>Inserts a reference to the block definition at the given index.</summary>
        Public Function AddInstanceObject(definitionIndex As Integer, xform As Transform, attributes As ObjectAttributes) As Guid
            Dim obj As New InstanceObject With {.InstanceDefinition = doc.InstanceDefinitions(definitionIndex), .InstanceXform = xform, .Attributes = attributes}
            objects.Add(obj)
            Return obj.Id
        End Function
    End Class
End Namespace

Namespace Rhino.Geometry
    Public Structure Vector3d
        Public X, Y, Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub

        ''' <summary>The dot product.</summary>
        Public Shared Operator *(a As Vector3d, b As Vector3d) As Double
            Return a.X * b.X + a.Y * b.Y + a.Z * b.Z
        End Operator

        Public Shared Operator *(v As Vector3d, t As Double) As Vector3d
            Return New Vector3d(v.X * t, v.Y * t, v.Z * t)
        End Operator

        Public Shared Operator +(a As Vector3d, b As Vector3d) As Vector3d
            Return New Vector3d(a.X + b.X, a.Y + b.Y, a.Z + b.Z)
        End Operator
    End Structure

    Public Structure Point3d
        Public X, Y, Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub

        Public Shared Operator -(a As Point3d, b As Point3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator

        Public Shared Operator +(p As Point3d, v As Vector3d) As Point3d
            Return New Point3d(p.X + v.X, p.Y + v.Y, p.Z + v.Z)
        End Operator
    End Structure

    Public Structure Plane
        Public Origin As Point3d
        Public XAxis, YAxis, ZAxis As Vector3d

        ''' <summary>A plane through origin with the given unit axes, which must be perpendicular.</summary>
        Public Sub New(origin As Point3d, xAxis As Vector3d, yAxis As Vector3d)
            Me.Origin = origin : Me.XAxis = xAxis : Me.YAxis = yAxis
            ZAxis = New Vector3d(xAxis.Y * yAxis.Z - xAxis.Z * yAxis.Y, xAxis.Z * yAxis.X - xAxis.X * yAxis.Z, xAxis.X * yAxis.Y - xAxis.Y * yAxis.X)
        End Sub

        Public Shared ReadOnly Property WorldXY As Plane
            Get
                Return New Plane(New Point3d(0, 0, 0), New Vector3d(1, 0, 0), New Vector3d(0, 1, 0))
            End Get
        End Property

        Public Function Transform(xform As Transform) As Boolean
            Origin = xform.Apply(Origin)
            XAxis = xform.Apply(XAxis) : YAxis = xform.Apply(YAxis) : ZAxis = xform.Apply(ZAxis)
            Return True
        End Function
    End Structure

    ''' <summary>A rigid transform, held as the two planes that it maps one onto the other.</summary>
    Public Structure Transform
        Private source, target As Plane

        Public Shared Function PlaneToPlane(source As Plane, target As Plane) As Transform
            Return New Transform With {.source = source, .target = target}
        End Function

        Public Function Apply(p As Point3d) As Point3d
            Return target.Origin + Apply(p - source.Origin)
        End Function

        Public Function Apply(v As Vector3d) As Vector3d
            Return target.XAxis * (v * source.XAxis) + target.YAxis * (v * source.YAxis) + target.ZAxis * (v * source.ZAxis)
        End Function
    End Structure

    Public MustInherit Class GeometryBase
    End Class

    Public Class LineCurve
        Inherits GeometryBase
        Public ReadOnly PointAtStart, PointAtEnd As Point3d

        Public Sub New(from As Point3d, [to] As Point3d)
            PointAtStart = from : PointAtEnd = [to]
        End Sub
    End Class

    Public Class TextEntity
        Inherits GeometryBase
        Public Property PlainText As String
        ''' <summary>The text is centred on the plane's origin.</summary>
        Public Property Plane As Plane
        Public Property TextHeight As Double
    End Class
End Namespace
