Option Strict Off
Option Explicit On

Partial Public Class APMainForm
	Inherits System.Windows.Forms.Form

End Class
