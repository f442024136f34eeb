' Builds a plain-text report on whether two files have identical content, accepting paths,
' FileInfo objects or open FileStreams. The path overload checks the names and wraps them as
' FileInfo. The FileInfo overload reports missing or Nothing files itself, and otherwise opens
' both files and passes the streams to the stream overload, which writes the final report. For
' equal-sized streams the verdict comes from the shared FileCompare instance; when that call
' reports a difference, the streams are reread byte by byte to list mismatches, up to
' NumeroDiferenciasQueSeImplimen rows. The report is kept in TextoInforme, the verdict comes back
' through the ByRef argument, progress is raised through PorcentajeRealizado, and DetenerElProceso
' can halt the listing.
#Region " Directivas Import/Using "

Option Strict On
Option Explicit On
Option Infer Off

#End Region

Imports System.IO
Imports System.Globalization

Imports ComparadorArchivos.Util.Numeros

Namespace Util.IO

    Public Class FileCompareReport


#Region " Campos privados "

        ''' <summary>
        ''' Holds the name of the declaring type, set once in the constructor, and is passed as the
        ''' identifier in every PorcentajeRealizado event the stream overload raises.
        ''' </summary>
        Private _identificacionClase As String

#End Region

#Region " Propiedades de la clase "

        ''' <summary>
        ''' Created once in the constructor and reused by every comparison this instance runs; the
        ''' stream overload relies on its CalcularValorEqualsUsandoHash result to decide equality
        ''' when the two sizes match.
        ''' </summary>
        Private Property ObjComparador() As FileCompare

        ''' <summary>
        ''' Keeps the text of the most recent report; each GenerarInformeProcesoEquals call clears
        ''' it first and then stores the report it returns, so after a call it matches the returned
        ''' string.
        ''' </summary>
        Public Property TextoInforme() As String

        ''' <summary>
        ''' Checked only inside the byte-by-byte listing loop. The class sets it to False only in
        ''' the constructor, so a True value left over from one run stops the next listing after its
        ''' first byte unless the caller resets it.
        ''' </summary>
        Public Property DetenerElProceso() As Boolean

        ''' <summary>
        ''' Indica el numero maximo de diferencias que se van a mostrar en el informe resultante
        ''' </summary>
        ''' 
        ''' <remarks>
        ''' Si el valor es menor que '1' se imprimen todas las diferencias
        ''' </remarks> 
        Public Property NumeroDiferenciasQueSeImplimen() As Integer

#End Region

