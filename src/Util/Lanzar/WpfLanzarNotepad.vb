Imports System.Globalization
Imports System.Windows.Controls
Imports System.IO

Namespace Util.Lanzar
    ''' <summary>
    ''' Permite lanzar NotePad con un fichero de Texto.
    ''' </summary>
    Friend NotInheritable Class WpfLanzarNotepad

        ''' <summary>
        ''' Utilizamos un constructor privado para que no se pueda crear ningún objeto de esta clase.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Arranca NotePad.<br/>
        ''' IMPORTANTE - SI DA UNA EXCEPCION TRATARLA UN NIVEL PRECEDENTE.
        ''' </summary>
        Public Shared Function TryLanzarNotepad() As ValidationResult
            ' Opens Notepad with no file. Given Nothing, the overload below starts Notepad without
            ' a file and reports the missing argument, which is no failure here; only a missing
            ' Notepad gives IsValid False.
            Dim resultado As ValidationResult = TryLanzarNotepad(Nothing)
            If resultado.IsValid OrElse CStr(resultado.ErrorContent).StartsWith("No encuentro", StringComparison.Ordinal) Then Return resultado
            Return New ValidationResult(True, Nothing)
        End Function

        ''' <summary>
        ''' Lanza NotePad con un fichero.<br/>
        ''' El fichero indicado se debe comprobar por el llamante.  Esta funcion no realiza cmprobaciones de Ningun tipo.
        ''' </summary>
        ''' <param name="NombreFicheroCompleto">Datos en SysFileInfo del fichero a lanzar</param>
        ''' <remarks>Lanza NotePad con un fichero.</remarks>
        Public Shared Function TryLanzarNotepad(NombreFicheroCompleto As FileInfo) As ValidationResult
            Dim ExisteEsCorrecto As Boolean = True

            ' ---  LOCALIZAR NOTEPAD.EXE EN EL DIRECTORIO DEL SISTEMA
            Dim NotepadInfoFile As New FileInfo(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "notepad.exe"))
            ' Notepad is looked for only in the system folder. If it is missing, an invalid result
            ' is returned without throwing and without checking the file argument.
            If False = NotepadInfoFile.Exists Then
                Using sw As New StringWriter(CultureInfo.CurrentCulture)
                    sw.WriteLine("No encuentro El fichero [NotePad.exe]")
                    sw.WriteLine("La he buscado en el directorio del sistema ")
                    sw.WriteLine("Buscando el fichero [{0}]", NotepadInfoFile.FullName)
                    sw.Flush()
                    Return New ValidationResult(False, sw.ToString)
                End Using
            End If

            ' Starts as valid. Each failed check below replaces it, and that replacement is what
            ' the caller gets back.
            Dim vrResultadoOp As New ValidationResult(True, Nothing)
            Try

                ' ---  Realizar las comprobaciones sinecesario sobre El Fichero a pasar a Notepad.
                If NombreFicheroCompleto Is Nothing Then
                    vrResultadoOp = New ValidationResult(False, "Problema - Parametro 'NombreFicheroCompleto' con valor Nothing")
                Else
                    Dim ItExists As Boolean = NombreFicheroCompleto.Exists
                    If False = ItExists Then
                        Using sw As New StringWriter(CultureInfo.CurrentCulture)
                            sw.WriteLine("El fichero NO existe en el disco")
                            sw.WriteLine("Nombre completo del fichero:")
                            sw.WriteLine(" [{0}] ", NombreFicheroCompleto.FullName)
                            sw.Flush()
                            vrResultadoOp = New ValidationResult(False, sw.ToString)
                        End Using
                    Else
                        ' In this branch both values are True, so the zero-length check always
                        ' runs for an existing file.
                        If ItExists = ExisteEsCorrecto Then
                            If NombreFicheroCompleto.Length = 0 Then
                                Using sw As New StringWriter(CultureInfo.CurrentCulture)
                                    sw.WriteLine("El fichero SI existe en el disco pero esta vacio")
                                    sw.WriteLine("Nombre completo del fichero:")
                                    sw.WriteLine(" [{0}] ", NombreFicheroCompleto.FullName)
                                    sw.Flush()
                                    vrResultadoOp = New ValidationResult(False, sw.ToString)
                                End Using
                            End If
                        End If
                    End If
                End If
                If vrResultadoOp.IsValid Then
                    System.Diagnostics.Process.Start(NotepadInfoFile.FullName, NombreFicheroCompleto.FullName)
                Else
                    ' Notepad is still started when validation fails, just without a file. The
                    ' returned result keeps the failure message.
                    System.Diagnostics.Process.Start(NotepadInfoFile.FullName, String.Empty)
                End If
            Catch gnEx As Exception
                ' Any exception here, for example from Process.Start, is rethrown as
                ' InvalidOperationException with the original as inner exception. Callers have to
                ' catch it.
                Using sw As New StringWriter(CultureInfo.CurrentCulture)
                    sw.WriteLine("ERROR EN: >" & System.Reflection.MethodBase.GetCurrentMethod.Module.Name & ">" & System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & ">" & System.Reflection.MethodBase.GetCurrentMethod.Name)
                    sw.WriteLine("FECHA (UTC)  : " & DateTime.Now.ToUniversalTime.ToString(CultureInfo.CurrentCulture))
                    sw.WriteLine("DESCRIPCION  : ")
                    sw.WriteLine("Ni idea ")
                    sw.WriteLine("MENSAJE DEL SISTEMA : ")
                    sw.WriteLine(gnEx.Message)
                    sw.Flush()
                    Throw New InvalidOperationException(sw.ToString, gnEx)
                End Using
            End Try
            Return vrResultadoOp
        End Function

        ''' <summary>
        ''' Permite lanzar Notepad para que nos muestre un Texto
        ''' </summary>
        ''' <param name="unTexto">Texto que se quiere mostrar en NotePad</param>
        ''' <returns>Indicación del resultado de la operación</returns>
        ''' <remarks>
        ''' IMPORTANTE.- Genera un fichero temporal que tras salir de NotePad se borra.
        ''' </remarks>
        Public Shared Function MostarTextoToNotePad(unTexto As String) As ValidationResult

            Dim fichero As FileInfo = Nothing
            Dim ResultadoOp As New ValidationResult(True, Nothing)

            ' ---  OBTENER EL FICHERO TEMPORAL (CON PATH)
            fichero = New FileInfo(Path.GetTempFileName)

            ' ---  Comprobar si existe el directorio temporal, y en caso dfe no estar creado lo creamos
            Dim SeHaCreadoDirTemporal As Boolean = False
            If False = fichero.Directory.Exists Then
                fichero.Directory.Create()
                SeHaCreadoDirTemporal = True
            End If

            ' ---  GRABAR EL TEXTO EN EL DIRECTORIO TEMPORAL
            Using Writer As New StreamWriter(fichero.FullName, False)
                ' Only the text is written, with no header. A Nothing text leaves the file empty.
                Writer.Write(unTexto)
                Writer.Flush()
            End Using

            ' ---  LANZAR NOTEPAD PARA MSTRAR EL FICHERO
            ResultadoOp = TryLanzarNotepad(fichero)

            ' ---  QUEDARSE UN RATO EPERANDO. para que le de tiempo a NotePad a mostrar el fichero
            Dim deEsperar As DateTime = DateTime.Now.AddSeconds(2)
            ' This busy-waits about 2 seconds on the calling thread so Notepad can read the file
            ' before it is deleted. A slower start would find the file gone.
            Do
            Loop While DateTime.Compare(DateTime.Now, deEsperar) < 0

            ' ---  BORRAR EL FICHERO TEMPORAL QUE HEMOS CREADO
            fichero.Delete()
            If SeHaCreadoDirTemporal Then
                ' Delete(False) throws if anything else was left in the directory.
                fichero.Directory.Delete(False)
            End If
            Return ResultadoOp
        End Function


    End Class

End Namespace
