' Gets two file names from the user, checks them, and passes them to one FileCompareReport that is
' kept in a WithEvents field. AccionComparar is the single path for a comparison: it validates the
' input, disables the controls, calls GenerarInformeProcesoEquals, and then picks a message from
' the comparer's state. While that runs, the PorcentajeRealizado event updates the progress bar
' and result box. The Cancel button only sets DetenerElProceso on the same comparer, and
' AccionComparar reads that flag afterwards. Buttons and menu items that do the same thing all
' call the same Accion methods.
Imports ComparadorArchivos.Util.IO
Imports ComparadorArchivos.Util.Numeros
Imports ComparadorArchivos.Util.Ayuda
Imports ComparadorArchivos.Util.Lanzar.WpfLanzarNotepad

Public Class FormMain

    ''' <summary>
    ''' This one instance is reused for every run, so its DetenerElProceso flag and TextoInforme
    ''' carry over from one comparison to the next, and the report button shows whatever the last
    ''' run left.
    ''' </summary>
    Dim WithEvents _objComparador As New FileCompareReport

    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.UcStatusStrip1.BackColor = Me.BackColor
        ' If no assembly title is set, the window uses the assembly name without its extension.
        If My.Application.Info.Title <> "" Then
            Me.Text = My.Application.Info.Title
        Else
            Me.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If


    End Sub
    Private Sub ButtonTerminar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonTerminar.Click
        AccionTerminar()
    End Sub

    Private Sub ButtonComparar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonComparar.Click
        AccionComparar()
    End Sub

    Private Sub ButtonCancelar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCancelar.Click
        ' This only sets the flag; after the comparison call returns, AccionComparar checks it to
        ' report a stopped run.
        _objComparador.DetenerElProceso = True
    End Sub
    Private Sub ButtonMostrarInforme_Click(sender As System.Object, e As System.EventArgs) Handles ButtonMostrarInforme.Click
        MostarTextoToNotePad(_objComparador.TextoInforme)
    End Sub
    Private Sub AccionTerminar()
        Me.Close()
    End Sub

    Private Sub AccionComparar()
        Me.TextBoxResultado.Clear()
        Me.UcProgressBarMultihilos1.Value = 0
        Dim FlagError As Boolean = False
        Dim FlagErrorDos As Boolean = False
        Me.UcEscogeNombreFicheroUno.ZSetErrorClear()
        Me.UcEscogeNombreFicheroDos.ZSetErrorClear()
        ' Both selectors are checked before returning, so the user sees every empty field at once,
        ' not one per click.
        If Me.UcEscogeNombreFicheroUno.ZIsEmpry() = True Then
            Me.UcEscogeNombreFicheroUno.ZSetError("Hay que introducir un nombre de fichero")
            FlagError = True
        End If
        If Me.UcEscogeNombreFicheroDos.ZIsEmpry() = True Then
            Me.UcEscogeNombreFicheroDos.ZSetError("Hay que introducir un nombre de fichero")
            FlagErrorDos = True
        End If
        If (FlagError = True) OrElse (FlagErrorDos = True) Then
            Me.TextBoxResultado.Text = "Hay problemillas con los datos de entrada"
            Exit Sub
        End If
        ' This second pass runs only when both names are non-empty, so ZToFileInfo never gets an
        ' empty name here.
        Dim FicheroUno = Me.UcEscogeNombreFicheroUno.ZToFileInfo
        Dim FicheroDos = Me.UcEscogeNombreFicheroDos.ZToFileInfo
        If FicheroUno.Exists = False Then
            Me.UcEscogeNombreFicheroUno.ZSetError("El fichero no existe")
            FlagError = True
        End If
        If FicheroDos.Exists = False Then
            Me.UcEscogeNombreFicheroDos.ZSetError("El fichero no existe")
            FlagErrorDos = True
        End If
        ' FullName comparison catches the same file entered two ways, such as a relative and an
        ' absolute path that resolve to the same location.
        If FicheroUno.FullName = FicheroDos.FullName Then
            Me.UcEscogeNombreFicheroUno.ZSetError("Venga tio, que es el mismo fichero")
            FlagError = True
            Me.UcEscogeNombreFicheroDos.ZSetError("Venga tio, que es el mismo fichero")
            FlagError = True
        End If

        If (FlagError = True) OrElse (FlagErrorDos = True) Then
            Me.TextBoxResultado.Text = "Hay problemillas con los datos de entrada"
            Exit Sub
        End If
        ' Bueno pues seguramente ya está listo para pasarle el comparador
        Try
            enabledBotones(False)
            ' The flag has to be cleared here, because a cancelled earlier run leaves it True, and
            ' the check below would then report this run as stopped.
            Me._objComparador.DetenerElProceso = False
            Dim TextoResultadoCompara As String
            Dim FicherosIguales As Boolean
            TextoResultadoCompara = _objComparador.GenerarInformeProcesoEquals(FicheroUno, FicheroDos, FicherosIguales)
            ' A stop request takes priority over the equality result, since a stopped run's
            ' FicherosIguales does not describe the whole files.
            If _objComparador.DetenerElProceso = True Then
                Me.TextBoxResultado.Text = "Proceso de comparacion detenido por el usuario"
            Else
                If FicherosIguales = True Then
                    Me.TextBoxResultado.Text = "Son iguales"
                Else
                    Me.TextBoxResultado.Text = "Son diferentes"
                End If
            End If
        Catch ex As Exception
            ' Any failure during the comparison is shown as plain text in the result box instead
            ' of ending the form.
            Me.TextBoxResultado.Text = ex.Message
        Finally
            ' Finally restores the controls on success, cancel or exception; otherwise Compare and
            ' Terminar would stay disabled with only Cancel usable.
            enabledBotones(True)
        End Try


    End Sub
    Private Sub _objComparador_PorcentajeRealizado(sender As Object, e As PorcentajeRealizadoEventArgs) Handles _objComparador.PorcentajeRealizado
        ' Each event overwrites the result text, so the final message set by AccionComparar after
        ' the call replaces the last percentage.
        Me.UcProgressBarMultihilos1.Value = e.ProcentajeRealizado
        Me.TextBoxResultado.Text = e.PorcentajeToCadena

    End Sub
    ''' <summary>
    ''' True means idle (Cancel off, everything else on) and False means running (the reverse);
    ''' turning off the whole MenuStrip also blocks starting a second comparison from the menu
    ''' during a run.
    ''' </summary>
    Private Sub enabledBotones(enabledBotonComparar As Boolean)
        'Así por todos los botones que se me pueda ocurrir
        Me.ButtonCancelar.Enabled = Not enabledBotonComparar
        Me.ButtonComparar.Enabled = enabledBotonComparar
        Me.ButtonTerminar.Enabled = enabledBotonComparar
        Me.MenuStrip1.Enabled = enabledBotonComparar
    End Sub
    Private Sub ContenidoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ContenidoToolStripMenuItem.Click
        AccionDeMenuAyudaContenidos()
    End Sub

    Private Sub SoporteTécnicoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SoporteTécnicoToolStripMenuItem.Click
        AccionDeMenuAyudaSoporteTecnico()
    End Sub

    Private Sub InfromarDeUnBUGOMejoraToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InfromarDeUnBUGOMejoraToolStripMenuItem.Click
        AccionDeMenuAyudaInformarDeUnBUGOMejora()
    End Sub

    Private Sub AcercaDeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AcercaDeToolStripMenuItem.Click
        AccionDeMenuAyudaAcercaDe()
    End Sub

    Private Shared Sub AccionDeMenuAyudaSoporteTecnico()
        System.Windows.Forms.MessageBox.Show("Pues no... no hay soporte técnico (de momento)", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
    End Sub

    Private Shared Sub AccionDeMenuAyudaContenidos()
        ' ShowDialog blocks until the help form closes, and Using disposes it afterwards.
        Using objFormHelp As New FormMainAyudaContenido
            objFormHelp.ShowDialog()
            objFormHelp.Close()
        End Using
    End Sub

    Private Shared Sub AccionDeMenuAyudaAcercaDe()
        Using objAcercaDe As New AcercaDE2010
            objAcercaDe.ShowDialog()
            objAcercaDe.Close()
        End Using
    End Sub

    Private Shared Sub AccionDeMenuAyudaInformarDeUnBUGOMejora()
        InformarDeUnBug.AccionDeMenuAyudaInformarDeUnBUGOMejora()
    End Sub

    Private Sub BorrarFormToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BorrarFormToolStripMenuItem.Click
        ' Resets only the form's controls; the comparer's last report is kept and can still be
        ' shown.
        Me.TextBoxResultado.Text = "A la espera"
        Me.UcProgressBarMultihilos1.Value = 0
        Me.UcEscogeNombreFicheroUno.ZClear()
        Me.UcEscogeNombreFicheroDos.ZClear()
    End Sub

    Private Sub CompararToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles CompararToolStripMenuItem1.Click
        ' The menu entry runs the same validation and comparison path as the Compare button.
        AccionComparar()
    End Sub

    Private Sub TerminarToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles TerminarToolStripMenuItem.Click
        AccionTerminar()
    End Sub
End Class
