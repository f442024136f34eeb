Imports System.Globalization
Imports System.IO
Imports ComparadorArchivos.Util.Formularios

Namespace Util.Ayuda

    ''' <summary>
    ''' Aviso para informar de un error (Bug) o de una mejora del programa.
    ''' </summary>
    Friend NotInheritable Class InformarDeUnBug

        ''' <summary>
        ''' A private constructor leaves only the Shared members usable.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Muestra los datos que necesita el informe de un error o de una mejora.
        ''' </summary>
        Public Shared Sub AccionDeMenuAyudaInformarDeUnBUGOMejora()
            Using sw As New StringWriter(CultureInfo.CurrentCulture)
                sw.WriteLine("Describe el error (Bug) o la mejora, e incluye estos datos:")
                sw.WriteLine("")
                sw.WriteLine("Programa ..: {0}", TextosFormularios.TextoParaBarraTitulo(True))
                sw.WriteLine("Usuario ...: {0}", TextosFormularios.GetNombreUsuario())
                sw.WriteLine("Maquina ...: {0}", TextosFormularios.GetNombreMaquina())
                sw.Flush()
                System.Windows.Forms.MessageBox.Show(sw.ToString, "Informar de un Bug", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            End Using
        End Sub

    End Class

End Namespace
