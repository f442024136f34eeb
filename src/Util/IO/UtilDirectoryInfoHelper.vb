' Checks for and creates directories from either a path string or a DirectoryInfo. Each outcome
' comes back as a Boolean plus a Spanish text in a ByRef message argument. Each string overload
' first rejects blank input. It then calls TryParse to turn the path into a DirectoryInfo and
' hands that object to the matching DirectoryInfo overload, so every check against the disk
' happens in one place. TryParse builds the DirectoryInfo from Path.GetDirectoryName, so a path
' without a trailing separator resolves to its parent folder. No state is kept between calls, and
' the class cannot be instantiated.
Imports System.IO

Namespace Util.IO

    Friend NotInheritable Class UtilDirectoryInfoHelper
        ''' <summary>
        ''' The constructor is private and every member is Shared, so callers use the functions
        ''' without creating an instance.
        ''' </summary>
        Private Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passing String.Empty to a ByRef parameter makes VB hand over a temporary, so the status
        ''' text is built and then thrown away.
        ''' </summary>
        Public Shared Function Existe(ByVal ruta As String) As Boolean
            Return Existe(ruta, String.Empty)
        End Function

        ''' <summary>
        ''' Returns True only when the path is non-blank, TryParse succeeds and the resolved
        ''' directory exists. Because TryParse keeps only the directory part, "C:\datos\informes"
        ''' tests "C:\datos", while "C:\datos\informes\" tests "C:\datos\informes". The message is
        ''' reset first so no text from the caller's variable survives.
        ''' </summary>
        Public Shared Function Existe(ByVal ruta As String, ByRef outputMensajeError As String) As Boolean
            Const isTRUE As Boolean = True
            Dim resultado As Boolean = False
            Dim salidaEsCorrecta As Boolean = False

            outputMensajeError = String.Empty

            Dim rutaEnBlanco As Boolean = String.IsNullOrWhiteSpace(ruta)

            If rutaEnBlanco <> isTRUE Then
                Dim di As DirectoryInfo = Nothing

                ' When TryParse fails it has already filled outputMensajeError, so the Else branch
                ' only has to set the result.
                salidaEsCorrecta = TryParse(ruta, di, outputMensajeError)
                If salidaEsCorrecta = True Then
                    ' The DirectoryInfo overload overwrites the message with its own found or
                    ' not-found text.
                    resultado = Existe(di, outputMensajeError)
                Else
                    resultado = False
                End If
            Else
                ' For a blank path nothing is parsed, and the message says the string was Nothing,
                ' empty or only white space.
                If rutaEnBlanco = isTRUE Then
                    resultado = False
                    outputMensajeError = " ¡¡¡¡ PROBLEMA !!!" & Environment.NewLine &
                                        " NO ... El directorio NO EXISTE" & Environment.NewLine &
                                        " La cadena que contiene la ruta del directorio tiene un valor" & Environment.NewLine &
                                        " [Nothing], [Empty], o [es toda espacios en blanco]."
                End If
            End If

            Return resultado
        End Function


        Public Shared Function Existe(ByVal di As DirectoryInfo) As Boolean
            Return Existe(di, String.Empty)
        End Function

        ''' <summary>
        ''' Returns the current Exists state of di. Whenever it returns, it leaves a message
        ''' describing either presence or absence, so an empty message never signals success here.
        ''' </summary>
        Public Shared Function Existe(ByVal di As DirectoryInfo, ByRef outputMensajeError As String) As Boolean
            Const isTRUE As Boolean = True

            outputMensajeError = String.Empty
            If di Is Nothing Then
                outputMensajeError = " ¡¡¡¡ PROBLEMA !!!" & Environment.NewLine &
                                    " NO ... El directorio NO EXISTE" & Environment.NewLine &
                                    " El objeto [IO.DirectoryInfo] tiene un valor [Nothing]."
                Return False
            End If

            ' DirectoryInfo caches its state after the first read. Refresh reloads it so Exists
            ' reflects the disk now, not the moment di was built or last queried.
            di.Refresh()

            ' Both branches write a message, so callers that log the text get something in either
            ' case, and callers that only need the Boolean can ignore it.
            Select Case di.Exists
                Case False
                    outputMensajeError = " NO ... El Directorio NO EXISTE" & Environment.NewLine &
                                         " El directorio [" & di.FullName & "]" & Environment.NewLine &
                                         " NO existe en el disco de este ordenador"

                Case isTRUE
                    outputMensajeError = " SI ... El Directorio SI EXISTE" & Environment.NewLine &
                                         " El directorio [" & di.FullName & "]" & Environment.NewLine &
                                         " SI existe en el disco de este ordenador"

            End Select

            Return di.Exists
        End Function


        ''' <summary>
        ''' Uses the same front end as Existe: blank paths are rejected here and other paths go
        ''' through TryParse to the DirectoryInfo overload. The directory created is the one
        ''' TryParse resolves, so "C:\datos\nuevo" leads to "C:\datos", while "C:\datos\nuevo\"
        ''' leads to "C:\datos\nuevo".
        ''' </summary>
        Public Shared Function CreateSiNoExiste(ByVal ruta As String,
                                                ByRef outputMensajeError As String) As Boolean
            Const isTRUE As Boolean = True
            Dim resultado As Boolean
            Const isFALSE As Boolean = False
            Dim salidaEsCorrecta As Boolean

            outputMensajeError = String.Empty

            Dim rutaEnBlanco As Boolean = String.IsNullOrWhiteSpace(ruta)

            If rutaEnBlanco <> isTRUE Then
                Dim di As DirectoryInfo = Nothing

                ' If TryParse fails, its error text is kept as the output message.
                salidaEsCorrecta = TryParse(ruta, di, outputMensajeError)
                If salidaEsCorrecta = True Then
                    resultado = CreateSiNoExiste(di, outputMensajeError)
                Else
                    resultado = isFALSE
                End If
            Else
                If rutaEnBlanco = isTRUE Then
                    resultado = False
                    outputMensajeError = " ¡¡¡¡ PROBLEMA !!!" & Environment.NewLine &
                                         " NO ... El directorio NO puede crearse" & Environment.NewLine &
                                         " La cadena que contiene la ruta del directorio tiene un valor" & Environment.NewLine &
                                         " [Nothing], [Empty], o [es toda espacios en blanco]."

                End If
            End If

            Return resultado
        End Function


        ''' <summary>
        ''' Returns True only when this call created the directory. A directory that already exists
        ''' gives False with a warning text, so False alone does not mean an error. Read the
        ''' message, or call Existe, to tell the two cases apart.
        ''' </summary>
        Public Shared Function CreateSiNoExiste(di As DirectoryInfo, ByRef outputMensajeError As String) As Boolean
            Const isTRUE As Boolean = True
            Const isFALSE As Boolean = False
            Dim resultado As Boolean

            outputMensajeError = String.Empty
            If di Is Nothing Then
                outputMensajeError = " ¡¡¡¡ PROBLEMA !!!" & Environment.NewLine &
                                     " NO ... El directorio NO puede crearse" & Environment.NewLine &
                                     " El objeto [IO.DirectoryInfo] tiene un valor [Nothing]."
                Return False
            End If

            ' Exists is read without Refresh, so it reflects whatever di has cached. A
            ' DirectoryInfo fresh from TryParse loads its state from disk at this read.
            Dim didExist As Boolean = di.Exists
            Select Case didExist
                Case False
                    Try
                        ' Create also builds any missing parent directories, and it does nothing
                        ' if the directory already exists by the time it runs.
                        di.Create()

                        outputMensajeError = " El directorio [" & di.FullName & "]" & Environment.NewLine &
                                             " se ha creado sin problemas en el disco de este ordenador"

                        resultado = isTRUE
                    Catch exIO As IOException
                        outputMensajeError = " ¡¡¡¡ PROBLEMA !!!!  Directorio [" & di.FullName & "]" & Environment.NewLine &
                                             " El proceso de Creacion del directorio ha fallado" & Environment.NewLine &
                                             " Error:-> " & exIO.Message
                        resultado = isFALSE
                    Catch ex As Exception
                        outputMensajeError = " ¡¡¡¡ PROBLEMA !!!!  Directorio [" & di.FullName & "]" & Environment.NewLine &
                                             " El proceso de Creacion del directorio ha fallado" & Environment.NewLine &
                                             " Error:-> " & ex.Message
                        resultado = isFALSE
                        Throw
                    End Try
                Case isTRUE
                    outputMensajeError = " ¡¡¡ ATENCION !!!! ...  El directorio EXISTE" & Environment.NewLine &
                                         " El directorio [" & di.FullName & "]" & Environment.NewLine &
                                         " Ya existe en el disco de este ordenador" & Environment.NewLine &
                                         " Proceso --> NO ejecutado"

                    resultado = isFALSE

            End Select

            Return resultado
        End Function


        ''' <summary>
        ''' Convenience overload that discards the error text produced by the three-argument form.
        ''' </summary>
        Public Shared Function TryParse(ruta As String,
                                        ByRef outputDirectoryInfo As DirectoryInfo) As Boolean
            Dim statusMessage As String = String.Empty

            Return TryParse(ruta, outputDirectoryInfo, statusMessage)
        End Function

        ''' <summary>
        ''' Turns a path string into a DirectoryInfo without throwing. On success it returns True
        ''' with outputDirectoryInfo set. On any failure it returns False with outputDirectoryInfo
        ''' Nothing and a message naming the exception type. Both outputs are reset on entry, so
        ''' values left in the caller's variables never leak through.
        ''' </summary>
        Public Shared Function TryParse(ruta As String,
                                        ByRef outputDirectoryInfo As DirectoryInfo,
                                        ByRef outputMensajeError As String) As Boolean
            Const isTRUE As Boolean = True
            Const isFALSE As Boolean = False
            Dim resultado As Boolean

            outputDirectoryInfo = Nothing
            outputMensajeError = String.Empty

            Dim rutaEnBlanco As Boolean = String.IsNullOrWhiteSpace(ruta)

            If rutaEnBlanco <> isTRUE Then
                Try
                    Dim cadenaConversionRutaCorrecta As String
                    ' GetDirectoryName drops the last segment: "C:\datos\informes" gives
                    ' "C:\datos", and "C:\datos\informes\" gives "C:\datos\informes". For a root
                    ' such as "C:\" it returns Nothing, and the root itself is taken.
                    cadenaConversionRutaCorrecta = If(Path.GetDirectoryName(ruta), ruta)

                    ' The DirectoryInfo constructor only checks the path; it does not require the
                    ' directory to exist, so True here says nothing about presence on disk.
                    outputDirectoryInfo = New DirectoryInfo(cadenaConversionRutaCorrecta)
                    resultado = isTRUE

                Catch exArgNull As ArgumentNullException
                    outputDirectoryInfo = Nothing
                    resultado = isFALSE
                    outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                         " que contiene la ruta al objeto [IO.DirectoryInfo] correspondiente" & Environment.NewLine &
                                         " Tipo: [ArgumentNullException] - El valor de la ruta (path) es [Nothing]."
                Catch exSecurity As Security.SecurityException
                    outputDirectoryInfo = Nothing
                    resultado = isFALSE
                    outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                         " [" & ruta & "]" & Environment.NewLine &
                                         " que contiene la ruta al objeto [IO.DirectoryInfo] correspondiente" & Environment.NewLine &
                                         " Tipo: [SecurityException] - El llamador no dispone del permiso requerido."
                Catch exArgument As ArgumentException
                    outputDirectoryInfo = Nothing
                    resultado = isFALSE
                    outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                         " [" & ruta & "]" & Environment.NewLine &
                                         " que contiene la ruta al objeto [IO.DirectoryInfo] correspondiente" & Environment.NewLine &
                                         " Tipo: [ArgumentException] - La ruta (path) path contiene caracteres no válidos, como:, <, > o | ."
                Catch exPathTooLong As PathTooLongException
                    outputDirectoryInfo = Nothing
                    resultado = isFALSE
                    outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                         " [" & ruta & "]" & Environment.NewLine &
                                         " que contiene la ruta al objeto [IO.DirectoryInfo] correspondiente" & Environment.NewLine &
                                         " Tipo: [PathTooLongException] - La ruta de acceso especificada, supera la longitud máxima definida por el sistema."
                Catch exGENERAL As Exception
                    outputDirectoryInfo = Nothing
                    resultado = isFALSE
                    outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                         " [" & ruta & "]" & Environment.NewLine &
                                         " que contiene la ruta al objeto [IO.DirectoryInfo] correspondiente" & Environment.NewLine &
                                         " Tipo: [" & exGENERAL.GetType.ToString & "] - " & exGENERAL.Message
                End Try
            Else
                ' For blank input outputDirectoryInfo stays Nothing from the reset at the top.
                If rutaEnBlanco = isTRUE Then
                    resultado = False
                    outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                         " que contiene la ruta al objeto [IO.DirectoryInfo] correspondiente" & Environment.NewLine &
                                         " Tipo: [ArgumentException] - El valor de la ruta (path) es:." & Environment.NewLine &
                                         " [Nothing], [Empty], o [es toda espacios en blanco]."
                End If
            End If

            Return resultado
        End Function

    End Class

End Namespace
