Option Explicit On
Option Infer Off
Option Strict On

Imports ComparadorArchivos.Util.Textos
Imports System.IO
Imports ComparadorArchivos.Util.Numeros
Imports System.Globalization
Imports System.Text

Namespace Util.Errores
''' <summary>
''' Objeto Mensaje para registrar los errores graves o algunas advertencias
''' Es muy importante que toma el usuario y el equipo para llevar un registro de actividad
''' </summary>
''' <remarks></remarks>
<Serializable>
Public Class UnMensaje
    Implements IDisposable

    Private _Key As String
    Private _MensajeTexto As StringBuilder
    Private _Fecha As String
    Private _Usuario As String
    Private _Maquina As String
    Private _EventType As TraceEventType

    Private Const _SEPARADOR_CAMPOS As Char = "|"c
    Private Const _ESPACIO As Char = " "c
    Private Const _COMILLAS_DOBLES As Char = """"c

    ''' <summary>
    ''' Returns the object to the state of the parameterless constructor, including the Information
    ''' event type.
    ''' </summary>
    Public Sub Clear()
        _Key = String.Empty
        _MensajeTexto = New StringBuilder
        _Fecha = String.Empty
        _Usuario = String.Empty
        _Maquina = String.Empty
        _EventType = TraceEventType.Information
    End Sub


    Public Property Key() As String
        Get
            ' Reading Key while it is empty creates and stores a new GUID, so the getter changes
            ' state. After Clear, or after setting an empty string, the next read yields a
            ' different key.
            If String.IsNullOrEmpty(_Key) Then _Key = Guid.NewGuid().ToString
            Return _Key
        End Get
        Set(ByVal value As String)
            _Key = value
        End Set
    End Property


    Public ReadOnly Property Fecha As String
        Get
            Return _Fecha
        End Get
    End Property
    ''' <summary>
    ''' usuario de este equipo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Usuario As String
        Get
            Return _Usuario
        End Get
    End Property

    ''' <summary>
    ''' Maquina de este equipo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Maquina As String
        Get
            Return _Maquina
        End Get
    End Property

    Public Property TraceEventType As TraceEventType
        Get
            Return _EventType
        End Get
        Set(ByVal value As TraceEventType)
            _EventType = value
        End Set
    End Property
    Public ReadOnly Property TraceEventTypeToString As String
        Get
            Dim cadena As New StringBuilder(13)
            cadena.Append(_EventType.ToString)
            ' Pads the event name to 11 characters so the column lines up: "Error" gets six
            ' spaces. "Information" is already 11, and longer names stay as they are.
            While cadena.Length < 11 : cadena.Append(" "c) : End While
            Return cadena.ToString
        End Get
    End Property
    Public ReadOnly Property HayAlgunMensaje() As Boolean
        Get
            If _MensajeTexto.Length > 0 Then Return True
            Return False
        End Get
    End Property


    Public ReadOnly Property Mensaje() As String
        Get
            If _MensajeTexto Is Nothing Then Return String.Empty
            Return _MensajeTexto.ToString
        End Get
    End Property


    Public Sub New()
        MyBase.New()
        _Key = String.Empty
        _MensajeTexto = New StringBuilder
        _Fecha = String.Empty
        _Usuario = String.Empty
        _Maquina = String.Empty
        _EventType = TraceEventType.Information
    End Sub


    Public Sub New(ByVal textoDelMensaje As String)
        MyBase.New()
        _Key = String.Empty
        _MensajeTexto = New StringBuilder
        _Fecha = String.Empty
        _Usuario = String.Empty
        _Maquina = String.Empty
        _EventType = TraceEventType.Information

        Write(textoDelMensaje)

    End Sub


    Public Sub New(ByVal textoDelMensaje As String, ByVal traceEventType As TraceEventType)
        MyBase.New()
        _Key = String.Empty
        _MensajeTexto = New StringBuilder
        _Fecha = String.Empty
        _Usuario = String.Empty
        _Maquina = String.Empty
        _EventType = TraceEventType.Information

        Me.TraceEventType = traceEventType
        Write(textoDelMensaje)
    End Sub

    ''' <summary>
    ''' Devuelve en su interior todos los campos del mensaje en modo "Log, csv" formato cadena
    ''' Es una linea del log normal ...
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        Using cadena As New StringWriter(CultureInfo.CurrentCulture)

            'oMensajeTexto es StringBuilder y se manejan unos caracteres al final de linea que realmente no tienen porque
            'aparecer en el resultado del resumen del Log, porque siempre hace retornos de carro y los confunde con
            'mensajes cuando no son nada ... 
            '   Mientras que el texto si que tenga contenido y "puntee más de uno" directamente suprimo esos términos Chr(13) y chr(10) del final del texto y asi prevengo ese tipo de problemas...
            While Mensaje.Length > 1 AndAlso Mensaje.EndsWith(Environment.NewLine, StringComparison.CurrentCulture)
                ' Trimming edits the stored text itself, so every formatter permanently drops
                ' trailing line breaks. Each pass removes one Environment.NewLine,
                ' so "abc" followed by two breaks becomes "abc". A later Write then continues
                ' right after "abc".
                _MensajeTexto.Remove(_MensajeTexto.Length - Environment.NewLine.Length, Environment.NewLine.Length)
            End While

            'Al final esta cadena guardara en CSV los campos (concatenándolos) separados por el | de esta forma:
            'fecha&hora | Usuario | maquina | codigo evento | evento | mensaje
            If Mensaje.Length > 0 Then
                cadena.Write(_COMILLAS_DOBLES & _Fecha & _COMILLAS_DOBLES)
                cadena.Write(_ESPACIO & _SEPARADOR_CAMPOS & _ESPACIO)
                cadena.Write(_COMILLAS_DOBLES & _Usuario & _COMILLAS_DOBLES)
                cadena.Write(_ESPACIO & _SEPARADOR_CAMPOS & _ESPACIO)
                cadena.Write(_COMILLAS_DOBLES & Me._Maquina & _COMILLAS_DOBLES)

                cadena.Write(_ESPACIO & _SEPARADOR_CAMPOS & _ESPACIO)
                ' The numeric value of the event type is padded to four digits: Error (2) gives
                ' "0002", Information (8) gives "0008".
                cadena.Write(_COMILLAS_DOBLES & CInt(TraceEventType).ToString("0000", CultureInfo.CurrentCulture) & _COMILLAS_DOBLES)

                cadena.Write(_ESPACIO & _SEPARADOR_CAMPOS & _ESPACIO)
                cadena.Write(_COMILLAS_DOBLES & TraceEventTypeToString & _COMILLAS_DOBLES)

                cadena.Write(_ESPACIO & _SEPARADOR_CAMPOS & _ESPACIO)
                cadena.Write(_COMILLAS_DOBLES & Mensaje & _COMILLAS_DOBLES)
            End If

            cadena.Flush()
            Return cadena.ToString
        End Using
    End Function

    ''' <summary>
    ''' Forma en que se graba la linea en un Log .csv
    '''     Fecha | Usuario | Maquina | TxtMensaje
    ''' </summary>
    Public Function ToCsv() As String
        Dim commaSeparatedValue As String = Me.ToString

        If commaSeparatedValue.Length > 0 Then
            ' ToString ends with a closing quote, so a non-empty entry always gets exactly one
            ' line break here, while an empty entry stays empty.
            If Not commaSeparatedValue.EndsWith(Environment.NewLine, StringComparison.CurrentCulture) Then
                commaSeparatedValue += Environment.NewLine
            End If
        End If

        Return commaSeparatedValue
    End Function

    ''' <summary>
    ''' Informe con sólo tipo y Mensaje
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ToInformeEventoMensaje() As String

        Using cadena As New StringWriter(CultureInfo.CurrentCulture)

            'oMensajeTexto es StringBuilder y se manejan unos caracteres al final de linea que realmente no tienen porque
            'aparecer en el resultado del resumen del Log, porque siempre hace retornos de carro y los confunde con
            'mensajes cuando no son nada ... 
            '   Mientras que el texto si que tenga contenido y "puntee más de uno" directamente suprimo esos términos Chr(13) y chr(10) del final del texto y asi prevengo ese tipo de problemas...
            While Mensaje.Length > 1 AndAlso Mensaje.EndsWith(Environment.NewLine, StringComparison.CurrentCulture)
                _MensajeTexto.Remove(_MensajeTexto.Length - Environment.NewLine.Length, Environment.NewLine.Length)
            End While

            If Mensaje.Length > 0 Then
                cadena.Write(_COMILLAS_DOBLES & TraceEventTypeToString & _COMILLAS_DOBLES)
                cadena.Write(_ESPACIO & _SEPARADOR_CAMPOS & _ESPACIO)
                cadena.Write(_COMILLAS_DOBLES & Mensaje & _COMILLAS_DOBLES)
                ' This report, like ToInformeFechaEventoMensaje, ends with a line break; ToString
                ' and ToMensajeLog do not.
                cadena.WriteLine()
            End If

            cadena.Flush()
            Return cadena.ToString
        End Using
    End Function

    ''' <summary>
    ''' Informe sólo con Fecha del evento | TraceEventType | mensaje 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ToInformeFechaEventoMensaje() As String
        Using cadena As New StringWriter(CultureInfo.CurrentCulture)

            'oMensajeTexto es StringBuilder y se manejan unos caracteres al final de linea que realmente no tienen porque
            'aparecer en el resultado del resumen del Log, porque siempre hace retornos de carro y los confunde con
            'mensajes cuando no son nada ... 
            '   Mientras que el texto si que tenga contenido y "puntee más de uno" directamente suprimo esos términos Chr(13) y chr(10) del final del texto y asi prevengo ese tipo de problemas...
            While Mensaje.Length > 1 AndAlso Mensaje.EndsWith(Environment.NewLine, StringComparison.CurrentCulture)
                _MensajeTexto.Remove(_MensajeTexto.Length - Environment.NewLine.Length, Environment.NewLine.Length)
            End While

            'Al final esta cadena guardara los campos (concatenándolos) separados por el | de esta forma:
            'fecha&hora | evento | mensaje
            If Mensaje.Length > 0 Then
                cadena.Write(_COMILLAS_DOBLES & _Fecha & _COMILLAS_DOBLES)
                cadena.Write(_ESPACIO & _SEPARADOR_CAMPOS & _ESPACIO)
                cadena.Write(_COMILLAS_DOBLES & TraceEventTypeToString & _COMILLAS_DOBLES)
                cadena.Write(_ESPACIO & _SEPARADOR_CAMPOS & _ESPACIO)
                cadena.Write(_COMILLAS_DOBLES & Mensaje & _COMILLAS_DOBLES)
                cadena.WriteLine()

            End If

            cadena.Flush()
            Return cadena.ToString
        End Using
    End Function

    ''' <summary>
    ''' Informe inline El Log
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ToMensajeLog() As String

        Using cadena As New StringWriter(CultureInfo.CurrentCulture)

            'oMensajeTexto es StringBuilder y se manejan unos caracteres al final de linea que realmente no tienen porque
            'aparecer en el resultado del resumen del Log, porque siempre hace retornos de carro y los confunde con
            'mensajes cuando no son nada ... 
            '   Mientras que el texto si que tenga contenido y "puntee más de uno" directamente suprimo esos términos Chr(13) y chr(10) del final del texto y asi prevengo ese tipo de problemas...
            While Mensaje.Length > 1 AndAlso Mensaje.EndsWith(Environment.NewLine, StringComparison.CurrentCulture)
                _MensajeTexto.Remove(_MensajeTexto.Length - Environment.NewLine.Length, Environment.NewLine.Length)
            End While

            'Al final esta cadena guardara en CSV los campos (concatenándolos) separados por el | de esta forma:
            'fecha&hora | evento | Usuario | maquina | mensaje
            If Mensaje.Length > 0 Then
                cadena.Write(_COMILLAS_DOBLES & _Fecha & _COMILLAS_DOBLES)
                cadena.Write(_ESPACIO & _SEPARADOR_CAMPOS & _ESPACIO)
                cadena.Write(_COMILLAS_DOBLES & TraceEventTypeToString & _COMILLAS_DOBLES)

                cadena.Write(_ESPACIO & _SEPARADOR_CAMPOS & _ESPACIO)
                cadena.Write(_COMILLAS_DOBLES & _Usuario & _COMILLAS_DOBLES)
                cadena.Write(_ESPACIO & _SEPARADOR_CAMPOS & _ESPACIO)
                cadena.Write(_COMILLAS_DOBLES & _Maquina & _COMILLAS_DOBLES)

                cadena.Write(_ESPACIO & _SEPARADOR_CAMPOS & _ESPACIO)
                cadena.Write(_COMILLAS_DOBLES & Mensaje & _COMILLAS_DOBLES)
            End If

            cadena.Flush()
            Return cadena.ToString
        End Using
    End Function


