Option Explicit On
Option Infer On
Option Strict On

Imports System
Imports System.ComponentModel

''' <summary>
''' A text box that validates only emptiness, shows errors through a lazily created ErrorProvider,
''' and marshals text writes coming from worker threads.
''' </summary>
Friend Class UCTextBoxControlBasico
    Inherits TextBox
    Implements IValidarControl

#Region " COMPORTAMIENTO DEL CONTROL ERROR PROVIDER "
#Region " DECLARAMOS EL EVENTO error provider , cuando cambia algo del control "
    ''' <summary>
    ''' Raised on every ZSetError and ZSetErrorClear call, whether or not the message changed.
    ''' </summary>
    <Description(" Evento que se dispara cuando cambia el valor del error provider"), Category("Z_DelControl")>
    Public Event ErrorProviderChanged As EventHandler(Of EventArgs)
#End Region

#Region " PROPIEDAD AvisarConSonidos"
    ''' <summary>
    ''' Valor por defecto
    ''' </summary>
    Private Const _AVISAR_CON_SONIDOS As Boolean = False
    ''' <summary>
    ''' Valor por defecto
    ''' </summary>
    Private _AvisarConSonidos As Boolean =
                                                _AVISAR_CON_SONIDOS

    ''' <summary>
    ''' Valor que indica si se tocan sonidos cuando hay un error o no
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Valor que indica si se tocan sonidos cuando hay un error o no"), Category("Z_DelControl")>
    Public Property ZAvisarConSonidos() As Boolean
        Get
            Return Me._AvisarConSonidos
        End Get

        Set(ByVal value As Boolean)
            Me._AvisarConSonidos =
            value
        End Set
    End Property

    ''' <summary>
    ''' The designer finds ResetX and ShouldSerializeX by naming convention. The property is written
    ''' to designer code only when it differs from the default False.
    ''' </summary>
    Private Sub ResetZAvisarConSonidos()
        Me.ZAvisarConSonidos = False
    End Sub

    Private Function ShouldSerializeZAvisarConSonidos() As Boolean
        If Me.ZAvisarConSonidos.Equals(_AVISAR_CON_SONIDOS) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Plays only when ZAvisarConSonidos is True; the default is False.
    ''' </summary>
    Private Sub ZBeep()
        If Not _AvisarConSonidos Then Exit Sub
        My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Beep)
    End Sub
#End Region

#Region " PROVIDER COMPONENTE para Dar AVISO VISUALES del estado del control (un componente SOBRE el control Exhibidor) "
    ''' <summary>
    ''' Created on first use by ZSetError or ZSetErrorClear and Nothing until then, which
    ''' ZSetErrorIconoVisible and ZGetErrorProvider both allow for.
    ''' </summary>
    Private _errorProviderInterno As ErrorProvider =
                                                        Nothing

    ''' <summary>
    ''' Establece texto del mensaje de error que mostrará el componente de avisos para el control de error de este control
    ''' Mensaje vacío = SIN error --> Icono asociado = NINGUNO
    ''' </summary>
    ''' <remarks>
    ''' Un control pude generar varios tipos de "mensajes" pero solo UN MENSAJE DE ERROR y UN MENSAJE para Tooltips
    ''' </remarks>
    Public Sub ZSetErrorClear()
        If Me._errorProviderInterno Is Nothing Then
            ' Representa el comportamiento visual asociado al Componente ErrorProvider.
            ' Acepta una cadena vacia --> Sin icono
            Me._errorProviderInterno = New ErrorProvider
        End If

        ' An empty message removes the icon. The event below is raised even if no error was
        ' showing.
        Me._errorProviderInterno.SetError(Me, String.Empty)

        RaiseEvent ErrorProviderChanged(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Establece texto del mensaje de error que mostrará el componente de avisos para el control de error de este control
    ''' Si el mensaje de error no es vacio, entonces se genera un BEEP de aviso
    ''' </summary>
    ''' <param name="mensajeError"></param>
    ''' <remarks></remarks>
    Public Sub ZSetError(mensajeError As String)
        If Me._errorProviderInterno Is Nothing Then
            ' Representa el comportamiento visual asociado al Componente ErrorProvider.
            Me._errorProviderInterno = New ErrorProvider
        End If

        ' The beep below plays whenever sounds are enabled, whatever the message, including an
        ' empty one.
        Me._errorProviderInterno.SetError(Me, mensajeError)

        ' ¿TOCAMOS SONIDO?
        ZBeep()

        RaiseEvent ErrorProviderChanged(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Activa o desactiva VISUALMENTE el icono de un mensaje de error para el componente de tipo error provider DE ESTE CONTROL
    ''' </summary>
    ''' <remarks>
    ''' SI EXISTE PROPIEDAD ERROR PROVIDER ASOCIADA----->>>>> TRUE    --> muestra el icono
    ''' SI NO EXISTE propiedad errorprovider asociada--->>>> FALSE   --> no hace nada
    ''' MENSAJE DE ERROR en la propiedad errorProvider   =   "" (vacio) --> no hay error
    ''' MENSAJE DE ERROR en la propiedad errorProvider   =   "lo que seaa" error
    ''' </remarks>
    Public Function ZSetErrorIconoVisible() As Boolean
        ' TRUE     --> Existe error
        ' FALSE    --> NO Existe Error

        If Not Me._errorProviderInterno Is Nothing Then
            ' A whitespace-only message counts as no error, so this returns True only when a
            ' provider exists and holds visible text.
            If String.IsNullOrWhiteSpace(Me._errorProviderInterno.GetError(Me)) Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    Friend Function ZGetErrorProvider() As ErrorProvider
        ' Returns Nothing if no error call has been made yet.
        Return Me._errorProviderInterno
    End Function
