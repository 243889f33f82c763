' Stand-in del objeto COM Scripting.FileSystemObject de Windows, que esta máquina no tiene.
' Con Mono, CreateObject("Scripting.FileSystemObject") crea esta clase del propio programa.
' Solo lo que llaman los programas: GetFile(ruta).DateLastModified, la fecha real del fichero.
Namespace Global.Scripting

    Public Class FileSystemObject

        Public Function GetFile(ByVal ruta As String) As Fichero
            ' Como el original, GetFile da error si el fichero no existe.
            If Not System.IO.File.Exists(ruta) Then Throw New System.IO.FileNotFoundException("Archivo no encontrado", ruta)
            Return New Fichero(System.IO.File.GetLastWriteTime(ruta))
        End Function

    End Class

    Public Class Fichero

        Public ReadOnly DateLastModified As Date

        Public Sub New(ByVal fecha As Date)
            DateLastModified = fecha
        End Sub

    End Class

End Namespace
