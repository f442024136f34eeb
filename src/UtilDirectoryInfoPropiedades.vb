Imports System.Globalization
Imports System.IO

''' <summary>
''' @brief Clase que lee y obtine datos de un objeto <see cref="DirectoryInfo"/>
''' </summary>
Friend Class UtilDirectoryInfoPropiedades
    Implements IDisposable

    ''' <summary>
    ''' @brief Campo backing para la propiedad <see cref="DirectorioExaminado"/>.
    ''' Mantiene el directorio que estamos examinando.
    ''' </summary>
    Private _directorioExaminado As DirectoryInfo = Nothing

    ''' <summary>
    ''' @brief Construye un nuevo object <see cref="UtilDirectoryInfoPropiedades"/>
    ''' </summary>
    ''' <param name="objFileSystemInfo">Object de tipo <see cref="FileSystemInfo"/> que apunta a un Directorio.</param>
    Public Sub New(objFileSystemInfo As FileSystemInfo)
        ' A FileInfo, or any failure while loading, reaches the caller, as in the other
        ' constructor, so no half-filled object is returned.
        Try
            Dim objDir = DirectCast(objFileSystemInfo, DirectoryInfo)
            AuxiliarConstructores(objDir)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' @brief Construye un nuevo object <see cref="UtilDirectoryInfoPropiedades"/>
    ''' </summary>
    ''' <param name="objDirectorio">Object de tipo <see cref="DirectoryInfo"/> que apunta a un Directorio.</param>
    Public Sub New(objDirectorio As DirectoryInfo)
        ' Errors from GetDirectories/GetFiles (missing folder, access denied, Nothing argument)
        ' reach the caller.
        AuxiliarConstructores(objDirectorio)
    End Sub

    ''' <summary>
    ''' The whole tree is read eagerly here. Every property afterwards reports that snapshot and
    ''' never rereads the disk.
    ''' </summary>
    Private Sub AuxiliarConstructores(objDirectorio As DirectoryInfo)
        ' ---  RECOGER EL OBJETO
        _directorioExaminado = objDirectorio

        ' ---  CARGAR DATOS
        DirectoriosCarga(objDirectorio)
        ' The tree is walked a second time, separately from the directory walk.
        FicherosCarga(objDirectorio)
    End Sub

    ''' <summary>
    ''' @brief Directorio que estamos examinando.
    ''' </summary>
    ''' <value>Apunta o es un objeto de tipo <see cref="DirectoryInfo"/></value>
    ''' <returns>Puntero al directorio examinado o Null si no hay objeto válido.</returns>
    ''' <remarks>Guarda el directorio que se ha examinado.</remarks>
    Public ReadOnly Property DirectorioExaminado As DirectoryInfo
        Get
            Return _directorioExaminado
        End Get
    End Property


    ''' <summary>
    ''' Mantiene los subdirectorios que cuelgan del directorio.
    ''' </summary>
    ''' <remarks>Mantiene los esubdirectorios que cuelgan, null o un Queue de Punteros</remarks>
    Protected _queueDirectoryInfo As Queue(Of DirectoryInfo)

    ''' <summary>
    ''' @brief Devuelve la lista de los subdirectorios que "Cuelgan" de un directorio.
    ''' </summary>
    ''' <value>Puntero de direcotrio, vector, o null.</value>
    ''' <returns>Puntero de directorio, vector, o null.</returns>
    ''' <remarks>Devuelve un puntero a la lista de los subdirectorios que tiene el directorio</remarks>
    Public ReadOnly Property DirectoriosQueue() As Queue(Of DirectoryInfo)
        Get
            Return _queueDirectoryInfo
        End Get
    End Property

    ''' <summary>
    ''' @brief Permite cargar todos los subdirectorios que cuelgan del directorio pasado como parámetro.
    ''' </summary>
    ''' <param name="objDirectorio">Objeto de tipo <see cref="DirectoryInfo"/></param>
    Private Sub DirectoriosCarga(objDirectorio As DirectoryInfo)
        ' ---  CREAR LA LISTA NUEVA
        _queueDirectoryInfo = New Queue(Of DirectoryInfo)
        ' The order is post-order and the examined directory goes last. For R containing A
        ' containing A1, the queue is A1, A, R.
        DirectoriosCarga(objDirectorio, _queueDirectoryInfo)
        ' --- AÑADIMOS EL PROPIO DIRECTORIO
        _queueDirectoryInfo.Enqueue(objDirectorio)
    End Sub

    ''' <summary>
    ''' @brief Permite añadir los subdirectorios que cuelgan del directorio pasado como parámetro.
    ''' </summary>
    ''' <param name="objDirectorio">Objeto de tipo <see cref="DirectoryInfo"/></param>
    ''' <param name="listaDirectorios">Lista a la que se añaden las entradas.</param>
    Private Sub DirectoriosCarga(objDirectorio As DirectoryInfo, ByRef listaDirectorios As Queue(Of DirectoryInfo))
        Dim itemDirInfo As DirectoryInfo
        ' The recursion depth equals the folder nesting depth.
        For Each itemDirInfo In objDirectorio.GetDirectories
            ' --- LLAMADA RECURSIVA
            DirectoriosCarga(itemDirInfo, listaDirectorios)

            ' --- AÑADIMOS A LA LISTA.
            listaDirectorios.Enqueue(itemDirInfo)
        Next
    End Sub

    ''' <summary>
    ''' @brief Devuelve el número de subdirectorios que cuelgann del directorio.
    ''' </summary>
    ''' <returns>Entero con el valor del número de subdirectorios que contiene el directorio.</returns>
    ''' <remarks>Devulever 0 o un entero lamayor que 0</remarks>
    Public ReadOnly Property DirectoriosCount() As Integer
        Get
            ' Nothing only after a failed construction or after Dispose.
            If _queueDirectoryInfo Is Nothing Then
                Return 0
            End If
            ' This count includes the examined directory itself, so a folder without
            ' subfolders gives 1.
            Return _queueDirectoryInfo.Count
        End Get
    End Property

    ''' <summary>
    ''' @brief Devuelve la lista de subdirectorios del directorio en formato <see cref="String"/>
    ''' </summary>
    ''' <returns>Objeto de tipo <see cref="String"/> con la generación.</returns>
    ''' <remarks>Devulever Un objeto de tipo <see cref="String"/>. o Vacio.</remarks>
    Public Function DirectoriosQueueToString() As String
        Using sw As New StringWriter(CultureInfo.CurrentCulture)
            ' After Dispose _queueDirectoryInfo is Nothing, and the list is empty, as for files.
            If _queueDirectoryInfo Is Nothing Then
                Return String.Empty
            End If
            For Each itemDirInfo As DirectoryInfo In _queueDirectoryInfo
                sw.WriteLine(itemDirInfo.FullName)
            Next
            sw.Flush()
            Return sw.ToString
        End Using
    End Function

    ''' <summary>
    ''' Devuelve el path del disco sobre el que está el directorio.
    ''' </summary>
    ''' <returns>Un objeto del tipo <see cref="DirectoryInfo"/> con la información del disco.</returns>
    Public Function DirectorioRoot() As DirectoryInfo
        If DirectorioExaminado Is Nothing Then
            Return Nothing
        End If
        Return DirectorioExaminado.Root
    End Function


    ''' <summary>
    ''' @brief Mantiene los ficheros del directorio.
    ''' </summary>
    ''' <remarks>Mantiene los ficheros del directorio y de sus subdirectorios, null o un Queue de Punteros</remarks>
    Protected _queueFileInfo As Queue(Of FileInfo)

    ''' <summary>
    ''' @brief Devuelve la lista de ficheros del directorio.
    ''' </summary>
    ''' <value>Puntero de direcotrio, vector, o null.</value>
    ''' <returns>Puntero de directorio, vector, o null.</returns>
    ''' <remarks>Devuelve un puntero a la lista de los ficheros que tiene el directorio</remarks>
    Public ReadOnly Property FicherosQueue As Queue(Of FileInfo)
        Get
            Return _queueFileInfo
        End Get
    End Property

    ''' <summary>
    ''' @brief Permite cargar todos los ficheros del directorio pasado como parámetro y de sus subdirectorios.
    ''' </summary>
    ''' <param name="objDirectorio">Objeto de tipo <see cref="DirectoryInfo"/></param>
    Private Sub FicherosCarga(objDirectorio As DirectoryInfo)
        ' ---  CREAR LA LISTA NUEVA
        _queueFileInfo = New Queue(Of FileInfo)

        ' Files from subdirectories are queued first. The examined directory's own files come
        ' last.
        FicherosCarga(objDirectorio, _queueFileInfo)

        Dim itemFileInfo As FileInfo
        For Each itemFileInfo In objDirectorio.GetFiles
            _queueFileInfo.Enqueue(itemFileInfo)
        Next
    End Sub

    ''' <summary>
    ''' @brief Realiza un llamada recursiva a todos los subdirectorios que cuelgan.
    ''' </summary>
    ''' <param name="objDirectorio">Referencia al directorio que estamos "tratando".</param>
    ''' <param name="listaFicheros">Lista de tipo <see cref="Queue"/></param>
    Private Sub FicherosCarga(objDirectorio As DirectoryInfo, ByRef listaFicheros As Queue(Of FileInfo))
        Dim itemDirInfo As DirectoryInfo
        For Each itemDirInfo In objDirectorio.GetDirectories
            ' --- LLAMADA RECURSIVA
            FicherosCarga(itemDirInfo, listaFicheros)

            ' --- AÑADIMOS LOS INDIVIDUALES DE CADA UNO.
            Dim itemFileInfo As FileInfo
            ' Each subdirectory's files are added after those of all its descendants.
            For Each itemFileInfo In itemDirInfo.GetFiles
                listaFicheros.Enqueue(itemFileInfo)
            Next
        Next
    End Sub

    ''' <summary>
    ''' @brief Devuelve el número de ficheros que contiene el directorio.
    ''' </summary>
    ''' <returns>Entero con el valor del número de ficheros que contiene el directorio.</returns>
    ''' <remarks>Devulever 0 o un entero lamayor que 0</remarks>
    Public ReadOnly Property FicherosCount As Integer
        Get
            If _queueFileInfo Is Nothing Then
                Return 0
            End If
            Return _queueFileInfo.Count
        End Get
    End Property

    ''' <summary>
    ''' @brief Devuelve el tamaño en Bytes del directorio.
    ''' </summary>
    ''' <returns>Un entero de 64 bits con la suma de todos los tamaños que contiene el directorio.</returns>
    ''' <remarks>Necesita que se haya "cargado" los ficheros del mismo</remarks>
    Public ReadOnly Property FicherosLength() As Long
        Get
            If _queueFileInfo Is Nothing Then
                Return 0
            End If
            Dim vrLongitudTotal As Long = 0
            For Each itemFileInfo As FileInfo In _queueFileInfo
                ' Sums the lengths captured when the files were listed. Files changed since
                ' then are not reflected.
                vrLongitudTotal += itemFileInfo.Length
            Next
            Return vrLongitudTotal
        End Get
    End Property

    ''' <summary>
    ''' @brief Devuelve la lista de ficheros del directorio en formato <see cref="String"/>
    ''' </summary>
    ''' <returns>Objeto de tipo <see cref="String"/> con la generación.</returns>
    ''' <remarks>Devulever Un objeto de tipo <see cref="String"/>. o Vacio.</remarks>
    Public Function FicherosQueueToString() As String
        If _queueFileInfo Is Nothing Then
            Return String.Empty
        End If
        Using sw As New StringWriter(CultureInfo.CurrentCulture)
            For Each itemFileInfo As FileInfo In _queueFileInfo
                sw.WriteLine(itemFileInfo.FullName)
            Next
            sw.Flush()
            Return sw.ToString
        End Using
    End Function

    ''' <summary>
    ''' Devuelve un informe en formato <see cref="String"/> sobre las propiedades del directorio.
    ''' </summary>
    ''' <returns>Un objeto de tipo <see cref="String"/> con el resultado.</returns>
    Public Function GenerarInformeDirectory() As String
        Dim OpCulture As IFormatProvider = CultureInfo.CurrentCulture
        Using sw As New StringWriter(OpCulture)

            sw.WriteLine(String.Format(OpCulture, "Tipo .....: {0} ", "Directorio"))
            ' Requires a loaded object. After Dispose _directorioExaminado is Nothing.
            sw.WriteLine(String.Format(OpCulture, "Disco ....: {0} ", _directorioExaminado.Root))
            sw.WriteLine(String.Format(OpCulture, "Ubicacion : {0} ", DirectorioExaminado.FullName))

            ' ---  MB QUE OCUPA EN BYTES
            Dim FicherosTamaño As Long = FicherosLength
            ' Example: 1,572,864 bytes / 1,048,576 = 1.5, shown as "1.50 Mb [1,572,864 Bytes]"
            ' with en-US separators.
            sw.WriteLine(String.Format(OpCulture, "Tamaño ...: {0} Mb  [{1} Bytes] ", Math.Round(FicherosTamaño / (1024.0R * 1024), 2).ToString("N", OpCulture), FicherosTamaño.ToString("N0", OpCulture)))
            ' The folder figure includes the examined directory itself.
            sw.WriteLine(String.Format(OpCulture, "Contiene .: {0} Archivos y  {1} Carpetas ", FicherosCount.ToString("N0", OpCulture), DirectoriosCount.ToString("N0", OpCulture)))

            sw.WriteLine(" ---Fechas interesantes ---- ")
            ' "u" gives the culture-independent pattern yyyy-MM-dd HH:mm:ssZ, exactly 20
            ' characters, so {0,20} adds no padding. The Z marks UTC, so the UTC times are read.
            sw.WriteLine("Creación:        {0,20}  ", _directorioExaminado.CreationTimeUtc.ToString("u", OpCulture))
            sw.WriteLine("Último acceso:   {0,20}  ", _directorioExaminado.LastAccessTimeUtc.ToString("u", OpCulture))
            sw.WriteLine("Última escritura {0,20}  ", _directorioExaminado.LastWriteTimeUtc.ToString("u", OpCulture))

            sw.Flush()
            Return sw.ToString
        End Using
    End Function

