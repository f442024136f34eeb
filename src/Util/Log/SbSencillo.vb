Option Strict On
Option Explicit On

#Region " Imports "

Imports System.Globalization
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text

#End Region ' Imports


#Region " ComparadorArchivos.Util.Log "

Namespace Util.Log

    ''' <summary>
    ''' Generador de logs basado en un StringBuilder
    ''' </summary>
    <Serializable()> _
    Public Class SbSencillo
        Implements IDisposable, ICloneable, ISbSencillo


#Region " Eventos "

        ''' <summary>
        ''' Evento que salta al cambiar el texto del objeto
        ''' </summary>
        <NonSerialized()> _
        Public Event LogChanged As EventHandler(Of EventArgs) Implements Util.Log.ISbSencillo.LogChanged

        ''' <summary>
        ''' Lanza el evento <see cref="LogChanged"></see>
        ''' </summary>
        Protected Sub OnLogChanged()
            ' Raised after every append, clear and reset, on the caller's thread and outside any
            ' SyncLock.
            RaiseEvent LogChanged(Me, New EventArgs)
        End Sub


#End Region    ' Eventos

#Region " Atributos privadas de la clase "

        Private _elMensajeEsUnError As Boolean
        Private _SB As StringBuilder = Nothing
        Private _bloqueoProcesosEscritura As Boolean
        ''' <summary>
        ''' Default separator; LogReset puts it back.
        ''' </summary>
        Private _caracterSeparador As Char = CChar("|")
        Private _incluirFechaCompletaEncadaLinea As Boolean = False
        Private _incluirTraceEventTypeEncadaLinea As Boolean = False
        ''' <summary>
        ''' True while a line opened by LogWriteInicioLinea or LogWrite is still open.
        ''' </summary>
        Private _semaforoInicioLineaEncendido As Boolean
        Private _incluirMarcaComentarioEncadaLinea As Boolean = False
        Private _marcaComentario As String = "' "
        Private Shared _appendLineBloqueadaLock As New Object
#End Region  ' Atributos privadas de la clase

#Region " Propiedades de la clase "

        ''' <summary>
        ''' Obtiene o establece un valor que indica si el mensaje es un error
        ''' (en el caso de tratarse de una excepción y que el procedimiento que 
        ''' lo envía es capaz de distinguir un error de una simple llamada, ejemplo:
        ''' envían al método <see cref="LogWriteLine(System.Diagnostics.TraceEventType, String)">LogWriteLine</see>
        ''' el valor <see cref="System.Diagnostics.TraceEventType.Information">TraceEventType.Information</see>
        ''' y <see cref="System.Diagnostics.TraceEventType.Error">TraceEventType.Error</see>).
        ''' </summary>
        ''' <returns>Boolean</returns>
        ''' <remarks></remarks>
        Public Property LogIsMensajeUnError() As Boolean Implements Util.Log.ISbSencillo.LogIsMensajeUnError
            Get
                Return _elMensajeEsUnError
            End Get
            Set(ByVal value As Boolean)
                _elMensajeEsUnError = value
            End Set
        End Property

        ''' <summary>
        ''' Obtiene el objeto StringBuilder que contiene el log
        ''' </summary>
        ''' <value>Objeto System.Text.StringBuilder</value>
        Protected Property LogAccesoObjetoStringBuilder() As StringBuilder
            Get
                Return _sb
            End Get
            Set(ByVal value As StringBuilder)
                _sb = value
            End Set
        End Property

        ''' <summary>
        ''' Obtiene o establece un valor que indica si se deben bloquear los procesos
        ''' de escritura del objeto para evitar problemas de concurrencia.
        ''' </summary>
        ''' <value>Objeto System.Text.StringBuilder</value>
        Public Property LogBloquearProcesosEscritura() As Boolean
            Get
                Return _bloqueoProcesosEscritura
            End Get
            Set(ByVal value As Boolean)
                _bloqueoProcesosEscritura = value
            End Set
        End Property

        ''' <summary>
        ''' Obtiene o establece el carater usado al separar los diferentes parámetros al escribir 
        ''' una linea en el log.
        ''' </summary>
        ''' <value>Caracter que indica el separador a emplear</value>
        ''' <returns>Carácter separador</returns>
        Public Property LogCaracterSeparador() As Char
            Get
                Return _caracterSeparador
            End Get
            Set(ByVal value As Char)
                _caracterSeparador = value
            End Set
        End Property

        ''' <summary>
        ''' Obtiene o establece un valor que indica si a la hora de que un vxLog realice el Log.Write
        ''' debe incluir la fecha de la operación en cada linea.
        ''' </summary>
        ''' <value>Boolean</value>
        Public Property LogIncluirFechaEncadaLinea() As Boolean
            Get
                Return _incluirFechaCompletaEncadaLinea
            End Get
            Set(ByVal value As Boolean)
                _incluirFechaCompletaEncadaLinea = value
            End Set
        End Property

        ''' <summary>
        ''' Obtiene o establece un valor que indica si a la hora de que un vxLog realice el Log.Write
        ''' debe incluir el tipo de log (TraceEventType.Warning, TraceEventType.Information, ...) en cada linea.
        ''' </summary>
        ''' <value>Boolean</value>
        Public Property LogIncluirTraceEventTypeEncadaLinea() As Boolean
            Get
                Return _incluirTraceEventTypeEncadaLinea
            End Get
            Set(ByVal value As Boolean)
                _incluirTraceEventTypeEncadaLinea = value
            End Set
        End Property

        ''' <summary>
        ''' Obtiene o establece un valor que indica si a la hora de que un vxLog realice el Log.Write
        ''' debe incluir un carácter de escape al comienzo de cada linea (ideal para utilizar con VB6 o VBA)
        ''' </summary>
        ''' <value>Boolean</value>
        Public Property LogIncluirMarcaComentarioEncadaLinea() As Boolean
            Get
                Return _incluirMarcaComentarioEncadaLinea
            End Get
            Set(ByVal value As Boolean)
                _incluirMarcaComentarioEncadaLinea = value
            End Set
        End Property

        ''' <summary>
        ''' Obtiene o establece la marca utilizada como comentario en cada línea
        ''' </summary>
        ''' <value>Cadena de texto con la marca de comentario (' por defecto)</value>
        Public Property LogMarcaComentario() As String
            Get
                Return _marcaComentario
            End Get
            Set(ByVal value As String)
                _marcaComentario = value
            End Set
        End Property


#End Region   ' Propiedades de la clase


#Region " Constructores "

        ''' <summary>
        ''' Crea una instancia de la clase SbSencillo
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' 256 is only the starting capacity; the builder grows as needed.
            Me._SB = New StringBuilder(256)
            Me._elMensajeEsUnError = False
            Me._incluirFechaCompletaEncadaLinea = False
        End Sub

        ''' <summary>
        ''' Crea una instancia de la clase SbSencillo.
        ''' </summary>
        ''' <param name="incluirFechaEnTexto">Valor que indica si deben incluirse en 
        ''' el método <see cref="LogWriteLine(System.Diagnostics.TraceEventType, String)">LogWriteLine</see> la fecha de 
        ''' la operación.</param>
        Public Sub New(ByVal incluirFechaEnTexto As Boolean)
            ' The parameterless constructor runs first, so the builder exists before the date
            ' option is set.
            Me.New()
            Me._incluirFechaCompletaEncadaLinea = incluirFechaEnTexto
        End Sub

        ''' <summary>
        ''' Crea una instancia de la clase SbSencillo copiando el contenido y las propiedades
        ''' del objeto recibido.
        ''' </summary>
        ''' <param name="objCopy"></param>
        Public Sub New(ByVal objCopy As SbSencillo)
            MyBase.New()
            ' Fails before any field is touched, so a half-copied instance is never produced.
            If objCopy Is Nothing Then Throw New ArgumentNullException("objCopy", "El objeto recibido en el constructor copia tiene un valor Nothing")
            Me._bloqueoProcesosEscritura = objCopy._bloqueoProcesosEscritura
            Me._caracterSeparador = objCopy._caracterSeparador
            Me._incluirFechaCompletaEncadaLinea = objCopy._incluirFechaCompletaEncadaLinea
            Me._incluirTraceEventTypeEncadaLinea = objCopy._incluirTraceEventTypeEncadaLinea
            Me._semaforoInicioLineaEncendido = objCopy._semaforoInicioLineaEncendido
            Me._elMensajeEsUnError = objCopy._elMensajeEsUnError
            Me._incluirMarcaComentarioEncadaLinea = objCopy._incluirMarcaComentarioEncadaLinea
            Me._marcaComentario = objCopy._marcaComentario
            ' control de nothing
            If objCopy._SB Is Nothing Then
                Me._SB = New StringBuilder(256)
            Else
                If objCopy._SB.ToString.Length = 0 Then
                    Me._SB = New StringBuilder(256)
                Else
                    Me._SB = New StringBuilder(objCopy._SB.ToString)
                End If
            End If
        End Sub

