' Writes a log entry for each application lifetime event: network change, startup, second-instance
' launch, shutdown and unhandled exception. Each shared method builds a UnMensaje, passes its text
' to the static three-argument Log.Write, and then also writes it to My.Application.Log. Log.Write
' puts the file under ApplicationData, in a folder named from the executable name and
' ProductVersion. Before appending, it rotates the file once it reaches 200 KB or has gone unused
' for about 90 days. It never shows the "written to LOG" message box. The class keeps no state
' besides the application name and version it reads once.
Imports System.Windows.Controls
Imports System.Windows.Forms
Imports ComparadorArchivos.Util
Imports ComparadorArchivos.Util.Formularios
Imports ComparadorArchivos.Util.Errores
Imports System.IO

Namespace Util.Aplicacion
    Friend NotInheritable Class ApplicationEventsTrabajo

        ''' <Resumen>Recoger el nombre de la aplicación</Resumen>
        Private Shared _Aplicacion As String = System.IO.Path.GetFileNameWithoutExtension(System.Windows.Forms.Application.ExecutablePath)
        ''' <Resumen>Recoger la versión de la aplicación</Resumen>
        Private Shared _Version As String = ComparadorArchivos.Util.Formularios.TextosFormularios.GetVersionAplicacionCuatroCifras

        ''' <summary>
        ''' The constructor is private and every member is Shared, so callers use the class only
        ''' through its methods.
        ''' </summary>
        Private Sub New()
        End Sub
        ''' ----------------------------------------------------------------------
        ''' <Sumario>
        ''' Controlar el no tener acceso a la red
        ''' </Sumario>
        ''' ----------------------------------------------------------------------
        Public Shared Sub LogToNetworkAvailabilityChanged(ByVal e As Microsoft.VisualBasic.Devices.NetworkAvailableEventArgs)
            ' CStr turns the flag into "True" or "False". The entry is logged as Information in
            ' both cases.
            Dim ItemMensaje As New ComparadorArchivos.Util.Errores.UnMensaje("Programa - Red disponible...: " & CStr(e.IsNetworkAvailable) & " " & _Aplicacion & _Version, System.Diagnostics.TraceEventType.Information)
            ' The file path uses ProductVersion, not _Version, so the log folder follows the
            ' product version. Log.Write throws if the path or version is empty, and then the
            ' WriteEntry below never runs.
            ComparadorArchivos.Util.Errores.Log.Write(System.Windows.Forms.Application.ExecutablePath, System.Windows.Forms.Application.ProductVersion, ItemMensaje.ToString)
            My.Application.Log.WriteEntry(ItemMensaje.ToString(), System.Diagnostics.TraceEventType.Information)
        End Sub
        ''' ----------------------------------------------------------------------
        ''' <Sumario>
        ''' En Startup: Se crea la primera instancia de MyApplication.
        ''' Sucede antes de crear el formulario y cuando se activa el objeto
        ''' de aplicación de inicio de sesión única.
        ''' </Sumario>
        ''' ----------------------------------------------------------------------
        Public Shared Sub LogToStartup()
            Dim ItemMensajeStart As New UnMensaje()
            ItemMensajeStart.TraceEventType = System.Diagnostics.TraceEventType.Start
            ItemMensajeStart.WriteLine("Programa Startup............: " & _Aplicacion & _Version)
            ' The start text is kept so it can go to My.Application.Log at the end, after both
            ' file writes.
            Dim MensajeStart As String = ItemMensajeStart.ToString
            ComparadorArchivos.Util.Errores.Log.Write(System.Windows.Forms.Application.ExecutablePath, System.Windows.Forms.Application.ProductVersion, ItemMensajeStart.ToString)

            Dim ItemMensaje As New UnMensaje()
            ' The text is the same on both branches. Only the level differs: Warning when no
            ' network is available.
            If My.Computer.Network.IsAvailable Then
                ItemMensaje.WriteLine("Startup Internet disponible.: " & CStr(My.Computer.Network.IsAvailable), System.Diagnostics.TraceEventType.Information)
            Else
                ItemMensaje.WriteLine("Startup Internet disponible.: " & CStr(My.Computer.Network.IsAvailable), System.Diagnostics.TraceEventType.Warning)
            End If
            ' Writing here, after the start entry, keeps the file order as start first, then
            ' network status.
            ComparadorArchivos.Util.Errores.Log.Write(System.Windows.Forms.Application.ExecutablePath, System.Windows.Forms.Application.ProductVersion, ItemMensaje.ToString)
            ' Only the start message is sent to My.Application.Log. The network status line goes
            ' to the log file only.
            My.Application.Log.WriteEntry(MensajeStart, System.Diagnostics.TraceEventType.Start)
        End Sub
        ''' ----------------------------------------------------------------------
        ''' <Sumario>
        ''' Control de la llamada de otra instancia
        ''' </Sumario>
        ''' ----------------------------------------------------------------------
        Public Shared Sub LogToStartupNextInstance()
            ' Logged as Warning because it marks a launch attempt while an instance is already
            ' running.
            Dim Mensaje As New ComparadorArchivos.Util.Errores.UnMensaje("Programa StartupNextInstance: " & _Aplicacion & _Version, System.Diagnostics.TraceEventType.Warning)
            ComparadorArchivos.Util.Errores.Log.Write(System.Windows.Forms.Application.ExecutablePath, System.Windows.Forms.Application.ProductVersion, Mensaje.ToString)
            My.Application.Log.WriteEntry(Mensaje.ToString(), System.Diagnostics.TraceEventType.Warning)
        End Sub
        ''' ----------------------------------------------------------------------
        ''' <Sumario>
        ''' Controlar cuando se desmonta el programa.
        ''' Sucede cuando se cierra la última instancia del Programa.
        ''' </Sumario>
        ''' ----------------------------------------------------------------------
        Public Shared Sub LogToShutdown()
            ' Logged with the Stop type, matching the Start type used in LogToStartup.
            Dim ItemMensaje As New ComparadorArchivos.Util.Errores.UnMensaje("Programa Shutdown...........: " & _Aplicacion & _Version, System.Diagnostics.TraceEventType.Stop)
            ComparadorArchivos.Util.Errores.Log.Write(System.Windows.Forms.Application.ExecutablePath, System.Windows.Forms.Application.ProductVersion, ItemMensaje.ToString)
            My.Application.Log.WriteEntry(ItemMensaje.ToString(), System.Diagnostics.TraceEventType.Stop)
        End Sub
        ''' ----------------------------------------------------------------------
        ''' <Sumario>
        ''' Se produce no se puede controlar el error.
        ''' Esto produce una salida del programa
        ''' </Sumario>
        ''' ----------------------------------------------------------------------
        Public Shared Sub LogToUnhandledException(ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs)
            Dim ItemMensaje As New ComparadorArchivos.Util.Errores.UnMensaje()
            ItemMensaje.TraceEventType = System.Diagnostics.TraceEventType.Error
            ItemMensaje.WriteLine("Programa UnhandledException.: " & _Aplicacion & _Version)
            ' Exception.ToString adds the type, the message and the stack trace, so the file entry
            ' holds the full trace.
            ItemMensaje.WriteLine(e.Exception.ToString)
            Dim texto As String = ItemMensaje.ToString
            ComparadorArchivos.Util.Errores.Log.Write(System.Windows.Forms.Application.ExecutablePath, System.Windows.Forms.Application.ProductVersion, ItemMensaje.ToString)
            My.Application.Log.WriteEntry(texto, System.Diagnostics.TraceEventType.Error)
            ' WriteException records the exception object itself, with an extra note, beside the
            ' plain text entry written just above.
            My.Application.Log.WriteException(e.Exception, TraceEventType.Error, "Este error (Excepción) no esta controlado")

        End Sub
    End Class
End Namespace
