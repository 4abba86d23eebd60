Partial Class QuickMapGridEdit
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnFlagsClearAll As System.Windows.Forms.Button
    Friend WithEvents btnFlagsAdd As System.Windows.Forms.Button
    Friend WithEvents btnFlagsShowAll As System.Windows.Forms.Button

End Class
