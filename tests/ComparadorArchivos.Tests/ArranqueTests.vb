Imports ComparadorArchivos.Util.Aplicacion
Imports ComparadorArchivos.Util.Errores
Imports ComparadorArchivos.Util.Formularios
Imports ComparadorArchivos.Util.Log

''' <summary>
''' El arranque y el fichero de LOG en que apunta sus eventos.
''' </summary>
Public Class ArranqueTests

    <Fact>
    Public Sub Arranque_ApuntaStartupSiguienteInstanciaYShutdown()
        ' The log name is built from the running executable's path and product version. These are
        ' what the event calls below depend on, so the test reads the file they write.
        Dim ficheroLog As String = New Log(Application.ExecutablePath, Application.ProductVersion).GetNombreCompetoFicheroLog
        ' Deleting the log first means the count of four lines covers only this run. File.Delete
        ' does nothing when the file is absent.
        File.Delete(ficheroLog)

        ApplicationEventsTrabajo.LogToStartup()
        ApplicationEventsTrabajo.LogToStartupNextInstance()
        ApplicationEventsTrabajo.LogToShutdown()

        ' Startup writes two lines: the start with the four-part version, and whether Internet is
        ' available. The next-instance and shutdown calls write one line each, so the file has
        ' four lines.
        Dim lineas As String() = File.ReadAllLines(ficheroLog)
        Dim version As String = TextosFormularios.GetVersionAplicacionCuatroCifras()
        Assert.Equal(4, lineas.Length)
        ' Each field is quoted and fields are separated by " | ". The event name is padded with
        ' spaces inside its quotes, so Start, Warning and Stop take the same width.
        Assert.Contains("""Start      "" | ""Programa Startup............: ", lineas(0))
        Assert.EndsWith(version & """", lineas(0))
        Assert.Matches("Startup Internet disponible.: (True|False)""$", lineas(1))
        Assert.Contains("""Warning    "" | ""Programa StartupNextInstance: ", lineas(2))
        Assert.Contains("""Stop       "" | ""Programa Shutdown...........: ", lineas(3))
        Assert.EndsWith(version & """", lineas(3))
    End Sub

    <Fact>
    Public Sub UnMensaje_QuitaSoloElUltimoSaltoDeLinea()
        Dim mensaje As New UnMensaje()
        ' WriteLine quotes the text and adds a line break. ToString and ToMensajeLog remove that
        ' final break, while both Informe variants keep exactly one break after the closing quote.
        mensaje.WriteLine("texto")
        Assert.EndsWith("""texto""", mensaje.ToString())
        Assert.EndsWith("""texto""", mensaje.ToMensajeLog())
        Assert.EndsWith("""texto""" & Environment.NewLine, mensaje.ToInformeEventoMensaje())
        Assert.EndsWith("""texto""" & Environment.NewLine, mensaje.ToInformeFechaEventoMensaje())
    End Sub

    <Fact>
    Public Sub SbSencillo_CierraLaLineaYSeClona()
        Dim registro As New SbSencillo()
        registro.LogWrite("uno")
        ' The expected text below leaves a space after "uno" when LogWriteFinalLinea closes the
        ' line. LogWriteLine adds no space after "dos".
        registro.LogWriteFinalLinea()
        registro.LogWriteLine("dos")
        Assert.Equal("uno " & Environment.NewLine & "dos" & Environment.NewLine, registro.ToString())

        ' Un suscriptor que no se puede serializar: la copia no debe llevarlo.
        Dim liberado As Boolean = False
        ' The local variable is captured only so the handler has a target. The test never reads
        ' it; it only checks that LogClone copies the text despite this subscriber.
        AddHandler registro.Disposed, Sub() liberado = True
        Assert.Equal(registro.ToString(), registro.LogClone().ToString())
    End Sub

    <Fact>
    Public Sub Log_RotaAlLlegarA200KbEnUnBak()
        Dim programa As String = Path.Combine(Path.GetTempPath(), "PruebaRotacion.exe")
        Dim ficheroLog As String = New Log(programa, "1.0").GetNombreCompetoFicheroLog
        Dim ficheroBak As String = Path.ChangeExtension(ficheroLog, "bak")
        File.Delete(ficheroBak)

        ' The file is filled to 200 * 1024 - 1 = 204799 bytes, one byte under the 200 KB limit.
        ' The filler has no line break.
        File.WriteAllText(ficheroLog, New String("x"c, 200 * 1024 - 1))
        ' This write happens while the file is still under the limit, so it is appended and no
        ' .bak file appears. The write itself pushes the file over the limit.
        Log.Write(programa, "1.0", "debajo del limite")
        Assert.False(File.Exists(ficheroBak))

        ' Now the file is over 200 KB, so the old content moves to the .bak file and the log
        ' restarts holding only the new message.
        Log.Write(programa, "1.0", "por encima del limite")
        Assert.Equal({"por encima del limite"}, File.ReadAllLines(ficheroLog))
        Dim copia As String = File.ReadAllText(ficheroBak)
        Assert.StartsWith(";Mantenimiento automático del fichero", copia)
        ' The first message follows the x filler directly, with no break between them, because the
        ' filler ended without a line break.
        Assert.Contains(New String("x"c, 200 * 1024 - 1) & "debajo del limite", copia)

        ' Deleting recursively removes the log folder derived from the temporary program path,
        ' including the .bak file.
        Directory.Delete(Path.GetDirectoryName(ficheroLog), True)
    End Sub

End Class
