Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Threading
Imports System.Windows.Forms.ToolBarButton

Namespace Collect
Partial Public Class frmMain2
	Inherits System.Windows.Forms.Form
	#Region " Windows Form Designer generated code "
	

#End Region

End Class
End Namespace
