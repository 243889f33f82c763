''' <summary>
''' Ventana modal con la versión de firmware que ha contestado el equipo (Variables.vsoft).
''' Se rellena cada vez que se muestra.
''' </summary>
Public Class FormVSoft
    Inherits System.Windows.Forms.Form

    Friend WithEvents LbVersion As System.Windows.Forms.Label
    Friend WithEvents btAceptar As System.Windows.Forms.Button

    Public Sub New()
        Me.LbVersion = New System.Windows.Forms.Label
        Me.btAceptar = New System.Windows.Forms.Button

        Me.LbVersion.Location = New System.Drawing.Point(20, 20)
        Me.LbVersion.Size = New System.Drawing.Size(300, 20)
        ' Setting DialogResult on the button closes a modal showing of the form with OK, so the
        ' button needs no Click handler.
        Me.btAceptar.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btAceptar.Location = New System.Drawing.Point(230, 60)
        Me.btAceptar.Size = New System.Drawing.Size(90, 25)
        Me.btAceptar.Text = "Aceptar"

        ' Enter presses the same button.
        Me.AcceptButton = Me.btAceptar
        Me.ClientSize = New System.Drawing.Size(340, 100)
        Me.Controls.Add(Me.LbVersion)
        Me.Controls.Add(Me.btAceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Versión de Firmware"
    End Sub

    ''' <summary>
    ''' The text is refreshed on VisibleChanged rather than Load because Load runs only once per
    ''' instance, so a reused form would otherwise keep the first version read. The Visible check
    ''' skips the change to hidden.
    ''' </summary>
    Private Sub FormVSoft_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible Then LbVersion.Text = "Versión de Firmware Actual: " & Variables.vsoft
    End Sub

End Class
