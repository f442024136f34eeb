Imports System.Threading
Imports System.IO
Imports System.Text
Imports System.Globalization
Imports System.Windows.Forms
Imports System.Diagnostics
Imports ComparadorArchivos.Util.Formularios

Namespace Util.Errores
'''<Sumario>
''' Clase para tratar los errores y generar una salida.
'''</Sumario>
    Public NotInheritable Class Log
        ''' <Resumen>
        ''' Activar o no la escritura en el fichero de LOG
        ''' </Resumen>
        Private _Enabled As Boolean = True
        ''' <summary>
        ''' Defaults to True. It is checked only by the instance Write; the shared Write overloads
        ''' ignore it.
        ''' </summary>
        Public Property Enabled() As Boolean
            Get
                Return _Enabled
            End Get
            Set(ByVal Value As Boolean)
                _Enabled = Value
            End Set
        End Property
        ''' <Resumen> 
        ''' Constante para el manejo de las Synchronization.
        ''' </Resumen>
        Private Shared _RW1 As New System.Threading.ReaderWriterLock
        Private _valorApplicationExecutablePath As String = String.Empty
        Public Property ValorApplicationExecutablePath() As String
            Get
                Return _valorApplicationExecutablePath
            End Get
            Private Set(ByVal Value As String)
                ' The value is validated before it is stored, so an invalid value throws and the
                ' field keeps String.Empty. The setter is private, so the value is fixed once the
                ' constructor has run.
                ControlParametroApplicationExecutablePath(Value)
                _valorApplicationExecutablePath = Value
            End Set
        End Property
        Private _valorVersionApplication As String = String.Empty
        Public Property ValorVersionApplication() As String
            Get
                Return _valorVersionApplication
            End Get
            Private Set(ByVal Value As String)
                ControlParametroVersionProgramaEjecutable(Value)
                _valorVersionApplication = Value
            End Set
        End Property
        Private _NombreCompetoFicheroLog As String = String.Empty
        ''' <Resumen>
        ''' Devuelve el nombre del fichero
        ''' </Resumen>
        Public ReadOnly Property GetNombreCompetoFicheroLog() As String
            Get
                Return _NombreCompetoFicheroLog
            End Get
        End Property
        Private _EmitirMensajeAvisoAlEscribirFichero As Boolean
        ''' <Resumen>
        ''' Indica si debe lanzar el mensaje con el texto de
        ''' "Se ha escrito un mensaje en el fichero LOG"
        ''' </Resumen>
        Public Property EmitirMensajeAvisoAlEscribirFichero() As Boolean
            Get
                Return _EmitirMensajeAvisoAlEscribirFichero
            End Get
            Set(ByVal Value As Boolean)
                _EmitirMensajeAvisoAlEscribirFichero = Value
            End Set
        End Property
