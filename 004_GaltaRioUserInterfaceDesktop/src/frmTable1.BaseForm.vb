Partial Public Class frmTable1
    Inherits RTLForm

#Region "Form Elements"

#End Region     'Form Elements

End Class
