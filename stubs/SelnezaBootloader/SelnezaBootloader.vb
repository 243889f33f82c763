' Stand-in del cargador de firmware del fabricante (SelnezaBootloader.exe), que no se puede tener.
' "Actualizar Firmware" lo arranca junto al programa; solo muestra que se ha arrancado.
Imports System.Windows.Forms

Module SelnezaBootloader

    Sub Main()
        Console.WriteLine("SelnezaBootloader (stand-in) arrancado")
        MessageBox.Show("Cargador de firmware (stand-in): arrancado. No actualiza ningún equipo.", "SelnezaBootloader")
    End Sub

End Module
