Imports System.Reflection

''' <summary>
''' Lo que comparten las pruebas: ficheros temporales, la ventana principal mostrada y la forma de
''' actuar sobre un dialogo modal (MessageBox o ShowDialog) mientras tiene el hilo.
''' </summary>
Friend Module Ayudantes

    Friend Function FicheroTemporal(contenido As Byte()) As String
        Dim nombre As String = Path.GetTempFileName()
        File.WriteAllBytes(nombre, contenido)
        Return nombre
    End Function

    Friend Function NuevoFormMain() As FormMain
        Dim ventana As New FormMain()
        ventana.Show()
        Application.DoEvents()
        Return ventana
    End Function

    ''' <summary>
    ''' Cada 100 ms busca entre los formularios abiertos el primero que cumple la condicion y le
    ''' aplica la accion, una sola vez. Los Tick llegan durante el bucle del dialogo modal.
    ''' </summary>
    Friend Function AlAbrirse(condicion As Func(Of Form, Boolean), accion As Action(Of Form)) As Timer
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   For Each abierto As Form In Application.OpenForms
                                       If condicion(abierto) Then
                                           reloj.Stop()
                                           accion(abierto)
                                           Return
                                       End If
                                   Next
                               End Sub
        reloj.Start()
        Return reloj
    End Function

    ''' <summary>
    ''' Textos que guarda un formulario en sus campos, como el mensaje de un MessageBox.
    ''' </summary>
    Friend Function TextosDe(ventana As Form) As String
        Dim textos As New Text.StringBuilder(ventana.Text)
        For Each campo As FieldInfo In ventana.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If campo.FieldType Is GetType(String) Then textos.AppendLine(CStr(campo.GetValue(ventana)))
        Next
        Return textos.ToString()
    End Function

    ''' <summary>
    ''' Lanza un evento protegido de un control (OnClick, OnDragDrop...) como lo haria el usuario.
    ''' </summary>
    Friend Sub Lanzar(control As Control, metodo As String, argumentos As EventArgs)
        GetType(Control).GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, New Object() {argumentos})
    End Sub

End Module