#Region " *********  IDisposable  *********"
    '  ---  Bloque apra poder liberar los recursos de windows

    ''' <summary>
    ''' Evento que indica que el objeto se ha liberado
    ''' </summary>
    Public Event Disposed As EventHandler(Of EventArgs)

    ''' <summary>
    ''' genera el evento de que estamos detectado que el objeto se ha liberado.
    ''' </summary>
    Protected Sub OnDisposed()
        ' Handlers run synchronously on the thread that calls Dispose.
        RaiseEvent Disposed(Me, New EventArgs())
    End Sub

    ''' <summary>
    ''' Nos permite fijar que el objeto se ha liberado.
    ''' </summary>
    Private _disposedValue As Boolean        ' To detect redundant calls   

    ''' <summary>
    ''' Indica el estaod de liberación del objeto.
    ''' </summary>
    Public ReadOnly Property IsDisposed() As Boolean
        Get
            Return Me._disposedValue
        End Get
    End Property

    ''' <summary>
    ''' IDisposable
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only references are dropped here, and the Disposed event is raised just on the first
        ' call.
        If Not Me._disposedValue Then
            If disposing Then
            End If
            _directorioExaminado = Nothing
            _queueDirectoryInfo = Nothing
            _queueFileInfo = Nothing


            OnDisposed()
        End If
        Me._disposedValue = True
    End Sub


    ''' <summary>
    ''' IDisposable
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
