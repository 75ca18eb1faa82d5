' Stand-in for the CAD host's geometry types (Teigha.Geometry): plain points and scale factors.
Namespace Teigha.Geometry
  Public Structure Point2d
    Public Sub New(x As Double, y As Double)
      Me.X = x
      Me.Y = y
    End Sub

    Public ReadOnly Property X As Double
    Public ReadOnly Property Y As Double
  End Structure

  Public Structure Point3d
    Public Sub New(x As Double, y As Double, z As Double)
      Me.X = x
      Me.Y = y
      Me.Z = z
    End Sub

    Public ReadOnly Property X As Double
    Public ReadOnly Property Y As Double
    Public ReadOnly Property Z As Double

    Public Overrides Function ToString() As String
      Return String.Format(Globalization.CultureInfo.InvariantCulture, "({0},{1},{2})", X, Y, Z)
    End Function
  End Structure

  Public Structure Scale3d
    Public Sub New(factor As Double)
      Me.New(factor, factor, factor)
    End Sub

    Public Sub New(x As Double, y As Double, z As Double)
      Me.X = x
      Me.Y = y
      Me.Z = z
    End Sub

    Public ReadOnly Property X As Double
    Public ReadOnly Property Y As Double
    Public ReadOnly Property Z As Double
  End Structure
End Namespace
