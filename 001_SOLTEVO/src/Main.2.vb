Option Strict Off
Option Explicit On

Partial Public Class Main
	Inherits System.Windows.Forms.Form
#Region "Form Control"
#End Region

End Class
