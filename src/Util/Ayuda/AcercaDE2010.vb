Imports ComparadorArchivos.Util.Formularios

Namespace Util.Ayuda

    ''' <summary>
    ''' Cuadro de dialogo [Acerca de]: nombre, version y derechos del programa.
    ''' </summary>
    Friend Class AcercaDE2010

        Private Sub AcercaDE2010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            ' ---  FIJAR EL TITULO DEL FORMULARIO
            Me.Text = "Acerca de " & TextosFormularios.TextoParaBarraTitulo()
            LabelNombreVersion.Text = TextosFormularios.TextoParaBarraTitulo(True)
            LabelCopyright.Text = TextosFormularios.TextoParaBarraEstado()
            LabelDescripcion.Text = "Compara dos archivos (bit a bit) para ver si son (Exactamente) iguales o no."
        End Sub

        Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        End Sub

    End Class

End Namespace