#Region " writes "

    Private Sub CargaValoresGenerales()
        ' Date, user and machine are captured only while the text is still empty, so they record
        ' the first write. Later writes keep that stamp until Clear empties the text.
        If HayAlgunMensaje = False Then
            'cargamos algunos valores generales de CASA equipo y del minuto actual
            Dim o_TextoHora As String = Date.Now.ToLongTimeString.ToString(CultureInfo.CurrentCulture)
            ' A seven-character time such as "9:05:03" gets a leading zero to keep the width at
            ' eight. The check depends on the long time format of the current culture.
            If o_TextoHora.Length = 7 Then o_TextoHora = "0" & o_TextoHora

            _Fecha = Date.Now.ToShortDateString.ToString(CultureInfo.CurrentCulture) & " " & o_TextoHora
            _Usuario = SystemInformation.UserName
            _Maquina = SystemInformation.ComputerName
        End If
    End Sub

    Public Sub WriteLine()
        CargaValoresGenerales()
        ' This also stamps date, user and machine, and the line break alone makes HayAlgunMensaje
        ' true, so the next Write gets a leading space.
        _MensajeTexto.AppendLine()
    End Sub

    Public Sub WriteLine(ByVal value As String)
        ' Null or empty text is ignored entirely: no stamp and no line break.
        If String.IsNullOrEmpty(value) = False Then
            CargaValoresGenerales()
            _MensajeTexto.AppendLine(value)
        End If
    End Sub

    Public Sub WriteLine(ByVal value As String, ByVal traceEventType As TraceEventType)
        ' The event type changes even when value is empty and nothing is written.
        _EventType = traceEventType
        WriteLine(value)
    End Sub

    Public Sub Write(ByVal value As String)
        If String.IsNullOrEmpty(value) = False Then
            CargaValoresGenerales()
            If HayAlgunMensaje = False Then
                _MensajeTexto.Append(value)
            Else
                ' Every fragment after the first gets one leading space, even after a line break:
                ' WriteLine("x") then Write("y") gives "x", a line break, then " y".
                _MensajeTexto.Append(" " & value)
            End If
        End If
    End Sub

    Public Sub Write(ByVal value As String, ByVal traceEventType As TraceEventType)
        _EventType = traceEventType
        Me.Write(value)
    End Sub