#End Region
#End Region

#Region " ETIQUETAS ASOCIADAS AL CONTROL (TOOLTIP)"
    Private _toolTipInterno As ToolTip
#End Region

#Region " BORRA EL CONTROL DE FORMA RAPIDA"
    ''' <summary>
    ''' Elimina los valores de la cadena REESCRIBIENDO en TextBox un valor vacío. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Shadows Sub Clear()
        ' Shadows, so only calls made through this class also clear the error. TextBox.Clear
        ' called through a base reference leaves the icon showing.
        MyBase.Clear()

        ' Quitamos errores
        ZSetErrorClear()
    End Sub

    ''' <summary>
    ''' Elimina los valores de la cadena REESCRIBIENDO en TextBox un valor vacío. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ZClear()
        MyBase.Clear()

        ' Quitamos errores
        ZSetErrorClear()
    End Sub

    ''' <summary>
    ''' Obtiene un valor que indica si el control esta vacio
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ZIsEmpry() As Boolean
        ' Whitespace-only text counts as empty, the same rule ZIsValid applies.
        Return String.IsNullOrWhiteSpace(Me.Text)
    End Function
#End Region

#Region " PROPIEDAD  ¿¿Se pueden permitir valores Vacios??"
    ''' <summary>
    ''' Valor por defecto
    ''' </summary>
    Private Const _VALORES_VACIOS_PERMITIDOS As Boolean = True
    ''' <summary>
    ''' Valor por defecto
    ''' </summary>
    Private _valoresVaciosPermitidos As Boolean =
                    _VALORES_VACIOS_PERMITIDOS

    ''' <summary>
    ''' Si el control no permite valores VACIOS entonces muestra un mensaje de Error
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <Description(" ¿El control puede tener un valor vacio? si/no (¿Se permite que el control tenga valores vacios?) La propiedad [CausesValidation = False] desactiva todas las validaciones La propiedad [CausesValidation = True] activa las validaciones. Si no se permiten valores vacios, entonces se activara un mensaje de error Valor por defecto = True-> puede tener valores vacios"), Category("Z_DelControl")>
    Public Property ZValoresVaciosPermitidos() As Boolean
        Get
            Return Me._valoresVaciosPermitidos
        End Get

        Set(ByVal value As Boolean)
            Me._valoresVaciosPermitidos = value
        End Set
    End Property

    Private Sub ResetZValoresVaciosPermitidos()
        Me.ZValoresVaciosPermitidos = True
    End Sub

    ''' <summary>
    ''' Same convention: only False is written, because True is the default.
    ''' </summary>
    Private Function ShouldSerializeZValoresVaciosPermitidos() As Boolean
        If Me.ZValoresVaciosPermitidos.Equals(True) Then Return False

        Return True
    End Function
#End Region

#Region " PROPIEDAD TEXTO de forma ASINCRONA"
    Private Delegate Sub SetTextCallback(ByVal cadena As String)

    ''' <summary>
    ''' The write, the scroll and the repaint all run on the control's thread. Before the handle
    ''' exists the text is set directly, so text set before the form is shown is kept.
    ''' </summary>
    Private Sub SetTextAsincrono(ByVal cadena As String)
        ' Para operar con componentes Invoke/Begin invokes
        ' si estamos en otro hilo distinto, y debemos usar el Delegate y el Invoke
        If Me.InvokeRequired Then
            Dim elHilo As New SetTextCallback(AddressOf SetTextAsincrono)
            Me.Invoke(elHilo, New Object() {cadena})

        Else
            ' En caso de estar en el mismo hilo, no se usa el delegado
            MyBase.Text = cadena
            Me.ScrollToCaret()
            Me.Invalidate()

        End If
    End Sub
#End Region

#Region " Texto del TextBox Remplazado por los datos de las cadenas de Entrada CADENAS"
    Public Shadows Property Text As String
        Get
            Return MyBase.Text

        End Get

        Set(ByVal Valor As String)
            ' An unchanged value returns early, so no marshalling, scrolling or repaint happens.
            If MyBase.Text = Valor Then Exit Property

            Me.SetTextAsincrono(Valor)

        End Set
    End Property

    ''' <summary>
    ''' Establece el texto de la propiedad Text con el Texto de la Cadena de Entrada CADENAS
    ''' Es el mismo valor que la propiedad Text
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Ztext() As String
        Get
            ' This resolves to the shadowed Text above, so it also skips unchanged values and
            ' marshals.
            Return Text
        End Get

        Set(ByVal value As String)
            Text = value
        End Set
    End Property
