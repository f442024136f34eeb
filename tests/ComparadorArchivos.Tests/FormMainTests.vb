Imports ComparadorArchivos.Util.Ayuda
Imports ComparadorArchivos.Util.Formularios

''' <summary>
''' Los trabajos de la ventana principal, pulsando sus botones y menus.
''' </summary>
Public Class FormMainTests

    ''' <summary>
    ''' The tests read the result right after this call. The cancel test also clicks Cancel from
    ''' inside it. So the comparison runs, and finishes or stops, before PerformClick returns.
    ''' </summary>
    Private Shared Sub Comparar(ventana As FormMain, uno As String, dos As String)
        ventana.UcEscogeNombreFicheroUno.ZText = uno
        ventana.UcEscogeNombreFicheroDos.ZText = dos
        ventana.ButtonComparar.PerformClick()
    End Sub

    <Fact>
    Public Sub Comparar_DiceSiSonIgualesODiferentes()
        Dim a As String = FicheroTemporal(Text.Encoding.ASCII.GetBytes("Hola mundo"))
        Dim b As String = FicheroTemporal(Text.Encoding.ASCII.GetBytes("Hola mundo"))
        ' This file differs from the first two only in the case of the M, so the sizes match but
        ' one byte differs.
        Dim c As String = FicheroTemporal(Text.Encoding.ASCII.GetBytes("Hola Mundo"))
        Using ventana As FormMain = NuevoFormMain()
            Comparar(ventana, a, b)
            Assert.Equal("Son iguales", ventana.TextBoxResultado.Text)
            ' A finished comparison leaves the progress bar at 100.
            Assert.Equal(100, ventana.UcProgressBarMultihilos1.Value)

            Comparar(ventana, a, c)
            Assert.Equal("Son diferentes", ventana.TextBoxResultado.Text)

            ' Two empty files have equal size and no bytes to differ, so they count as equal.
            Comparar(ventana, FicheroTemporal(New Byte() {}), FicheroTemporal(New Byte() {}))
            Assert.Equal("Son iguales", ventana.TextBoxResultado.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Comparar_RechazaLosDatosDeEntradaMalos()
        Dim a As String = FicheroTemporal(New Byte() {1, 2, 3})
        Dim noExiste As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        Using ventana As FormMain = NuevoFormMain()
            ' The three pairs are an empty second name, a second file that does not exist, and the
            ' same file twice. Each one is rejected and the error icon is put on the second box.
            For Each par As String() In {New String() {a, ""}, New String() {a, noExiste}, New String() {a, a}}
                Comparar(ventana, par(0), par(1))
                Assert.Equal("Hay problemillas con los datos de entrada", ventana.TextBoxResultado.Text)
                Assert.True(ventana.UcEscogeNombreFicheroDos.ZSetErrorIconoVisible())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Cancelar_DetieneElListadoDeDiferencias()
        ' Every one of the 4096 bytes differs (65 against 66), so the listing of differences would
        ' be long if it were not stopped.
        Dim a As String = FicheroTemporal(Enumerable.Repeat(CByte(65), 4096).ToArray())
        Dim b As String = FicheroTemporal(Enumerable.Repeat(CByte(66), 4096).ToArray())
        Using ventana As FormMain = NuevoFormMain()
            ' El usuario pulsa Cancelar en cuanto ve el primer porcentaje.
            AddHandler ventana.TextBoxResultado.TextChanged, Sub()
                                                                  ' The handler runs while the comparison is still
                                                                  ' going, on the first result text that ends in a
                                                                  ' percentage. The Cancel click is handled at that
                                                                  ' point and stops the listing.
                                                                  If ventana.TextBoxResultado.Text.EndsWith("%") Then ventana.ButtonCancelar.PerformClick()
                                                              End Sub
            Comparar(ventana, a, b)
            Assert.Equal("Proceso de comparacion detenido por el usuario", ventana.TextBoxResultado.Text)
        End Using
    End Sub

    <Fact>
    Public Sub BorrarForm_DejaLaVentanaALaEspera()
        Using ventana As FormMain = NuevoFormMain()
            ventana.UcEscogeNombreFicheroUno.ZText = "uno.txt"
            ventana.UcEscogeNombreFicheroDos.ZText = "dos.txt"
            ' The values are set by hand so the test can see that Borrar Form resets each one.
            ventana.UcProgressBarMultihilos1.Value = 40
            ventana.TextBoxResultado.Text = "Son diferentes"

            ventana.BorrarFormToolStripMenuItem.PerformClick()

            Assert.Equal("A la espera", ventana.TextBoxResultado.Text)
            Assert.Equal(0, ventana.UcProgressBarMultihilos1.Value)
            Assert.Equal("", ventana.UcEscogeNombreFicheroUno.ZText)
            Assert.Equal("", ventana.UcEscogeNombreFicheroDos.ZText)
        End Using
    End Sub

    <Fact>
    Public Sub Terminar_CierraLaVentana()
        Using ventana As FormMain = NuevoFormMain()
            ventana.ButtonTerminar.PerformClick()
            ' Terminar closes and disposes the window. The Dispose call at the end of Using then
            ' does nothing more on a disposed form.
            Assert.True(ventana.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub AyudaContenidos_MuestraLaAyudaYSuAcercaDe()
        Dim textoAyuda As String = Nothing
        Dim acercaDeAbierto As Boolean = False
        Using ventana As FormMain = NuevoFormMain()
            ' The help window is modal, so this timer's Tick runs inside its dialog loop. It reads
            ' the help text and arms a second timer for the About dialog. Then it clicks Acerca
            ' de, and that second timer presses OK inside the About dialog's own loop.
            AlAbrirse(Function(f) TypeOf f Is FormMainAyudaContenido,
                      Sub(f)
                          Dim ayuda As FormMainAyudaContenido = CType(f, FormMainAyudaContenido)
                          textoAyuda = ayuda.TextBoxAyuda.Text
                          AlAbrirse(Function(g) TypeOf g Is AcercaDE2010,
                                    Sub(g)
                                        acercaDeAbierto = True
                                        CType(g, AcercaDE2010).OK_Button.PerformClick()
                                    End Sub)
                          ayuda.ButtonAcercaDe.PerformClick()
                      End Sub)
            ventana.ContenidoToolStripMenuItem.PerformClick()
        End Using
        ' These asserts run after the Using block. They check the values that the timer callbacks
        ' saved while the dialogs were open.
        Assert.StartsWith("Herramienta Compara Archivos Ineitor", textoAyuda)
        Assert.True(acercaDeAbierto)
    End Sub

    <Fact>
    Public Sub AcercaDe_MuestraNombreVersionYDerechos()
        Dim titulo As String = Nothing
        Dim nombreVersion As String = Nothing
        Dim derechos As String = Nothing
        Using ventana As FormMain = NuevoFormMain()
            AlAbrirse(Function(f) TypeOf f Is AcercaDE2010,
                      Sub(f)
                          Dim acercaDe As AcercaDE2010 = CType(f, AcercaDE2010)
                          titulo = acercaDe.Text
                          nombreVersion = acercaDe.LabelNombreVersion.Text
                          derechos = acercaDe.LabelCopyright.Text
                          acercaDe.OK_Button.PerformClick()
                      End Sub)
            ventana.AcercaDeToolStripMenuItem.PerformClick()
        End Using
        Assert.StartsWith("Acerca de ", titulo)
        ' The name-and-version label ends with the two-part version, while the log start line uses
        ' the four-part one.
        Assert.EndsWith(TextosFormularios.GetVersionAplicacionDosCifras(), nombreVersion)
        Assert.Contains("©", derechos)
    End Sub

    ''' <summary>
    ''' Pulsa la opcion de menu y devuelve los textos del MessageBox que abre, tras cerrarlo.
    ''' </summary>
    Private Shared Function MensajeDe(opcion As Func(Of FormMain, ToolStripMenuItem), titulo As String) As String
        Dim visto As String = Nothing
        Using ventana As FormMain = NuevoFormMain()
            ' The MessageBox is found by its caption. TextosDe gathers the caption and the string
            ' fields of the box's form, which include the message.
            AlAbrirse(Function(f) f.Text = titulo, Sub(f)
                                                      visto = TextosDe(f)
                                                      f.Close()
                                                  End Sub)
            ' The message box blocks here until the timer callback closes it, so visto has been
            ' set by the time Using ends.
            opcion(ventana).PerformClick()
        End Using
        Return visto
    End Function

    <Fact>
    Public Sub SoporteTecnico_MuestraElMensaje()
        Assert.Contains("no hay soporte técnico", MensajeDe(Function(v) v.SoporteTécnicoToolStripMenuItem, "Información"))
    End Sub

    <Fact>
    Public Sub InformarDeUnBug_DaUsuarioYMaquina()
        Dim visto As String = MensajeDe(Function(v) v.InfromarDeUnBUGOMejoraToolStripMenuItem, "Informar de un Bug")
        Assert.Contains(TextosFormularios.TextoParaBarraTitulo(True), visto)
        ' These are the user and machine names that InformarDeUnBug writes to its message.
        Assert.Contains(SystemInformation.UserName, visto)
        Assert.Contains(SystemInformation.ComputerName, visto)
    End Sub

End Class
