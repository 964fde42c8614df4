' Declares a partial Windows form holding two Boolean flags and a group index, with
' case-insensitive string comparison.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.IO.Ports

Partial Friend Class ConfigForm
	Inherits System.Windows.Forms.Form
	
	Dim NewMapFlag As Boolean
	Dim ReloadObjectsFlag As Boolean
	''' <summary>
	''' Starts at -1, a value that no zero-based index can take.
	''' </summary>
	Dim EditingGroupIndex As Integer = -1

End Class
