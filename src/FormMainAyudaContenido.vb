' Fills the help dialog when it loads: the window title combines "Ayuda - " with the shared
' title-bar text, and the text box shows help built from the label's title plus a fixed
' description. OK closes the dialog with DialogResult.OK, and the about button opens a modal
' dialog.
Imports System.Globalization
Imports System.IO
Imports ComparadorArchivos.Util.Formularios

Friend Class FormMainAyudaContenido

    Private Sub FormMainAyudaContenido_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' ---  FIJAR EL TITULO DEL FORMULARIO
        Me.Text = "Ayuda - " & TextosFormularios.TextoParaBarraTitulo()
        LabelTitulo.Text = "Herramienta Compara Archivos Ineitor"
        ' Must run after the label is set, because TextoAyuda copies LabelTitulo.Text as the first
        ' help line.
        TextBoxAyuda.Text = TextoAyuda()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub ButtonAcercaDe_Click(sender As Object, e As EventArgs) Handles ButtonAcercaDe.Click
        ' Using disposes the about dialog once ShowDialog returns.
        Using DialogAcercaDe As New Util.Ayuda.AcercaDE2010
            DialogAcercaDe.ShowDialog()
        End Using
    End Sub

    Private Function TextoAyuda() As String
        Using sw As New StringWriter(CultureInfo.CurrentCulture)
            sw.WriteLine(LabelTitulo.Text)
            sw.WriteLine("")
            sw.WriteLine("Esta herramienta permite comparar dos archivos (bit a bit) para ver si son (Exactamente) iguales o no.")
            sw.Flush()
            Return sw.ToString
        End Using
    End Function
End Class
