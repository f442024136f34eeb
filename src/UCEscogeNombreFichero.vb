Imports System.ComponentModel
Imports ComparadorArchivos.Util.IO

''' <summary>
''' UserControl especializado en un control de entrada de nombre de ficheros (archivos)
''' - Permite elegir el valor mediante un botón donde se selecciona el cuadro de diálogo [OpenFileDialog] de rutas (path)
''' </summary>
Public Class UCEscogeNombreFichero
    Implements IValidarControl
#Region "Constructores"
    ''' <summary>
    ''' Every Z property dereferences the child controls. They are usable only after
    ''' InitializeComponent has created them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        ' Mono's TextBox keeps its own edit menu as ContextMenu, which would show instead of
        ' ContextMenuStripBuscarFichero. On .NET ContextMenu is already Nothing.
        TextBoxEntrada.ContextMenu = Nothing
    End Sub

#End Region


#Region "Propiedades que funcionan contra los controles internos/privados"

#Region "Propiedades y funciones basicas del usercontrol Y sobreescritas del control base"

    ''' <summary>
    ''' Evento que se dispara cuando cambia el valor del texto
    ''' </summary>
    ''' <remarks></remarks>
    <Description(" Evento que se dispara cuando cambia el valor del texto")>
    <Category("Z_DelControl")>
    Public Event TextChanged As EventHandler(Of EventArgs)

    Protected Sub DispararEventoTextChanged(sender As Object, e As EventArgs)
        RaiseEvent TextChanged(sender, e)
    End Sub

    Private Sub TextBoxEntrada_TextChanged(sender As Object, e As EventArgs) Handles TextBoxEntrada.TextChanged
        DispararEventoTextChanged(sender, e)
    End Sub
    ''' <summary>
    ''' Evento que se dispara cuando cambia el valor de la propiedad de control de Error
    ''' </summary>
    ''' <remarks></remarks>
    <Description(" Evento que se dispara cuando cambia el valor del ErrorProvider")>
    <Category("Z_DelControl")>
    Public Event ErrorProviderChanged As EventHandler(Of EventArgs)

    Protected Sub DispararEventoErrorProviderChanged(sender As Object, e As EventArgs)
        RaiseEvent ErrorProviderChanged(sender, e)
    End Sub

    Private Sub TextBoxEntrada_ErrorProviderChanged(sender As Object, e As EventArgs) Handles TextBoxEntrada.ErrorProviderChanged
        ' The layout is redone first, because the error icon's visibility changes the width
        ' reserved for the text box.
        ZReDibujarControles()
        DispararEventoErrorProviderChanged(sender, e)
    End Sub


    ''' <summary>
    ''' Every repaint reruns the layout. If the height has drifted, the control resizes itself
    ''' during the paint.
    ''' </summary>
    Private Sub UserControl_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        ZReDibujarControles()
    End Sub

    Private Sub UserControl_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ZReDibujarControles()
    End Sub
    ''' <summary>
    ''' Sobre-escritura de la propiedad [Font] para ajustar el tamaño del usercontrol.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Property Font As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            ' The location and size are saved because changing the font can rescale the control
            ' under AutoScaleMode.Font. They are put back after the children take the new font.
            Dim nuevaPosicion As System.Drawing.Point = Me.Location
            Dim tamañoControl As System.Drawing.Size = Me.Size
            MyBase.Font = value
            For Each control As System.Windows.Forms.Control In Me.Controls
                ' Font reads MyBase.Font, which already holds the new value here.
                control.Font = Font
            Next
            If Me.DesignMode Then
                ' In the designer the width is nudged up and back. The real change raises Resize
                ' twice, so the layout reruns with the new font. Setting the same width would
                ' raise nothing.
                Me.Width = Me.Width + 1
                Me.Width = Me.Width - 1
            End If
            Me.Location = nuevaPosicion
            ' A saved size of 0 by 0 is not restored, so the size produced by the font change
            ' stays.
            If tamañoControl <> New Size(0, 0) Then
                Me.Size = tamañoControl
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lays out the children. The control's height is forced to one line: the text box height, plus
    ''' the title height when the title is shown. Buttons are square, sized to the text box height
    ''' but no more than 24. They are placed from the right edge in this order: help, browse, clear.
    ''' </summary>
    Private Sub ZReDibujarControles()
        Dim controlWidth As Integer = Me.ClientRectangle.Width
        Dim controlHeight As Integer = Me.ClientRectangle.Height
        Dim alturaTotal1linea As Integer
        If LabelTitulo.Visible = True Then
            alturaTotal1linea = TextBoxEntrada.Height + LabelTitulo.Height
        Else
            alturaTotal1linea = TextBoxEntrada.Height
        End If
        If Me.ClientRectangle.Height <> alturaTotal1linea Then
            ' Changing the client size raises Resize, and Resize runs this method again with the
            ' corrected height. The return stops this pass from laying out with the old height.
            ' Example: text box 20 plus title 13 gives a height of 33.
            Me.SetClientSizeCore(Me.ClientRectangle.Width, alturaTotal1linea)
            Return
        End If
        controlWidth = Me.ClientRectangle.Width
        Dim alturaBoton As Integer = TextBoxEntrada.Height
        ' The cap keeps the buttons from growing past 24 pixels when a large font makes the text
        ' box taller.
        If alturaBoton > 24 Then
            alturaBoton = 24
        End If
        Dim numeroControlesDerecha As Integer = 0
        Dim espacioHorizontal As Integer = Me.ClientRectangle.Width
        Dim desplazamiento_Y As Integer = 0
        If LabelTitulo.Visible = True Then
            desplazamiento_Y = LabelTitulo.Height
            LabelTitulo.SetBounds(0, 0, controlWidth, LabelTitulo.Height)
        End If

        If PictureBoxMostrarAyuda.Visible = True Then
            numeroControlesDerecha += 1
            espacioHorizontal -= alturaBoton
            PictureBoxMostrarAyuda.SetBounds(espacioHorizontal, desplazamiento_Y, alturaBoton, alturaBoton)
        End If
        If PictureBoxOpenFichero.Visible = True Then
            numeroControlesDerecha += 1
            espacioHorizontal -= alturaBoton
            PictureBoxOpenFichero.SetBounds(espacioHorizontal, desplazamiento_Y, alturaBoton, alturaBoton)
        End If
        If PictureBoxBorrarContenido.Visible = True Then
            numeroControlesDerecha += 1
            espacioHorizontal -= alturaBoton
            PictureBoxBorrarContenido.SetBounds(espacioHorizontal, desplazamiento_Y, alturaBoton, alturaBoton)
        End If
        ' When the error icon is showing, one more button width is reserved for it. Nothing is
        ' placed in that slot here.
        If ZSetErrorIconoVisible() Then
            numeroControlesDerecha += 1
        End If
        ' The text box gets whatever width the buttons leave. Example: width 132 with buttons of
        ' 20 and three buttons plus the error slot gives 132 - 4 * 20 = 52. Several hidden buttons
        ' or a narrow control can make this width zero or negative.
        TextBoxEntrada.SetBounds(0, desplazamiento_Y, controlWidth - (alturaBoton * numeroControlesDerecha), alturaTotal1linea)

    End Sub
    ''' <summary>
    ''' Accion para mostrar la ayuda
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PictureBoxMostrarAyuda_Click(sender As Object, e As EventArgs) Handles PictureBoxMostrarAyuda.Click
        AccionMostrarAyuda()
    End Sub
    Private Sub AccionMostrarAyuda()
        ' With DefaultDesktopOnly the message box has no owner window and is not tied to this
        ' form.
        MessageBox.Show(ZBotonAyudaTextoEmergente, "Ayuda", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
    End Sub

#Region " Funciones y metodos de como mostrar la Ayuda en emergente (Boton) "
    ''' <summary>
    ''' El boton de ayuda, esta visible o no
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("El boton de ayuda esta visible o no")>
    <Category("Z_DelControl")>
    Public Property ZBotonAyudaVisible As Boolean
        Get
            Return PictureBoxMostrarAyuda.Visible
        End Get
        Set(ByVal valor As Boolean)
            ' The layout is redone only on a real change, because the text box width depends on
            ' which buttons are visible.
            If PictureBoxMostrarAyuda.Visible <> valor Then
                PictureBoxMostrarAyuda.Visible = valor
                ZReDibujarControles()
            End If
        End Set
    End Property
    Private Sub ResetZBotonAyudaVisible()
        ZBotonAyudaVisible = True
    End Sub
    ''' <summary>
    ''' The designer writes the property into form code only when this returns True. Here that means
    ''' only when the button is hidden, since True is the default. The Reset method restores that
    ''' default.
    ''' </summary>
    Private Function ShouldSerializeZBotonAyudaVisible() As Boolean
        'no es valor por defecto
        If ZBotonAyudaVisible.Equals(True) Then Return False
        Return True
    End Function
    Private Const _BOTON_AYUDA_VISIBLE As Boolean = True

    ''' <summary>
    ''' Texto que se mostrara en la ayuda emergente
    ''' La ayuda emergente se muestra solo sobre el Icono de ayuda del control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description(" Texto que se mostrara en la ayuda emergente La ayuda emergente se muestra solo sobre el Icono de ayuda del control")>
    <Category("Z_DelControl")>
    Public Property ZBotonAyudaTextoEmergente As String
        Get
            ' In design mode ZGetToolTip always returns empty, so this getter returns the default
            ' text. ShouldSerialize then reports the default.
            Dim toolTipDelControl As String = ZGetToolTip(PictureBoxMostrarAyuda)
            If String.IsNullOrWhiteSpace(toolTipDelControl) Then
                Return _TEXTO_TOOLTIP_AYUDA_EMERGENTE
            End If
            Return toolTipDelControl
        End Get
        Set(ByVal valor As String)
            ZSetToolTip(PictureBoxMostrarAyuda, valor)
        End Set
    End Property
    Private Sub ResetZBotonAyudaTextoEmergente()
        ZBotonAyudaTextoEmergente = _TEXTO_TOOLTIP_AYUDA_EMERGENTE
    End Sub
    Private Function ShouldSerializeZBotonAyudaTextoEmergente() As Boolean
        'no es valor por defecto
        If ZBotonAyudaTextoEmergente = _TEXTO_TOOLTIP_AYUDA_EMERGENTE Then Return False
        Return True
    End Function
    ''' <summary>
    ''' This is a field and not a Const because Environment.NewLine is not a constant expression.
    ''' </summary>
    Private _TEXTO_TOOLTIP_AYUDA_EMERGENTE As String = " Escribe un nombre de un fichero," & Environment.NewLine &
                                                       " Cópialo, arrástralo, o usa el botón examinar"
#End Region

    ''' <summary>
    ''' Accion para borrar el contenido del TextBox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PictureBoxBorrar_Click(sender As Object, e As EventArgs) Handles PictureBoxBorrarContenido.Click
        ' The error is cleared after the text, so no icon left from an earlier check stays beside
        ' an empty box.
        ZClear()
        TextBoxEntrada.ZSetErrorClear()
    End Sub
#Region " Funciones y metodos de como mostrar borrar el contenido del cuadro de texto (Boton) "
    ''' <summary>
    ''' El boton [Borrar] contenido del cuadro de texto, esta visible o no
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("El boton Borrar cuadro de texto esta visible o no")>
    <Category("Z_DelControl")>
    Public Property ZBotonBorrarContenidoVisible As Boolean
        Get
            Return PictureBoxBorrarContenido.Visible
        End Get
        Set(ByVal valor As Boolean)
            ' Same rule as the help button: the layout is redone only when visibility actually
            ' changes.
            If PictureBoxBorrarContenido.Visible <> valor Then
                PictureBoxBorrarContenido.Visible = valor
                ZReDibujarControles()
            End If
        End Set
    End Property
    Private Sub ResetZBotonBorrarContenidoVisible()
        ZBotonBorrarContenidoVisible = True
    End Sub
    Private Function ShouldSerializeZBotonBorrarContenidoVisible() As Boolean
        'no es valor por defecto
        If ZBotonBorrarContenidoVisible.Equals(True) Then Return False
        Return True
    End Function
    Private Const _BOTON_BORRAR_CONTENIDO_VISIBLE As Boolean = True
    ''' <summary>
    ''' Texto que se mostrara en la ayuda emergente del boton para borrar el contenido
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description(" Texto que se mostrara en la ayuda emergente La ayuda emergente se muestra solo sobre el Icono de ayuda del control")>
    <Category("Z_DelControl")>
    Public Property ZBotonBorrarContenidoTextoEmergente As String
        Get
            Dim toolTipDelControl As String = ZGetToolTip(PictureBoxBorrarContenido)
            If String.IsNullOrWhiteSpace(toolTipDelControl) Then
                Return _TEXTO_TOOLTIP_BORRAR_CONTENIDO
            End If
            Return toolTipDelControl
        End Get
        Set(ByVal valor As String)
            ZSetToolTip(PictureBoxBorrarContenido, valor)
        End Set
    End Property
    Private Sub ResetZBotonBorrarContenidoTextoEmergente()
        ZBotonBorrarContenidoTextoEmergente = _TEXTO_TOOLTIP_BORRAR_CONTENIDO
    End Sub
    Private Function ShouldSerializeZBotonBorrarContenidoTextoEmergente() As Boolean
        'no es valor por defecto
        If ZBotonBorrarContenidoTextoEmergente = _TEXTO_TOOLTIP_BORRAR_CONTENIDO Then Return False
        Return True
    End Function
    Private Const _TEXTO_TOOLTIP_BORRAR_CONTENIDO As String = "Borrar el contenido del cuadro de texto"
#End Region

#Region " Funciones y metodos para mostrar las ayuda emergente "
    ''' <summary>
    ''' Evento que salta con el mouse encima del boton.
    ''' Se creara el cuadro de diálogo de ayuda emergente para todos los botones de este control
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PictureBoxMostrarAyuda_MouseEnter(sender As Object, e As EventArgs) Handles PictureBoxMostrarAyuda.MouseEnter, PictureBoxBorrarContenido.MouseEnter
        CreateToolTip()
    End Sub
    Private _toolTipDelControl As System.Windows.Forms.ToolTip = Nothing
    ''' <summary>
    ''' The single ToolTip for this control is created lazily on first hover or first tooltip read
    ''' or write. It is never created in design mode.
    ''' </summary>
    Private Sub CreateToolTip()
        If Me.DesignMode Then Exit Sub
        If _toolTipDelControl Is Nothing Then
            ' The field must be assigned before the SetToolTip calls below. They read the
            ' tooltip-text properties, whose getters reach ZGetToolTip, and ZGetToolTip calls
            ' CreateToolTip again while the field is still Nothing. Moving this assignment lower
            ' would make the two methods call each other without end.
            _toolTipDelControl = New System.Windows.Forms.ToolTip
            _toolTipDelControl.IsBalloon = False
            ' AutomaticDelay also sets the other delays. With 1000 the tip appears after 1 s,
            ' stays for 10 s, and reappears after 200 ms when moving between buttons.
            _toolTipDelControl.AutomaticDelay = 1000 'Marcan tiempo en que se muestra por primera vez 5000 = 5segundos

            '' Ayuda de mostrar

            _toolTipDelControl.SetToolTip(Me.PictureBoxBorrarContenido, ZBotonBorrarContenidoTextoEmergente)
            _toolTipDelControl.SetToolTip(Me.PictureBoxMostrarAyuda, ZBotonAyudaTextoEmergente)
            _toolTipDelControl.SetToolTip(Me.PictureBoxOpenFichero, _TEXTO_TOOLTIP_OPEN_FICHERO)


        End If
    End Sub
    Private Const _TEXTO_TOOLTIP_OPEN_FICHERO As String = "Examinar el disco para buscar un fichero"
    ''' <summary>
    ''' Returns the empty string in design mode or for Nothing. It may create the ToolTip as a side
    ''' effect.
    ''' </summary>
    Private Function ZGetToolTip(ByVal unControl As Control) As String
        ZGetToolTip = String.Empty
        If Me.DesignMode Then Exit Function
        If unControl IsNot Nothing Then
            If _toolTipDelControl Is Nothing Then CreateToolTip()
            ZGetToolTip = Me._toolTipDelControl.GetToolTip(unControl)
        End If
    End Function
    ''' <summary>
    ''' Whitespace-only text is stored as empty. The Z...TextoEmergente getters read empty as "use
    ''' the default text".
    ''' </summary>
    Private Sub ZSetToolTip(ByVal unControl As Control, ByVal texto As String)
        If Me.DesignMode Then Exit Sub
        If unControl IsNot Nothing Then
            'Mirar si existe el componente, si no existe, crearlo
            If _toolTipDelControl Is Nothing Then CreateToolTip()
            'Si el texto no esta informado o esta vacio enobnces es la cadena vacia
            If String.IsNullOrWhiteSpace(texto) Then texto = String.Empty
            'poner el texto emergente 
            _toolTipDelControl.SetToolTip(unControl, texto)
        End If
    End Sub

#End Region
#End Region
#Region " Metodos y propiedades que funcionan contra el Textbox interno del UserControl "

    ''' <summary>
    ''' Borrar el contenido del TextBox
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ZClear()
        TextBoxEntrada.ZClear()
    End Sub
    ''' <summary>
    ''' Es TextBox esta vacio o no
    ''' </summary>
    ''' <returns>
    ''' true --Si esta vacio--
    ''' false --Si hay algo--</returns>
    ''' <remarks></remarks>
    Public Function ZIsEmpry() As Boolean
        '[Propiedades] [Text], [TextLength] y [Lines] no trabajan con -null-
        Return TextBoxEntrada.ZIsEmpry
    End Function
    ''' <summary>
    ''' Obtiene o establece el texto del control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Obtiene o establece el texto del control")>
    <Category("Z_DelControl")>
    Public Property ZText As String
        Get
            Return TextBoxEntrada.Text
        End Get
        Set(ByVal s As String)
            TextBoxEntrada.Text = s
        End Set
    End Property
    'Sobre-escribir la propiedad Text para que haga lo mismo que Ztext
    Public Overrides Property Text As String
        Get
            ' The text lives only in the inner text box. The user control's own Text storage is
            ' never used.
            Return ZText
        End Get
        Set(ByVal value As String)
            ZText = value
        End Set
    End Property

    Public Sub ZAppendText(cadena As String)
        ' Nothing and empty strings are ignored. The CrLf variant below passes every value
        ' through.
        If Not String.IsNullOrEmpty(cadena) Then
            TextBoxEntrada.ZAppendText(cadena)
        End If
    End Sub

    Public Sub ZAppendTextAppendCrLf(cadena As String)
        TextBoxEntrada.ZAppendTextAppendCrLf(cadena)
    End Sub

    ''' <summary>
    ''' Si, el cuadro de texto es solo lectura o no
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Propiedades")>
    <Description("El cuadro de texto se muestra como solo lectura (o no)")>
    Public Property ZTextBoxReadOnly As Boolean
        Get
            Return TextBoxEntrada.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            If TextBoxEntrada.ReadOnly <> value Then
                TextBoxEntrada.ReadOnly = value
                ' The repaint is requested only when the value actually changes.
                TextBoxEntrada.Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Cambiar el color de fondo del Texto
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Cambiar el color de fondo del Texto")>
    <Category("Z_DelControl")>
    Public Property ZTextBoxBackColor As Color
        Get
            Return TextBoxEntrada.BackColor
        End Get
        Set(ByVal valor As System.Drawing.Color)
            If TextBoxEntrada.BackColor <> valor Then
                TextBoxEntrada.BackColor = valor
                TextBoxEntrada.Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' cambiar el color del Texto
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Cambiar el color del Texto")>
    <Category("Z_DelControl")>
    Public Property ZTextBoxForeColor As Color
        Get
            Return TextBoxEntrada.ForeColor
        End Get
        Set(ByVal valor As System.Drawing.Color)
            TextBoxEntrada.ForeColor = valor
            ' The whole control is repainted on every set, even when the color is unchanged.
            Me.Refresh()
        End Set
    End Property
    Private Sub ResetZTextBoxForeColor()
        ZTextBoxForeColor = _TEXTO_FORECOLOR ' color por defecto
    End Sub
    Private Function ShouldSerializeZTextBoxForeColor() As Boolean
        'no es valor por defecto
        If ZTextBoxForeColor.Equals(_TEXTO_FORECOLOR) Then Return False
        Return True
    End Function
    ''' <summary>
    ''' This is a field for the same reason: a Color cannot be declared Const.
    ''' </summary>
    Private _TEXTO_FORECOLOR As Color = SystemColors.WindowText

    ''' <summary>
    ''' Numero maximo de caracteres que el usuario puede escribir o pegar en el control de Cuadro de Texto
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Obtiene o establece el numero maximo de caracteres que el usuario puede escribir o pegar en el control de cuadro de texto")>
    <Category("Z_DelControl")>
    Public Property ZTextBoxMaxLength As Integer
        Get
            Return TextBoxEntrada.MaxLength
        End Get
        Set(ByVal valor As Integer)
            ' Values below 1 are ignored and the previous maximum stays.
            If valor < 1 Then Exit Property
            TextBoxEntrada.MaxLength = valor
        End Set
    End Property
    ''' <summary>
    ''' Because this property is declared Overloads, the children follow only when it is set through
    ''' this type. Setting it through a Control reference skips the loop.
    ''' </summary>
    Public Overridable Overloads Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
            For Each ctrl As Control In Me.Controls
                ' Enabled here is the value just stored in MyBase.Enabled.
                ctrl.Enabled = Enabled
            Next
        End Set
    End Property

#Region " Usar [ErrProvider] para dar formato de validación al control "

    Public Sub ZSetErrorClear()
        TextBoxEntrada.ZSetErrorClear()
    End Sub

    Public Sub ZSetError(ByVal mensajeError As String)
        TextBoxEntrada.ZSetError(mensajeError)
    End Sub

    Public Function ZSetErrorIconoVisible() As Boolean
        Return TextBoxEntrada.ZSetErrorIconoVisible()
    End Function

#End Region
#End Region
#End Region


#Region "Propiedades para el UserControl, pero que se aplican al TextBox interno del UC"
    ''' <summary>
    ''' Obtiene o establece un valor que indica si el control puede aceptar los datos que el usuario arrastra al mismo. 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Obtiene o establece un valor que indica si el control puede aceptar los datos que el usuario arrastra al mismo. ")>
    <Category("Z_DelControl")>
    Public Overloads Property AllowDrop As Boolean
        Get
            ' The value goes to both the inner text box and the user control. The getter reads
            ' only the user control.
            Return MyBase.AllowDrop
        End Get
        Set(ByVal value As Boolean)
            'Pasar el valor al TextBox interno
            TextBoxEntrada.AllowDrop = value
            'Pasar el valor al control
            MyBase.AllowDrop = value
        End Set
    End Property

    <Description("Obtiene o establece un valor que indica si el control puede aceptar los datos que el usuario arrastra al mismo. ")>
    <Category("Z_DelControl")>
    Public Property ZAllowDrop As Boolean
        Get
            Return AllowDrop
        End Get
        Set(ByVal value As Boolean)
            AllowDrop = value
        End Set
    End Property
    ''' <summary>
    ''' ZAllowDrop only mirrors AllowDrop. Only AllowDrop is persisted, so the designer never writes
    ''' the same value twice.
    ''' </summary>
    Private Function ShouldSerializeZAllowDrop() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Obtiene o establece un valor que indica si el control hace que se realice  una validación “Evento validating de todos los controles que requieren validación” cuando recibe el foco.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description(" Obtiene o establece un valor que indica si el control hace que se realice  una validación de todos los controles que requieren validación cuando reciben el foco.")>
    <Category("Z_DelControl")>
    Public Overloads Property CausesValidation As Boolean
        Get
            ' Only the inner text box is changed, and the getter reads it. Because this property
            ' is declared Overloads, code holding a Control reference reaches the base
            ' CausesValidation instead.
            Return TextBoxEntrada.CausesValidation
        End Get
        Set(ByVal value As Boolean)
            'Pasar el valor al TextBox interno
            TextBoxEntrada.CausesValidation = value
        End Set
    End Property
    ''' <summary>
    ''' Obtiene o establece un valor que indica si el control hace que se realice  una validación “Evento validating de todos los controles que requieren validación” cuando recibe el foco.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description(" Obtiene o establece un valor que indica si el control hace que se realice  una validación de todos los controles que requieren validación cuando reciben el foco.")>
    <Category("Z_DelControl")>
    Public Property ZCausesValidation As Boolean
        Get
            Return CausesValidation
        End Get
        Set(ByVal value As Boolean)
            CausesValidation = value
        End Set
    End Property

    ''' <summary>
    ''' ZCausesValidation mirrors CausesValidation, so it is never written separately by the
    ''' designer.
    ''' </summary>
    Private Function ShouldSerializeZCausesValidation() As Boolean
        Return False
    End Function


#End Region

#Region " Capacidades añadidas por la propiedad CausesValidation = True "
    ''' <summary>
    ''' Valor que indica si se tocan sonidos cuando hay un error o no
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Valor que indica si se tocan sonidos cuando hay un error o no")>
    <Category("Z_DelControl")>
    Public Property ZAvisarConSonidos As Boolean
        Get
            Return TextBoxEntrada.ZAvisarConSonidos
        End Get
        Set(ByVal Valor As Boolean)
            TextBoxEntrada.ZAvisarConSonidos = Valor
        End Set
    End Property
    ''' <summary>
    ''' ¿El control puede tener un valor vacio? si/no (¿Se permite que el control tenga valores vacios?)
    ''' La propiedad [CausesValidation = False] desactiva todas las validaciones 
    ''' La propiedad [CausesValidation = True] activa las validaciones. 
    '''     Si no se permiten valores vacios, entonces se activara un mensaje de error
    ''' Valor por defecto = True-> puede tener valores vacios
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description(" ¿El control puede tener un valor vacio? si/no (¿Se permite que el control tenga valores vacios?)" & _
        " La propiedad [CausesValidation = False] desactiva todas las validaciones" & _
        " La propiedad [CausesValidation = True] activa las validaciones." & _
        " Si no se permiten valores vacios, entonces se activara un mensaje de error" & _
        " Valor por defecto = True-> puede tener valores vacios")>
    <Category("Z_DelControl")>
    Public Property ZValoresVaciosPermitidos As Boolean
        Get
            Return TextBoxEntrada.ZValoresVaciosPermitidos
        End Get
        Set(ByVal Valor As Boolean)
            TextBoxEntrada.ZValoresVaciosPermitidos = Valor
        End Set
    End Property

    ''' <summary>
    ''' Runs after this user control has validated. The Boolean result is discarded.
    ''' </summary>
    Public Sub ATextboxUnaLinea_ExcuchadorValidated(sender As Object, e As EventArgs) Handles MyBase.Validated
        ZValidarExcuchadorEventoValidated()
    End Sub
    ''' <summary>
    ''' Implemented privately, so it is callable only through IValidarControl. The Validated handler
    ''' above reaches it directly.
    ''' </summary>
    Private Function ZValidarExcuchadorEventoValidated() As Boolean Implements IValidarControl.ZValidarExcuchadorEventoValidated
        Return ZValidarYCorregirMasMensaje()
    End Function

    Public Function ZIsValid() As Boolean Implements IValidarControl.ZIsValid
        Return TextBoxEntrada.ZIsValid
    End Function


    Public Function ZValidarMasMensaje() As Boolean Implements IValidarControl.ZValidarMasMensaje
        Return TextBoxEntrada.ZValidarMasMensaje
    End Function

    Public Function ZValidarYCorregirMasMensaje() As Boolean Implements IValidarControl.ZValidarYCorregirMasMensaje
        Return TextBoxEntrada.ZValidarYCorregirMasMensaje
    End Function

#End Region

#Region " Propiedades propias del Control "

    ''' <summary>
    ''' Tipo de cuadro de dialogo [OpenFileDialog/SaveFileDialog] que usará el control.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Obtiene o establece el tipo de cuadro de dialogo [OpenFileDialog/SaveFileDialog] que usará el control.")>
    <Category("Z_DelControl")>
    Public Property ZOperacionFileDialog As EFileDialog
        Get
            Return _operacionFileDialog
        End Get
        Set(ByVal Valor As EFileDialog)
            _operacionFileDialog = Valor
        End Set
    End Property
    Private Sub ResetZOperacionFileDialog()
        ZOperacionFileDialog = OPERACION_FILE_DIALOG_DEFECTO
    End Sub
    Private Function ShouldSerializeZOperacionFileDialog() As Boolean
        'no es valor por defecto
        If ZOperacionFileDialog.Equals(OPERACION_FILE_DIALOG_DEFECTO) Then Return False
        Return True
    End Function
    Private Const OPERACION_FILE_DIALOG_DEFECTO As EFileDialog = EFileDialog.OpenFileDialog
    Private _operacionFileDialog As EFileDialog = OPERACION_FILE_DIALOG_DEFECTO

#End Region

#Region " Datos Privados Constantes "

    ''' <summary>
    ''' These are the defaults that the Reset and ShouldSerialize methods below compare against. The
    ''' title text equals the text set in InitializeComponent.
    ''' </summary>
    Private Const LABEL_TITULO_AUTOSIZE As Boolean = True
    Private Const LABEL_TITULO_VISIBLE As Boolean = True
    Private Const LABEL_TITULO_TEXTO As String = "Nombre de fichero"
    ''' <summary>
    ''' These are fields and not Const because a Color structure from SystemColors cannot be a
    ''' compile-time constant.
    ''' </summary>
    Private TITULO_BACKCOLOR As System.Drawing.Color = SystemColors.Window
    Private TITULO_FORECOLOR As System.Drawing.Color = SystemColors.WindowText

#End Region

#Region " Propiedades del Titulo que se muestra sobre el control (LabelTitulo) "

    ''' <summary>
    ''' Obtiene o establece un valor que indica si el control cambia automáticamente de tamaño para mostrar todo su contenido.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Obtiene o establece un valor que indica si el control cambia automáticamente de tamaño para mostrar todo su contenido.")>
    <Category("Z_DelControl")>
    Public Property ZLabelTituloAutoSize As Boolean
        Get
            Return LabelTitulo.AutoSize
        End Get
        Set(ByVal valor As Boolean)
            LabelTitulo.AutoSize = valor
        End Set
    End Property
    Private Sub ResetZLabelTituloAutoSize()
        ZLabelTituloAutoSize = LABEL_TITULO_AUTOSIZE
    End Sub
    Private Function ShouldSerializeZLabelTituloAutoSize() As Boolean
        'no es valor por defecto
        If ZLabelTituloAutoSize.Equals(LABEL_TITULO_AUTOSIZE) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' El titulo del control, esta visible o no
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("El titulo del control, esta visible o no")>
    <Category("Z_DelControl")>
    Public Property ZLabelTituloVisible As Boolean
        Get
            Return LabelTitulo.Visible
        End Get
        Set(ByVal valor As Boolean)
            ' Hiding or showing the title changes the control's height, so the layout must rerun.
            If LabelTitulo.Visible <> valor Then
                LabelTitulo.Visible = valor
                ZReDibujarControles()
            End If
        End Set
    End Property
    Private Sub ResetZLabelTituloVisible()
        ZLabelTituloVisible = LABEL_TITULO_VISIBLE
    End Sub
    Private Function ShouldSerializeZLabelTituloVisible() As Boolean
        'no es valor por defecto
        If ZLabelTituloVisible.Equals(LABEL_TITULO_VISIBLE) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Texto que se mostrara en el titulo del control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Texto que se mostrara en el titulo del control")>
    <Category("Z_DelControl")>
    Public Property ZLabelTituloTexto As String
        Get
            Return LabelTitulo.Text
        End Get
        Set(ByVal valor As String)
            LabelTitulo.Text = valor
        End Set
    End Property
    Private Sub ResetZLabelTituloTexto()
        ZLabelTituloTexto = LABEL_TITULO_TEXTO
    End Sub
    Private Function ShouldSerializeZLabelTituloTexto() As Boolean
        'no es valor por defecto
        If ZLabelTituloTexto = LABEL_TITULO_TEXTO Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Cambiar el color de fondo del Titulo de esta control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Cambiar el color de fondo del  Titulo de esta control")>
    <Category("Z_DelControl")>
    Public Property ZLabelTituloBackColor As System.Drawing.Color
        Get
            Return LabelTitulo.BackColor
        End Get
        Set(ByVal valor As System.Drawing.Color)
            LabelTitulo.BackColor = valor
        End Set
    End Property
    Private Sub ResetZLabelTituloBackColor()
        ZLabelTituloBackColor = TITULO_BACKCOLOR
    End Sub
    Private Function ShouldSerializeZLabelTituloBackColor() As Boolean
        'no es valor por defecto
        If ZLabelTituloBackColor.Equals(TITULO_BACKCOLOR) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' cambiar el color del Titulo de esta control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Cambiar el color del Titulo de esta control")>
    <Category("Z_DelControl")>
    Public Property ZLabelTituloForeColor As System.Drawing.Color
        Get
            Return LabelTitulo.ForeColor
        End Get
        Set(ByVal valor As System.Drawing.Color)
            LabelTitulo.ForeColor = valor
        End Set
    End Property
    Private Sub ResetZLabelTituloForeColor()
        ZLabelTituloForeColor = TITULO_FORECOLOR
    End Sub
    Private Function ShouldSerializeZLabelTituloForeColor() As Boolean
        'no es valor por defecto
        If ZLabelTituloForeColor.Equals(TITULO_FORECOLOR) Then Return False
        Return True
    End Function

#End Region

#Region " Propiedades del boton Expandir Cuadro de dialogo [FileOpenDialog]"

    Private Sub PictureBoxOpenFichero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxOpenFichero.Click
        AccionButtonExpandir()
    End Sub

    ''' <summary>
    ''' Ejecutar el cuadro de diálogo para que el usuario escoga un archivo o una ruta 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AccionButtonExpandir()
        ' The dialog starts at the current text, and the text is replaced only when the user
        ' presses OK.
        Select Case _operacionFileDialog
            Case EFileDialog.OpenFileDialog
                'Escoger un fichero
                'Usando las capaciades de [OpenFileDialog] del sistema
                Using fileDialog As New OpenFileDialog
                    With fileDialog
                        .FileName = ZText ' Poner el valor de la propiedad
                        ' Si hemos escogido fichero, entonces asignárselo a la propiedad
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            ZText = .FileName
                        End If
                    End With
                End Using
            Case EFileDialog.SaveFileDialog
                'Escoger un fichero
                'Usando las capaciades de [SaveFileDialog] del sistema
                Using fileDialog As New SaveFileDialog
                    With fileDialog
                        .FileName = ZText ' Poner el valor de la propiedad
                        ' Si hemos escogido fichero, entonces asignárselo a la propiedad
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            ZText = .FileName
                        End If
                    End With
                End Using

            ' Reached only by an EFileDialog value outside the declared members, for example an
            ' integer cast. Any new enum member needs its own Case above.
            Case Else
                Dim mensajeError As String = "¡¡¡ OJITO !!!" &
                                 "Este error (normalmente) se produce porque se a modificado la enumeración y no se ha " &
                                 " modificado los valores en la función que la utiliza"
                Throw New System.ComponentModel.InvalidEnumArgumentException(mensajeError, _
                                                            Convert.ToInt32(_operacionFileDialog), _
                                                            _operacionFileDialog.GetType())

        End Select

        ' Validation runs after both OK and Cancel, so the error icon reflects the text as it now
        ' stands.
        ZValidarMasMensaje() 'Necesaria para validar y mostrar errores
    End Sub

    Private Sub ButtonExpandir_MouseEnter(sender As Object, e As EventArgs) Handles PictureBoxOpenFichero.MouseEnter
        If Me.DesignMode Then Exit Sub
        ' This second ToolTip is created once, on the first hover over the browse button, and
        ' never in design mode.
        If _tooltipIconoExpandir Is Nothing Then
            _tooltipIconoExpandir = New System.Windows.Forms.ToolTip
            _tooltipIconoExpandir.IsBalloon = False
            _tooltipIconoExpandir.AutomaticDelay = 1000 'Marcan tiempo en que se muestra por primera vez 5000 = 5segundos
            _tooltipIconoExpandir.SetToolTip(Me.PictureBoxOpenFichero, _TEXTO_AYUDA_EMERGENTE_BOTON_EXPANDIR)
        End If
    End Sub
    Private _TEXTO_AYUDA_EMERGENTE_BOTON_EXPANDIR As String _
                = " Examinar el disco para localizar un fichero"
    Private _tooltipIconoExpandir As System.Windows.Forms.ToolTip = Nothing


#End Region

#Region " Acceso a las funciones de [ContextMenu] contextual "

    Private Sub DeshacerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeshacerToolStripMenuItem.Click
        TextBoxEntrada.ZMenuEdicionDeshacer()
    End Sub

    Private Sub CortarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CortarToolStripMenuItem.Click
        TextBoxEntrada.ZMenuEdicionCortar()
    End Sub

    Private Sub CopiarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopiarToolStripMenuItem.Click
        TextBoxEntrada.ZMenuEdicionCopiar()
    End Sub

    Private Sub PegarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PegarToolStripMenuItem.Click
        TextBoxEntrada.ZMenuEdicionPegar()
    End Sub

    Private Sub BorrarTodoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BorrarTodoToolStripMenuItem.Click
        TextBoxEntrada.ZMenuEdicionBorrarTodo()
    End Sub

    Private Sub SeleccionarTodoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeleccionarTodoToolStripMenuItem.Click
        TextBoxEntrada.ZMenuEdicionSeleccionarTodo()
    End Sub

    Private Sub CopiarTodoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopiarTodoToolStripMenuItem.Click
        TextBoxEntrada.ZMenuEdicionCopiarTodo()
    End Sub


    Private Sub ComprobarLaExistenciaDeDirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ComprobarLaExistenciaDeDirToolStripMenuItem.Click
        AccionMensajeExisteElDirectorioSiNo()
    End Sub

    Private Sub CrearElDirectorioSiNoExisteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CrearElDirectorioSiNoExisteToolStripMenuItem.Click
        AccionCrearElDirectorioSiNoExiste()
    End Sub

    Private Sub ComprobarLaExistenciaDelFicheroToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ComprobarLaExistenciaDelFicheroToolStripMenuItem.Click
        AccionComprobarLaExistenciaDelFichero()
    End Sub

    Private Sub AyudaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AyudaToolStripMenuItem.Click
        AccionMostrarAyuda()
    End Sub

#Region " Funciones de tratar ficheros "

#Region " Acciones en Disco (Capa superior de [System.IO]"

#Region " Directorio "

    ''' <summary>
    ''' Mostrar si el directorio existe en disco o no
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AccionMensajeExisteElDirectorioSiNo()
        Dim tituloOperacion As String = " Proceso de comprobación de la existencia del directorio en disco"
        Dim textoError As String = String.Empty

        '' Comprobar si el directorio existe o no
        UtilDirectoryInfoHelper.Existe(ZText, textoError)
        ' The message the helper wrote back through textoError, which starts empty, is shown
        ' through the inner box's error provider.
        ZSetError(textoError)

    End Sub
    ''' <summary>
    ''' Si el directorio no existe, Crearlo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AccionCrearElDirectorioSiNoExiste()
        Dim tituloOperacion As String = " Proceso de creación del directorio en disco"
        Dim textoError As String = String.Empty

        '' Comprobar si el directorio existe, si no existe, Crearlo
        UtilDirectoryInfoHelper.CreateSiNoExiste(ZText, textoError)
        ' As above: the helper's message is shown as the control's error.
        ZSetError(textoError)

    End Sub

#End Region

#Region " Archivos "


    ''' <summary>
    ''' Mostrar si el archivo (fichero) existe en disco o no existe.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AccionComprobarLaExistenciaDelFichero()
        Dim tituloOperacion As String = " Proceso de comprobación de la existencia del fichero en disco"
        Dim textoError As String = String.Empty

        '' Comprobar si el fichero (archivo) existe o no
        UtilFileInfoHelper.Existe(ZText, textoError)
        ' As above: the helper's message about the file is shown as the control's error.
        ZSetError(textoError)

    End Sub

#End Region

#End Region

#Region " Acciones en memoria "
    Private Shared Sub AccionMessageBoxShow(ByVal texto As String, ByVal cabecera As String, ByVal icono As System.Windows.Forms.MessageBoxIcon)
        Windows.Forms.MessageBox.Show(texto, cabecera, MessageBoxButtons.OK, icono, _
                                      MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
    End Sub

#End Region


#End Region


#End Region

#Region " Como transportar la información (Conversiones rápidas) "

    Public Function ZToFileInfo() As IO.FileInfo
        Dim ficheroInfo As System.IO.FileInfo = Nothing
        'Intenta hacer el Parseo
        UtilFileInfoHelper.TryParse(ZText, ficheroInfo)
        ' ficheroInfo starts as Nothing. The result is whatever TryParse leaves in it.
        Return ficheroInfo
    End Function

    Public Sub ZFromFileInfo(ByVal value As IO.FileInfo)
        ' value must not be Nothing, because FullName is read from it directly.
        Me.Text = value.FullName
    End Sub

#End Region


    ''' <summary>
    ''' The members are 0 and 1. AccionButtonExpandir handles each one explicitly.
    ''' </summary>
    Public Enum EFileDialog
        OpenFileDialog = 0
        SaveFileDialog
    End Enum
End Class
