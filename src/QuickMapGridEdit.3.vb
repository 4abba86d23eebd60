Partial Public Class QuickMapGridEdit
    Inherits System.Windows.Forms.Form

End Class