#End Region

#Region " AppendText - Agrega el texto DEL ARRAY al final del texto actual del control "
    Private Delegate Sub SetAppendTextCallback(ByVal cadena As String)
    Private Sub SetAppendText(ByVal cadena As String)
        ' Para operar con componentes Invoke/Begin invokes
        ' si estamos en otro hilo distinto, y debemos usar el Delegate y el Invoke
        If Me.InvokeRequired Then
            Dim elHilo As New SetAppendTextCallback(AddressOf SetAppendText)
            Me.Invoke(elHilo, New Object() {cadena})

        Else
            ' As in SetTextAsincrono, text appended before the handle is created is kept.
            Me.AppendText(cadena)
            Me.ScrollToCaret()
        End If
    End Sub

    ''' <summary>
    ''' Agrega el texto al final del texto actual del control TEXTBOX
    ''' </summary>
    ''' <param name="cadena"></param>
    ''' <remarks></remarks>
    Public Sub ZAppendText(ByVal cadena As String)
        ' Nothing or an empty string is ignored. ZAppendTextAppendCrLf has no such check.
        If String.IsNullOrEmpty(cadena) = True Then Return

        SetAppendText(cadena)
    End Sub

    ''' <summary>
    ''' SOBRE CARGA
    ''' 
    ''' Agrega el texto al final del texto actual del control TEXTBOX
    ''' Esta carga, termina cada SET con saltos de linea
    ''' </summary>
    ''' <param name="cadena"></param>
    ''' <remarks></remarks>
    Public Sub ZAppendTextAppendCrLf(ByVal cadena As String)
        ' Nothing concatenates as an empty string, so a Nothing or empty argument appends just the
        ' line break.
        SetAppendText(cadena & Environment.NewLine)
    End Sub
#End Region

#Region " DRAG & DROP"
#Region " ALLOW DROP"
    ''' <summary>
    ''' Obtiene / Establece un valor que indica si el control COMPUESTO acepta arrastrar y soltar
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description(" Obtiene / Establece un valor que indica si el control COMPUESTO acepta arrastrar y soltar"), Category("Z_DelControl")>
    Public Overrides Property AllowDrop() As Boolean
        Get
            Return MyBase.AllowDrop
        End Get

        Set(ByVal Value As Boolean)
            If MyBase.AllowDrop = Value Then
                Exit Property
            End If

            MyBase.AllowDrop = Value

            ' Repaints after a change; an unchanged value returns before this line.
            Me.Refresh()
        End Set
    End Property
#End Region

#Region " DRAG END"
    ''' <summary>
    ''' AVISA CUANDO EN UN DRAG END se han gestionado los datos que se han soltado en el control
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DragEnd As EventHandler(Of EventArgs)
#End Region
#End Region

#Region "RICH TEXT BOX P.A. MI INTERES"
    ''' <summary>
    ''' PRIMERO SE GESTIONA EL EVENTO AQUI (DRAG OVER) ANTES de ver el proceso (DRAG ENTER)
    ''' 
    ''' Se dispara cuando se esta MOVIENDO el RATON mientras se arrastra (DRAG AND DROP) por encima de un control
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TextBoxDragDrop_DragOver(sender As Object, e As DragEventArgs) Handles Me.DragOver
        ' Both DragOver and DragEnter have to set Effect; if neither does, the drop is refused and
        ' DragDrop never fires.
        detectarOperacionDragDropARealizar(sender, e)
    End Sub

    ''' <summary>
    ''' Se dispara cuando se entra en el area de la pantalla del control mientras se esta pulsado el ratón AL HACER DRAG AND DROP
    ''' 
    ''' PRIMERO SE GESTIONA EL EVENTO DRAG OVER  (ver el anterior) ANTES de ver el proceso (DRAG ENTER)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TextBoxDatos_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        detectarOperacionDragDropARealizar(sender, e)
    End Sub

    ''' <summary>
    ''' Establece un tipo de efecto (copy, move y/o link) sobre el objeto arrastrado, que será gestionado por el evento
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub detectarOperacionDragDropARealizar(ByRef sender As Object, ByRef e As System.Windows.Forms.DragEventArgs)
        ' KeyState is a bit mask: 1 is the left button, 4 Shift, 8 Ctrl, 32 Alt. Each case matches
        ' an exact combination, so any other button (for example right, 2) or any extra key gives
        ' None. Mono reports 0 for a plain left-button drag, so 0 is taken as 1.
        Select Case e.KeyState
            Case 0, 1 ' Left mouse button.
                ' Copiar 
                e.Effect = DragDropEffects.Copy
            Case 1 + 8 + 32 ' Ctrl + Alt + botón principal del ratón
                e.Effect = DragDropEffects.None ' No se permite la operacion
            Case 1 + 4 + 8 ' Shift + Control + botón principal del ratón
                e.Effect = DragDropEffects.None ' No se permite la operacion
            Case 8 + 1 ' Ctrl + botón principal del ratón
                e.Effect = DragDropEffects.Move ' Mover 
            Case 32 + 1 ' Alt + botón principal del ratón
                e.Effect = DragDropEffects.Link ' Enlace
            Case 4 + 1 ' Shift+ left mouse button.
                ' The drop becomes Move only if the source offered Move; otherwise the And leaves
                ' None.
                e.Effect = e.AllowedEffect And DragDropEffects.Move
            Case Else
                e.Effect = DragDropEffects.None
        End Select
    End Sub

    ''' <summary>
    ''' Se dispara cuando sueltas de un Drag and Drop encima del control, si se gutorizo realizar una operacion on los efectos permitidos
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TextBoxDatos_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        Dim logrado As Boolean

        ' tb is typed as TextBox, so tb.Text resolves to the base property, not the shadowed one.
        ' Assignments in this handler skip the equality check and the marshalling.
        Dim tb As TextBox = CType(sender, TextBox)

        ' Estamos trabajando con archivos
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Extrae al menos 1 archivo arrastrado y lo limpia para mostrarlo en pantalla
            tb.Text = CType(e.Data.GetData(DataFormats.FileDrop, True), String())(0)
            ' Only the first dropped path is used; any further files are ignored.
            logrado = True

            ' Link comes from Alt + left button. In that case the path just shown is replaced by
            ' the file's contents.
            If e.Effect = DragDropEffects.Link Then
                ' Esta matado el archivo original? ==> Lo leemos
                Dim archivo As IO.StreamReader = Nothing

                ' On any read failure the box shows the error text in place of the path, and the
                ' drop still counts as handled.
                Try
                    ' Encoding.Default is the system ANSI code page, though a byte order mark in
                    ' the file still takes precedence with this constructor.
                    archivo = New IO.StreamReader(tb.Text, System.Text.Encoding.Default)
                    tb.Text = archivo.ReadToEnd
                    archivo.Close()

                    ' Ponemos el cursor al final del documento
                    tb.SelectionStart = tb.Text.Length
                    tb.ScrollToCaret()

                Catch ex As Exception
                    ' El fichero no esta legible porque esta MATADO
                    tb.Text = "Error al abrir el fichero:" & Environment.NewLine & ex.Message

                Finally
                    If Not archivo Is Nothing Then
                        archivo.Close()
                        archivo.Dispose()
                        archivo = Nothing
                    End If
                End Try
            End If
        End If

        ' Manejamos el texto
        If e.Data.GetDataPresent(DataFormats.Text, True) Then
            ' This is checked after the file branch, so when both formats are present the dropped
            ' text replaces the path or the file contents.
            tb.Text = e.Data.GetData(DataFormats.Text).ToString()
            logrado = True
        End If

        ' No nos han pasado un archivo , ni un texto
        If logrado = False Then
            ' When neither a file nor text was dropped, DragEnd is not raised.
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
            Return  ' No es un ARCHIVO, ni es un TEXTO
        End If

        ' Avisa de que se ha producido un drop EN ESTE CONTROL
        RaiseEvent DragEnd(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Este evento libera los datos cuando termina un Drop
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TextBoxDatos_QueryContinueDrag(sender As Object, e As System.Windows.Forms.QueryContinueDragEventArgs) Handles Me.QueryContinueDrag
        ' This is raised on the drag source, that is, while this box is dragging its own text;
        ' Escape aborts the drag.
        If e.EscapePressed Then
            e.Action = DragAction.Cancel
        End If
    End Sub

    ''' <summary>
    ''' El evento OnMouseMove() hay que sobreescribirlo antes de comenzar a generar el SRC drag&drop de texto
    ''' Esto es la representación del inicio del DRAG-DROP
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TextBoxDatos_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If e.Button = Windows.Forms.MouseButtons.None Then
            Exit Sub
        End If

        Dim tb As TextBox = CType(sender, TextBox)

        ' No hay nada que arrastrar?
        If tb.Text.Length = 0 Then
            Exit Sub
        End If

        ' El puntero del ratón está dentro ?
        If ((e.X >= 0 And e.X < tb.Width) And (e.Y >= 0 And e.Y < tb.Height)) Then
            ' A drag starts only once the pointer leaves the control with a button held. Moving
            ' inside the control keeps ordinary mouse selection.
            Return ' Sigue pulsado , no se ha arrastrado aun
        End If

        ' Texto o bien el seleccionado o bien el actual
        Dim data As DataObject = New DataObject()
        If tb.SelectionLength > 0 Then
            data.SetData(DataFormats.Text, tb.SelectedText)
        Else
            data.SetData(DataFormats.Text, tb.Text)
        End If

        Dim effects As DragDropEffects = (DragDropEffects.Copy Or DragDropEffects.Move)

        ' DoDragDrop blocks until the drop ends and returns the effect the target applied.
        effects = tb.DoDragDrop(data, effects) 'deja un espacio en blanco si trabajamos con un TEXTO

        If effects = DragDropEffects.None Then
            ' After a cancelled or refused drop, the selection is removed and the caret moves to
            ' the end.
            tb.SelectionLength = 0
            tb.SelectionStart = tb.Text.Length
            tb.ScrollToCaret()
        End If

        If effects = DragDropEffects.Move Then
            ' A Move removes only the selected text. When the whole text was dragged with no
            ' selection, the source keeps its text.
            If tb.SelectionLength > 0 Then
                tb.SelectedText = String.Empty ' Elimina lo seleccionado
            End If
        End If
    End Sub