#End Region ' Constructores

#Region " Métodos públicos "

        ''' <summary>
        ''' Resetea los valores de una instancia de la clase SbSencillo al estado inicial
        ''' </summary>
        Public Sub LogReset()
            ' The builder is replaced rather than cleared, so a builder obtained earlier through
            ' LogAccesoObjetoStringBuilder keeps the old text.
            Me._SB = New StringBuilder(256)
            Me._caracterSeparador = CChar("|")
            Me._bloqueoProcesosEscritura = False
            Me._incluirFechaCompletaEncadaLinea = False
            Me._incluirTraceEventTypeEncadaLinea = False
            Me._semaforoInicioLineaEncendido = False
            Me._elMensajeEsUnError = False
            Me.OnLogChanged()
        End Sub

        ''' <summary>
        ''' Limpia el contenido del objeto SbSencillo
        ''' </summary>
        Public Sub LogClear() Implements Util.Log.ISbSencillo.LogClear
            Me._SB.Clear()
            ' After clearing, the log holds one empty line, so ToString is not empty. The
            ' open-line flag is left as it was.
            Me._SB.AppendLine()
            Me.OnLogChanged()
        End Sub

        ''' <summary>
        ''' Recupera el texto contenido en el Log.
        ''' </summary>
        ''' <returns>String</returns>
        Public Overrides Function ToString() As String
            ' After Dispose the builder is Nothing; an empty string is returned instead.
            If Me._SB Is Nothing Then Return String.Empty
            Return Me._SB.ToString()
        End Function

        ''' <summary>
        ''' Recupera el texto contenido en el log.
        ''' </summary>
        ''' <returns>Cadena de tipo String</returns>
        Public Function LogToString() As String Implements Util.Log.ISbSencillo.LogToString
            Return Me.ToString
        End Function

        ''' <summary>
        ''' Devuelve la fecha completa (yyyy-MM-dd HH-mm-ss hh) de la operación ajustada 
        ''' a las opciones internacionales de la referencia cultural actual.
        ''' </summary>
        ''' <returns>Cadena de texto con la fecha completa</returns>
        Private Shared Function GetFechaUtc() As String
            ' The "u" pattern is fixed whatever the culture, so the current time is turned to UTC
            ' first to keep the trailing Z honest. It yields 20 characters, padded to 21 after a
            ' leading space, giving a 22-character date field on every line.
            Return String.Format(CultureInfo.CurrentCulture, " {0,-21}", DateTime.Now.ToUniversalTime.ToString("u", CultureInfo.CurrentCulture))
        End Function

        ''' <summary>
        ''' Devuelve el tipo de una llamada a <seealso cref="LogWriteLine(System.Diagnostics.TraceEventType, String)">LogWriteLine</seealso> 
        ''' en formato Cadena.
        ''' </summary>
        ''' <param name="tipo">Valor de la enumeración <seealso cref="TraceEventType">TraceEventType</seealso>
        ''' que indica el tipo a obtener</param>
        ''' <returns>Una cadena de texto con el tipo de operación</returns>
        Private Shared Function GetTextoTraceEventType(ByVal tipo As TraceEventType) As String
            Dim textoPorDevolver As String
            ' Zero is not a named TraceEventType member, since Critical is the lowest at 1, so an
            ' unset value is shown as Warning. Names are left-aligned to 11 characters, the length
            ' of "Information", so the type column lines up; for example, "Error" becomes "Error"
            ' followed by six spaces.
            If tipo = 0 Then
                textoPorDevolver = String.Format(CultureInfo.CurrentCulture, "{0,-11}", TraceEventType.Warning.ToString())
            Else
                textoPorDevolver = String.Format(CultureInfo.CurrentCulture, "{0,-11}", tipo.ToString())
            End If
            Return textoPorDevolver
        End Function

        ''' <summary>
        ''' Devuelve el prefijo a emplear cuando se escribe una nueva línea.
        ''' </summary>
        ''' <param name="tipo">El tipo de evento a escribir</param>
        ''' <returns>El texto correspondiente al prefijo</returns>
        Private Function getPrefijo(ByVal tipo As TraceEventType) As String
            ' With neither the date nor the type option set, the prefix stays empty and lines
            ' carry only their text.
            Dim textoPorDevolver As String = String.Empty
            If Me.LogIncluirFechaEncadaLinea AndAlso Me.LogIncluirTraceEventTypeEncadaLinea Then
                ' With both options the layout is the date field, a space, the separator, a space,
                ' the 11-character type, a space, the separator and a space; the date is read
                ' again for every line.
                textoPorDevolver = String.Format(CultureInfo.CurrentCulture, "{0} {1} {2} {1} ", GetFechaUtc, Me._caracterSeparador, GetTextoTraceEventType(tipo))
            End If
            If Me.LogIncluirFechaEncadaLinea AndAlso Not Me.LogIncluirTraceEventTypeEncadaLinea Then
                textoPorDevolver = String.Format(CultureInfo.CurrentCulture, "{0} {1} ", GetFechaUtc, Me._caracterSeparador)
            End If
            If Not Me.LogIncluirFechaEncadaLinea AndAlso Me.LogIncluirTraceEventTypeEncadaLinea Then
                textoPorDevolver = String.Format(CultureInfo.CurrentCulture, "{0} {1} ", GetTextoTraceEventType(tipo), Me._caracterSeparador)
            End If
            Return textoPorDevolver
        End Function

        ''' <summary>
        ''' Escribe un línea completa de texto utilizando el tipo dado como parámetro
        ''' asociado a la cultura indicada.
        ''' </summary>
        ''' <param name="formato">El formato del texto.</param>
        ''' <param name="tipo">Valor de la enumeración <seealso cref="TraceEventType">TraceEventType</seealso>
        ''' que indica el tipo a obtener</param>
        ''' <param name="provider">
        ''' Objeto que proporciona información de formato específico de la referencia 
        ''' cultural.
        ''' </param>    
        ''' <param name="args">Argumentos de formato.</param>
        ''' <returns><see cref="String">String</see> con el texto escrito</returns>
        Public Function LogWriteLine(ByVal tipo As TraceEventType, ByVal provider As IFormatProvider, ByVal formato As String, ByVal ParamArray args() As Object) As String
            Try
                ' A malformed formato makes String.Format throw FormatException, which propagates
                ' unchanged; a Nothing provider formats with the current culture.
                Dim textoPorpocesar As String = String.Format(provider, formato, args)
                Return Me.LogWriteLine(tipo, textoPorpocesar)
            Catch
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Escribe un línea completa de texto en el Log
        ''' </summary>
        ''' <param name="formato">El formato del texto.</param>
        ''' <param name="provider">
        ''' Objeto que proporciona información de formato específico de la referencia 
        ''' cultural.
        ''' </param>    
        ''' <param name="args">Argumentos de formato.</param>
        ''' <returns><see cref="String">String</see> con el texto escrito</returns>
        Public Function LogWriteLine(ByVal provider As IFormatProvider, ByVal formato As String, ByVal ParamArray args() As Object) As String
            Try
                Dim textoPorpocesar As String = String.Format(provider, formato, args)
                Return Me.LogWriteLine(TraceEventType.Verbose, textoPorpocesar)
            Catch
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Escribe un línea completa de texto en el Log
        ''' </summary>
        ''' <param name="formato">El formato del texto.</param>
        ''' <param name="args">Argumentos de formato.</param>
        ''' <returns><see cref="String">String</see> con el texto escrito</returns>
        Public Function LogWriteLine(ByVal formato As String, ByVal ParamArray args() As Object) As String
            Try
                Dim textoPorpocesar As String = String.Format(CultureInfo.CurrentCulture, formato, args)
                Return Me.LogWriteLine(TraceEventType.Verbose, textoPorpocesar)
            Catch
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Escribe un línea completa de texto en el Log utilizando el tipo dado como parámetro
        ''' </summary>
        ''' <param name="tipo">Valor de la enumeración <seealso cref="TraceEventType">TraceEventType</seealso>
        ''' que indica el tipo a obtener</param>
        ''' <param name="texto">Texto a ser escrito</param>
        ''' <returns><see cref="String">String</see> con el texto escrito</returns>
        Public Function LogWriteLine(ByVal tipo As System.Diagnostics.TraceEventType, ByVal texto As String) As String
            ' Null or empty text writes nothing, leaves any open line open and raises no event,
            ' but still returns a bare NewLine.
            If String.IsNullOrEmpty(texto) Then Return Environment.NewLine
            ' si está escribiendo una línea  
            If Me._semaforoInicioLineaEncendido Then
                ' terminamos la línea
                Me.LogWriteFinalLinea()
            End If
            Dim textoPreparado As String = Me.getPrefijo(tipo) & texto
            Me.AppendLineBloqueada(textoPreparado)
            ' The returned text holds the prefix but not the comment mark, which
            ' AppendLineBloqueada adds on its own.
            Return textoPreparado & Environment.NewLine
        End Function

        ''' <summary>
        ''' Escribe un línea completa de texto en el Log
        ''' </summary>
        ''' <param name="texto">Texto a ser escrito</param>
        ''' <returns>String con el texto escrito</returns>
        Public Function LogWriteLine(ByVal texto As String) As String Implements Util.Log.ISbSencillo.LogWriteLine
            Return Me.LogWriteLine(TraceEventType.Verbose, texto)
        End Function

        ''' <summary>
        ''' Agrega el texto sin necesidad de bloqueo de proceso de escritura.
        ''' </summary>
        ''' <param name="texto"></param>
        Private Sub AppendLineBloqueada(ByVal texto As String)
            ' After Dispose the builder is Nothing, so the line is dropped and no LogChanged is
            ' raised.
            If Me._SB Is Nothing Then Return
            ' The comment mark and the line go in under one lock, so another locked line writer
            ' cannot slip between them.
            If Me._bloqueoProcesosEscritura Then
                ' The lock object is Shared, so with locking on, whole-line appends from every
                ' instance take turns on it.
                SyncLock _appendLineBloqueadaLock
                    If Me.LogIncluirMarcaComentarioEncadaLinea Then
                        Me._SB.Append(Me.LogMarcaComentario)
                    End If
                    Me._SB.AppendLine(texto)
                End SyncLock
            Else
                If Me.LogIncluirMarcaComentarioEncadaLinea Then
                    Me._SB.Append(Me.LogMarcaComentario)
                End If
                Me._SB.AppendLine(texto)
            End If
            Me.OnLogChanged()
        End Sub

        ''' <summary>
        ''' Escribe el tipo predeterminado en el inicio de la linea.
        ''' </summary>
        Public Sub LogWriteInicioLinea()
            Me.LogWriteInicioLinea(TraceEventType.Verbose)
        End Sub

        ''' <summary>
        ''' Añade el contenido de tipo al Log
        ''' </summary>
        ''' <param name="tipo">El tipo de información a ser añadida al log.</param>
        Public Sub LogWriteInicioLinea(ByVal tipo As System.Diagnostics.TraceEventType)
            ' si está escribiendo una línea  
            If Me._semaforoInicioLineaEncendido Then
                ' terminamos la línea
                Me.LogWriteFinalLinea()
            End If
            ' This is always True once the open line has been closed above. The comment mark goes
            ' before the prefix, matching the order used for whole lines.
            If Not Me._semaforoInicioLineaEncendido Then
                If Me.LogIncluirMarcaComentarioEncadaLinea Then
                    Me.AppendBloqueada(Me.LogMarcaComentario)
                End If
                Me.AppendBloqueada(Me.getPrefijo(tipo))
                ' The flag is set even when the prefix is empty, so the following LogWrite calls
                ' join the same line.
                Me._semaforoInicioLineaEncendido = True
            End If
        End Sub

        ''' <summary>
        ''' Escribe el texto al Log comprobando si se debe escribir el 
        ''' inico de la linea antes del texto.
        ''' </summary>
        ''' <param name="texto">El texto a ser escrito</param>
        Public Sub LogWrite(ByVal texto As String)
            ' A fragment with no open line first opens one with the Verbose type.
            If Not Me._semaforoInicioLineaEncendido Then
                Me.LogWriteInicioLinea()
            End If
            ' texto must not be Nothing, because EndsWith is called on it directly. A space is
            ' added only when missing, so "uno" followed by "dos" gives "uno dos ".
            If texto.EndsWith(" ", StringComparison.CurrentCulture) Then
                Me.AppendBloqueada(texto)
            Else
                Me.AppendBloqueada(texto & " ")
            End If
        End Sub

        ''' <summary>
        ''' Cierra la línea actual, añadiendo un <seealso cref="Environment.NewLine">Environment.NewLine</seealso> 
        ''' al texto.
        ''' </summary>
        Public Sub LogWriteFinalLinea()
            If Me._semaforoInicioLineaEncendido Then
                ' Clearing the flag lets the next LogWrite open a fresh line with its own prefix;
                ' calling this with no line open does nothing.
                Me.AppendBloqueada(Environment.NewLine)
                Me._semaforoInicioLineaEncendido = False
            End If
        End Sub

        ''' <summary>
        ''' Agrega el texto recibido comprobando el si el bloqueo de procesos está activo
        ''' </summary>
        ''' <param name="texto">El texto a ser añadido al Log</param>
        Private Sub AppendBloqueada(ByVal texto As String)
            ' Null and empty fragments are dropped without raising LogChanged. A line break is
            ' kept, since it closes the open line.
            If String.IsNullOrEmpty(texto) Then Return
            If Me._bloqueoProcesosEscritura Then
                ' Fragments take the same Shared lock as whole lines, since both append to _SB.
                SyncLock _appendLineBloqueadaLock
                    Me._SB.Append(texto)
                End SyncLock
            Else
                Me._SB.Append(texto)
            End If
            Me.OnLogChanged()
        End Sub

        ''' <summary>
        ''' Guarda el contenido del Log en el archivo dado como parámetro.
        ''' </summary>
        ''' <param name="nombreCompletoFichero">Objeto FileInfo con el nombre y ruta completa
        ''' del archivo</param>
        Public Sub LogSave(ByVal nombreCompletoFichero As FileInfo)
            ' Throws before touching the disk when no file is given.
            If nombreCompletoFichero Is Nothing Then Throw New ArgumentNullException("nombreCompletoFichero", "nombreCompletoFichero is nothing.")
            ' Does nothing when the folder already exists.
            Directory.CreateDirectory(nombreCompletoFichero.DirectoryName)
            ' False means an existing file is overwritten, not appended to; StreamWriter defaults
            ' to UTF-8.
            Using sw As New StreamWriter(nombreCompletoFichero.FullName, False)
                ' WriteLine adds one more line break after the log text.
                sw.WriteLine(Me.LogToString())
            End Using
        End Sub

#End Region    ' Métodos públicos  

#Region " Implementación de la interface IDisposable "

        <NonSerialized()> _
        Public Event Disposed As EventHandler(Of EventArgs)

        Protected Sub OnDisposed()
            RaiseEvent Disposed(Me, New EventArgs)
        End Sub


        Private _disposedValue As Boolean        ' Para detectar llamadas redundantes

        ''' <summary>
        ''' Obtiene un valor que indica si el objeto ha sido liberado de la memoria.
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property IsDisposed() As Boolean
            Get
                Return Me._disposedValue
            End Get
        End Property

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' The flag is set outside this block, so repeated calls release nothing twice and
            ' raise Disposed only once.
            If Not Me._disposedValue Then
                If disposing Then
                End If
                If Me._SB IsNot Nothing Then
                    Me._SB = Nothing
                End If
                Me._bloqueoProcesosEscritura = False
                Me._caracterSeparador = Nothing
                Me._incluirFechaCompletaEncadaLinea = False
                Me._incluirTraceEventTypeEncadaLinea = False
                Me._semaforoInicioLineaEncendido = False
                Me._elMensajeEsUnError = False

                ' Se ha eliminado el objeto, se lanza el evento
                Me.OnDisposed()
            End If
            Me._disposedValue = True
        End Sub

        ' Visual Basic agregó este código para implementar correctamente el modelo descartable IDisposable.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' No cambie este código; coloque el código de limpieza en Dispose(ByVal disposing As Boolean).
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

#End Region  ' Implementación de la interface IDisposable


#Region " Implementación de la interface ICloneable "

        ''' <summary>
        ''' Devuelve una copia en profundidad del objeto.
        ''' </summary>
        ''' <returns></returns>
        Public Function LogClone() As SbSencillo
            Dim objCopia As SbSencillo
            ' The copy is made by binary serialization, so every field must be serializable.
            ' LogChanged and Disposed are NonSerialized, so the clone starts with no handlers.
            objCopia = SbSencillo.LogClonacionProfunda(Me)
            Return objCopia
        End Function

        Protected Function LogClonaMe() As Object
            Return Me.LogClone
        End Function

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Me.LogClonaMe
        End Function

#End Region  ' Implementación de la interface ICloneable

#Region " Métodos privados "

        ''' <summary>
        ''' Devuelve una copia en profundidad del objeto recibido como parámetro.
        ''' Serializando los datos.
        ''' </summary>
        ''' <typeparam name="T">Tipo de objeto a copiar</typeparam>
        ''' <param name="objAClonar">Objeto a clonar</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Overloads Shared Function LogClonacionProfunda(Of T)(ByVal objAClonar As T) As T
            Dim ms As MemoryStream = Nothing
            Dim bf As BinaryFormatter = Nothing
            Try
                ms = New MemoryStream(2048)
                ' The Clone state tells serializable types that check the context that this is a
                ' copy, not persistence.
                bf = New BinaryFormatter(Nothing, New System.Runtime.Serialization.StreamingContext(Runtime.Serialization.StreamingContextStates.Clone))
                bf.Serialize(ms, objAClonar)
                ' The stream is rewound, otherwise Deserialize would start reading at the end of
                ' what was just written.
                ms.Seek(0, SeekOrigin.Begin)
                Return CType(bf.Deserialize(ms), T)
            Catch ex As Exception
                Throw
            Finally
                If ms IsNot Nothing Then
                    ms.Close()
                    If TypeOf ms Is IDisposable Then
                        ms.Dispose()
                    End If
                    ms = Nothing
                End If
                If ms IsNot Nothing Then ms = Nothing
            End Try
        End Function

#End Region ' Métodos privados

#Region " Test "
        ''' <summary>
        ''' Covers each write path, including lines left open that the next LogWriteLine or
        ''' LogWriteInicioLinea closes. It then repeats the same calls with ';' as the separator.
        ''' </summary>
        Private Shared Function Test() As String
            Dim miSb As New SbSencillo

            miSb.LogWriteLine(TraceEventType.Warning, "Prueba WriteLine sin tipo")
            miSb.LogWriteLine("Un texto")

            miSb.LogWriteLine(TraceEventType.Warning, "Prueba WriteLine CON tipo")
            miSb.LogWriteLine(TraceEventType.Transfer, "Un texto")

            miSb.LogWriteLine(TraceEventType.Warning, "Prueba Write (completa)")
            miSb.LogWriteInicioLinea(TraceEventType.Information)
            miSb.LogWrite("unoTexto")
            miSb.LogWrite("unoTexto")
            miSb.LogWriteFinalLinea()

            miSb.LogWriteLine(TraceEventType.Warning, "Prueba Write (Sin inicio linea)")
            miSb.LogWrite("dosTexto")
            miSb.LogWrite("dosTexto")
            miSb.LogWriteFinalLinea()

            miSb.LogWriteLine(TraceEventType.Warning, "Prueba Write (sin final linea)")
            miSb.LogWriteInicioLinea(TraceEventType.Critical)
            miSb.LogWrite("tresTexto")
            miSb.LogWrite("tresTexto")

            miSb.LogWriteLine(TraceEventType.Warning, "Prueba WriteLine (sin final linea -1)")
            miSb.LogWriteInicioLinea(TraceEventType.Suspend)
            miSb.LogWrite("cuatroTexto")
            miSb.LogWrite("cuatroTexto")

            miSb.LogWriteLine(TraceEventType.Warning, "Prueba WriteLine (sin final linea - 2)")
            miSb.LogWriteLine(TraceEventType.Transfer, "cincoTexto")

            miSb.LogIncluirFechaEncadaLinea = False
            miSb.LogCaracterSeparador = CChar(";")

            miSb.LogWriteLine(TraceEventType.Warning, "Prueba WriteLine sin tipo")
            miSb.LogWriteLine("Un texto")

            miSb.LogWriteLine(TraceEventType.Warning, "Prueba WriteLine CON tipo")
            miSb.LogWriteLine(TraceEventType.Transfer, "Un texto")

            miSb.LogWriteLine(TraceEventType.Warning, "Prueba Write (completa)")
            miSb.LogWriteInicioLinea(TraceEventType.Information)
            miSb.LogWrite("unoTexto")
            miSb.LogWrite("unoTexto")
            miSb.LogWriteFinalLinea()

            miSb.LogWriteLine(TraceEventType.Warning, "Prueba Write (Sin inicio linea)")
            miSb.LogWrite("dosTexto")
            miSb.LogWrite("dosTexto")
            miSb.LogWriteFinalLinea()

            miSb.LogWriteLine(TraceEventType.Warning, "Prueba Write (sin final linea)")
            miSb.LogWriteInicioLinea(TraceEventType.Critical)
            miSb.LogWrite("tresTexto")
            miSb.LogWrite("tresTexto")

            miSb.LogWriteLine(TraceEventType.Warning, "Prueba WriteLine (sin final linea -1)")
            miSb.LogWriteInicioLinea(TraceEventType.Suspend)
            miSb.LogWrite("cuatroTexto")
            miSb.LogWrite("cuatroTexto")

            miSb.LogWriteLine(TraceEventType.Warning, "Prueba WriteLine (sin final linea - 2)")
            miSb.LogWriteLine(TraceEventType.Transfer, "cincoTexto")

            Return miSb.ToString

        End Function
#End Region ' Test

    End Class

End Namespace

#End Region    ' ComparadorArchivos.Util.Log
