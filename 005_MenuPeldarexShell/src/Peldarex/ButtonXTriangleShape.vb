Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.ComponentModel.Design
Imports DevComponents.DotNetBar

Namespace Peldarex
''' <summary>
''' Defines the triangle shape.
''' </summary>
Public Class ButtonXTriangleShape
	Inherits ShapeDescriptor
	Public Sub New()
	End Sub

	''' <summary>
	''' Returns whether shape can be applied for the specified bounds.
	''' </summary>
	''' <param name="bounds">Rectangle to check.</param>
	''' <returns>true if shape can be applied, otherwise false.</returns>
	Public Overrides Function CanDrawShape(ByVal bounds As Rectangle) As Boolean
		' Returns True for every bounds, empty ones included.
		Return True

	End Function

	''' <summary>
	''' Returns the path for the triangle inner shape based on specified rectangle and the border size.
	''' </summary>
	''' <param name="bounds">Bounds of the outer border.</param>
	''' <param name="borderSize">Suggested border size, defined by default ShapeDescriptor.Border property.</param>
	''' <returns>GraphicsPath that represents the inner shape.</returns>
	Public Overrides Function GetInnerShape(ByVal bounds As Rectangle, ByVal borderSize As Integer) As GraphicsPath
		' Rectangle is a structure, so this shrinks only the local copy. (0,0,100,40) with border
		' 2 becomes (2,2,96,36).
		bounds.Inflate(-borderSize, -borderSize)
		Dim path As GraphicsPath = GetTriangleShape(bounds)
		Return path

	End Function

	Private Shared Function GetTriangleShape(ByVal bounds As Rectangle) As GraphicsPath
		Dim path As New GraphicsPath()
		' Width / 2 is a floating division and CInt rounds half to even, so width 5 at X 0 gives 2
		' and width 7 gives 4.
		Dim midX As Integer = CInt(bounds.X + bounds.Width / 2)
		' The apex is at top centre, then the path runs to bottom left and bottom right.
		' CloseAllFigures draws the last edge.
		path.AddLine(midX, bounds.Y, bounds.X, bounds.Bottom)
		path.AddLine(bounds.X, bounds.Bottom, bounds.Right, bounds.Bottom)
		path.CloseAllFigures()
		Return path

	End Function

	Public Overrides Function GetShape(ByVal bounds As Rectangle) As GraphicsPath
		Dim path As GraphicsPath = GetTriangleShape(bounds)
		Return path
	End Function
End Class
End Namespace