#End Region

    ''' <summary>
    ''' Formato predefinido del tratamiento del mensaje Error que se ha lanzado
    ''' </summary>
    ''' <param name="modulo"></param>
    ''' <param name="clase"></param>
    ''' <param name="funcion"></param>
    ''' <param name="ex"></param>
    ''' <remarks></remarks>
    Public Sub ComponerMensajeError(ByVal modulo As String, ByVal clase As String, ByVal funcion As String, ByVal descripcionMiaDelError As String, ByVal ex As Exception)
        ' Clear comes first so the previous text is dropped and the stamp is taken fresh for this
        ' error. The key is emptied too, so the next Key read yields a new GUID.
        Me.Clear()
        ' Set before writing because the Write and WriteLine overloads used below leave the event
        ' type as it is.
        Me.TraceEventType = TraceEventType.Error

        ' The opening empty line stamps the entry and starts the message with a line break, which
        ' the formatters keep since they trim only the end.
        Me.WriteLine()
        Me.WriteLine("ERROR EN: >" & modulo & ">" & clase & ">" & funcion)

        If String.IsNullOrEmpty(descripcionMiaDelError) = False Then
            Me.WriteLine("DESCRIPCION  : ")
            Me.WriteLine(descripcionMiaDelError)

        End If

        If Not ex Is Nothing Then
            Me.WriteLine("MENSAJE DEL SISTEMA: ")
            If Not ex.InnerException Is Nothing Then
                ' The inner exception is written in full through its ToString, while the outer one
                ' contributes only its Message.
                Me.WriteLine(ex.InnerException.ToString)
            End If


            ' Write, not WriteLine, so the message gets no trailing line break and is preceded by
            ' a space.
            Me.Write(ex.Message)
        End If
    End Sub

