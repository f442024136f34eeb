' Turns drive letters, paths and file system objects into DriveInfo objects, checks whether a
' drive is among those the machine reports, and builds text reports of drive details and a
' time-based volume label. Every three-argument TryParse for a FileSystemInfo, FileInfo or
' DirectoryInfo reduces its argument to FullName and hands it to the string TryParse. That parser
' keeps only the first three characters and accepts forms like "C", "C:" or "C:\". Existe parses
' the same way and then looks the resulting Name up in DriveInfo.GetDrives. The report functions
' call Existe before reading any drive properties. No state is kept between calls.
Imports System.IO
Imports System.Globalization

Namespace Util.IO

    Public NotInheritable Class UtilDriveInfoHelper
        ''' <summary>
        ''' Only Shared members exist, and the private constructor stops instances from being
        ''' created.
        ''' </summary>
        Private Sub New()
            MyBase.New()
        End Sub

#Region " ····· Parse ····· "


        ''' <summary>
        ''' Obtiene el objeto [System.IO.DriveInfo] de la unidad a partir de una cadena con 
        ''' la letra de la unidad, el separador del nombre del volumen (:), y el separador de un directorio (\)
        ''' </summary>
        ''' <param name="ruta">
        ''' Contiene la letra de una unidad, a ser posible en mayúscula. 
        ''' Pero también se admite en minúscula.
        ''' Por ejemplo: a, A, b, B, ..., z, Z
        ''' </param>
        ''' <param name="outputDriveInfo">
        ''' Objeto de salida con el valor de la unidad en formato [System.IO.DriveInfo] 
        ''' how like C:\ <c>(objeto de saldia DriveInfo contine C:\ en su propiedad:[Name])</c>
        ''' a:\, A:\, B:\, ... , Z:\ <c>(objeto de saldia DriveInfo contine letra,:\ en su propiedad:[Name])</c>
        ''' </param>
        ''' <returns>
        ''' Nos devuelve un valor <c>lógico</c> que nos define, si la obtencion de la cadena que contine 
        ''' letra de la unidad, el separador del nombre del volumen (:), y el separador de un directorio (\)
        ''' ha sido realizada correctamente.
        ''' </returns>
        Public Shared Function TryParse(ruta As String,
                                        ByRef outputDriveInfo As DriveInfo) As Boolean
            ' The status text is built and dropped; use the three-argument form to learn why
            ' parsing failed.
            Dim statusMessage As String = String.Empty

            Return TryParse(ruta, outputDriveInfo, statusMessage)
        End Function

        ''' <summary>
        ''' A FileInfo or DirectoryInfo argument binds to its own more specific overload, so this
        ''' one only receives other FileSystemInfo values or a variable typed as the base class.
        ''' </summary>
        Public Shared Function TryParse(ficheroOCarpeta As System.IO.FileSystemInfo,
                                        ByRef outputDriveInfo As DriveInfo) As Boolean
            Dim statusMessage As String = String.Empty

            Return TryParse(ficheroOCarpeta, outputDriveInfo, statusMessage)
        End Function

        ''' <summary>
        ''' A Nothing argument gives False with a message, and outputDriveInfo is not assigned in
        ''' that branch, so it keeps whatever the caller passed in. Otherwise FullName is parsed, so
        ''' "C:\datos\a.txt" gives the drive "C:\".
        ''' </summary>
        Public Shared Function TryParse(ficheroOCarpeta As System.IO.FileSystemInfo,
                                        ByRef outputDriveInfo As DriveInfo,
                                        ByRef outputMensajeError As String) As Boolean
            Dim resultado As Boolean

            If ficheroOCarpeta Is Nothing Then
                resultado = False
                outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                     " que contiene la ruta al objeto [System.IO.DriveInfo] correspondiente" & Environment.NewLine &
                                     " Tipo: [ArgumentException] - El valor de la ruta (path) es:." & Environment.NewLine &
                                     " [Nothing], [Empty], o [es toda espacios en blanco]."
            Else
                resultado = TryParse(ficheroOCarpeta.FullName, outputDriveInfo, outputMensajeError)
            End If

            Return resultado
        End Function


        Public Shared Function TryParse(ficheroOCarpeta As System.IO.FileInfo,
                                        ByRef outputDriveInfo As DriveInfo) As Boolean
            Dim statusMessage As String = String.Empty

            Return TryParse(ficheroOCarpeta, outputDriveInfo, statusMessage)
        End Function

        ''' <summary>
        ''' Follows the same rules as the FileSystemInfo form; only the wording of the Nothing
        ''' message differs.
        ''' </summary>
        Public Shared Function TryParse(ficheroOCarpeta As System.IO.FileInfo,
                                        ByRef outputDriveInfo As DriveInfo,
                                        ByRef outputMensajeError As String) As Boolean
            Dim resultado As Boolean

            If ficheroOCarpeta Is Nothing Then
                resultado = False
                outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                     " que contiene la ruta al objeto [IO.FileInfo] correspondiente" & Environment.NewLine &
                                     " Tipo: [ArgumentException] - El valor de la ruta (path) es:." & Environment.NewLine &
                                     " [Nothing], [Empty], o [es toda espacios en blanco]."
            Else
                resultado = TryParse(ficheroOCarpeta.FullName, outputDriveInfo, outputMensajeError)
            End If

            Return resultado
        End Function


        Public Shared Function TryParse(ficheroOCarpeta As System.IO.DirectoryInfo,
                                        ByRef outputDriveInfo As DriveInfo) As Boolean
            Dim statusMessage As String = String.Empty

            Return TryParse(ficheroOCarpeta, outputDriveInfo, statusMessage)
        End Function

        ''' <summary>
        ''' Follows the same rules as the FileSystemInfo form: a DirectoryInfo for "D:\" or for
        ''' "D:\datos" both give the drive "D:\".
        ''' </summary>
        Public Shared Function TryParse(ficheroOCarpeta As System.IO.DirectoryInfo,
                                        ByRef outputDriveInfo As DriveInfo,
                                        ByRef outputMensajeError As String) As Boolean
            Dim resultado As Boolean

            If ficheroOCarpeta Is Nothing Then
                resultado = False
                outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                     " que contiene la ruta al objeto [IO.FileInfo] correspondiente" & Environment.NewLine &
                                     " Tipo: [ArgumentException] - El valor de la ruta (path) es:." & Environment.NewLine &
                                     " [Nothing], [Empty], o [es toda espacios en blanco]."
            Else
                resultado = TryParse(ficheroOCarpeta.FullName, outputDriveInfo, outputMensajeError)
            End If

            Return resultado
        End Function


        ''' <summary>
        ''' Main parser. It upper-cases ruta, keeps at most three characters and accepts a letter, a
        ''' letter plus the volume separator, or letter, separator and directory separator, always
        ''' producing a Name like "C:\". It returns True only when the format passes and the
        ''' DriveInfo constructor accepts the string. The constructor does not require the drive to
        ''' exist, so "Q:\" parses on a machine without a Q drive; Existe checks presence.
        ''' </summary>
        Public Shared Function TryParse(ruta As String,
                                        ByRef outputDriveInfo As DriveInfo,
                                        ByRef outputMensajeError As String) As Boolean
            Const isTRUE As Boolean = True
            Dim resultado As Boolean
            ' The flag starts True so that only the branches that reject the format need to change
            ' it.
            Dim salidaEsCorrectaLetraUnidad As Boolean = isTRUE
            Dim salidaProcessCorrect As Boolean

            outputDriveInfo = Nothing
            outputMensajeError = String.Empty
            Dim rutaDriveCadena As String = String.Empty

            ' Uppercasing before the checks makes "c:\" and "C:\" produce the same Name. The
            ' invariant culture keeps "i" as "I" in every culture; Nothing counts as empty.
            rutaDriveCadena = If(ruta, String.Empty).Trim.ToUpper(CultureInfo.InvariantCulture)

            If String.IsNullOrWhiteSpace(rutaDriveCadena) = isTRUE Then
                resultado = False
                outputMensajeError = " ¡¡¡¡ ERROR !!! --> En el proceso de conversión de la cadena " & Environment.NewLine &
                                     " que contiene la ruta al objeto [System.IO.DriveInfo] correspondiente" & Environment.NewLine &
                                     " Tipo: [ArgumentException] - El valor de la ruta (path) es:." & Environment.NewLine &
                                     " [Nothing], [Empty], o [es toda espacios en blanco]."
            Else
                ' Anything after the third character is ignored, which is how full paths reduce to
                ' their drive: "C:\DATOS\A.TXT" becomes "C:\". A UNC path such as "\\SERVIDOR\X"
                ' becomes "\\S" and fails the letter check.
                If rutaDriveCadena.Length > 3 Then
                    rutaDriveCadena = rutaDriveCadena.Substring(0, 3)
                End If

                Select Case rutaDriveCadena.Length
                    Case 0
                        salidaEsCorrectaLetraUnidad = False
                        outputMensajeError = "La letra de la unidad no puede ser una cadenas vacia (Empry)"

                    ' A single character such as "c", already upper-cased to "C", is extended to
                    ' "C:\". Char.IsLetter also accepts letters outside a to z; if the constructor
                    ' below rejects one, its Catch turns that into False.
                    Case 1
                        If Char.IsLetter(rutaDriveCadena(0)) = False Then
                            salidaEsCorrectaLetraUnidad = False
                            outputMensajeError = "La primera letra de la unidad no es una letra mayúscula o minúscula de la 'a' a la 'z'"
                        Else
                            rutaDriveCadena = rutaDriveCadena.ToUpper & Path.VolumeSeparatorChar & Path.DirectorySeparatorChar
                        End If

                    ' Two characters must be a letter followed by the volume separator, so "C:"
                    ' becomes "C:\" while "CD" fails. The message quotes the caller's original
                    ' ruta, not the trimmed copy.
                    Case 2
                        If Char.IsLetter(rutaDriveCadena(0)) = True AndAlso
                                                             rutaDriveCadena(1) = Path.VolumeSeparatorChar Then
                            rutaDriveCadena = rutaDriveCadena & Path.DirectorySeparatorChar
                        Else
                            salidaEsCorrectaLetraUnidad = False
                            outputMensajeError = String.Format(CultureInfo.CurrentCulture,
                                                               "La cadena [{0}], no tiene el fomato correcto de una unidad de disco (ejemplo [C:\])",
                                                               ruta)
                        End If

                    ' Three characters pass only as letter, volume separator and directory
                    ' separator. The flag is cleared first and set again only on the full match,
                    ' so "C:D" fails.
                    Case 3
                        salidaEsCorrectaLetraUnidad = False

                        If Char.IsLetter(rutaDriveCadena(0)) = True Then
                            If rutaDriveCadena(1) = Path.VolumeSeparatorChar Then
                                If rutaDriveCadena(2) = Path.DirectorySeparatorChar Then
                                    salidaEsCorrectaLetraUnidad = True
                                End If
                            End If
                        End If

                        If salidaEsCorrectaLetraUnidad = False Then
                            salidaEsCorrectaLetraUnidad = False
                            outputMensajeError = String.Format(CultureInfo.CurrentCulture,
                                                               "La cadena [{0}], no tiene el fomato correcto de una unidad de disco (ejemplo [C:\])",
                                                               ruta)
                        End If

                    Case Else
                        salidaEsCorrectaLetraUnidad = False
                        outputMensajeError = String.Format(CultureInfo.CurrentCulture,
                                                "La cadena [{0}], no tiene el fomato correcto de una unidad de disco (ejemplo [C:\])",
                                                ruta)
                End Select


                ' The constructor runs only after the format check has passed. Any exception it
                ' throws makes the result False but leaves outputMensajeError empty, so False with
                ' an empty message means the constructor refused the name.
                If salidaEsCorrectaLetraUnidad = True Then
                    Try
                        outputDriveInfo = New DriveInfo(rutaDriveCadena)
                        salidaProcessCorrect = True
                    Catch ex As Exception
                        salidaProcessCorrect = False
                    End Try
                End If


                ' salidaProcessCorrect defaults to False, so a format rejected above also returns
                ' False without entering the Try.
                resultado = salidaProcessCorrect
            End If

            Return resultado
        End Function

#End Region

#Region " ····· Existe ···· "

        ''' <summary>
        ''' Returns True only when ruta parses and a drive with the same Name appears in
        ''' DriveInfo.GetDrives. Both names are upper-cased before comparing, so "c:\" and "C:\"
        ''' match. The drive list is read on every call, so drives mounted or removed since the last
        ''' call are seen.
        ''' </summary>
        Public Shared Function Existe(ByVal ruta As String) As Boolean
            Dim resultado As Boolean
            Dim driveOK As Boolean

            Dim listaDiscos As System.IO.DriveInfo() = System.IO.DriveInfo.GetDrives()
            Dim unidad As System.IO.DriveInfo = Nothing
            Dim unidadBuscar As System.IO.DriveInfo = Nothing
            driveOK = TryParse(ruta, unidadBuscar)

            If driveOK = True Then
                resultado = False

                ' The loop stops at the first match; if no drive matches, resultado keeps the
                ' False set just before the loop.
                For Each unidad In listaDiscos
                    If unidad.Name.ToString(CultureInfo.CurrentCulture).ToUpper(CultureInfo.CurrentCulture) _
                        = unidadBuscar.Name.ToString(CultureInfo.CurrentCulture).ToUpper(CultureInfo.CurrentCulture) Then

                        resultado = True
                        Exit For
                    End If
                Next

            Else
                resultado = False
            End If

            Return resultado
        End Function

        ''' <summary>
        ''' The DriveInfo overload compares by Name, for example "C:\"; Nothing gives False.
        ''' </summary>
        Public Shared Function Existe(ByVal ficheroOCarpeta As System.IO.DriveInfo) As Boolean
            If ficheroOCarpeta Is Nothing Then
                Return False
            Else
                Return Existe(ficheroOCarpeta.Name)
            End If
        End Function

        ''' <summary>
        ''' This overload and those below pass FullName, which the parser cuts down to the drive.
        ''' Any path on a present drive returns True even when that file or folder does not exist.
        ''' </summary>
        Public Shared Function Existe(ByVal ficheroOCarpeta As System.IO.FileInfo) As Boolean
            If ficheroOCarpeta Is Nothing Then
                Return False
            Else
                Return Existe(ficheroOCarpeta.FullName)
            End If
        End Function

        Public Shared Function Existe(ByVal ficheroOCarpeta As System.IO.DirectoryInfo) As Boolean
            If ficheroOCarpeta Is Nothing Then
                Return False
            Else
                Return Existe(ficheroOCarpeta.FullName)
            End If
        End Function

        ''' <summary>
        ''' The FileSystemInfo overload follows the same rule; FileInfo and DirectoryInfo arguments
        ''' bind to the more specific overloads above.
        ''' </summary>
        Public Shared Function Existe(ByVal ficheroOCarpeta As System.IO.FileSystemInfo) As Boolean
            If ficheroOCarpeta Is Nothing Then
                Return False
            Else
                Return Existe(ficheroOCarpeta.FullName)
            End If
        End Function

