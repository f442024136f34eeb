#Region " REFERENCIAS "
Imports System
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Globalization
#End Region


#Region " ENUMERADOS GLOBALES Interfaz del Usuario del programa"
#End Region

<Serializable()> Public Class UCStatusStrip
    Inherits StatusStrip

#Region " CONSTRUCTOR"
    Sub New()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})

        ' ToolStripStatusLabel1
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        ' This runs before ZAñoPartida is assigned, so AÑO_PARTIDA is still 0 here. Until a start
        ' year is set, the label shows year 0 followed by the current year.
        Me.ToolStripStatusLabel1.Text = TextoParaBarraEstado()

        ' Grafico de la bandera de españa
        Me.ToolStripStatusLabel1.Image = DibujarBanderaEspaña()
        ' SizeToFit shrinks the 85 x 51 bitmap to the strip height while keeping its aspect ratio.
        Me.ToolStripStatusLabel1.ImageScaling = ToolStripItemImageScaling.SizeToFit

        ' Tooltip
        Me.ToolStripStatusLabel1.ToolTipText = "Este programa es español"
        Me.ToolStripStatusLabel1.AutoToolTip = True
    End Sub
#End Region

#Region " DECLARAR VARIABLES PRIVADAS"
    ''' <summary>AÑO DE LA REALIZACION DEL PROGRAMA LA PRIMERA VEZ</summary>
    Private AÑO_PARTIDA As Integer
#End Region

#Region " DIBUJAR BANDERA DE ESPAÑA EN BARRA ESTADO"
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' CREAR BANDERA DE ESPAÑA
    ''' 
    ''' 1) SET 85 x 51
    ''' 2) FONDO rojo
    ''' 3) franja AMARILLA horizontal desde la fila 15 hasta la fila 32
    '''
    ''' La bandera medirá 
    '''                 [ancho 85 pix]
    '''                 [ altura 51 pix]
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Function DibujarBanderaEspaña() As Bitmap
        ' Every pixel is written with SetPixel: 85 * 51 = 4335 calls for red, then 85 * 18 = 1530
        ' for yellow. This runs once per strip.
        Dim bandera As New Bitmap(85, 51)
        Dim x As Integer
        Dim y As Integer
        Dim yInicio As Integer
        Dim yFin As Integer
        Dim yFinParcial As Integer

        ' Pintamos el total en rojo
        For x = 0 To bandera.Width - 1
            For y = 0 To bandera.Height - 1
                bandera.SetPixel(x, y, Drawing.Color.Red)
            Next y
        Next x

        ' Pintamos 1/3 amarillo
        yInicio = 15
        yFinParcial = 17
        ' The For loop is inclusive, so rows 15 through 32 are yellow: 15 + 17 = 32, which is 18
        ' of the 51 rows, about a third.
        yFin = yInicio + yFinParcial
        For x = 0 To bandera.Width - 1
            For y = yInicio To yFin
                bandera.SetPixel(x, y, Drawing.Color.Yellow)
            Next y
        Next x

        Return bandera
    End Function
#End Region

#Region " PROPIEDAD: ZAñoPartida - Obtiene/Establece el año en que se hizo el primer lanzamiento del programa "
    ''' <summary>
    ''' Obtiene/Establece el AÑO en que salio la primera vez la aplicación
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ZAñoPartida() As Integer
        Get
            Return AÑO_PARTIDA
        End Get

        Set(ByVal Valor As Integer)
            ' Si es el mismo valor no se hace nada
            If AÑO_PARTIDA = Valor Then Exit Property

            ' The label is rebuilt only when the year actually changes.
            AÑO_PARTIDA = Valor

            ' Sobreescribimos el control del codigo
            ' ESTE TEXTO SE DEBERÁ GUARDAR EN EL STATUS STRIP
            Me.ToolStripStatusLabel1.Text = TextoParaBarraEstado()

        End Set
    End Property

    ''' <summary>Develve el texto a poner en la bara de Estado</summary>
    ''' <remarks></remarks>
    Private Function TextoParaBarraEstado() As String
        Dim TextoEstado As String = String.Empty

        Try
            Using SRC As New IO.StringWriter(CultureInfo.CurrentCulture)
                SRC.Write(String.Format(CultureInfo.CurrentCulture, " © Autor Ejemplo, {0}", AÑO_PARTIDA.ToString(CultureInfo.CurrentCulture)))

                ' The range suffix is added only when the start year is earlier than the current
                ' year; an equal or later year shows a single year. For start N and current C with
                ' N < C, the text ends ", N-C ".
                If Date.Now.Year > AÑO_PARTIDA Then
                    SRC.Write(String.Format(CultureInfo.CurrentCulture, "-{0} ", Date.Now.Year.ToString(CultureInfo.CurrentCulture)))
                End If

                SRC.Flush()
                TextoEstado = SRC.ToString
            End Using
        Catch ex As Exception
            ' Escribimos en el log lo que ha ocurrido
            My.Application.Log.WriteException(ex, TraceEventType.Warning, ex.Message)

            ' Any failure leaves the label empty instead of throwing out of the constructor or the
            ' setter; the exception is logged as a warning.
            TextoEstado = String.Empty ' Si es error , es q no hay estado guardado o no se puede recuperar
        End Try

        Return TextoEstado
    End Function
#End Region
End Class
