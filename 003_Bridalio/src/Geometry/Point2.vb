Namespace Geometry
	''' <summary>
	''' Integer coordinate pair whose values are fixed at construction.
	''' </summary>
	Friend Class Point2
		
		Private _x As Integer
		Private _y As Integer

        Public Sub New(ByVal x As Integer, ByVal y As Integer)
			
			Me._x = x
			Me._y = y
			
		End Sub
		
		Public Function GetX() As Integer
			Return Me._x
		End Function
		
		Public Function GetY() As Integer
			Return Me._y
		End Function
		
	End Class
End Namespace
