Imports System.IO

Namespace Util.IO
''' <summary>
''' Nos dice qué tipo devemos de entrada en nuestra colección
''' </summary>
''' <remarks></remarks>
<Obsolete("los atributos ya estan en una clse independiente, cuando la uses de nuevo escribela de nuevo con shared", True)>
Friend Class UtilFileSystemInfo

#Region "Miembros"

    ''' <summary>
    ''' The Obsolete attribute is marked as an error, so any code that references this class fails
    ''' to compile. This field is set once in the constructor and never refreshed, unlike Fsi, which
    ''' refreshes on every read.
    ''' </summary>
    Private _tipoRecurso As TipoRecursoE = TipoRecursoE.None
    Private _fsi As FileSystemInfo = Nothing

#End Region


#Region "Constructor"

    Public Sub New(ByVal fsi As FileSystemInfo)
        ' GetTipoRecurso throws ArgumentNullException for Nothing, so _fsi is never Nothing and
        ' the Fsi getter can call Refresh without a null check.
        _tipoRecurso = GetTipoRecurso(fsi)
        _fsi = fsi

    End Sub

#End Region

#Region "Propiedades de acceso a las propiedades"

    ''' <summary>
    ''' Propiedad comun para todos los objetos de este proyecto
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TipoRecurso() As TipoRecursoE
        Get
            Return _tipoRecurso
        End Get
    End Property

    Public ReadOnly Property Fsi() As FileSystemInfo
        Get
            ' Every read goes back to the file system, so each instance method works on current
            ' attributes.
            _fsi.Refresh()
            Return _fsi
        End Get
    End Property


#End Region

    ''' <summary>
    ''' Proceso:
    ''' Devuelve un True si el atributos existe
    ''' Si no exist, o bien este metodo tendria un [throw]
    ''' basado en un [System.ArgumentNullException]
    ''' O devuelve False
    ''' </summary>
    ''' <param name="atributoAComprobar">System.IO.FileAttributes que se desea comprobar</param>
    ''' <returns>True, cuando existe el Atributo</returns>
    ''' <remarks></remarks>
    Public Function AttributesExist(ByVal atributoAComprobar As System.IO.FileAttributes) As Boolean
        Return UtilFileSystemInfo.AttributesExist(Me.Fsi, atributoAComprobar)
    End Function

    ''' <summary>
    ''' Añade, solo si no existia, un determinado atributo
    ''' </summary>
    ''' <param name="atributoAñadir">flag del atributo a añadir</param>
    ''' <returns>True - se añadió el atributo </returns>
    Public Function AttributesAdd(ByVal atributoAñadir As System.IO.FileAttributes) As Boolean
        Return UtilFileSystemInfo.AttributesAdd(Me.Fsi, atributoAñadir)
    End Function

    ''' <summary>
    ''' Borra del FSI el atributo indicado
    ''' </summary>
    ''' <param name="atributoABorrar">flag del atributo a eliminar</param>
    ''' <returns>True, si la operacion fue correcta</returns>
    Public Function AttributesDelete(ByVal atributoABorrar As System.IO.FileAttributes) As Boolean
        Return UtilFileSystemInfo.AttributesDelete(Me.Fsi, atributoABorrar)
    End Function

#Region "Metodos estáticos - que operan sobre objetos [IO.FileSystemInfo] y objetos derivados-  real"

    ''' <summary>
    ''' Proceso:
    ''' Obtenemos el tipo de recurso
    ''' </summary>
    ''' <param name="fsi">Objeto [system.IO.FileSystemInfo] o derivado</param>
    ''' <returns>Si "Nombre" contiene un nombre de un fichero v&aacute;lido, devieve
    ''' el tipo [system.IO.FileAttributes.Archive]. En el caso de Ser un directorio
    ''' devuelve [system.IO.FileAttributes.Directory]</returns>
    ''' <remarks></remarks>
    Public Shared Function GetTipoRecurso(ByVal fsi As FileSystemInfo) As TipoRecursoE

        If fsi Is Nothing Then
            Throw New ArgumentNullException("fsi", "El objeto [IO.FileSystemInfo] tiene un valor [Nothing]")
        End If

        ' Cuando el FSI representa un Folder el State mandará el Bit System.IO.FileAttributes.Directory (0x10) que
        ' se traduce como un 16 y el flags con los atributos tendrá la suma de 16 + 1 porque ademas es de sólo lectura.
        '  16 = Folder que representa el FileSystemInfo
        '   1 = READONLY    

        Dim tipoRecurso As TipoRecursoE = TipoRecursoE.None

        'http://www.dotnet-guide.com/articles/post/2008/03/26/the-functions-modules-and-classes-of-the-net-framework.aspx
        'Studying the Attributes Property of a FileSystemInfo Object
        If AttributesExist(fsi, System.IO.FileAttributes.Directory) AndAlso
                         AttributesExist(fsi, System.IO.FileAttributes.Archive) Then

        Else
            ' This is reached only when Directory and Archive are not both set, so at most one of
            ' these two assignments takes effect.
            If (fsi.Attributes And FileAttributes.Directory) = FileAttributes.Directory Then
                tipoRecurso = TipoRecursoE.Directory
            End If

            If (fsi.Attributes And FileAttributes.Archive) = FileAttributes.Archive Then
                tipoRecurso = TipoRecursoE.Archive
            End If
        End If

        ' Muy puntualmente en el caso de Carpetas-RAIZ, no es capaz
        ' de determinar sus atributos
        If tipoRecurso = TipoRecursoE.None Then

            Dim unDirectorioOFichero As String
            unDirectorioOFichero = fsi.FullName

            ' This calls the String overload, not this one, so it cannot recurse. It handles a
            ' folder that also carries Archive and a file whose Archive bit is clear, and it
            ' returns None when the path is neither an existing file nor an existing directory.
            tipoRecurso = GetTipoRecurso(unDirectorioOFichero)

        End If

        Return tipoRecurso

    End Function


    ''' <summary>
    ''' Devuelve el tipo de recurso , si es un Fichero o uan carpeta
    ''' </summary>
    ''' <param name="unDirectorioOFichero">cadena con el tema</param>
    ''' <returns>Indica el tipo de recurso</returns>
    Public Shared Function GetTipoRecurso(ByVal unDirectorioOFichero As String) As TipoRecursoE

        Dim tipoRecurso As TipoRecursoE = TipoRecursoE.None

        ' Null or empty gives None. Whitespace is passed through and simply matches neither check.
        If Not String.IsNullOrEmpty(unDirectorioOFichero) Then
            'File.Exists
            If File.Exists(unDirectorioOFichero) Then tipoRecurso = TipoRecursoE.Archive
            ' A path cannot be both a file and a directory, so at most one of the two tests sets
            ' the result.
            If Directory.Exists(unDirectorioOFichero) Then tipoRecurso = TipoRecursoE.Directory
        End If

        Return tipoRecurso

    End Function

    ''' <summary>
    ''' Proceso:
    ''' Obtenemos si el FileSystemInfo representa un "Archivo"
    '''  16 = Folder que representa el FileSystemInfo
    '''
    ''' También informá del estado de un determinado elemento, mediante una comprobación
    '''  1          = READONLY
    '''  BIN_001001 = VALUE(1001 ==> Directorio + READONLY)
    ''' </summary>
    ''' <param name="fsi">Objeto [system.IO.FileSystemInfo] o derivado</param>
    ''' <returns>True - cuando es un fichero</returns>
    ''' <remarks></remarks>
    Public Shared Function IsArchive(ByVal fsi As System.IO.FileSystemInfo) As Boolean

        Dim tipoRecurso As TipoRecursoE = TipoRecursoE.None

        ' This propagates ArgumentNullException for a Nothing argument. An item whose type cannot
        ' be resolved gives False.
        tipoRecurso = GetTipoRecurso(fsi)

        If tipoRecurso = TipoRecursoE.Archive Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Proceso:
    ''' Obtenemos si el FileSystemInfo representa un "Directorio"
    '''  16 = Folder que representa el FileSystemInfo
    '''
    ''' También informá del estado de un determinado elemento, mediante una comprobación
    '''  1          = READONLY
    '''  BIN_001001 = VALUE(1001 ==> Directorio + READONLY)
    ''' </summary>
    ''' <param name="fsi">Objeto [system.IO.FileSystemInfo] o derivado</param>
    ''' <returns>True - cuando es un directorio</returns>
    ''' <remarks></remarks>
    Public Shared Function IsDiretory(ByVal fsi As System.IO.FileSystemInfo) As Boolean

        Dim tipoRecurso As TipoRecursoE = TipoRecursoE.None

        tipoRecurso = GetTipoRecurso(fsi)

        If tipoRecurso = TipoRecursoE.Directory Then
            Return True

        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Proceso:
    ''' Devuelve un True si el atributos existe
    ''' Si no exist, o bien este metodo tendria un [throw]
    ''' basado en un [System.ArgumentNullException]
    ''' O devuelve False
    ''' </summary>
    ''' <param name="fsi">System.IO.FileSystemInfo</param>
    ''' <param name="atributoAComprobar">System.IO.FileAttributes que se desea comprobar</param>
    ''' <returns>True, cuando existe el Atributo</returns>
    ''' <remarks></remarks>
    Public Shared Function AttributesExist(ByVal fsi As System.IO.FileSystemInfo,
                                           ByVal atributoAComprobar As System.IO.FileAttributes) As Boolean
        If fsi Is Nothing Then
            Throw New System.ArgumentNullException("fsi", "El objeto [IO.FileSystemInfo] tiene un valor [Nothing]")
        End If

        fsi.Refresh()

        ' When several flags are combined, the test needs all of them. For Directory Or ReadOnly
        ' (16 + 1 = 17), an item with only 16 set gives False.
        Return ((fsi.Attributes And atributoAComprobar) = atributoAComprobar)

    End Function

    ''' <summary>
    ''' Añade, solo si no existia, un determinado atributo
    ''' </summary>
    ''' <param name="fsi">Fsi que se va a comprobar</param>
    ''' <param name="atributoAñadir">flag del atributo a añadir</param>
    ''' <returns>True - se añadió el atributo </returns>
    ''' <remarks></remarks>
    Public Shared Function AttributesAdd(ByVal fsi As System.IO.FileSystemInfo,
                                         ByVal atributoAñadir As System.IO.FileAttributes) As Boolean
        Dim operacionCorrecta As Boolean = False

        fsi.Refresh()

        If AttributesExist(fsi, atributoAñadir) = False Then
            ' Assigning Attributes writes to the disk. When the flag was already present, nothing
            ' is written and the method returns False.
            fsi.Attributes = fsi.Attributes Or atributoAñadir
            operacionCorrecta = True
        End If

        Return operacionCorrecta

    End Function


    ''' <summary>
    ''' Borra del FSI el atributo indicado
    ''' </summary>
    ''' <param name="fsi">Fsi que se va a comprobar</param>
    ''' <param name="atributoABorrar">flag del atributo a eliminar</param>
    ''' <returns>True, si la operacion fue correcta</returns>
    ''' <remarks></remarks>
    Public Shared Function AttributesDelete(ByVal fsi As System.IO.FileSystemInfo,
                                            ByVal atributoABorrar As System.IO.FileAttributes) As Boolean

        Dim operacionCorrecta As Boolean = False

        fsi.Refresh()

        If AttributesExist(fsi, atributoABorrar) Then
            ' This is reached only when every bit of atributoABorrar is set, so Xor clears exactly
            ' those bits. For example, ReadOnly Or Hidden (1 + 2 = 3) Xor ReadOnly (1) leaves
            ' Hidden (2).
            fsi.Attributes = fsi.Attributes Xor atributoABorrar
            operacionCorrecta = True
        End If

        Return operacionCorrecta

    End Function

#End Region

End Class
End Namespace
