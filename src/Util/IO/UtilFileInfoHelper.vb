Imports System.IO
Imports System.Security

Namespace Util.IO
''' <summary>
''' Es una clase estática que contiene propiedades y métodos, que raramente no deberían estar en la clase
''' [inputFileInfo], ya que alteran algunas de las propiedades existentes de este objeto.
''' </summary>

''' <remarks>
''' </remarks>
Friend Class UtilFileInfoHelper


#Region "Metodos estáticos - que operan sobre objetos [inputFileInfo] - que raramente deberían estar "

    ''' <summary>
    ''' Procesamiento:
    ''' Diremos si existe o no el fichero que nos pasan como parámetro
    ''' Carga internamente un [System.IO.FileInfo] con los atributos enviados y luego obtiene el valor
    ''' de la propiedad [Exists]
    ''' </summary>
    ''' <param name="nombreFicheroRutaCompleta">Path y Nombre del fichero a comprobar, que
    ''' se corresponde con la cadena que se usaría para crear un objeto tipo [System.IO.FileInfo] </param>
    ''' <returns>True - en caso de que el Directorio exista. En el resto de casos se devuelve [False].</returns>
    ''' <remarks></remarks>
    Public Shared Function Existe(ByVal nombreFicheroRutaCompleta As String) As Boolean

        ' This overload drops the explanatory text and calls the two-argument overload, so blank
        ' paths and paths that cannot be parsed also return False here.
        Dim mensajeInformativo As String = String.Empty

        Existe = Existe(nombreFicheroRutaCompleta, mensajeInformativo)
    End Function



    ''' <summary>
    ''' Procesamiento:
    ''' Diremos si existe o no el fichero que nos pasan como parámetro
    ''' Carga internamente un [System.IO.FileInfo] con los atributos enviados y luego obtiene el valor
    ''' de la propiedad [Exists]
    ''' Además con información añadida qu se puede utilizar para mostrar mensajes al usuario.
    ''' </summary>
    ''' <param name="nombreFicheroRutaCompleta">Path y Nombre del fichero a comprobar, que
    ''' se corresponde con la cadena que se usaría para crear un objeto tipo [System.IO.FileInfo] </param>
    ''' <param name="outputMensajeError">Contiene información acerca  de si el objeto existe o no</param>
    ''' <returns>True - en caso de que el Directorio exista. En el resto de casos se devuelve [False].</returns>
    ''' <remarks></remarks>
    Public Shared Function Existe(ByVal nombreFicheroRutaCompleta As String,
                                            <Runtime.InteropServices.Out()> ByRef outputMensajeError As String) As Boolean

        ' This is kept at True only so the conditions below read as comparisons. With it, the
        ' first test means "the path is not null, empty or all whitespace".
        Dim trabajarConValorDevueltoPorTryParse_esCorrecto As Boolean = True
        Dim ficheroSeEncuentraEnElDisco As Boolean

        ' The output is cleared first, so the caller never sees a value left over from an earlier
        ' call, whichever branch runs.
        outputMensajeError = String.Empty

        If String.IsNullOrWhiteSpace(nombreFicheroRutaCompleta) = Not trabajarConValorDevueltoPorTryParse_esCorrecto Then

            Dim outputFileInfo As System.IO.FileInfo = Nothing

            ' TryParse only builds the FileInfo and does not touch the disk, so existence is still
            ' checked afterwards. If it fails, it has already written the reason into
            ' outputMensajeError, and that reason is passed back unchanged.
            If TryParse(nombreFicheroRutaCompleta,
                        outputFileInfo, outputMensajeError) Then

                ' On success, the empty message left by TryParse is replaced by the yes/no text
                ' from the FileInfo overload.
                ficheroSeEncuentraEnElDisco = Existe(outputFileInfo, outputMensajeError)

            Else

                ficheroSeEncuentraEnElDisco = False

            End If

        Else
            '---------------------------------------------------------------------------
            '--- enviando a cadena de string sin valor , vacía o nula....
            '---------------------------------------------------------------------------
            If String.IsNullOrWhiteSpace(nombreFicheroRutaCompleta) =
                      trabajarConValorDevueltoPorTryParse_esCorrecto Then

                ' The inner test always holds once the outer one has failed, so a blank path
                ' always ends here with False and this message.
                ficheroSeEncuentraEnElDisco = False
                outputMensajeError = " ¡¡¡¡ PROBLEMA !!!" & Environment.NewLine &
                    " La cadena que contiene la el [Nombre de fichero] tiene un valor" & Environment.NewLine &
                    " [Nothing], [Empty], o [es toda espacios en blanco]."

            End If
        End If

        Return ficheroSeEncuentraEnElDisco
    End Function


    ''' <summary>
    ''' Procesamiento:
    ''' Diremos si existe o no el Fichero que nos pasan como parámetro
    ''' Utiliza la propia propiedad [Exists]
    ''' </summary>
    ''' <param name="fi">
    ''' Fichero que deseamos comprobar que existe
    ''' </param>
    ''' <returns>True - en caso de que el Directorio exista pasen como parámertro. En el resto de casos se
    ''' devuelve [False].</returns>
    ''' <remarks></remarks>
    Public Shared Function Existe(ByVal fi As System.IO.FileInfo) As Boolean

        ' As in the string overload, the message is dropped and only the Boolean is returned.
        Dim mensajeInformativo As String = String.Empty

        Existe = Existe(fi, mensajeInformativo)
    End Function



    ''' <summary>
    ''' Procesamiento:
    ''' Diremos si existe o no el Fichero que nos pasan como parámetro.
    ''' Utiliza la propia propiedad [Exists]
    ''' Además con información añadida qu se puede utilizar para mostrar mensajes al usuario.
    ''' </summary>
    ''' <param name="fi">Directorio que deseamos comprobar que existe</param>
    ''' <param name="mensajeInformativo">Contiene información acerca de si el objeto eciste o no</param>
    ''' <returns>True - en caso de que el Directorio exista pasen como parámertro. En el resto de casos se
    ''' devuelve [False].</returns>
    ''' <remarks></remarks>
    Public Shared Function Existe(ByVal fi As System.IO.FileInfo,
                                  <Runtime.InteropServices.Out()> ByRef mensajeInformativo As String) As Boolean

        Dim trabajarConValorDevueltoPorPropiedadExist_esCorrecto As Boolean = True
        Dim existeFicheroEnDisco As Boolean

        ' inicializamos la variable
        mensajeInformativo = String.Empty

        ' A Nothing FileInfo is reported as a missing file rather than raising an exception.
        If fi Is Nothing Then

            mensajeInformativo = " ¡¡¡¡ PROBLEMA !!!" & Environment.NewLine &
                                 " NO ... El fichero NO EXISTE" & Environment.NewLine &
                                 " El objeto [IO.FileInfo] tiene un valor [Nothing]."

            Return False
        Else

            ' actualiza la informacion de estado
            ' esto lo hacemos así porque el estado puede haber cambiado desde que se instanció el objeto.
            fi.Refresh()

            ' Exists does not throw for a missing or inaccessible path. It returns False, which
            ' leads to the NO branch below.
            existeFicheroEnDisco = fi.Exists

            If existeFicheroEnDisco = Not trabajarConValorDevueltoPorPropiedadExist_esCorrecto Then

                mensajeInformativo = " NO ... El fichero NO EXISTE" & Environment.NewLine &
                                     " El fichero [" & fi.FullName & "]" & Environment.NewLine &
                                     " NO existe en el disco de este ordenador"

            Else
                ' When reached, this test always holds, because only True and False are possible
                ' and False was handled above.
                If existeFicheroEnDisco = trabajarConValorDevueltoPorPropiedadExist_esCorrecto Then

                    mensajeInformativo = " SI ... El fichero SI EXISTE" & Environment.NewLine &
                                        " El fichero [" & fi.FullName & "]" & Environment.NewLine &
                                        " SI existe en el disco de este ordenador"
                End If
            End If

            Return existeFicheroEnDisco
        End If

    End Function

    ''' <summary>
    ''' Procesamiento:
    ''' Si el valor pasado [nombreFicheroRutaCompleta] está vacio, o de tipo nulo, se emite una
    ''' Excepcion de tipo [ArgumentException]
    ''' Si no es así utiliza el constructor del objeto [IO.FileInfo] para devolver un objeto.
    ''' </summary>
    ''' <param name="nombreFicheroRutaCompleta">Ruta y nombre del fichero cuyo objeto se quiere obtener</param>
    ''' <param name="outputFileInfo">Valor [nothing] en caso de error,
    ''' Objeto [IO.FileInfo] al que se ha realizdo la conversión, en el caso de que el resultado
    ''' fuese cte.</param>
    ''' <returns>True, en caso de conversión correcta , [False] en el resto de casos</returns>
    ''' <remarks></remarks>
    Public Shared Function TryParse(ByVal nombreFicheroRutaCompleta As String,
           <Runtime.InteropServices.Out()> ByRef outputFileInfo As System.IO.FileInfo) As Boolean

        ' This overload is for callers that do not need the reason for a failure. The result and
        ' outputFileInfo are the same as from the three-argument overload.
        Dim mensajeError As String = String.Empty

        TryParse = TryParse(nombreFicheroRutaCompleta, outputFileInfo, mensajeError)

    End Function


    ''' <summary>
    ''' convierte una clase base como un [IO.FileInf0] días asu clase derivadda
    ''' </summary>
    ''' <param name="objFileSystemInfo">Objeto tipo [FileInfoSystem], que se desea convertir a la clase derivada
    ''' [FileInfo]</param>
    ''' <param name="outputFileInfo">Salida que contendrá el objeto [FileInfo] resultante, en el caso de
    ''' conversión correcta</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TryParse(ByVal objFileSystemInfo As FileSystemInfo,
                                <Runtime.InteropServices.Out()> ByRef outputFileInfo As System.IO.FileInfo) As Boolean
        Dim conversionCorrecta As Boolean

        ' This is set before the cast, so a failed conversion always leaves the output at Nothing.
        outputFileInfo = Nothing

        ' The cast narrows from the base class, so it fails at run time for any FileSystemInfo
        ' that is not a FileInfo, such as a DirectoryInfo. The InvalidCastException is caught and
        ' reported as False. A Nothing argument casts without error, so the method returns True
        ' with outputFileInfo still Nothing.
        Try
            'conversión explicita porque--> OJO--> con el tipo existe herencia YO-> 
            ' seria al reves con conversion de "widening" - que no hay prblemas
            outputFileInfo = CType(objFileSystemInfo, FileInfo)
            conversionCorrecta = True
        Catch ex As Exception
            conversionCorrecta = False
        End Try

        Return conversionCorrecta

    End Function

    ''' <summary>
    ''' Procesamiento:
    ''' Si el valor pasado [nombreFicheroRutaCompleta] está vacio, o de tipo nulo, se emite una
    ''' Excepcion de tipo [ArgumentException]
    ''' Si no es así utiliza el constructor del objeto [IO.FileInfo] para devolver un objeto.
    ''' </summary>
    ''' <param name="nombreFicheroRutaCompleta">Ruta y nombre del fichero cuyo objeto se quiere obtener</param>
    ''' <param name="outputFileInfo">Valor [nothing] en caso de error,
    ''' Objeto [IO.FileInfo] al que se ha realizdo la conversión, en el caso de que el resultado
    ''' fuese cte.</param>
    ''' <param name="outputMensajeError">Cadena de texto informativa indicando cualquier posible
    ''' mensaje de error</param>
    ''' <returns>True, en caso de conversión correcta , [False] en el resto de casos</returns>
    ''' <remarks></remarks>
    Public Shared Function TryParse(ByVal nombreFicheroRutaCompleta As String,
          <Runtime.InteropServices.Out()> ByRef outputFileInfo As System.IO.FileInfo,
          <Runtime.InteropServices.Out()> ByRef outputMensajeError As String) As Boolean

        Dim trabajarConValorDevueltoPorTryParse_esCorrecto As Boolean = True
        Dim esPosibleTrabajarConRutaFichero As Boolean

        ' Both outputs are reset first, so every failing branch leaves outputFileInfo at Nothing
        ' and a caller never reads a stale message.
        outputFileInfo = Nothing
        outputMensajeError = String.Empty

        If String.IsNullOrWhiteSpace(nombreFicheroRutaCompleta) = Not trabajarConValorDevueltoPorTryParse_esCorrecto Then

            ' The ArgumentNullException handler has to stay ahead of ArgumentException, which it
            ' derives from, and Exception has to stay last. Otherwise a broader handler would
            ' catch first and the specific message would never be chosen.
            Try

                ' The constructor only validates and records the path. It does not require the
                ' file to exist, so a missing file still gives True here.
                outputFileInfo = New System.IO.FileInfo(nombreFicheroRutaCompleta)
                esPosibleTrabajarConRutaFichero = True

            Catch ex As ArgumentNullException
                '
                ' The fileName parameter is null.
                outputFileInfo = Nothing
                esPosibleTrabajarConRutaFichero = False
                outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                     " que contiene la ruta al objeto [IO.FileInfo] correspondiente" & Environment.NewLine &
                                     " Tipo: [ArgumentNullException] - El valor de [nombre de fichero] es [Nothing]."

            Catch ex As SecurityException
                '- SecurityException
                '- The caller does not have the required permission.
                outputFileInfo = Nothing
                esPosibleTrabajarConRutaFichero = False
                ' From this handler on, each message quotes the path, so the user can see which
                ' string failed.
                outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                     " [" & nombreFicheroRutaCompleta & "]" & Environment.NewLine &
                                     " que contiene el nombre completo del fichero al objeto [IO.FileInfo] correspondiente" & Environment.NewLine &
                                     " Tipo: [SecurityException] - El llamador no dispone del permiso requerido."

            Catch ex As ArgumentException
                'ArgumentException
                '
                ' path is a zero-length string, contains only white space, or contains one
                ' or more of the invalid characters defined in System.IO.Path.GetInvalidPathChars.-or-
                ' path contains a colon (:) in the middle of the string
                outputFileInfo = Nothing
                esPosibleTrabajarConRutaFichero = False
                outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                     " [" & nombreFicheroRutaCompleta & "]" & Environment.NewLine &
                                     " que contiene el nombre completo del fichero al objeto [IO.FileInfo] correspondiente" & Environment.NewLine &
                                     " Tipo: [ArgumentException] - [nombre de fichero] contiene caracteres no válidos, como:, <, > o | ."
            Catch ex As UnauthorizedAccessException
                '-UnauthorizedAccessException:
                '- path is a directory.
                ' -or- Access to fileName is denied.
                outputFileInfo = Nothing
                esPosibleTrabajarConRutaFichero = False
                outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                     " [" & nombreFicheroRutaCompleta & "]" & Environment.NewLine &
                                     " que contiene el nombre completo del fichero al objeto [IO.FileInfo] correspondiente" & Environment.NewLine &
                                     " Tipo: [UnauthorizedAccessException] -  Acceso al fichero denegado."

            Catch ex As PathTooLongException
                '- PathTooLongException
                '- The specified path, file name, or both exceed the system-defined maximum
                ' length. For example, on Windows-based platforms, paths must not exceed
                ' 248 characters, and file names must not exceed 260 characters.
                outputFileInfo = Nothing
                esPosibleTrabajarConRutaFichero = False
                outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                     " [" & nombreFicheroRutaCompleta & "]" & Environment.NewLine &
                                     " que contiene el nombre completo del fichero al objeto [IO.FileInfo] correspondiente" & Environment.NewLine &
                                     " Tipo: [PathTooLongException] - El [nombre de fichero] especificado, " &
                                     "supera la longitud máxima definida por el sistema."
            Catch ex As NotSupportedException
                'NotSupportedException
                'The file name contains a colon (:) in the middle of the string.
                outputFileInfo = Nothing
                esPosibleTrabajarConRutaFichero = False
                outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                     " [" & nombreFicheroRutaCompleta & "]" & Environment.NewLine &
                                     " que contiene el nombre completo del fichero al objeto [IO.FileInfo] correspondiente" & Environment.NewLine &
                                     " Tipo: [NotSupportedException] - El [nombre de fichero] contiene dos puntos (:) " &
                                                            "dentro de la cadena."
            Catch ex As Exception
                '------------------------------------------------------------
                ' error inesperado
                '------------------------------------------------------------
                outputFileInfo = Nothing
                esPosibleTrabajarConRutaFichero = False
                outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                     " [" & nombreFicheroRutaCompleta & "]" & Environment.NewLine &
                                     " que contiene el nombre completo del fichero al objeto [IO.FileInfo] correspondiente" & Environment.NewLine &
                                     " Tipo: [" & ex.GetType.ToString() & "] - " & ex.Message
            End Try
        Else
            '---------------------------------------------------------------------------
            '--- enviando a cadena de string sin valor , vacía o nula....
            '---------------------------------------------------------------------------
            If String.IsNullOrWhiteSpace(nombreFicheroRutaCompleta) =
                      trabajarConValorDevueltoPorTryParse_esCorrecto Then
                ' Nothing is thrown for a blank path, even though the message names
                ' ArgumentException. The method returns False with outputFileInfo at Nothing.
                esPosibleTrabajarConRutaFichero = False
                outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena que contiene" &
                                    Environment.NewLine & " el nombre completo del fichero al objeto [IO.FileInfo] correspondiente" &
                                Environment.NewLine & " Tipo: [ArgumentException] - El valor del [nombre de fichero] es:." & Environment.NewLine &
                                " [Nothing], [Empty], o [es toda espacios en blanco]."

            End If
        End If

        Return esPosibleTrabajarConRutaFichero

    End Function

    ''' <summary>
    '''   Proceso:
    '''   Devuelve un cadena amigable con un resumen de los atributos relevantes
    '''   del objeto [IO.FileInfo]
    ''' </summary>
    ''' <param name="objFileInfo">Fichero, del que se desea extraer informacion </param>
    ''' <returns>La infomación en formato Texto, con un conjunto de propiedades interesantes
    ''' Si el valor de [objFileInfo] es [Nothing], se devuelve un entexto que lo indica</returns>
    ''' <remarks></remarks>
    Public Shared Function GenerarInformeFile(ByVal objFileInfo As System.IO.FileInfo) As String
        ' The current culture drives both the number and the date formatting below, so separators
        ' follow the user's regional settings.
        Dim OpCulture As IFormatProvider = Globalization.CultureInfo.CurrentCulture

        Using sw As New StringWriter(OpCulture)

            ' A Nothing argument still produces a report, made of a single warning line, rather
            ' than an exception.
            If objFileInfo Is Nothing Then
                sw.WriteLine("¡¡¡PROBLEMA !!! Valor del Objeto [IO.FileInfo]  es Nothing")
            Else

                sw.WriteLine("Tipo .....: {0} ", "Fichero")
                sw.WriteLine("Nombre ...: {0}", objFileInfo.FullName)

                ' completamos con lineas mas los datos de utilidad
                Dim tamano As Long = If(objFileInfo.Exists, objFileInfo.Length, 0L)
                ' 1048576 is 1024 × 1024, so the first figure is in mebibytes rounded to two
                ' places. For example, 3,145,728 bytes shows as 3.00 Mb and [3,145,728 Bytes]
                ' under en-US. A missing file, whose Length would throw, shows 0 bytes.
                sw.WriteLine(String.Format(OpCulture, "Tamaño ...: {0} Mb  [{1} Bytes] ",
                                           Math.Round(tamano / 1048576, 2).ToString("N", OpCulture),
                                                      tamano.ToString("N0", OpCulture)))

                ' separador / titulo
                sw.WriteLine(" ---Fechas interesantes ---- ")

                ' Datos interesantes de Marcas de tiempo
                ' con formato
                ' http://www.dotnet-heaven.com/article/format-numbers-and-dates-according-to-local-culture-in-c%23

                sw.WriteLine("Creación:        {0,20}  ",
                            objFileInfo.CreationTimeUtc.ToString("u", OpCulture))
                ' The "u" pattern always yields 20 characters, which matches the {0,20} width, so
                ' the three dates line up. It does not convert the value, so the UTC times are
                ' read to keep its trailing Z true.
                sw.WriteLine("Último acceso:   {0,20}  ",
                            objFileInfo.LastAccessTimeUtc.ToString("u", OpCulture))
                sw.WriteLine("Última escritura {0,20}  ",
                  objFileInfo.LastWriteTimeUtc.ToString("u", OpCulture))
            End If

            sw.Flush()

            Return sw.ToString()

        End Using
    End Function

#End Region

End Class
End Namespace
