' Stand-in for the host CAD system (not the real product): the Runtime, Colors and Geometry
' types that the plug-ins call, written from their calls alone.
Imports System.Globalization

Namespace Autodesk.AutoCAD.Runtime

    ''' <summary>Marks a public method as a command the host runs by this name.</summary>
    <AttributeUsage(AttributeTargets.Method)>
    Public Class CommandMethodAttribute
        Inherits Attribute
        Public ReadOnly Property GlobalName As String
        Public Sub New(globalName As String)
            Me.GlobalName = globalName
        End Sub
    End Class

    ''' <summary>Thrown by the drawing for a missing name, a null id or a refused save.</summary>
    Public Class Exception
        Inherits System.Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace

Namespace Autodesk.AutoCAD.Colors

    Public Enum ColorMethod
        ByLayer
        ByBlock
        ByAci
    End Enum

    Public Class Color
        Public ReadOnly Property ColorMethod As ColorMethod
        Public ReadOnly Property ColorIndex As Short

        Private Sub New(method As ColorMethod, index As Short)
            ColorMethod = method
            ColorIndex = index
        End Sub

        Public Shared Function FromColorIndex(method As ColorMethod, index As Short) As Color
            Return New Color(method, index)
        End Function
    End Class

End Namespace

Namespace Autodesk.AutoCAD.Geometry

    Public Structure Point2d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double
        Public Sub New(x As Double, y As Double)
            Me.X = x
            Me.Y = y
        End Sub
        Public Overrides Function ToString() As String
            Return "(" & Num(X) & "," & Num(Y) & ")"
        End Function
    End Structure

    Public Structure Point3d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double
        Public ReadOnly Property Z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
        Public Overrides Function ToString() As String
            Return "(" & Num(X) & "," & Num(Y) & "," & Num(Z) & ")"
        End Function
    End Structure

    Public Structure Scale3d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double
        Public ReadOnly Property Z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
        Public Overrides Function ToString() As String
            Return "(" & Num(X) & "," & Num(Y) & "," & Num(Z) & ")"
        End Function
    End Structure

    Public Class Point3dCollection
        Inherits System.Collections.ObjectModel.Collection(Of Point3d)
    End Class

    Friend Module Numbers
        ''' <summary>Numbers are written and read in the invariant culture, as in the drawing file.</summary>
        Friend Function Num(value As Double) As String
            Return value.ToString("R", CultureInfo.InvariantCulture)
        End Function
    End Module

End Namespace