#Region "Métodos Privados / Shared"
        ''' ----------------------------------------------------------------------
        ''' <Resumen>
        ''' Controlar el parámetro de entrada del nombre del programa ejecutable
        ''' </Resumen>
        ''' ----------------------------------------------------------------------
        Private Shared Sub ControlParametroApplicationExecutablePath(ByVal pValorApplicationExecutablePath As String)
            ' Each failure writes its report to My.Application.Log before throwing. The reason is
            ' kept there even if the caller catches the exception.
            If String.IsNullOrEmpty(pValorApplicationExecutablePath) Then
                Using Informe As New StringWriter(CultureInfo.CurrentCulture)
                    Informe.WriteLine("ERROR EN:  =>" & System.Reflection.MethodBase.GetCurrentMethod().Module.Name & ">" & System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & ">" & System.Reflection.MethodBase.GetCurrentMethod().Name)
                    Informe.Write(" =>" & DateTime.Now.ToUniversalTime.ToString(CultureInfo.CurrentCulture))
                    Informe.Write("|" & System.Windows.Forms.SystemInformation.UserName)
                    Informe.WriteLine("|" & System.Windows.Forms.SystemInformation.ComputerName)
                    Informe.WriteLine("DESCRIPCION: ")
                    Informe.WriteLine(" =>Falta el valor de ApplicationExecutablePath")
                    Informe.WriteLine("   No se permiten cadenas vacías o nulas")
                    Informe.Flush()
                    My.Application.Log.WriteEntry(Informe.ToString(), TraceEventType.Error)
                    Throw New System.ArgumentNullException("pValorApplicationExecutablePath", Informe.ToString)
                End Using
            End If
            ' This second check covers a path that is not empty but has no file name part, such as
            ' "C:\dir\" or ".exe". The name comes back empty, and ArgumentException is thrown
            ' instead of ArgumentNullException.
            Dim NombreProgramaEjecutable As String = System.IO.Path.GetFileNameWithoutExtension(pValorApplicationExecutablePath)
            If String.IsNullOrEmpty(NombreProgramaEjecutable) Then
                Using Informe As New StringWriter(CultureInfo.CurrentCulture)
                    Informe.WriteLine("ERROR EN:  =>" & System.Reflection.MethodBase.GetCurrentMethod().Module.Name & ">" & System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & ">" & System.Reflection.MethodBase.GetCurrentMethod().Name)
                    Informe.Write(" =>" & DateTime.Now.ToUniversalTime.ToString(CultureInfo.CurrentCulture))
                    Informe.Write("|" & System.Windows.Forms.SystemInformation.UserName)
                    Informe.WriteLine("|" & System.Windows.Forms.SystemInformation.ComputerName)
                    Informe.WriteLine("DESCRIPCION: ")
                    Informe.WriteLine(" => No he podido extraer el nombre del programa ejecutable")
                    Informe.WriteLine("    Posiblemente el valor no se haya introducido el valor pedido")
                    Informe.WriteLine("    [System.Windows.Forms.Application.ExecutablePath]")
                    Informe.Flush()
                    My.Application.Log.WriteEntry(Informe.ToString(), TraceEventType.Error)
                    Throw New System.ArgumentException(Informe.ToString, "pValorApplicationExecutablePath")
                End Using
            End If
        End Sub
        ''' ----------------------------------------------------------------------
        ''' <Resumen>
        ''' Controlar el parámetro de entrada de la versión del programa ejecutable
        ''' </Resumen>
        ''' ----------------------------------------------------------------------
        Private Shared Sub ControlParametroVersionProgramaEjecutable(ByVal pVersionProgramaEjecutable As String)
            ' Only null or empty is rejected. Any other text goes straight into the folder path
            ' below.
            If String.IsNullOrEmpty(pVersionProgramaEjecutable) Then
                Using Informe As New StringWriter(CultureInfo.CurrentCulture)
                    Informe.WriteLine("ERROR EN:  =>" & System.Reflection.MethodBase.GetCurrentMethod().Module.Name & ">" & System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & ">" & System.Reflection.MethodBase.GetCurrentMethod().Name)
                    Informe.Write(" =>" & DateTime.Now.ToUniversalTime.ToString(CultureInfo.CurrentCulture))
                    Informe.Write("|" & System.Windows.Forms.SystemInformation.UserName)
                    Informe.WriteLine("|" & System.Windows.Forms.SystemInformation.ComputerName)
                    Informe.WriteLine("DESCRIPCION: ")
                    Informe.WriteLine(" =>Falta el valor de pVersionProgramaEjecutable")
                    Informe.WriteLine("   No se permiten cadenas vacías o nulas")
                    Informe.Flush()
                    My.Application.Log.WriteEntry(Informe.ToString(), TraceEventType.Error)
                    Throw New System.ArgumentNullException("pVersionProgramaEjecutable", Informe.ToString)
                End Using
            End If
        End Sub
        ''' ----------------------------------------------------------------------
        ''' <Resumen>
        ''' Generar el nombre del fichero LOG completo.
        ''' La carpeta en la que se genera es la carpeta de datos de aplicación
        ''' del usuario.
        ''' </Resumen>
        ''' ----------------------------------------------------------------------
        Private Shared Function ProcesoMontarNombreFicheroLog(ByVal pValorApplicationExecutablePath As String, ByVal pVersionProgramaEjecutable As String) As String
            Dim NombreProgramaEjecutable As String = System.IO.Path.GetFileNameWithoutExtension(pValorApplicationExecutablePath)
            Try
                Dim rutaFicheroDeNombreFicheroLog As String = String.Empty
                rutaFicheroDeNombreFicheroLog = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                rutaFicheroDeNombreFicheroLog = System.IO.Path.Combine(rutaFicheroDeNombreFicheroLog, "evsatix")
                rutaFicheroDeNombreFicheroLog = System.IO.Path.Combine(rutaFicheroDeNombreFicheroLog, NombreProgramaEjecutable)
                rutaFicheroDeNombreFicheroLog = System.IO.Path.Combine(rutaFicheroDeNombreFicheroLog, pVersionProgramaEjecutable)
                Dim NombreFicheroLog As String = String.Empty
                NombreFicheroLog = Path.Combine(rutaFicheroDeNombreFicheroLog, NombreProgramaEjecutable & ".log_evsatix")
                ' The folder is created on every call. Building a name in the constructor, the
                ' shared Write or GetRutaFicheroLog therefore always creates the folder as a side
                ' effect.
                If Not Directory.Exists(rutaFicheroDeNombreFicheroLog) Then
                    Directory.CreateDirectory(rutaFicheroDeNombreFicheroLog)
                End If
                Return NombreFicheroLog
            Catch ex As Exception
                Using Informe As New StringWriter(CultureInfo.CurrentCulture)
                    Informe.WriteLine("ERROR EN:  =>" & System.Reflection.MethodBase.GetCurrentMethod().Module.Name & ">" & System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & ">" & System.Reflection.MethodBase.GetCurrentMethod().Name)
                    Informe.Write(" =>" & DateTime.Now.ToUniversalTime.ToString(CultureInfo.CurrentCulture))
                    Informe.Write("|" & System.Windows.Forms.SystemInformation.UserName)
                    Informe.WriteLine("|" & System.Windows.Forms.SystemInformation.ComputerName)
                    Informe.WriteLine("DESCRIPCION: ")
                    Informe.WriteLine(ex.Message)
                    Informe.Flush()
                    My.Application.Log.WriteEntry(Informe.ToString(), TraceEventType.Error)
                    Throw
                End Using
            End Try
        End Function
        ''' ----------------------------------------------------------------------
        ''' <Resumen>
        ''' Realizar el proceso de mantenimiento del fichero de LOG
        ''' </Resumen>
        ''' ----------------------------------------------------------------------
        Private Shared Sub ProcesoMantenimientoFichero(ByVal nombreFicheroLog As String)
            ' Rotation rule: when the log reaches the size limit or was last accessed 90 or more
            ' days ago, it is rewritten into a single backup with a header explaining why, and
            ' then the log is deleted.
            Dim Fi1 As FileInfo = Nothing
            Dim Fs1 As System.IO.FileStream = Nothing
            Dim SW As StreamWriter = Nothing
            Dim Fs2 As System.IO.FileStream = Nothing
            Dim SR As StreamReader = Nothing
            Dim NombreFicheroBackup As String = String.Empty
            Dim Informe As String = String.Empty
            Try
                Try
                    ' _RW1 is shared, so it orders threads of this process only; -1 waits without
                    ' limit. The writer lock is taken for the checks too, so a second thread checks
                    ' only after a rotation has finished.
                    _RW1.AcquireWriterLock(-1)
                    Fi1 = New FileInfo(nombreFicheroLog)
                    ' If the file does not exist there is nothing to rotate; the next append
                    ' creates it.
                    If Fi1.Exists Then
                        ' tamaño del fichero
                        Dim TamanioFichero As Long = Fi1.Length
                        ' tamaño máximo del fichero de LOG
                        Dim TamanioMaximoFichero As Int64 = System.Convert.ToInt64(200 * 1024)
                        ' Fecha de último acceso
                        Dim FechaUltimoAccesoAlFichero As Date = Fi1.LastAccessTime
                        ' Fecha del sistema
                        Dim Ahora As Date = Date.Now
                        ' diferencia entre fecha de hoy y fecha de último acceso
                        ' en días.
                        Dim DiferenciaDias As Long _
                        = CType(Ahora.Subtract(FechaUltimoAccesoAlFichero).TotalDays, Long)
                        ' si el fichero supera el tamaño máximo o no
                        ' se ha utilizado durante 90 días
                        ' proceder al mantenimiento automático
                        If TamanioFichero >= TamanioMaximoFichero _
                        OrElse DiferenciaDias >= 90 Then
                            ' The limit is 200 * 1024 = 204800 bytes. Days are TotalDays converted
                            ' with CType, which rounds to the nearest whole number, so 89.5 days
                            ' already counts as 90 and rotates. The writer lock, already held,
                            ' keeps appends and other rotations out while the file is copied and
                            ' deleted.
                            _RW1.UpgradeToWriterLock(-1)
                            ' control de que la carpeta existe
                            ' si la carpeta donde va el fichero no existe
                            If Not Directory.Exists(Path.GetDirectoryName(nombreFicheroLog)) Then
                                Directory.CreateDirectory(Path.GetDirectoryName(nombreFicheroLog))
                            End If
                            ' Nombre del fichero BAK
                            NombreFicheroBackup = nombreFicheroLog
                            ' ChangeExtension replaces only the text after the last dot, so the
                            ' backup sits next to the log as <name>.bak. There is only ever one
                            ' backup, and each rotation overwrites it.
                            NombreFicheroBackup = Path.ChangeExtension(NombreFicheroBackup, "bak")
                            ' crear el fichero Backup
                            File.Copy(nombreFicheroLog, NombreFicheroBackup, True)
                            ' crear el texto que se va a escribir con el motivo del 
                            ' borrado del fichero log
                            Using MensajeLogBorrado As New StringWriter(CultureInfo.CurrentCulture)
                                MensajeLogBorrado.WriteLine(";Mantenimiento automático del fichero")
                                MensajeLogBorrado.WriteLine("; * Con fecha " & DateTime.Now.ToUniversalTime.ToString(CultureInfo.CurrentCulture))
                                MensajeLogBorrado.WriteLine("; * Se ha borrado del fichero LOG porque: ")
                                '  motivo de borrado del fichero LOG
                                If TamanioFichero >= TamanioMaximoFichero Then
                                    MensajeLogBorrado.WriteLine(";Se ha superado el tamaño máximo del fichero")
                                    MensajeLogBorrado.WriteLine("; * El tamaño máximo permitido es de [" & 200 & "] Kb")
                                Else
                                    MensajeLogBorrado.WriteLine(";Se ha superado el tiempo máximo de inactividad permitido")
                                    MensajeLogBorrado.WriteLine("; * Hace [" & DiferenciaDias.ToString(CultureInfo.CurrentCulture) & "] días que no se ha actualizado el fichero. ")
                                    MensajeLogBorrado.WriteLine("; * El numero máximo de días sin actividad permitido es de [" & 90.ToString(CultureInfo.CurrentCulture) & "]  días ")
                                End If
                                MensajeLogBorrado.WriteLine(";Se ha guardado una copia que será destruida en el próximo mantenimiento automático")
                                'datos del nombre del fichero log copiado al bak
                                MensajeLogBorrado.WriteLine("; * El nombre de éste fichero BAK es: ")
                                MensajeLogBorrado.WriteLine("; * : [" & NombreFicheroBackup & "]")
                                'datos del nombre del fichero log restaurado
                                MensajeLogBorrado.WriteLine("; * El nombre del fichero LOG original es: ")
                                MensajeLogBorrado.WriteLine("; * : [" & nombreFicheroLog & "]")
                                'información final del fichero LOG
                                MensajeLogBorrado.WriteLine("; " & New String("-"c, 70))
                                MensajeLogBorrado.WriteLine()
                                Informe = MensajeLogBorrado.ToString
                            End Using
                            ' Borrar el fichero LOG
                            ' 1 - abrir el fichero de salida (backup)
                            Fs1 = New FileStream(NombreFicheroBackup, FileMode.Create, FileAccess.Write)
                            ' The backup is rewritten from scratch: the header first, then every
                            ' line of the log. Both sides use Encoding.Default, and
                            ' ReadLine/WriteLine turn every line ending into Environment.NewLine.
                            SW = New StreamWriter(Fs1, System.Text.Encoding.Default)
                            ' Abrir el fichero de entrada (LOG)
                            Fs2 = New FileStream(nombreFicheroLog, FileMode.Open, FileAccess.Read)
                            SR = New StreamReader(Fs2, System.Text.Encoding.Default)
                            'Escribir los datos en el fichero
                            ' Añadir al principio los datos del origen
                            ' del borrado del log
                            SW.WriteLine(Informe)
                            ' Paso 2 - Añadir lo que hubiera en el archivo origen
                            While SR.Peek <> -1
                                ' Peek returns -1 at the end of the file, which ends the copy.
                                SW.WriteLine(SR.ReadLine)
                            End While
                            ' SW must be flushed before Fs1 is closed. SW is only dropped further
                            ' down and never disposed, so any text left in its buffer would be
                            ' lost.
                            SW.Flush()
                            ' cerrado con descarga para evitar error
                            If Not (Fs1 Is Nothing) Then
                                Fs1.Flush()
                                Fs1.Close()
                                Fs1.Dispose()
                                Fs1 = Nothing
                            End If
                            ' cerrado con descarga para evitar error
                            If Not (Fs2 Is Nothing) Then
                                ' Fs2 must be closed here, before the delete below. The log file
                                ' cannot be deleted while this stream still holds it open.
                                Fs2.Flush()
                                Fs2.Close()
                                Fs2.Dispose()
                                Fs2 = Nothing
                            End If
                            If Not (SR Is Nothing) Then
                                SR.Close()
                                SR.Dispose()
                                SR = Nothing
                            End If
                            ' Completar el cerrado de objetos
                            If Not (SW Is Nothing) Then
                                ' Every handle is cleared on this path, so the Finally block only
                                ' closes what an exception left open. After the delete below, the
                                ' next append starts a new, empty log.
                                SW = Nothing
                            End If
                            ' borrar el fichero original del LOG
                            If File.Exists(nombreFicheroLog) Then File.Delete(nombreFicheroLog)
                        End If
                    End If
                Catch ex As Exception
                    ' A failure during the check or the rotation is logged and rethrown. Write
                    ' then never reaches the append for that message.
                    Using InformeError As New StringWriter(CultureInfo.CurrentCulture)
                        InformeError.WriteLine("-----------------------------------------------------")
                        InformeError.WriteLine("Clase =" & System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name)
                        InformeError.WriteLine("FECHA (UTC)  : " & DateTime.Now.ToUniversalTime.ToString(CultureInfo.CurrentCulture))
                        InformeError.WriteLine("MENSAJE DEL SISTEMA: ")
                        InformeError.WriteLine(ex.Message)
                        InformeError.WriteLine()
                        InformeError.Flush()
                        My.Application.Log.WriteEntry(InformeError.ToString(), TraceEventType.Error)
                        Throw
                    End Using
                End Try
            Finally
                ' cerrado con descarga para evitar error
                If Not (Fs2 Is Nothing) Then
                    ' This cleanup runs only for streams still open after an exception.
                    Fs2.Flush()
                    Fs2.Close()
                    Fs2.Dispose()
                    Fs2 = Nothing
                End If
                ' cerrado con descarga para evitar error
                If Not (Fs1 Is Nothing) Then
                    Fs1.Flush()
                    Fs1.Close()
                    Fs1.Dispose()
                    Fs1 = Nothing
                End If
                If Not (SR Is Nothing) Then
                    SR.Close()
                    SR.Dispose()
                    SR = Nothing
                End If
                ' Completar el cerrado de objetos
                If Not (SW Is Nothing) Then
                    SW = Nothing
                End If
                If Not (Fi1 Is Nothing) Then
                    Fi1 = Nothing
                End If
                ' ReleaseLock frees the writer lock, also when UpgradeToWriterLock took it a
                ' second time.
                _RW1.ReleaseLock()
            End Try
        End Sub
        ''' ----------------------------------------------------------------------
        ''' <Resumen>
        ''' Escribir en el Log
        ''' </Resumen>
        ''' ----------------------------------------------------------------------
        Private Shared Sub ProcesoEscribirLogEnElFichero(ByVal nombreFicheroLog As String, ByVal mensajeLog As String)
            Dim fs As FileStream = Nothing
            Dim SW As StreamWriter = Nothing
            Try
                ' Waits without limit for exclusive access, so no rotation can copy or delete the
                ' file while it is open for appending. FileMode.Append also creates the file when
                ' a first run or a rotation left none.
                _RW1.AcquireWriterLock(-1)
                ' si hay un fichero mantenimiento hecho lo siguiente es
                ' volver a escribir el texto.
                fs = New FileStream(nombreFicheroLog, FileMode.Append, FileAccess.Write)
                SW = New StreamWriter(fs, System.Text.Encoding.Default)
                SW.Write(mensajeLog)
                ' At most one line break is added, and only when the text lacks one. "abc" is
                ' stored as "abc" plus NewLine, "abc" plus NewLine is stored unchanged, and a text
                ' of three NewLines stays as three blank lines.
                If Not mensajeLog.EndsWith(Environment.NewLine, StringComparison.CurrentCulture) Then
                    SW.WriteLine()
                End If
                SW.Flush()
                fs.Flush()
                SW.Close()
                fs.Close()
            Catch ex As Exception
                Using Informe As New StringWriter(CultureInfo.CurrentCulture)
                    Informe.WriteLine("-----------------------------------------------------")
                    Informe.WriteLine("Clase =" & System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name)
                    Informe.WriteLine("FECHA (UTC)  : " & DateTime.Now.ToUniversalTime.ToString(CultureInfo.CurrentCulture))
                    Informe.WriteLine("MENSAJE DEL SISTEMA: ")
                    Informe.WriteLine(ex.Message)
                    Informe.WriteLine()
                    Informe.Flush()
                    My.Application.Log.WriteEntry(Informe.ToString(), TraceEventType.Error)
                    Throw
                End Using
            Finally
                ' Dispose here also covers the error path, where the Close calls above were never
                ' reached.
                If Not (SW Is Nothing) Then
                    SW.Dispose()
                    SW = Nothing
                End If
                If Not (fs Is Nothing) Then
                    fs.Dispose()
                    fs = Nothing
                End If
                ' quitar la restricción de acceso al fichero LOG
                _RW1.ReleaseWriterLock()
            End Try
        End Sub
        ''' ----------------------------------------------------------------------
        ''' <Resumen> Mostrar un mensaje de aviso de que se ha escrito en el fichero LOG</Resumen>
        ''' ----------------------------------------------------------------------
        Private Shared Sub ProcesoMensajeDeAvisoEscrituraLog()
            ' DefaultDesktopOnly shows the box on the default desktop. Show blocks the calling
            ' thread until the user dismisses it, so with the flag on, every write waits for the
            ' user.
            MessageBox.Show("Se ha escrito un mensaje en el fichero LOG", _
                            "Fichero LOG", _
                            MessageBoxButtons.OK, MessageBoxIcon.Information, _
                            MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        End Sub
#End Region
#Region "Métodos Publicos de Instancias"
        ''' ----------------------------------------------------------------------
        ''' <Resumen>
        ''' Constructor genérico que pide los dos datos obligatorios
        ''' </Resumen>
        ''' ----------------------------------------------------------------------
        Public Sub New(ByVal pValorApplicationExecutablePath As String, _
                       ByVal pVersionProgramaEjecutable As String)
            ' Both setters validate before the file name is built, so a bad value throws before
            ' any folder exists. A successful construction has already created the log folder.
            ValorApplicationExecutablePath = pValorApplicationExecutablePath
            ValorVersionApplication = pVersionProgramaEjecutable
            _NombreCompetoFicheroLog = ProcesoMontarNombreFicheroLog(ValorApplicationExecutablePath, ValorVersionApplication)
        End Sub
        ''' ----------------------------------------------------------------------
        ''' <Resumen>
        ''' Constructor genérico que pide los dos datos obligatorios
        ''' </Resumen>
        ''' ----------------------------------------------------------------------
        Public Sub New(ByVal pValorApplicationExecutablePath As String, _
                       ByVal pVersionProgramaEjecutable As String, _
                       ByVal pEmitirMensajeAvisoAlEscribirFichero As Boolean)
            ' These flags are set only after the base constructor has validated the values and
            ' created the folder. The folder therefore exists even when Enabled ends up False.
            Me.New(pValorApplicationExecutablePath, _
                   pVersionProgramaEjecutable)
            EmitirMensajeAvisoAlEscribirFichero = pEmitirMensajeAvisoAlEscribirFichero
        End Sub
        ''' ----------------------------------------------------------------------
        ''' <Resumen>
        ''' Constructor genérico que pide los dos datos obligatorios
        ''' </Resumen>
        ''' ----------------------------------------------------------------------
        Public Sub New(ByVal pValorApplicationExecutablePath As String, _
                       ByVal pVersionProgramaEjecutable As String, _
                       ByVal pEmitirMensajeAvisoAlEscribirFichero As Boolean, _
                       ByVal pEnabled As Boolean)
            Me.New(pValorApplicationExecutablePath, _
                   pVersionProgramaEjecutable)
            EmitirMensajeAvisoAlEscribirFichero = pEmitirMensajeAvisoAlEscribirFichero
            Enabled = pEnabled
        End Sub
        ''' ----------------------------------------------------------------------
        ''' <Resumen>
        ''' Escribir en fichero
        ''' </Resumen>
        ''' ----------------------------------------------------------------------
        Public Sub Write(ByVal pTextoDelMensaje As String)
            ' Null or empty text returns before the rotation check, so it neither writes nor
            ' rotates. A disabled instance also skips both steps.
            If String.IsNullOrEmpty(pTextoDelMensaje) Then Return
            If Not Enabled Then Return
            ' Rotation runs before the append, so the message that triggers it opens the new log
            ' rather than landing in the backup. The two steps take the lock separately, so
            ' another thread can write between them.
            ProcesoMantenimientoFichero(GetNombreCompetoFicheroLog)
            ProcesoEscribirLogEnElFichero(GetNombreCompetoFicheroLog, pTextoDelMensaje)
            If EmitirMensajeAvisoAlEscribirFichero Then ProcesoMensajeDeAvisoEscrituraLog()
        End Sub
#End Region
#Region "Métodos Públicos Shared"
        ''' ----------------------------------------------------------------------
        ''' <Resumen>
        ''' Escribir en fichero o test en el log.
        ''' hace una llamada al método con más parámetros con lo valors correctos.
        ''' En éste método no se emite el mensaje de "Se ha escrito mensaje en el log"
        ''' </Resumen>
        ''' <PARAM name="pValorApplicationExecutablePath"> 
        ''' [in] Nombre del programa ejecutable.
        ''' </PARAM>
        ''' ----------------------------------------------------------------------
        Public Shared Sub Write(ByVal pValorApplicationExecutablePath As String, _
                                ByVal pVersionProgramaEjecutable As String, _
                                ByVal pTextoDelMensaje As String)
            ' Always passes False, so this overload never shows the message box.
            Try
                ' pedir el control con con el valor de activación de mensaje
                ' control a false.
                Write(pValorApplicationExecutablePath, pVersionProgramaEjecutable, pTextoDelMensaje, False)
            Catch ex As Exception
                Throw
            End Try
        End Sub
        ''' ----------------------------------------------------------------------
        ''' <Resumen>
        ''' Escribir en fichero o test en el log
        ''' </Resumen>
        ''' ----------------------------------------------------------------------
        Public Shared Sub Write(ByVal pValorApplicationExecutablePath As String, _
                                ByVal pVersionProgramaEjecutable As String, _
                                ByVal pTextoDelMensaje As String, _
                                ByVal pMensajeAvisoEscrituraFichero As Boolean)
            Try
                ' The parameters are validated before the empty-text check, so a missing path or
                ' version throws even when the message is empty.
                ControlParametroApplicationExecutablePath(pValorApplicationExecutablePath)
                ControlParametroVersionProgramaEjecutable(pVersionProgramaEjecutable)
                If String.IsNullOrEmpty(pTextoDelMensaje) Then Return
                ' Nothing is cached: the name is rebuilt and the folder checked on every call.
                Dim NombreFicheroLog As String = ProcesoMontarNombreFicheroLog(pValorApplicationExecutablePath, pVersionProgramaEjecutable)
                ProcesoMantenimientoFichero(NombreFicheroLog)
                ProcesoEscribirLogEnElFichero(NombreFicheroLog, pTextoDelMensaje)
                If pMensajeAvisoEscrituraFichero Then ProcesoMensajeDeAvisoEscrituraLog()
            Catch ex As Exception
                Throw
            End Try
        End Sub
        ''' ----------------------------------------------------------------------
        ''' <Resumen>
        ''' Devuelve la carpeta del fichero LOG a partir de los parámetros
        ''' </Resumen>
        ''' ----------------------------------------------------------------------
        Public Shared Function GetRutaFicheroLog(ByVal pValorApplicationExecutablePath As String, _
                                                 ByVal pVersionProgramaEjecutable As String) As String
            Try
                ' Same validation and folder creation as Write, so asking for the path also
                ' creates the folder.
                ControlParametroApplicationExecutablePath(pValorApplicationExecutablePath)
                ControlParametroVersionProgramaEjecutable(pVersionProgramaEjecutable)
                Dim retorno As String = String.Empty
                Dim NombreFicheroLog As String = ProcesoMontarNombreFicheroLog(pValorApplicationExecutablePath, pVersionProgramaEjecutable)
                ' ProcesoMontarNombreFicheroLog either returns a full file name or throws, so the
                ' empty result is returned only if that ever changes.
                If Not String.IsNullOrEmpty(NombreFicheroLog) Then
                    retorno = System.IO.Path.GetDirectoryName(NombreFicheroLog)
                End If
                Return retorno
            Catch ex As Exception
                Throw
            End Try
        End Function
        ''' ----------------------------------------------------------------------
        ''' <Resumen>
        ''' Funciona para propiedades de instancia
        ''' </Resumen>
        ''' ----------------------------------------------------------------------
        Public Function GetRutaFicheroLog() As String
            Try
                Dim retorno As String = String.Empty
                ' The constructor always sets the name, so this returns the folder of this
                ' instance's log.
                If Not String.IsNullOrEmpty(GetNombreCompetoFicheroLog) Then
                    retorno = System.IO.Path.GetDirectoryName(GetNombreCompetoFicheroLog)
                End If
                Return retorno
            Catch ex As Exception
                Throw
            End Try
        End Function
        ''' ----------------------------------------------------------------------
        ''' <Resumen>
        ''' Testear el log con este programa
        ''' </Resumen>
        ''' ----------------------------------------------------------------------
        Private Shared Function TestLog() As String
            ' Writes about 150 entries through both the shared and the instance paths. These
            ' include texts ending in one, two or three NewLines and texts made only of NewLines,
            ' to exercise the line-break rule of ProcesoEscribirLogEnElFichero. Returns a copy of
            ' everything written, and any exception is appended to that text instead of thrown.
            ' Every write runs the rotation check, so a run can rotate the log.
            Using Informe As New StringWriter(CultureInfo.CurrentCulture)
                Try
                    ' crear instancia con el elemento UnMensaje
                    Dim mensaje As New UnMensaje()
                    ' controlar el tipo de mensaje a elegir de forma cíclica
                    ' para la prueba.
                    Dim TipoMensajeInt As Integer = 0
                    ' lanzar un bucle para que genere mensajes
                    For i As Integer = 1 To 50
                        ' limpiar el buffer del mensaje
                        mensaje.Clear()
                        ' Cambiar el valor del tipo de mensaje
                        TipoMensajeInt += 1
                        ' Controlar que si pasa de 10 se vuelva a empezar en uno
                        If TipoMensajeInt > 10 Then TipoMensajeInt = 1
                        ' introducir el mensaje
                        mensaje.Write(" mensaje " & i.ToString(CultureInfo.CurrentCulture), CType([Enum].GetValues(GetType(TraceEventType)).GetValue(TipoMensajeInt - 1), TraceEventType))
                        ' Escribir en el log por el método alternativo con los datos a guardad del log
                        ' desde la Application
                        Write(Application.ExecutablePath, Application.ProductVersion, mensaje.ToString)
                        ' rescribir los mensajes
                        Informe.WriteLine(mensaje.ToString)
                    Next
                    ' crear instancia especial de log con valores extraídos. 
                    Dim LogDesdeInstancia As New Log(Application.ExecutablePath, Application.ProductVersion)
                    ' Escribir los mensajes desde la instancia creada previamente
                    For i As Integer = 50 To 100
                        ' limpiar el buffer del mensajo
                        mensaje.Clear()
                        ' introducir el mensajes por el objeto instancia de mensajes
                        mensaje.Write(" mensaje " & i.ToString(CultureInfo.CurrentCulture))
                        ' escribir el mensaje por el objeto instancia de LOG
                        LogDesdeInstancia.Write(mensaje.ToString)
                        ' rescribir los mensajes
                        Informe.WriteLine(mensaje.ToString)
                    Next
                    'Test de cadenas con un salto de línea
                    For i As Integer = 110 To 120
                        ' limpiar el buffer del mensajo
                        mensaje.Clear()
                        ' introducir el mensajes por el objeto instancia de mensajes
                        mensaje.Write(" mensaje (1) CrLf " & i.ToString(CultureInfo.CurrentCulture) & Environment.NewLine)
                        ' escribir el mensaje por el objeto instancia de LOG
                        LogDesdeInstancia.Write(mensaje.ToString)
                        ' rescribir los mensajes
                        Informe.WriteLine(mensaje.ToString)
                    Next
                    'Test de cadenas con dos saltos de línea
                    For i As Integer = 140 To 150
                        ' limpiar el buffer del mensajo
                        mensaje.Clear()
                        ' introducir el mensajes por el objeto instancia de mensajes
                        mensaje.Write(" mensaje (2) CrLf " & i.ToString(CultureInfo.CurrentCulture) & Environment.NewLine & Environment.NewLine)
                        ' escribir el mensaje por el objeto instancia de LOG
                        LogDesdeInstancia.Write(mensaje.ToString)
                        ' rescribir los mensajes
                        Informe.WriteLine(mensaje.ToString)

                    Next
                    'Test de cadenas con tres saltos de línea
                    For i As Integer = 160 To 160
                        ' limpiar el buffer del mensajo
                        mensaje.Clear()
                        ' introducir el mensajes por el objeto instancia de mensajes
                        mensaje.Write(" mensaje (3) CrLf " & i.ToString(CultureInfo.CurrentCulture) & Environment.NewLine & Environment.NewLine & Environment.NewLine)
                        ' escribir el mensaje por el objeto instancia de LOG
                        LogDesdeInstancia.Write(mensaje.ToString)
                        ' rescribir los mensajes
                        Informe.WriteLine(mensaje.ToString)

                    Next
                    ' The Verbose start and end markers bracket the entries made only of line
                    ' breaks, so they can be found in the file.
                    mensaje.Clear()
                    mensaje.TraceEventType = TraceEventType.Verbose
                    mensaje.Write(" Inicio Prueba de cadenas llenas de saltos de línea ")
                    LogDesdeInstancia.Write(mensaje.ToString)
                    Informe.WriteLine(mensaje.ToString)
                    'Test de cadenas con sólo saltos de línea
                    For i As Integer = 170 To 180
                        ' limpiar el buffer del mensajo
                        mensaje.Clear()
                        ' introducir el mensajes por el objeto instancia de mensajes
                        mensaje.Write(Environment.NewLine & Environment.NewLine & Environment.NewLine)
                        ' escribir el mensaje por el objeto instancia de LOG
                        LogDesdeInstancia.Write(mensaje.ToString)
                        ' rescribir los mensajes
                        Informe.Write(mensaje.ToString)

                    Next
                    mensaje.Clear()
                    mensaje.TraceEventType = TraceEventType.Verbose
                    mensaje.Write(" Final  Prueba de cadenas llenas de saltos de línea ")
                    LogDesdeInstancia.Write(mensaje.ToString)
                    Informe.WriteLine(mensaje.ToString)
                    'mostrar los diferentes tipos de mensajes
                    mensaje.Clear()
                    ' One entry per named TraceEventType value, each set explicitly before it is
                    ' written.
                    mensaje.TraceEventType = TraceEventType.Critical
                    mensaje.Write(" mensaje Critical ")
                    LogDesdeInstancia.Write(mensaje.ToString)
                    Informe.WriteLine(mensaje.ToString)
                    mensaje.Clear()
                    mensaje.TraceEventType = TraceEventType.Error
                    mensaje.Write(" mensaje Error ")
                    LogDesdeInstancia.Write(mensaje.ToString)
                    Informe.WriteLine(mensaje.ToString)
                    mensaje.Clear()
                    mensaje.TraceEventType = TraceEventType.Information
                    mensaje.Write(" mensaje Información ")
                    LogDesdeInstancia.Write(mensaje.ToString)
                    Informe.WriteLine(mensaje.ToString)
                    mensaje.Clear()
                    mensaje.TraceEventType = TraceEventType.Resume
                    mensaje.Write(" mensaje Resume ")
                    LogDesdeInstancia.Write(mensaje.ToString)
                    Informe.WriteLine(mensaje.ToString)
                    mensaje.Clear()
                    mensaje.TraceEventType = TraceEventType.Start
                    mensaje.Write(" mensaje Start ")
                    LogDesdeInstancia.Write(mensaje.ToString)
                    Informe.WriteLine(mensaje.ToString)
                    mensaje.Clear()
                    mensaje.TraceEventType = TraceEventType.Stop
                    mensaje.Write(" mensaje Stop ")
                    LogDesdeInstancia.Write(mensaje.ToString)
                    Informe.WriteLine(mensaje.ToString)
                    mensaje.Clear()
                    mensaje.TraceEventType = TraceEventType.Suspend
                    mensaje.Write(" mensaje Suspend ")
                    LogDesdeInstancia.Write(mensaje.ToString)
                    Informe.WriteLine(mensaje.ToString)
                    mensaje.Clear()
                    mensaje.TraceEventType = TraceEventType.Transfer
                    mensaje.Write(" mensaje Transfer ")
                    LogDesdeInstancia.Write(mensaje.ToString)
                    Informe.WriteLine(mensaje.ToString)
                    mensaje.Clear()
                    mensaje.TraceEventType = TraceEventType.Verbose
                    mensaje.Write(" mensaje Verbose ")
                    LogDesdeInstancia.Write(mensaje.ToString)
                    Informe.WriteLine(mensaje.ToString)
                    mensaje.Clear()
                    mensaje.TraceEventType = TraceEventType.Warning
                    mensaje.Write(" mensaje Warning ")
                    LogDesdeInstancia.Write(mensaje.ToString)
                    Informe.WriteLine(mensaje.ToString)
                Catch ex As Exception
                    ' listar la excepción
                    Informe.WriteLine(ex.ToString)
                End Try
                Informe.Flush()
                Return Informe.ToString
            End Using
        End Function
#End Region
    End Class
End Namespace