#Region " Eventos asociados a la clase "

        ''' <summary>
        ''' Raised during the listing every time the read position of x reaches a multiple of 50,
        ''' and once more when each stream report ends; the sender argument is a new Object rather
        ''' than this instance.
        ''' </summary>
        Public Event PorcentajeRealizado(ByVal sender As Object, ByVal e As PorcentajeRealizadoEventArgs)

#End Region

#Region " Constructores de la clase "

        Sub New()

            ' Reflection on the constructor yields the declaring class name, which later
            ' identifies this instance as the source of progress events.
            Me._identificacionClase = System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name

            ObjComparador = New FileCompare()
            TextoInforme = "No se ha generado ningun informe"
            DetenerElProceso = False
            ' The default of -1 falls under the "less than 1" rule, so a new instance lists every
            ' difference until the caller sets a positive limit.
            NumeroDiferenciasQueSeImplimen = -1

        End Sub

#End Region

#Region " Metodos publicos de la clase "

        ''' <summary>
        ''' Genera un informe sobre el proceso [.Equals] de la clase [FileCompare]
        ''' </summary>
        ''' 
        ''' <param name="x">Nombre del fichero que va a participar en la comparacion</param>
        ''' <param name="y">Nombre del fichero que va a participar en la comparacion</param>
        ''' <param name="outputResultadoComparacion">
        ''' <para>Devuelve [True] si los dos ficheros son iguales.</para>
        ''' <para>Devuelve [False] si los dos ficheros son diferentes.</para>
        ''' </param>
        ''' 
        ''' <returns>Cadena de caracteres UNICODE que contine el informe generado</returns>
        Public Function GenerarInformeProcesoEquals(ByVal x As String, ByVal y As String, ByRef outputResultadoComparacion As Boolean) As String

            ' Blank names are rejected here; whether the file exists is not checked until the
            ' FileInfo overload runs.
            If String.IsNullOrWhiteSpace(x) Then
                Throw New System.ArgumentException("El nombre del fichero [x], no puede ser una cadena nula, vacia o de espacios")
            End If

            If String.IsNullOrWhiteSpace(y) Then
                Throw New System.ArgumentException("El nombre del fichero [y], no puede ser una cadena nula, vacia o de espacios")
            End If

            Dim fichero1 As New System.IO.FileInfo(x)
            Dim fichero2 As New System.IO.FileInfo(y)
            Return GenerarInformeProcesoEquals(fichero1, fichero2, outputResultadoComparacion)

        End Function


        ''' <summary>
        ''' Genera un informe sobre el proceso [.Equals] de la clase [FileCompare]
        ''' </summary>
        ''' 
        ''' <param name="x">Fichero que va a participar en la comparacion</param>
        ''' <param name="y">Fichero que va a participar en la comparacion</param>
        ''' <param name="outputResultadoComparacion">
        ''' <para>Devuelve [True] si los dos ficheros son iguales.</para>
        ''' <para>Devuelve [False] si los dos ficheros son diferentes.</para>
        ''' </param>
        ''' 
        ''' <returns>Cadena de caracteres UNICODE que contine el informe generado</returns>
        Public Function GenerarInformeProcesoEquals(ByVal x As FileInfo, ByVal y As FileInfo, ByRef outputResultadoComparacion As Boolean) As String

            ' The verdict starts as False, so every early return below (Nothing or missing files)
            ' reports the files as different.
            outputResultadoComparacion = False
            Me.TextoInforme = String.Empty

            Dim textoInformePorDefecto As String = String.Empty

            ' This header is only returned when a precondition fails below; when both files exist,
            ' the stream overload writes its own report and this text is discarded.
            Using salidaInforme As StringWriter = New StringWriter(CultureInfo.CurrentCulture)

                salidaInforme.WriteLine()
                salidaInforme.WriteLine(" ---------------------------------------------- ")
                salidaInforme.WriteLine("Descripcion...: Informe sobre la igualdad de contenido de dos ficheros")
                salidaInforme.WriteLine("Proceso.......: [Sincrono]")
                salidaInforme.WriteLine("Clase ........: {0} ", System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name)
                ' The "u" pattern gives the universal sortable UTC time, while "F" gives the full
                ' local date and time in the current culture's format.
                salidaInforme.WriteLine("Fecha UTC ....: {0} ", DateTime.UtcNow.ToString("u", CultureInfo.CurrentCulture))
                salidaInforme.WriteLine("Fecha Local...: {0} ", DateTime.Now.ToString("F", CultureInfo.CurrentCulture))
                salidaInforme.WriteLine(" ---------------------------------------------- ")
                salidaInforme.WriteLine(" Nombre fichero (1) =  {0}", x?.Name)
                salidaInforme.WriteLine(" Nombre fichero (2) =  {0}", y?.Name)
                salidaInforme.WriteLine(" ---------------------------------------------- ")
                salidaInforme.WriteLine()
                salidaInforme.WriteLine(" Iniciando el proceso ")
                salidaInforme.WriteLine()
                salidaInforme.WriteLine()
                salidaInforme.Flush()

                Using salidaInformePorDefecto As StringWriter = New StringWriter(CultureInfo.CurrentCulture)

                    ' The checks are independent rather than exclusive, so several blocks can be
                    ' written for one call; with both arguments Nothing, the three Nothing blocks
                    ' are all added to the text.
                    If (x Is Nothing AndAlso y Is Nothing) Then
                        salidaInformePorDefecto.WriteLine(" Ficheros iguales = |{0,-5}| ", "False")
                        salidaInformePorDefecto.WriteLine(" Valores Nothing")
                        salidaInformePorDefecto.WriteLine(" Por definición, dos objetos nulos son iguales")
                    End If
                    If (x Is Nothing) Then
                        salidaInformePorDefecto.WriteLine(" Ficheros iguales = |{0,-5}| ", "False")
                        salidaInformePorDefecto.WriteLine(" Uno de los ficheros [x] tiene el valor Nothing")
                        salidaInformePorDefecto.WriteLine(" Por definición, cualquier objeto es mayor que un objeto nulo")
                    End If
                    If (y Is Nothing) Then
                        salidaInformePorDefecto.WriteLine(" Ficheros iguales = |{0,-5}| ", "False")
                        salidaInformePorDefecto.WriteLine(" Uno de los ficheros [y] tiene el valor Nothing")
                        salidaInformePorDefecto.WriteLine(" Por definición, cualquier objeto es mayor que un objeto nulo")
                    End If
                    ' The null tests come first in each condition so that Exists is read only on a
                    ' FileInfo that is not Nothing.
                    If x IsNot Nothing AndAlso y IsNot Nothing AndAlso Not x.Exists AndAlso Not y.Exists Then
                        salidaInformePorDefecto.WriteLine(" Ficheros iguales = |{0,-5}| ", "False")
                        salidaInformePorDefecto.WriteLine(" Los ficheros no existen en el disco")
                        salidaInformePorDefecto.WriteLine(" Por definición, dos objetos nulos son iguales")
                    End If
                    If x IsNot Nothing AndAlso Not x.Exists Then
                        salidaInformePorDefecto.WriteLine(" Ficheros iguales = |{0,-5}| ", "False")
                        salidaInformePorDefecto.WriteLine(" Uno de los ficheros no existe en el disco")
                        salidaInformePorDefecto.WriteLine(" Nombre fichero =  {0}", x.Name)
                        salidaInformePorDefecto.WriteLine(" Por definición, cualquier objeto es mayor que un objeto nulo")
                    End If
                    If y IsNot Nothing AndAlso Not y.Exists Then
                        salidaInformePorDefecto.WriteLine(" Ficheros iguales = |{0,-5}| ", "False")
                        salidaInformePorDefecto.WriteLine(" Uno de los ficheros no existe en el disco")
                        salidaInformePorDefecto.WriteLine(" Nombre fichero =  {0}", y.Name)
                        salidaInformePorDefecto.WriteLine(" Por definición, cualquier objeto es mayor que un objeto nulo")
                    End If

                    salidaInformePorDefecto.Flush()
                    textoInformePorDefecto = salidaInformePorDefecto.ToString()

                End Using

                ' Any text collected above means a precondition failed; the header plus that text
                ' becomes the whole report and the comparison is never run.
                If textoInformePorDefecto.Length > 0 Then
                    salidaInforme.WriteLine(textoInformePorDefecto)
                    salidaInforme.WriteLine()
                    salidaInforme.WriteLine()
                    salidaInforme.WriteLine(" / Eof informe ")
                    salidaInforme.Flush()
                    Me.TextoInforme = salidaInforme.ToString()
                    Return Me.TextoInforme
                End If

            End Using

            ' Reaching this point means both arguments are non-null and existed when checked,
            ' because every other case returned above.
            Me.TextoInforme = String.Empty
            Try
                ' Both files are opened read-only and shared for reading. Opening can still throw,
                ' for example when access is denied or the file vanished after the Exists check,
                ' and the Catch rethrows unchanged, so these errors reach the caller instead of
                ' the report.
                Using fileStream1 As FileStream = New FileStream(x.FullName, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Using fileStream2 As FileStream = New FileStream(y.FullName, FileMode.Open, FileAccess.Read, FileShare.Read)
                        ' The streams stay open only while the stream overload runs and are closed
                        ' by the Using blocks once it returns its report.
                        Me.TextoInforme = GenerarInformeProcesoEquals(fileStream1, fileStream2, outputResultadoComparacion)
                    End Using
                End Using
                Return Me.TextoInforme

            Catch ex As Exception
                Throw
            End Try

        End Function


        ''' <summary>
        ''' Genera un informe sobre el proceso [.Equals] de la clase [FileCompare]
        ''' </summary>
        ''' 
        ''' <param name="x">Fichero abierto que va a participar en la comparacion</param>
        ''' <param name="y">Fichero abierto que va a participar en la comparacion</param>
        ''' <param name="outputResultadoComparacion">
        ''' <para>Devuelve [True] si los dos ficheros son iguales.</para>
        ''' <para>Devuelve [False] si los dos ficheros son diferentes.</para>
        ''' </param>
        ''' 
        ''' <returns>Cadena de caracteres UNICODE que contine el informe generado</returns>
        Public Function GenerarInformeProcesoEquals(ByVal x As FileStream, ByVal y As FileStream, ByRef outputResultadoComparacion As Boolean) As String

            ' Locals rather than literals are used as the Select Case labels further down; Case
            ' accepts any expression, so they serve as the True and False branches.
            Dim DevolverResultadoTrue As Boolean = True
            Dim DevolverResultadoFalse As Boolean = False

            ' Left False unless a later step sets it, so Nothing arguments, size mismatches or an
            ' exception before the comparison all yield False.
            outputResultadoComparacion = False

            Using salidaInforme As StringWriter = New StringWriter(CultureInfo.CurrentCulture)

                Try
                    ' Establecer valores iniciales
                    Me.TextoInforme = String.Empty

                    salidaInforme.WriteLine()
                    salidaInforme.WriteLine(" ---------------------------------------------- ")
                    salidaInforme.WriteLine(" Descripcion...: Informe sobre la igualdad de contenido de dos ficheros")
                    salidaInforme.WriteLine(" Proceso.......: [Sincrono]")
                    salidaInforme.WriteLine(" Fecha UTC ....: {0} ", DateTime.UtcNow.ToString("u", CultureInfo.CurrentCulture))
                    salidaInforme.WriteLine(" Fecha Local...: {0} ", DateTime.Now.ToString("F", CultureInfo.CurrentCulture))
                    salidaInforme.WriteLine(" ---------------------------------------------- ")
                    salidaInforme.WriteLine(" Clase ........: {0} ", System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name)

                    ' Zero and negative limits both mean no limit; for example, a limit of 5
                    ' prints the "ÚNICAMENTE 5" line and caps the listing at five rows.
                    If Me.NumeroDiferenciasQueSeImplimen < 1 Then
                        salidaInforme.WriteLine(" Se muestran TODAS las diferencias que existan")
                    Else
                        salidaInforme.WriteLine(" Se muestran ÚNICAMENTE {0} diferencias", Me.NumeroDiferenciasQueSeImplimen)
                    End If

                    salidaInforme.WriteLine(" ---------------------------------------------- ")
                    salidaInforme.WriteLine(" Nombre fichero (1) =  {0}", x?.Name)
                    salidaInforme.WriteLine(" Nombre fichero (2) =  {0}", y?.Name)
                    salidaInforme.WriteLine(" ---------------------------------------------- ")
                    salidaInforme.WriteLine()
                    salidaInforme.WriteLine(" Iniciando el proceso ")
                    salidaInforme.WriteLine()
                    salidaInforme.WriteLine()

                    ' Each GoTo leaves the Try block and jumps to FinDelInforme after End Try, so
                    ' the footer and final progress event are still written and the Catch is not
                    ' involved.
                    If (x Is Nothing AndAlso y Is Nothing) Then

                        outputResultadoComparacion = DevolverResultadoFalse

                        salidaInforme.WriteLine(" Ficheros iguales = |{0,-5}| ", "False")
                        salidaInforme.WriteLine(" Por definición, dos objetos nulos son iguales ")
                        GoTo FinDelInforme
                    End If

                    If (x Is Nothing) Then

                        outputResultadoComparacion = DevolverResultadoFalse

                        salidaInforme.WriteLine(" Ficheros iguales = |{0,-5}| ", "False")
                        salidaInforme.WriteLine(" Por definición, cualquier objeto es mayor que un objeto nulo ")
                        GoTo FinDelInforme

                    End If

                    If (y Is Nothing) Then

                        outputResultadoComparacion = DevolverResultadoFalse

                        salidaInforme.WriteLine(" Ficheros iguales = |{0,-5}| ", "False")
                        salidaInforme.WriteLine(" Por definición, cualquier objeto es mayor que un objeto nulo ")
                        GoTo FinDelInforme
                    End If

                    ' The same stream object passed twice counts as equal without reading any
                    ' bytes.
                    If ReferenceEquals(x, y) Then

                        outputResultadoComparacion = DevolverResultadoTrue

                        salidaInforme.WriteLine(" Ficheros iguales = |{0,-5}| ", "True")
                        salidaInforme.WriteLine(" Tiene la misma referencia (es el mismo objeto) ")
                        GoTo FinDelInforme
                    End If

                    ' FileStream.Name is the path the stream was opened with, and FileInfo.Name
                    ' keeps only its last component. For example, "C:\a\datos.bin" and
                    ' "D:\b\datos.bin" both give "datos.bin" and trigger the note below. The
                    ' directory part is not compared, and processing continues either way.
                    Dim fichero1 As FileInfo = New FileInfo(x.Name)
                    Dim fichero2 As FileInfo = New FileInfo(y.Name)

                    If System.String.Equals(fichero1.Name, fichero2.Name) Then
                        ' detecta que los ficheros tienen el nombre, pero su ruta es diferente
                        salidaInforme.WriteLine()
                        salidaInforme.WriteLine(" Los ficheros tienen el mismo nombre [{0}]", fichero1.Name)
                        salidaInforme.WriteLine(" pero distinta ruta")
                    End If

                    ' Different lengths settle the result without reading content; for example, 10
                    ' bytes against 12 bytes writes both sizes and ends the report with False.
                    If x.Length <> y.Length Then

                        outputResultadoComparacion = DevolverResultadoFalse
                        salidaInforme.WriteLine()
                        salidaInforme.WriteLine(" Ficheros iguales = |{0,-5}| ", "False")
                        salidaInforme.WriteLine(" Son diferentes porque no tienen el mismo tamaño")
                        salidaInforme.WriteLine(" Tamaño fichero (1) =  {0}", x.Length)
                        salidaInforme.WriteLine(" Tamaño fichero (2) =  {0}", y.Length)
                        GoTo FinDelInforme

                    End If

                    salidaInforme.WriteLine()
                    salidaInforme.WriteLine(" Los ficheros tienen el mismo tamaño en bytes [{0}] ", x.Length)
                    salidaInforme.WriteLine()
                    salidaInforme.WriteLine(" Comprobar si son iguales")
                    salidaInforme.WriteLine(" ")

                    salidaInforme.WriteLine(" Calculo de los valores Hash -->  Iniciado")

                    ' When sizes match, the verdict written to the caller is exactly what this
                    ' call returns; the rest of the method only reports on it.
                    outputResultadoComparacion = Me.ObjComparador.CalcularValorEqualsUsandoHash(x, y)

                    salidaInforme.WriteLine(" Calculo de los valores Hash -->  Terminado")
                    salidaInforme.WriteLine()

                    Select Case outputResultadoComparacion

                        Case DevolverResultadoFalse

                            salidaInforme.WriteLine(" Ficheros iguales = |{0,-5}| ", "False")
                            salidaInforme.WriteLine(" Tienen el mismo tamaño, pero son diferentes")
                            salidaInforme.WriteLine(" Listado de las diferencias ")

                            ' Both streams are rewound so the listing starts at byte 0 regardless
                            ' of where the preceding call left their positions.
                            x.Position = 0
                            y.Position = 0


                            Dim byteFichero1 As Integer = 0
                            Dim byteFichero2 As Integer = 0

                            Dim valor1 As Char = " "c
                            Dim valor2 As Char = " "c

                            Dim countDiferencias As Integer = 0

                            ' A zero-length x produces no table at all, only the header lines
                            ' above.
                            If x.Length > 0 Then
                                salidaInforme.WriteLine(" | -------------|--------------|-----------------------")
                                salidaInforme.WriteLine(" | [    Número] | [  Posicion] | [Valor x],  [Valor y] ")
                                salidaInforme.WriteLine(" | -------------|--------------|-----------------------")
                                ' The loop is bounded by x alone; the equal-length check above and
                                ' the shared starting position keep y in step, so y.ReadByte does
                                ' not reach end of stream inside the loop.
                                Do While (x.Position < x.Length)

                                    ' ReadByte returns the byte value in the range 0 to 255, or -1
                                    ' at end of stream.
                                    byteFichero1 = x.ReadByte
                                    byteFichero2 = y.ReadByte

                                    If byteFichero1 <> byteFichero2 Then

                                        countDiferencias += 1

                                        ' Only bytes above 32 are shown as characters, so 65
                                        ' prints as "A", while a line feed (10) or a space (32)
                                        ' prints as a blank; the numeric value is always listed
                                        ' next to it.
                                        If byteFichero1 > 32 Then
                                            valor1 = Convert.ToChar(byteFichero1)
                                        Else
                                            valor1 = " "c
                                        End If

                                        If byteFichero2 > 32 Then
                                            valor2 = Convert.ToChar(byteFichero2)
                                        Else
                                            valor2 = " "c
                                        End If

                                        ' ReadByte has already advanced the stream, so the
                                        ' position column is one-based: a mismatch in the very
                                        ' first byte is listed at position 1.
                                        salidaInforme.WriteLine(" | [{0,10}] | [{1,10}] | [{2,3}] [{3}],  [{4,3}] [{5}] ", countDiferencias, x.Position, byteFichero1, valor1, byteFichero2, valor2)
                                    End If


                                    ' Existe alguna limitacion en el numero de diferencias que se quieren implimir
                                    If Me.NumeroDiferenciasQueSeImplimen < 1 Then
                                        ' Sin limite: se muestran todas las diferencias
                                    Else

                                        ' This check runs after the row for the current byte has
                                        ' been written, so the listing stops once the row that
                                        ' reaches the limit is in the report.
                                        If countDiferencias >= Me.NumeroDiferenciasQueSeImplimen Then

                                            salidaInforme.WriteLine()
                                            salidaInforme.WriteLine(" Ya se han mostrado [{0}] diferencias. Y aparentemente existen alguna mas", Me.NumeroDiferenciasQueSeImplimen)
                                            salidaInforme.WriteLine(" Posicion de lectura actual = {0} ", x.Position)
                                            salidaInforme.WriteLine(" Tamaño del fichero  actual = {0} ", x.Length)
                                            salidaInforme.WriteLine(" Se interrumpe el proceso  ")
                                            Exit Do
                                        End If
                                    End If

                                    ' Generar actualización [PorcentajeRealizadoEvent] cada 50 lecturas
                                    If x.Position Mod 50 = 0 Then
                                        ' With the Mod 50 test, a 120-byte file raises progress at
                                        ' positions 50 and 100, and the closing event after the
                                        ' label covers the rest. DoEvents then processes pending
                                        ' UI messages, which is what lets a handler set
                                        ' DetenerElProceso before the stop check just below.
                                        RaiseEvent PorcentajeRealizado(New Object, New PorcentajeRealizadoEventArgs(x.Position, x.Length, Me._identificacionClase))
                                        System.Windows.Forms.Application.DoEvents()
                                    End If

                                    ' ProcesoDetenidoPorElUsuario
                                    If Me.DetenerElProceso Then
                                        ' Stopping keeps the rows already listed and forces the
                                        ' verdict to False, so an interrupted run never reports
                                        ' the files as equal.
                                        outputResultadoComparacion = False
                                        salidaInforme.WriteLine()
                                        salidaInforme.WriteLine(" Proceso detenido por el usuario")
                                        Exit Do
                                    End If
                                Loop

                            End If

                        ' Identical content reported by the comparer ends the report here; no
                        ' bytes are reread.
                        Case DevolverResultadoTrue

                            salidaInforme.WriteLine(" Ficheros iguales = |{0,-5}| ", "True")
                            salidaInforme.WriteLine(" Son identicos")

                            ' Una advertencia para indicarle al programador que se esta usando 2 veces
                            ' el mismo fichero
                            If String.Equals(x.Name, y.Name) Then
                                salidaInforme.WriteLine(" ¡¡¡ Una observación !!! ")
                                salidaInforme.WriteLine(" Has usado el mismo fichero para la comparacion")
                                salidaInforme.WriteLine(" Comprueba los nombres completos de los ficheros ")
                                salidaInforme.WriteLine(" Nombre fichero (x) =  {0}", x.Name)
                                salidaInforme.WriteLine(" Nombre fichero (y) =  {0}", y.Name)
                            End If

                    End Select

                Catch ex As Exception

                    ' Errors in this overload are written into the report instead of being thrown,
                    ' and the ByRef verdict keeps whatever value it held when the failure
                    ' happened.
                    salidaInforme.WriteLine()
                    salidaInforme.WriteLine()
                    salidaInforme.WriteLine(" ***************************** ")
                    salidaInforme.WriteLine("Ha ocurrido el error siguiente:")
                    salidaInforme.WriteLine(ex.Message)
                    salidaInforme.WriteLine(" ***************************** ")

                End Try

' Reached by every GoTo above, by normal completion of the Select Case and after the Catch block,
' so every report ends with the same footer.
FinDelInforme:

                ' The closing progress event below reports Length of Length, so the interface
                ' reaches 100% even when the listing stopped early or never ran; a missing x
                ' reports 0 of 0.
                salidaInforme.WriteLine()
                salidaInforme.WriteLine()
                salidaInforme.WriteLine(" / Eof informe ")

                ' Terminar la actualizacion de la interface de usuario
                Dim longitudX As Long = If(x Is Nothing, 0L, x.Length)
                RaiseEvent PorcentajeRealizado(New Object, New PorcentajeRealizadoEventArgs(longitudX, longitudX, Me._identificacionClase))

                salidaInforme.Flush()
                ' The stored text and the returned string are the same report, so callers can read
                ' either one.
                Me.TextoInforme = salidaInforme.ToString()
            End Using

            Return Me.TextoInforme

        End Function


#End Region

    End Class


End Namespace
