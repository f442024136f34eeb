Imports System.IO
Imports System.Security.Cryptography
Imports System.Globalization

Namespace Util.IO
''' <summary>
''' Clase para saber cuando dos archivos son iguales
''' </summary>
''' <remarks></remarks>
Public Class FileCompare
    Implements IDisposable

    ''' <summary>
    ''' The class holds no disposable fields, so Dispose only records the flag, and repeated calls
    ''' do nothing more.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                'Se podian de liberar recursos gestionados explícitamente
            End If

        End If
        Me.disposedValue = True
    End Sub

#Region " Código generado por Visual Basic para implementar Disposable "

    ' Visual Basic agrega este código a fin de implementar correctemente el patrón Disposable para obtener garantias,
    ' En este código no he necesitada "Finalizar", y he eliminado esta función
    Public Sub Dispose() Implements IDisposable.Dispose
        ' No cambie este Código. Coloque el código limpiador en Dispose(ByVal disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region " Métodos para comparar "

#Region "Para FileInfo"
    ''' <summary>
    ''' Indica si los dos archivos son iguales
    ''' </summary>
    ''' <param name="x">Primer archivo</param>
    ''' <param name="y">Segundo Archivo</param>
    ''' <returns> True si los dos archivos son iguales </returns>
    ''' <remarks>Puede lanzar cualquier excepcion de Access Denied etc</remarks>
    Public Function Equals(ByVal x As FileStream, ByVal y As FileStream) As Boolean

        'Controles de nulos
        If x Is Nothing AndAlso y Is Nothing Then Return True
        ' Exactly one Nothing counts as unequal, while two Nothing count as equal.
        If x Is Nothing Then Return False
        If y Is Nothing Then Return False

        'Si el mismo objeto devolvemos que si son iguales
        If Object.ReferenceEquals(x, y) Then Return True

        'Cuando no se calcula la misma longitud por definición no puede ser el mismo fichero
        Try
            ' Different lengths give an answer without reading any content. Two lengths of zero
            ' are equal without hashing (see CalcularValorEqualsUsandoHash).
            If x.Length <> y.Length Then Return False

            Return CalcularValorEqualsUsandoHash(x, y)

        Catch ex As Exception
            ' No podemos calcular su hash, posiblemente se halla  cerrado el raton por el otro
            ' proceso y  debido a  esto no se puede acceder al archivo
            ' tenemos que elevar la excepcion
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Miramos en dos stream los datos si son iguales no usamos un 
    ''' biffer si no un hasch par reducir el uso de la memoria
    ''' el sistema de hash usado es el sha-1
    ''' </summary>
    ''' <param name="x">Primer stream</param>
    ''' <param name="y">Segundo stream</param>
    ''' <returns>True si los hash de los dos stream son iguales</returns>
    ''' <remarks></remarks>
    Protected Friend Function CalcularValorEqualsUsandoHash(ByVal x As FileStream, ByVal y As FileStream) As Boolean
        '
        'vamos a usar dos cirtografías compartidas
        'por  lo que hacemos el proceso en dos hilos
        '
        Dim hash1 As String = String.Empty
        ' Each task gets its own SHA1Managed, because a HashAlgorithm instance is not thread-safe.
        ' The two streams are distinct objects here, since ReferenceEquals returned earlier, so
        ' the tasks never share a stream position.
        Dim hash2 As String = String.Empty

        ' Two empty files are equal; CalculateHashFromStream refuses an empty stream.
        If x.Length = 0 AndAlso y.Length = 0 Then Return True

        Dim task1 As New Task(Sub() hash1 = CalculateHashFromStream(x, New SHA1Managed()))
        Dim task2 As New Task(Sub() hash2 = CalculateHashFromStream(y, New SHA1Managed()))

        task1.Start()
        task2.Start()

        ' Wait rethrows a failure inside a task wrapped in AggregateException, so callers see that
        ' type rather than the original exception.
        task1.Wait()
        task2.Wait()

        ' String.Equals compares ordinally. Both strings are uppercase hex, 40 characters long for
        ' a SHA-1 digest.
        Return String.Equals(hash1, hash2)

    End Function


    Protected Function CalculateHashFromStream(ByRef fs As FileStream, ByRef algoritmoCriptografico As HashAlgorithm) As String

        'Miramos si los parámetros
        If fs Is Nothing Then Throw New ArgumentNullException("fs", "El objeto 'FileStream' no puede tener un valor Nothing")

        ' Zero-length streams are refused before anything is read, so an empty file is never
        ' hashed.
        If fs.Length = 0 Then Throw New ArgumentException("El objeto 'FileStream' esta vacio. No se puede calcular el Hasch de un fichero vacio", "fs")

        If algoritmoCriptografico Is Nothing Then Throw New ArgumentNullException("algoritmoCriptografico", "El objeto 'HashAlgorithm' no puede tener un valor Nothing")

        'Guardamos la posicion en la que estaba el stream ya que
        'nosotros no sabemos en que posicion estabamos
        Dim posicionActual As Long
        ' The position is saved so the Finally block can restore it, leaving the stream where the
        ' caller had it, even after an exception.
        posicionActual = fs.Position

        'empezamos a calcular el hash desde el principio de stream
        Dim hash As String = String.Empty

        Try
            ' ComputeHash reads from the current position to the end, so the stream must be
            ' rewound to cover the whole file.
            fs.Seek(0, SeekOrigin.Begin)

            Dim algoritmoHash() As Byte
            Dim value As Byte

            'creamos el hasch
            algoritmoHash = algoritmoCriptografico.ComputeHash(fs)

            Using StrWr As New StringWriter(System.Globalization.CultureInfo.CurrentCulture)
                For Each value In algoritmoHash
                    Dim valorHex As String
                    ' "X2" writes each byte as two uppercase hex digits with a leading zero, so 10
                    ' becomes "0A" and 255 becomes "FF".
                    valorHex = value.ToString("X2", System.Globalization.CultureInfo.CurrentCulture)
                    StrWr.Write(valorHex)
                Next

                StrWr.Flush()
                hash = StrWr.ToString()

            End Using

            Return hash

        Catch ex As Exception
            'Si se ha producido un error
            'lo transmitimos
            Throw

        Finally
            'Independientemente de lo que hallamos echo lo trasladamos a donde estaba antes
            fs.Seek(posicionActual, SeekOrigin.Begin)
        End Try

    End Function


    ''' <summary>
    ''' Funcion de comparacion entre dos archivos
    ''' </summary>
    ''' <param name="x">Archivo 1</param>
    ''' <param name="y">archivo 2</param>
    ''' <returns>
    ''' Menor 0 si x mas pequeño que y
    ''' Igual 0 si x es el mismo tamaño que y
    ''' Mayor 0 si x es mayor que y
    ''' </returns>
    ''' <remarks></remarks>
    Public Function Compare(ByVal x As FileStream, ByVal y As FileStream) As Integer

        'Comprobaciones de nulos
        If x Is Nothing AndAlso y Is Nothing Then Return 0
        ' Nothing sorts after any stream: Compare(Nothing, s) gives 1 and Compare(s, Nothing)
        ' gives -1.
        If x Is Nothing Then Return 1
        If y Is Nothing Then Return -1

        'Es el mismo Objeto estamos comprando una referencia concretamente así que es el mismo
        If Object.ReferenceEquals(x, y) Then Return 0

        'Realizamos la comparacion
        'si el x es menor, la salida sera -1
        'Si el y es menor, la salida sera 1
        'Si son iguales sera 0
        Dim vuelta As Integer = 0
        ' Only the lengths are compared. Equal sizes give 0 even when the contents differ, so
        ' Equals is the test for content.
        If x.Length < y.Length Then vuelta = -1
        If x.Length = y.Length Then vuelta = 0
        If x.Length > y.Length Then vuelta = 1

        'Envio el valor de vuelta
        Return vuelta
    End Function


    ''' <summary>
    ''' Indica si los dos archivos son iguales
    ''' </summary>
    ''' <param name="x">Primer archivo</param>
    ''' <param name="y">Segundo Archivo</param>
    ''' <returns> True si los dos archivos son iguales </returns>
    ''' <remarks>Puede lanzar cualquier excepcion de Access Denied etc</remarks>
    Public Function Equals(ByVal x As FileInfo, ByVal y As FileInfo) As Boolean

        'Se ve que es chorra me han pedido como mucho comparar si los dos archivos son iguales y diciendo como es de grande 
        'es cuestion de tela sabras eso seguro pues no me dicen pues nada........

        '.....para el archivo....

        'Controles de nulos
        If x Is Nothing AndAlso y Is Nothing Then Return True
        If x Is Nothing Then Return False
        If y Is Nothing Then Return False

        'Si el mismo objeto devolvemos que si son iguales
        If Object.ReferenceEquals(x, y) Then Return True

        'Si los dos archivos no existen por definición son iguales
        If Not x.Exists AndAlso Not y.Exists Then Return True
        ' Exists is the value cached when the FileInfo first read it, and nothing calls Refresh
        ' here. Two missing files count as equal, and one missing file counts as unequal.
        If Not x.Exists Then Return False
        If Not y.Exists Then Return False

        'Miramos si los dos archivos son realmente del mismo tamaño si no ya sabemos que estan diferentes 
        'pues si no son iguales los tamaños no puede ser el mismo archivo (voy muy bien)
        '
        'Como podemos dar excepcion pues le metemos un try catch y ya estamos
        '
        Try
            ' Read access with FileShare.Read lets other readers in but blocks writers, so neither
            ' file can change while it is hashed. Two FileInfo objects for the same path can both
            ' be opened this way.
            Using sX As New FileStream(x.FullName, FileMode.Open, FileAccess.Read, FileShare.Read)
                Using sY As New FileStream(y.FullName, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Equals = Equals(sX, sY)
                End Using
            End Using

        Catch ex As Exception
            ' Using Throw keeps the original stack trace.
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Indica si los dos archivos, dados por su nombre, son iguales
    ''' </summary>
    ''' <param name="x">Archivo 1</param>
    ''' <param name="y">archivo 2</param>
    ''' <returns>True si los dos archivos son iguales</returns>
    ''' <remarks></remarks>
    ''' 
    Public Function Equals(ByVal x As String, ByVal y As String) As Boolean

        If String.IsNullOrWhiteSpace(x) Then Throw New ArgumentException("El nombre del fichero [x], no puede ser una cadena nula, vacia o de espacios")
        If String.IsNullOrWhiteSpace(y) Then Throw New ArgumentException("El nombre del fichero [y], no puede ser una cadena nula, vacia o de espacios")

        ' The FileInfo constructor can still throw for malformed paths, such as ones with invalid
        ' characters, and those exceptions are not caught here.
        Dim fiX As New FileInfo(x)
        Dim fiY As New FileInfo(y)

        Equals = Equals(fiX, fiY)


    End Function


    '-------------------------------
    ' 1 archivo grande
    ' igual 
    ' -1  archivo chico
    '-------------------------------
    Public Function Compare(ByVal x As FileInfo, ByVal y As FileInfo) As Integer
        'Comprobaciones de nulos
        If x Is Nothing AndAlso y Is Nothing Then Return 0
        ' As in the stream overload, Nothing ranks as larger, and a missing file ranks as larger
        ' too: a missing x gives 1 and a missing y gives -1.
        If x Is Nothing Then Return 1
        If y Is Nothing Then Return -1

        'Es el mismo Objeto estamos comprando una referencia concretamente así que es el mismo
        If Object.ReferenceEquals(x, y) Then Return 0

        'Si los dos archivos no existen por definición son iguales
        If Not x.Exists AndAlso Not y.Exists Then Return 0
        If Not x.Exists Then Return 1
        If Not y.Exists Then Return -1

        'Realizamos la comparacion
        'si el x es menor, la salida sera -1
        'Si el y es menor, la salida sera 1
        'Si son iguales sera 0
        Dim vuelta As Integer = 0
        ' Like Exists, Length is cached on the FileInfo from its first read.
        If x.Length < y.Length Then vuelta = -1
        If x.Length = y.Length Then vuelta = 0
        If x.Length > y.Length Then vuelta = 1


        'Envio el valor de vuelta
        Return vuelta

    End Function
    '-------------------------------
    ' 1 archivo grande
    ' igual 
    ' -1  archivo chico
    '-------------------------------
    Public Function Compare(ByVal x As String, ByVal y As String) As Integer

        If String.IsNullOrWhiteSpace(x) Then Throw New ArgumentException("El nombre del fichero [x], no puede ser una cadena nula, vacia o de espacios")
        If String.IsNullOrWhiteSpace(y) Then Throw New ArgumentException("El nombre del fichero [y], no puede ser una cadena nula, vacia o de espacios")

        Dim fiX As New FileInfo(x)
        Dim fiY As New FileInfo(y)

        Return Compare(fiX, fiY)

    End Function
#End Region

#End Region

#Region " IDisposable Support "
    Private disposedValue As Boolean ' Para detectar llamadas redundantes

#End Region


End Class
End Namespace
