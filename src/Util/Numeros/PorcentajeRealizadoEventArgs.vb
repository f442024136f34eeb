Option Explicit On
Option Infer Off
Option Strict On

Imports System
Imports System.Globalization

Namespace Util.Numeros
''' <summary>
''' Esta clase gestiona el valor parcial sobre una cantidad de unidades total (
''' normalmente 100 (porcentaje), pero puede ser sobre cualquier valor_total)
''' </summary>
''' <remarks></remarks>
Public Class PorcentajeRealizadoEventArgs
    Inherits EventArgs
    Implements IDisposable

    Private _identificacionObjetoLanzador As String

    ''' <summary>
    ''' Nombre que tenga la clase para saber quien la lanza en caso de tener un objeto genérico con todas
    '''y sea común su uso. Puede ser nombre de archivo, de fichero directorio y/o lugar donde se genera
    ''' una actualización
    ''' Se puede añadir más de un identificador
    ''' Si está vacío, no lo mostrará en su representación en cadena
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Identificador() As String
        Get
            Return _identificacionObjetoLanzador
        End Get
        Set(ByVal value As String)
            _identificacionObjetoLanzador = value
        End Set
    End Property

    ''' <summary>
    ''' Propiedad que unifica la forma de mostrar el resutlado del identificador y el porcentaje realizado
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IdentificadorMasPorcentaje As String
        Get
            Dim resul As String
            If Not String.IsNullOrEmpty(_identificacionObjetoLanzador) Then
                ' {1,3} right-aligns the percentage in three characters: identifier "a.txt" with 5
                ' gives "a.txt .:   5 %".
                resul = String.Format(CultureInfo.CurrentCulture, "{0} .: {1,3} %", _identificacionObjetoLanzador, ProcentajeRealizado)
            Else
                resul = String.Format(CultureInfo.CurrentCulture, "{0,3} %", ProcentajeRealizado)
            End If
            Return resul
        End Get
    End Property

    Public ReadOnly Property PorcentajeToCadena() As String
        Get
            Return String.Format(CultureInfo.CurrentCulture, "{0,3} %", ProcentajeRealizado)
        End Get
    End Property


    '''<summary>
    ''' Usualmente será (100) aunque se admite cualquier cifra que nos salga de las entrañas
    '''</summary>
    Private _valor100Por100 As Int64
    Public Property Valor100Por100() As Int64
        Get
            Return _valor100Por100
        End Get
        Set(ByVal value As Int64)
            _valor100Por100 = value
        End Set
    End Property

    Private _valorParcialNumero As Int64
    ''' <summary>
    ''' Valor del porcentaje ya realizado. Este valor es el que sufre cambios.
    ''' Normalmente el porcentaje se calcula directamente pero si llegar a lograr ese valor (valor100Por100)
    ''' el porcentaje se calculará como el valor pasado / valor 100 por 100 * 100
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ValorParcial() As Int64
        Get
            Return _valorParcialNumero
        End Get
    End Property

    '''<summary>
    ''' Valor del porcentaje ya realizado. Este valor es el que sufre cambios.
    ''' Normalmente el porcentaje se calcula directamente pero si llegar a lograr ese valor (valor100Por100)
    ''' el porcentaje se calculará como el valor pasado / valor 100 por 100 * 100
    '''</summary>
    Public ReadOnly Property ProcentajeRealizado() As Integer
        Get
            Return CalculoPorcentaje(ValorParcial, Valor100Por100)
        End Get
    End Property

    'calculamos el porcentaje que falta por realizar
    Public ReadOnly Property ProcentajeInversoRealizado() As Integer
        Get
            ' Stays within 0 to 100 because the direct percentage is clamped to that range.
            Return 100 - ProcentajeRealizado
        End Get

    End Property

    Private Shared Function CalculoPorcentaje(ByVal valorParcial As Int64, ByVal valorCienPorCien As Int64) As Integer
        Dim resul As Double = 0.0

        ' A zero or negative partial or total yields 0, which also keeps the division from running
        ' with a zero total.
        If valorParcial < 1 Or valorCienPorCien < 1 Then
            resul = 0.0
        Else
            ' Dividing two Int64 values with / yields a Double: 1 of 3 gives 33.33, which CInt
            ' turns into 33, and 2 of 3 gives 67.
            resul = (valorParcial * 100) / valorCienPorCien

            'controlamos que no nos de un resultado incongruente.
            'Por ejemplo, en TFS el valor del proyecto se cambia y 
            'puede ser que en intervalos el total sea inferior a
            'porcentaje_realizado, eso nos daría una situaciñón incorrecta
            If resul < 0.0 Then resul = 0.0
            ' A partial above the total, such as 150 of 100, is reported as 100.
            If resul > 100.0 Then resul = 100.0
        End If

        ' CInt rounds to the nearest integer and halves to even: 1 of 8 (12.5) gives 12, 3 of 8
        ' (37.5) gives 38.
        Return CInt(resul)
    End Function


#Region " Constructores  "

    Public Sub New(ByVal valorParcial As Int64, ByVal valorCienPorCien As Int64)
        _valorParcialNumero = valorParcial
        _valor100Por100 = valorCienPorCien
        _identificacionObjetoLanzador = String.Empty
    End Sub

    Public Sub New(ByVal valorParcial As Int64, ByVal valorCienPorCien As Int64, ByVal identificacionObjetoLanzador As String)
        _valorParcialNumero = valorParcial
        _valor100Por100 = valorCienPorCien
        _identificacionObjetoLanzador = identificacionObjetoLanzador
    End Sub

    Public Sub New(ByVal e As PorcentajeRealizadoEventArgs)
        _valorParcialNumero = e.ValorParcial
        _valor100Por100 = e.Valor100Por100
        ' Copies the identifier as well; the next overload replaces it with the one given.
        _identificacionObjetoLanzador = e._identificacionObjetoLanzador
    End Sub

    Public Sub New(ByVal e As PorcentajeRealizadoEventArgs, ByVal identificacionObjetoLanzador As String)
        _valorParcialNumero = e.ValorParcial
        _valor100Por100 = e.Valor100Por100
        _identificacionObjetoLanzador = identificacionObjetoLanzador
    End Sub

#End Region


#Region "IDisposable Support - Estos miembros los proporciona Visual Basic para implementar correctamente el patrón Disposable"

    Public Event Disposed As EventHandler(Of EventArgs)
    ''' <summary>
    ''' Raises Disposed with an empty EventArgs; within this class it is called only from
    ''' Dispose(Boolean).
    ''' </summary>
    Protected Sub OnDisposed()
        RaiseEvent Disposed(Me, New EventArgs)
    End Sub

    Private _disposedValue As Boolean          ' Para detectar llamadas redundantes

    Public ReadOnly Property IsDisposed() As Boolean
        Get
            Return _disposedValue
        End Get
    End Property

    ' Visual Basic agrega correctamente este código para implementar Dispose.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' No cambie este código. Coloque el código de limpieza en Dispose(ByVal disposing As Boolean).
        Dispose(True)
    End Sub

    ' Destructor de respaldo. Llama a Dispose(False) solo si el método Dispose(ByVal disposing As Boolean) de arriba no libera recursos.
    Protected Overrides Sub Finalize()
        ' Visual Basic agrega correctamente este código. No cambie el código aquí. 
        ' Coloque el código de limpieza en Dispose(ByVal disposing As Boolean).
        Dispose(False)
        MyBase.Finalize()
    End Sub

    ' IDisposable agregado por Visual Basic. Cambiar esta rutina para depurar correctamente.
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me._disposedValue Then
            ' The flag is set before anything else so a second call, including one from a Disposed
            ' handler, does nothing.
            Me._disposedValue = True
            If disposing Then
                ' Only the explicit path suppresses finalization and zeroes the values, after
                ' which ProcentajeRealizado reports 0.
                GC.SuppressFinalize(Me)

                Me._identificacionObjetoLanzador = Nothing
                Me._valor100Por100 = 0
                Me._valorParcialNumero = 0
            End If

            'Esperamos a que las clases encadenadas se destruyan
            GC.WaitForPendingFinalizers()

            ' Disposed is raised on both the explicit path and the finalizer path.
            OnDisposed()
        End If
    End Sub


#End Region

End Class
End Namespace