#Region " IDisposable "

    Private m_DISPOSE_Ejecutado As Boolean = False

    Public Sub Dispose() Implements IDisposable.Dispose
        ' El código de limpieza va en el método Dispose(bool)
        Dispose(True)

        ' Evitar que este objetos sea finalizado dos veces 
        GC.SuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' Only releases the references to the text and the stamp; Key and the event type are kept, and
    ''' Mensaje returns an empty string afterwards.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal quienLLama As Boolean)
        If m_DISPOSE_Ejecutado = False Then
            Try
                ' Se permite que todo sea recogido durante la limpieza, sin embargo, 
                ' cuando lo llama el usuario, se puede tratar todo sin miedo.
                If quienLLama Then

                    ' Liberar otros objetos controlados -------------------
                    If _MensajeTexto Is Nothing = False Then _MensajeTexto = Nothing
                    _Fecha = Nothing
                    _Usuario = Nothing
                    _Maquina = Nothing

                End If

            Finally
            End Try
        End If

        ' Esto funcionará bien suba el objeto o cualquiera de sus clases derivadas implementan el método Dispose()
        m_DISPOSE_Ejecutado = True
    End Sub

#End Region

    Friend Function ToCadenaTest() As String
        Using grabadora As New StringWriter(CultureInfo.CurrentCulture)

            grabadora.WriteLine("-----------------------------------------------------")
            ' GetCurrentMethod.DeclaringType is the class that declares this method, so it prints
            ' UnMensaje even for a derived instance.
            grabadora.WriteLine("Clase =" & System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name)

            grabadora.WriteLine("_HayAlgunMensaje   = " & HayAlgunMensaje)

            grabadora.WriteLine("_SeparadorCampos   = " & _SEPARADOR_CAMPOS)
            grabadora.WriteLine("_Fecha   = " & Me._Fecha)
            grabadora.WriteLine("_Usuario = " & Me._Usuario)
            grabadora.WriteLine("_Maquina = " & Me._Maquina)
            grabadora.WriteLine("EvenType = " & Me.TraceEventTypeToString)

            grabadora.WriteLine("_MensajeProblema  = " & Me._MensajeTexto.ToString)

            grabadora.Flush()
            Return grabadora.ToString
        End Using
    End Function


End Class
End Namespace
