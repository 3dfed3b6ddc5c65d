#Region " Declarations "


Partial Public Class APMainForm
    Inherits System.Windows.Forms.Form

    '*****************************************************************************
#Region " Windows Form Designer generated code "


#End Region
End Class

#End Region
