' Working replacement for the maker's commons library for the host (its command base class).
Imports Rhino
Imports Rhino.Commands

Namespace SelteRenCommons_RH6.SelteRen
    ''' <summary>The base of the plug-in's commands: the host's run hands on to RunTkCommand.</summary>
    Public MustInherit Class SelteRenCommand
        Inherits Command

        Protected Overrides Function RunCommand(doc As RhinoDoc, mode As RunMode) As Result
            Return RunTkCommand(doc, mode)
        End Function

        Protected MustOverride Function RunTkCommand(doc As RhinoDoc, mode As RunMode) As Result
    End Class
End Namespace