#End Region

#Region " TOOLTIPS de los controles - CONTROL mostrando el TEXTO TOTAL - "
    ''' <summary>
    ''' Evento que se dispara cuando el mouse se detiene sobre el control
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">An EventArgs that contains the event data.</param>
    ''' <filterpriority>1</filterpriority>
    Private Sub Control_MouseHover(sender As Object, e As EventArgs) Handles Me.MouseHover
        If Me._toolTipInterno Is Nothing Then
            Me._toolTipInterno = New ToolTip
        End If

        ' The tooltip is reset on every hover so it shows the current full text, including text
        ' wider than the box.
        Me._toolTipInterno.SetToolTip(Me, Me.Text)
    End Sub

    ''' <summary>
    ''' Evento que se dispara cuando el puntero del mouse abandona el control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">An EventArgs that contains the event data.</param>
    ''' <filterpriority>1</filterpriority>
    Private Sub Control_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        If Me._toolTipInterno Is Nothing Then
            Me._toolTipInterno = New ToolTip
        End If

        ' Cleared on leave so stale text does not pop up later; an empty string shows no tooltip.
        Me._toolTipInterno.SetToolTip(Me, String.Empty)
    End Sub

    ''' <summary>
    ''' The tooltip and the error provider are created on first use, so they are released here
    ''' with the control.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            If Me._toolTipInterno IsNot Nothing Then Me._toolTipInterno.Dispose()
            If Me._errorProviderInterno IsNot Nothing Then Me._errorProviderInterno.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "MENU CONTEXTO PARA TEXTBOX MULTILINEA"
    Public Sub ZMenuEdicionDeshacer()
        ' Mostrar el submenu edicio acciones
        If Me.CanUndo Then
            ' ClearUndo right after Undo leaves a single level. A second call finds CanUndo False
            ' instead of TextBox undoing the undo.
            Me.Undo()
            Me.ClearUndo()
        End If
    End Sub
    Public Sub ZMenuEdicionCortar()
        ' Hay como mínimo 1 2 cadenas seleccionadas?
        If Me.SelectedText.Length > 0 Then Me.Cut()
    End Sub
    Public Sub ZMenuEdicionPegar()
        Try
            ' Paste runs only when the clipboard holds text; any other format does nothing.
            If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then
                Dim result As DialogResult = DialogResult.None

                If Me.SelectionLength > 0 Then
                    ' Yes pastes over the selection, No pastes at the end, and Cancel does
                    ' nothing.
                    result = MessageBox.Show(" [OK]     --> Pegamos sobre el texto seleccionado" & Environment.NewLine & " [NO]     --> Pegamos al final de todo el texto" & Environment.NewLine & " [Cancel] --> no realizar la operacion" & Environment.NewLine, "EDICION PEGAR", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                Else
                    ' OK stands for "no selection", so the paste goes in at the caret.
                    result = DialogResult.OK
                End If

                Select Case result
                    Case DialogResult.OK, DialogResult.Yes
                        ' Se pega el contenido del portapapeles, en la localización del cursor.Pegar.
                        MyBase.Paste() ' Tenemos ACTIVA la seleccion actual
                    Case DialogResult.No
                        ' With the caret at the end and an empty selection, Paste appends instead
                        ' of replacing.
                        Me.SelectionStart = Me.Text.Length
                        Me.SelectionLength = 0

                        ' Se pega el contenido del portapapeles, en la localización del cursor.Pegar.
                        MyBase.Paste() ' Tenemos DESACTIVADA la seleccion actual
                    Case DialogResult.Cancel
                    Case Else
                        ' Reached only for a result other than OK, Yes, No or Cancel. The
                        ' ArgumentException carries this diagnostic text.
                        Dim SRC As New System.Text.StringBuilder
                        Dim cr As String = Environment.NewLine

                        SRC.Append(cr)
                        SRC.Append("Clase   :: " & System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & cr)
                        SRC.Append("Función :: Pegar " & cr)
                        SRC.Append("Mensaje :: Error imposible en el [Selec Case], el [MensajeBox] envía mal los datos" & cr)
                        SRC.Append(" Valores permitidos, Yes, No, Cancel")
                        SRC.Append(" Valores Recibido .: " & result.ToString())
                        SRC.Append(" Esto es un error de programación. Contacta con tu administrador de sistemas")

                        ' Se manda esta excepcion AL RAIZ PARA QUE LO GESTIONE EL RAIZ
                        Throw New ArgumentException(SRC.ToString)
                End Select
            End If
        Catch ex As Exception
            ' Manda la excepcion a las capas superiores
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Clears the text and the error icon together.
    ''' </summary>
    Public Sub ZMenuEdicionBorrarTodo()
        ' Borramos completamente el contenido del BUFFER , tanto si esta seleccionado el todo como no
        ZClear()
    End Sub
    Public Sub ZMenuEdicionSeleccionarTodo()
        ' Proceso que marca para copiar TODO e porter buffer TODO el texto del control
        ' Es recomendable utilizar luego el que nos interese
        ' .SelectedAll () --> Selecciona TODO el texto
        ' .Copy() --> Copia TODO el texto SELECCIONADO EN EL cursor de trabajo

        Me.SelectAll()
    End Sub
    ''' <summary>
    ''' With an empty selection nothing is copied and the clipboard keeps its previous contents. The
    ''' same holds for ZMenuEdicionCopiarTodo on an empty box.
    ''' </summary>
    Public Sub ZMenuEdicionCopiar()
        ' Hay como mínimo 1 2 cadenas seleccionadas?
        If Me.SelectionLength > 0 Then Me.Copy()
    End Sub
    Public Sub ZMenuEdicionCopiarTodo()
        ' Me pongo a cero
        Dim iniSel As Integer = 0
        Dim lonSel As Integer = 0

        ' The selection is saved so it can be restored after the select-all copy.
        iniSel = Me.SelectionStart
        lonSel = Me.SelectionLength

        ' Selecciono todo
        ZMenuEdicionSeleccionarTodo()

        ' Copio el portapapeles todo
        ZMenuEdicionCopiar()

        ' Restauro la posicion a la original y punto de cursor original
        Me.SelectionStart = iniSel
        Me.SelectionLength = lonSel
    End Sub
