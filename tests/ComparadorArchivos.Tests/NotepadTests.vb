Imports System.Windows.Controls
Imports ComparadorArchivos.Util.Lanzar

''' <summary>
''' Mostrar el informe en NotePad: busca notepad.exe en la carpeta actual (la del sistema en Mono).
''' </summary>
Public Class NotepadTests

    ''' <summary>
    ''' Tests run from this folder, where NotePad.exe can be found. The system temp folder is used
    ''' as a folder without it.
    ''' </summary>
    Private Shared ReadOnly CarpetaPruebas As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' Llama a MostarTextoToNotePad desde la carpeta dada y cierra los NotePad que haya abierto.
    ''' </summary>
    Private Shared Function Mostrar(carpeta As String, texto As String) As ValidationResult
        Return Lanzar(carpeta, Function() WpfLanzarNotepad.MostarTextoToNotePad(texto))
    End Function

    Private Shared Function Lanzar(carpeta As String, lanzamiento As Func(Of ValidationResult)) As ValidationResult
        ' The ids of processes running before the launch are saved so that only processes started
        ' by the test are killed afterwards.
        Dim antes As Integer() = Process.GetProcesses().Select(Function(p) p.Id).ToArray()
        Dim carpetaActual As String = Environment.CurrentDirectory
        ' NotePad.exe is looked up in the current folder, so the folder is switched for the call.
        ' It is restored in Finally even when the launch throws.
        Environment.CurrentDirectory = carpeta
        Try
            Return lanzamiento()
        Finally
            Environment.CurrentDirectory = carpetaActual
            ' En Mono, el NotePad que se ha abierto es un proceso mono nuevo.
            For Each nuevo As Process In Process.GetProcesses().Where(Function(p) Not antes.Contains(p.Id) AndAlso p.ProcessName.StartsWith("mono"))
                nuevo.Kill()
            Next
        End Try
    End Function

    Private Shared Function Temporales() As String()
        ' The pattern matches the tmp*.tmp names that Path.GetTempFileName creates.
        Return Directory.GetFiles(Path.GetTempPath(), "tmp*.tmp")
    End Function

    <Fact>
    Public Sub MostrarInforme_AbreNotepadYBorraElTemporal()
        Dim antes As String() = Temporales()
        Dim resultado As ValidationResult = Mostrar(CarpetaPruebas, "Informe de la comparacion")
        Assert.True(resultado.IsValid)
        ' No new temporary file is left behind, so the file written for NotePad has been deleted
        ' after the launch.
        Assert.Empty(Temporales().Except(antes))
    End Sub

    <Fact>
    Public Sub MostrarInforme_TextoVacioOSinNotepad()
        Dim vacio As ValidationResult = Mostrar(CarpetaPruebas, String.Empty)
        ' Empty text is rejected with a message before any launch is tried.
        Assert.False(vacio.IsValid)
        Assert.Contains("esta vacio", CStr(vacio.ErrorContent))

        Dim sinNotepad As ValidationResult = Mostrar(Path.GetTempPath(), "Informe de la comparacion")
        Assert.False(sinNotepad.IsValid)
        Assert.Contains("No encuentro El fichero [NotePad.exe]", CStr(sinNotepad.ErrorContent))
    End Sub

    <Fact>
    Public Sub LanzarNotepad_SinFicheroEsValido()
        ' Launching NotePad with no file is valid wherever NotePad.exe is found, and invalid in a
        ' folder without it.
        Assert.True(Lanzar(CarpetaPruebas, Function() WpfLanzarNotepad.TryLanzarNotepad()).IsValid)
        Assert.False(Lanzar(Path.GetTempPath(), Function() WpfLanzarNotepad.TryLanzarNotepad()).IsValid)
    End Sub

End Class
