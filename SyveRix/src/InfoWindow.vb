Option Strict Off
Option Explicit On
Partial Friend Class InfoWindow
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' LastClickCaption and ToolTip1 stay Nothing until InitializeComponent runs here.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
#End Region 
End Class
