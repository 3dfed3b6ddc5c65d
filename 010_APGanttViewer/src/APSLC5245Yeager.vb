''' <summary>
''' The window that the details form's find box opens for its hidden entry: a plain form.
''' </summary>
Public Class APSLC5245Yeager
    Inherits Form
End Class