#End Region

#Region " ZVALIDAR() la parate visual del control"
    ''' <summary>
    ''' IMPLEMENTACION DE  LA INTERFAZ
    ''' 
    ''' Se activa cuando se vuelve a gestionar un valor (Enter, Clink, Kill focus, ect, ect)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub ATextboxUnaLinea_ExcuchadorValidated(sender As Object, e As EventArgs) Handles MyBase.Validated
        ' The result is ignored. This handler only shows or clears the error icon.
        ZValidarExcuchadorEventoValidated()
    End Sub

    Private Function ZValidarExcuchadorEventoValidated() As Boolean Implements IValidarControl.ZValidarExcuchadorEventoValidated
        Return Me.ZValidarYCorregirMasMensaje()
    End Function

    ''' <summary>
    ''' Esta libreria de objetos visuales, considera validos los controles SOLO DE LECTURA
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ZIsValid() As Boolean Implements IValidarControl.ZIsValid
        ' TRUE     --> esta ok el control
        ' FALSE    --> el control tiene algun fallo

        Dim lTodoOk As Boolean
        lTodoOk = True

        ' Read-only boxes are always valid, even when empty.
        If Not Me.ReadOnly Then
            ' Si no se permiten valores vacios, se gestiona que no exista un valor vacio
            If Me._valoresVaciosPermitidos = False Then
                ' Whitespace-only text counts as empty. This is the only rule checked.
                If String.IsNullOrWhiteSpace(Me.Text) Then Return False
            End If
        End If

        Return lTodoOk
    End Function

    ''' <summary>
    ''' Valida el control. Incluye mensajes de error
    ''' 
    ''' Utiliza dos metodos
    ''' 1º) se utliza la propiedad de ValoresVaciosPermitidos para gestionar si puede haber VALORES VACIOS o nó
    '''     No se admiten VALORES VACIOS si ZValoresVaciosPermitidos = FALSE  -->El control muestra un mensaje
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ZValidarMasMensaje() As Boolean Implements IValidarControl.ZValidarMasMensaje
        ' TRUE     --> esta ok el control
        ' FALSE    --> el control tiene algun fallo

        ZSetErrorClear()

        Dim lTodoOk As Boolean
        ' ZSetErrorClear has already run above. ErrorProviderChanged therefore fires twice per
        ' call: clear then clear for a valid box, clear then set for an invalid one.
        lTodoOk = Me.ZIsValid()

        If lTodoOk Then
            ZSetErrorClear()
        Else
            ' This is the only message used, since emptiness is the only failure ZIsValid reports.
            ZSetError("ERROR, El cuadro de texto está vacío (sin contenido)")
        End If

        Return lTodoOk
    End Function

    ''' <summary>
    ''' Valida el control. Incluye mensajes de error, o corrige
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function ZValidarYCorregirMasMensaje() As Boolean
        ' Nothing is corrected here; it only validates and shows the message.
        Return ZValidarMasMensaje()
    End Function

    Private Function IValidarControl_ZValidarYCorregirMasMensaje() As Boolean Implements IValidarControl.ZValidarYCorregirMasMensaje
        Return ZValidarYCorregirMasMensaje()
    End Function
#End Region
End Class
