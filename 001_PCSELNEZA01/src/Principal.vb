Imports System.IO.Ports


Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Declaraciones"
    Private WithEvents ComprobarVersionMenu As System.Windows.Forms.ToolStripMenuItem
#End Region

#Region "Puerto Serie"
    'Tarea que comprueba los puertos COM disponibles
    Private Sub UpdateCOMPortList()
        Dim i As Integer
        Dim found As Boolean
        i = 0
        found = False

        ' Check if the number of serial port names has changed. This will
        ' happen if an USB to serial converter has been plugged in or unplugged.
        If SelPuertoMenu.Items.Count = SerialPort.GetPortNames().Length Then
            ' Count is the same, but maybe the names have changed.
            For Each comname As String In SerialPort.GetPortNames()
                ' Items are compared by position, so the same port names in a different order from
                ' GetPortNames also count as a change and cause a rebuild.
                If Not SelPuertoMenu.Items.Item(i).Equals(comname) Then
                    found = True
                End If
                i = i + 1
            Next
        Else
            ' A different count means a port was added or removed, so the names need no comparing.
            found = True
        End If

        ' found stays False only when the count matches and every name sits at the same index;
        ' then the list and its current selection are left alone.
        If (found = True) Then
            ' Re-populate list if needed
            SelPuertoMenu.Items.Clear()
            For Each comname As String In SerialPort.GetPortNames()
                SelPuertoMenu.Items.Add(comname)
            Next
            If SelPuertoMenu.Items.Count > 0 Then
                ' A rebuild always resets the selection to the first port, even if the user had
                ' picked another. When no ports are present, nothing is selected.
                SelPuertoMenu.SelectedIndex = 0
            End If
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Ports are polled on every tick, so a converter plugged in or removed shows up in the menu on
    ''' the next tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateCOMPortList()
    End Sub


End Class
