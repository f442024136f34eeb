Imports ComparadorArchivos.Util.IO
Imports ComparadorArchivos.Util.Numeros

''' <summary>
''' Las reglas en que se apoya la comparacion: el informe, FileCompare y el porcentaje.
''' </summary>
Public Class InformeTests

    Private Shared Function Informe(uno As String, dos As String, Optional maximo As Integer = -1) As Tuple(Of String, Boolean)
        ' A maximum of -1 is the default here and is used for no limit.
        Dim comparador As New FileCompareReport With {.NumeroDiferenciasQueSeImplimen = maximo}
        ' iguales starts as True, so a False result in a test shows the report method set it.
        Dim iguales As Boolean = True
        Dim texto As String = comparador.GenerarInformeProcesoEquals(uno, dos, iguales)
        Return Tuple.Create(texto, iguales)
    End Function

    Private Shared Function Ascii(texto As String) As String
        Return FicheroTemporal(Text.Encoding.ASCII.GetBytes(texto))
    End Function

    <Fact>
    Public Sub Informe_TamañosDistintos()
        Dim resultado = Informe(Ascii("abc"), Ascii("abcd"))
        Assert.False(resultado.Item2)
        Assert.Contains("Son diferentes porque no tienen el mismo tamaño", resultado.Item1)
        Assert.Contains("Tamaño fichero (1) =  3", resultado.Item1)
        Assert.Contains("Tamaño fichero (2) =  4", resultado.Item1)
    End Sub

    <Fact>
    Public Sub Informe_ListaLasDiferenciasDesdeLaPosicionUno()
        Dim resultado = Informe(Ascii("abcd"), Ascii("Xbc "))
        Assert.False(resultado.Item2)
        ' Each row holds the running count of differences, then the 1-based byte position, then
        ' each byte's decimal value (three places) and character. For "abcd" against "Xbc ",
        ' positions 1 and 4 differ: a=97 against X=88, then d=100 against space=32.
        Assert.Contains(" | [         1] | [         1] | [ 97] [a],  [ 88] [X] ", resultado.Item1)
        ' Un byte de control o un espacio se muestra en blanco.
        Assert.Contains(" | [         2] | [         4] | [100] [d],  [ 32] [ ] ", resultado.Item1)
    End Sub

    <Fact>
    Public Sub Informe_ParaElListadoAlPasarDelMaximo()
        ' Every byte differs, but with a maximum of 2 the listing stops after the second row and a
        ' note says two were shown.
        Dim resultado = Informe(Ascii("abcdef"), Ascii("ABCDEF"), 2)
        Assert.Contains(" | [         2] | [         2] ", resultado.Item1)
        Assert.DoesNotContain(" | [         3] | ", resultado.Item1)
        Assert.Contains("Ya se han mostrado [2] diferencias", resultado.Item1)
    End Sub

    <Fact>
    Public Sub Informe_FicheroQueNoExiste()
        Dim noExiste As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        Dim resultado = Informe(Ascii("abc"), noExiste)
        Assert.False(resultado.Item2)
        Assert.Contains("Uno de los ficheros no existe en el disco", resultado.Item1)
        Assert.Contains(Path.GetFileName(noExiste), resultado.Item1)
    End Sub

    <Fact>
    Public Sub FileCompare_ReglasDeIgualdadYTamaño()
        Dim comparador As New FileCompare()
        Dim abc As String = Ascii("abc")
        Dim noExiste As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Assert.True(comparador.Equals(abc, Ascii("abc")))
        Assert.True(comparador.Equals(Ascii(""), Ascii("")))
        Assert.False(comparador.Equals(abc, Ascii("abd")))
        Assert.False(comparador.Equals(abc, Ascii("abcd")))
        ' An existing file and a missing one are different, yet two missing files count as equal.
        ' A name made only of a space throws ArgumentException.
        Assert.False(comparador.Equals(abc, noExiste))
        Assert.True(comparador.Equals(noExiste, noExiste & "2"))
        Assert.Throws(Of ArgumentException)(Function() comparador.Equals(abc, " "))

        ' Compare orders files by size, not content. 3 bytes against 4 gives -1, and two 3-byte
        ' files with different content give 0. A missing file compares as 1 against an existing
        ' one.
        Assert.Equal(-1, comparador.Compare(abc, Ascii("abcd")))
        Assert.Equal(0, comparador.Compare(abc, Ascii("xyz")))
        Assert.Equal(1, comparador.Compare(noExiste, abc))
    End Sub

    <Fact>
    Public Sub Porcentaje_RedondeaYNoPasaDe100()
        ' The percentage is rounded half to even. 1/3 = 33.3 becomes 33, 2/3 = 66.7 becomes 67,
        ' and 1/8 = 12.5 becomes 12.
        Assert.Equal(33, New PorcentajeRealizadoEventArgs(1, 3).ProcentajeRealizado)
        Assert.Equal(67, New PorcentajeRealizadoEventArgs(2, 3).ProcentajeRealizado)
        Assert.Equal(12, New PorcentajeRealizadoEventArgs(1, 8).ProcentajeRealizado)
        ' Done greater than total is capped at 100, and a total of 0 gives 0 instead of a division
        ' by zero.
        Assert.Equal(100, New PorcentajeRealizadoEventArgs(150, 100).ProcentajeRealizado)
        Assert.Equal(0, New PorcentajeRealizadoEventArgs(5, 0).ProcentajeRealizado)
        ' The number is right-aligned in three places before " %", so 5 gives "  5 %".
        Assert.Equal("  5 %", New PorcentajeRealizadoEventArgs(5, 100).PorcentajeToCadena)
    End Sub

End Class