#End Region

#Region " ····· Obtencion etiqueta volumen ····· "

        ''' <summary>
        ''' Builds a label from the current UTC time, so it does not depend on the machine's time
        ''' zone. The layout is two digits for the year minus 2000, three for the day of the year,
        ''' then two each for hour, minute and second, eleven characters while the year offset stays
        ''' below 100. For example, offset 9, day 45 and 8:03:07 give "09045080307". Two calls
        ''' within the same second return the same label.
        ''' </summary>
        Public Shared Function CreateNewVolumenLabel() As String
            Dim dateHoy As Date = Date.UtcNow
            Dim etiquetaVolumen As String

            etiquetaVolumen = String.Format(CultureInfo.CurrentCulture,
                                            "{0,2:00}{1,3:000}{2,2:00}{3,2:00}{4,2:00}", ' 15 022 00 43 09
                                            New Object() _
                                            {
                                            dateHoy.Year - 2000,
                                            dateHoy.DayOfYear,
                                            dateHoy.Hour,
                                            dateHoy.Minute,
                                            dateHoy.Second
                                            })

            Return etiquetaVolumen
        End Function
#End Region

#Region " ····· generar informe ····· "

        ''' <summary>
        ''' Returns a multi-line report for a drive that Existe finds in GetDrives, or a one-line
        ''' not-found text otherwise. Nothing also gets the not-found text, with an empty name
        ''' because the ?. chain yields Nothing.
        ''' </summary>
        Public Shared Function GenerarInformeDisco(ByVal unidad As System.IO.DriveInfo) As String
            Dim driveExistsOK As Boolean = False

            driveExistsOK = Existe(unidad)

            If driveExistsOK = True Then
                Using swWriterText As New StringWriter(CultureInfo.CurrentCulture)

                    With unidad
                        swWriterText.WriteLine(" Drive:              {0}", .Name)
                        swWriterText.WriteLine(" Tipo de Drive:      {0}", .DriveType.ToString)

                        ' VolumeLabel, DriveFormat and the size properties throw IOException when
                        ' the drive is not ready, for example an empty card reader, so they are
                        ' read only behind IsReady.
                        If .IsReady = True Then
                            swWriterText.WriteLine(" Volumen:            [{0}]", .VolumeLabel.ToString.TrimEnd())
                            swWriterText.WriteLine(" Sistema de archivos:{0}", .DriveFormat.ToString(CultureInfo.CurrentCulture))
                            swWriterText.WriteLine(" Capacidad:          {0, 15}", .TotalSize.ToString(CultureInfo.CurrentCulture))
                            ' Used space is TotalSize minus AvailableFreeSpace. AvailableFreeSpace
                            ' honours per-user disk quotas, so space held back by a quota counts
                            ' as used. Each number is right-aligned in a 15-character field.
                            swWriterText.WriteLine(" Espacio utilizado:  {0, 15}", .TotalSize - .AvailableFreeSpace)
                            swWriterText.WriteLine(" Bytes libres:       {0, 15}", .AvailableFreeSpace.ToString(CultureInfo.CurrentCulture))
                        Else
                            swWriterText.WriteLine(" El dispositivo no esta disponible")
                        End If

                    End With

                    swWriterText.Flush()
                    ' The text is taken inside the Using block, before the writer is disposed.
                    Return swWriterText.ToString()
                End Using
            Else
                Return String.Format(CultureInfo.CurrentCulture,
                                    " Unidad [{0}],  no existe en este ordenador [Ref (2)] ",
                                     unidad?.Name.ToString(CultureInfo.CurrentCulture))
            End If
        End Function


        ''' <summary>
        ''' Concatenates the report for every drive GetDrives returns, each followed by a separator
        ''' line. Each GenerarInformeDisco call goes through Existe, which lists the drives again,
        ''' so a drive that disappears between the two listings gets the not-found line.
        ''' </summary>
        Public Shared Function GenerarInformeTodosLosDiscos() As String
            Dim listaDiscos As System.IO.DriveInfo() = System.IO.DriveInfo.GetDrives()

            Using swInfoDrives As New StringWriter(CultureInfo.CurrentCulture)

                ' The Try wraps the whole loop. An exception on one drive skips the remaining
                ' drives, and the text gathered so far is returned followed by a PROBLEMAS block
                ' with the exception message.
                Try
                    For Each unidad In listaDiscos
                        With unidad
                            swInfoDrives.WriteLine(GenerarInformeDisco(unidad))
                            swInfoDrives.WriteLine("----------------------------------- >>")

                            swInfoDrives.Flush()
                        End With
                    Next
                Catch ex As Exception
                    swInfoDrives.WriteLine("----------------------------------- >>")
                    swInfoDrives.WriteLine("PROBLEMAS")
                    swInfoDrives.WriteLine(ex.Message)
                    swInfoDrives.WriteLine("----------------------------------- >>")

                    swInfoDrives.Flush()
                End Try

                swInfoDrives.Flush()

                Return swInfoDrives.ToString()

            End Using
        End Function

        ''' <summary>
        ''' Parses unidad with TryParse and reports on the resulting drive, or returns the status
        ''' text when parsing fails. If the failure came from the DriveInfo constructor, that text
        ''' is empty, so the result is an empty string.
        ''' </summary>
        Public Shared Function GenerarInformeDisco(ByVal unidad As String) As String
            Dim driveOK As Boolean
            Dim driveTryParse As System.IO.DriveInfo = Nothing
            Dim statusMessage As String = String.Empty

            driveOK = TryParse(unidad, driveTryParse, statusMessage)

            ' driveTryParse, not driveOK, decides the branch; TryParse resets it to Nothing on
            ' entry and sets it only on success.
            If driveTryParse Is Nothing Then
                Return statusMessage
            Else
                Return GenerarInformeDisco(driveTryParse)
            End If
        End Function

#End Region

    End Class

End Namespace
