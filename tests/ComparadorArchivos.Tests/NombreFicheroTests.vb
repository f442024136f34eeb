Imports ComparadorArchivos.Util.IO

''' <summary>
''' Los trabajos del cuadro de nombre de fichero, tal como esta en la ventana principal.
''' </summary>
Public Class NombreFicheroTests

    Private Shared Function TextoInterno(caja As UCEscogeNombreFichero) As UCTextBoxControlBasico
        ' Single throws if the box does not hold exactly one inner text box, so a layout change
        ' shows up at once.
        Return caja.Controls.OfType(Of UCTextBoxControlBasico)().Single()
    End Function

    <Fact>
    Public Sub BotonBorrar_VaciaElNombreYSuError()
        Using ventana As FormMain = NuevoFormMain()
            Dim caja As UCEscogeNombreFichero = ventana.UcEscogeNombreFicheroUno
            caja.ZText = "fichero.txt"
            caja.ZSetError("El fichero no existe")

            ' PictureBox has no PerformClick, so the protected OnClick is raised directly. The
            ' Borrar button must clear both the name and the error icon.
            Lanzar(caja.PictureBoxBorrarContenido, "OnClick", EventArgs.Empty)

            Assert.Equal("", caja.ZText)
            Assert.False(caja.ZSetErrorIconoVisible())
        End Using
    End Sub

    <Fact>
    Public Sub Texto_AvisaDelCambioAntesDeCrearseYDesdeOtroHilo()
        ' This box is on no form and its handle has not been created. Setting ZText must still
        ' raise TextChanged and keep the value.
        Using suelta As New UCEscogeNombreFichero()
            Dim textoCambiado As Boolean = False
            AddHandler suelta.TextChanged, Sub() textoCambiado = True
            suelta.ZText = "antes.txt"
            Assert.True(textoCambiado)
            Assert.Equal("antes.txt", suelta.ZText)
        End Using

        Using ventana As FormMain = NuevoFormMain()
            Dim caja As UCEscogeNombreFichero = ventana.UcEscogeNombreFicheroUno
            ' With the cross-thread check on, setting the text directly from another thread would
            ' throw. A pass therefore shows that ZText passes the change to the UI thread.
            Control.CheckForIllegalCrossThreadCalls = True
            Try
                Dim hilo As Task = Task.Run(Sub() caja.ZText = "hilo.txt")
                ' The worker's change has to run on the UI thread, so messages are pumped here
                ' until the task ends. Blocking on Wait alone would leave that change waiting.
                Do Until hilo.IsCompleted
                    Application.DoEvents()
                Loop
                ' Wait rethrows any exception from the task, so a failed set fails the test.
                hilo.Wait()
            Finally
                Control.CheckForIllegalCrossThreadCalls = False
            End Try
            Assert.Equal("hilo.txt", caja.ZText)
        End Using
    End Sub

    <Fact>
    Public Sub MenuEdicion_CopiarTodoYCopiar()
        Using ventana As FormMain = NuevoFormMain()
            Dim caja As UCEscogeNombreFichero = ventana.UcEscogeNombreFicheroUno
            Dim texto As UCTextBoxControlBasico = TextoInterno(caja)
            caja.ZText = "/datos/informe.txt"
            ' The caret is left at position 3 with no selection. CopiarTodo must copy the whole
            ' name and then restore that caret.
            texto.Select(3, 0)
            Clipboard.Clear()

            caja.CopiarTodoToolStripMenuItem.PerformClick()
            Assert.Equal("/datos/informe.txt", Clipboard.GetText())
            Assert.Equal(3, texto.SelectionStart)
            Assert.Equal(0, texto.SelectionLength)

            ' Start 1 with length 5 on "/datos/informe.txt" selects "datos".
            texto.Select(1, 5)
            caja.CopiarToolStripMenuItem.PerformClick()
            Assert.Equal("datos", Clipboard.GetText())
        End Using
    End Sub

    <Fact>
    Public Sub MenuDisco_CreaElDirectorioYCompruebaElFichero()
        Dim directorio As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Using ventana As FormMain = NuevoFormMain()
            Dim caja As UCEscogeNombreFichero = ventana.UcEscogeNombreFicheroUno
            caja.ZText = Path.Combine(directorio, "fichero.txt")

            ' The directory to create is taken from the folder part of the name in the box.
            caja.CrearElDirectorioSiNoExisteToolStripMenuItem.PerformClick()
            Assert.True(Directory.Exists(directorio))

            ' The icon is cleared first, so any icon afterwards comes from the existence check,
            ' since fichero.txt was never created.
            caja.ZSetErrorClear()
            caja.ComprobarLaExistenciaDelFicheroToolStripMenuItem.PerformClick()
            Assert.True(caja.ZSetErrorIconoVisible())
        End Using
        ' A non-recursive delete is enough because the folder was created empty and nothing was
        ' written to it.
        Directory.Delete(directorio)
    End Sub

    <Fact>
    Public Sub UtilidadesDeDisco_NothingFicheroQueFaltaYFicheroPorCarpeta()
        Dim unidad As DriveInfo = Nothing
        ' A Nothing name gives False from both TryParse and Existe instead of throwing.
        Assert.False(UtilDriveInfoHelper.TryParse(CType(Nothing, String), unidad))
        Assert.False(UtilDriveInfoHelper.Existe(CType(Nothing, String)))

        Dim noExiste As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        ' The report for a missing file gives a size of 0 rather than failing.
        Assert.Contains("Tamaño ...: 0", UtilFileInfoHelper.GenerarInformeFile(New FileInfo(noExiste)))

        Dim fichero As FileSystemInfo = New FileInfo(FicheroTemporal(New Byte() {1}))
        ' A FileInfo passed through its FileSystemInfo base is rejected with InvalidCastException.
        Assert.Throws(Of InvalidCastException)(Function() New UtilDirectoryInfoPropiedades(fichero))
    End Sub

    <Fact>
    Public Sub ArrastrarYSoltar_PoneLaRutaSuTextoOElTexto()
        Dim fichero As String = FicheroTemporal(Text.Encoding.ASCII.GetBytes("contenido del fichero"))
        Using ventana As FormMain = NuevoFormMain()
            Dim caja As UCEscogeNombreFichero = ventana.UcEscogeNombreFicheroUno
            Dim texto As UCTextBoxControlBasico = TextoInterno(caja)
            Dim ficheros As New DataObject(DataFormats.FileDrop, New String() {fichero})
            Dim todos As DragDropEffects = DragDropEffects.Copy Or DragDropEffects.Link

            ' Key state 1 is the left mouse button. With the Copy effect, the dropped file's path
            ' is put in the box.
            Lanzar(texto, "OnDragDrop", New DragEventArgs(ficheros, 1, 0, 0, todos, DragDropEffects.Copy))
            Assert.Equal(fichero, caja.ZText)

            ' Con Alt el efecto es Link: se pone el texto del fichero.
            Lanzar(texto, "OnDragDrop", New DragEventArgs(ficheros, 1 + 32, 0, 0, todos, DragDropEffects.Link))
            Assert.Equal("contenido del fichero", caja.ZText)

            ' Plain text data is placed as it is, with no file read.
            Lanzar(texto, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.Text, "texto soltado"), 1, 0, 0, todos, DragDropEffects.Copy))
            Assert.Equal("texto soltado", caja.ZText)
        End Using
    End Sub

    <Fact>
    Public Sub EntrarArrastrando_ElEfectoSegunBotonYTeclas()
        Using ventana As FormMain = NuevoFormMain()
            Dim texto As UCTextBoxControlBasico = TextoInterno(ventana.UcEscogeNombreFicheroUno)
            Dim todos As DragDropEffects = DragDropEffects.Copy Or DragDropEffects.Move Or DragDropEffects.Link
            ' 0 es lo que envia Mono con el boton izquierdo; 2 es el boton derecho.
            For Each caso In {(0, DragDropEffects.Copy), (1, DragDropEffects.Copy), (1 + 8, DragDropEffects.Move),
                              (1 + 32, DragDropEffects.Link), (2, DragDropEffects.None)}
                ' The effect starts as None, so the value checked afterwards is the one
                ' OnDragEnter chose. Ctrl (8) gives Move, Alt (32) gives Link, and the right
                ' button gives None.
                Dim e As New DragEventArgs(New DataObject(DataFormats.Text, "x"), caso.Item1, 0, 0, todos, DragDropEffects.None)
                Lanzar(texto, "OnDragEnter", e)
                Assert.Equal(caso.Item2, e.Effect)
            Next
        End Using
    End Sub

End Class
