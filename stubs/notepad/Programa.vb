' Stand-in for Windows Notepad (notepad.exe), which this machine lacks. It shows, read only, the
' text of the file named by its first argument, or an empty window without one. The file is read
' at start, since the program that starts it deletes the file soon after.
Module Programa

    Sub Main(argumentos As String())
        Dim texto As String = String.Empty
        Dim titulo As String = "Sin título"
        If argumentos.Length > 0 AndAlso argumentos(0) <> String.Empty Then
            texto = System.IO.File.ReadAllText(argumentos(0))
            titulo = System.IO.Path.GetFileName(argumentos(0))
        End If
        Dim ventana As New Form With {.Text = titulo & " - Bloc de notas", .Width = 640, .Height = 480}
        ventana.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both,
                                               .WordWrap = False, .Dock = DockStyle.Fill, .Text = texto})
        Application.Run(ventana)
    End Sub

End Module
