Partial Class Principal
    Inherits System.Windows.Forms.Form

    Protected WithEvents Label39 As System.Windows.Forms.Label
    Protected WithEvents Label35 As System.Windows.Forms.Label
    Protected WithEvents Label36 As System.Windows.Forms.Label
    Protected WithEvents Label37 As System.Windows.Forms.Label
    Protected WithEvents Label38 As System.Windows.Forms.Label
    Protected WithEvents Label31 As System.Windows.Forms.Label
    Protected WithEvents Label32 As System.Windows.Forms.Label
    Protected WithEvents Label33 As System.Windows.Forms.Label
    Protected WithEvents Label34 As System.Windows.Forms.Label
    Protected WithEvents Label30 As System.Windows.Forms.Label
    Protected WithEvents Label29 As System.Windows.Forms.Label
    Protected WithEvents Label28 As System.Windows.Forms.Label
    Protected WithEvents Label27 As System.Windows.Forms.Label
End Class
