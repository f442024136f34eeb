#Region " Imports "

Option Strict On
Option Explicit On 

Imports System.Globalization
Imports System.IO

#End Region ' Imports

#Region " ComparadorArchivos.Util.Formularios "

Namespace Util.Formularios

    ''' <summary>
    ''' Clase para generar cadenas de texto para el título de los formularios
    ''' </summary>
    ''' <remarks>Como base para generar un título, podría ser:
    ''' Comparador de archivos 2013</remarks>
    Friend NotInheritable Class TextosFormularios

        ''' <summary>
        ''' A private constructor leaves only the Shared members usable.
        ''' </summary>
        Private Sub New()
            MyBase.New()
        End Sub

#Region " Métodos Compartidos "

        ''' <summary>
        ''' Devuelve el texto para mostrar en la barra de estado de las aplicaciones
        ''' </summary>
        ''' <returns>Una cadena de texto</returns>
        Public Shared Function TextoParaBarraEstado() As String
            Dim textoPorDevolver As String = String.Empty
            Try
                ' Any failure building the status text is logged as a warning and an empty string
                ' is returned, so the status bar never throws.
                Using sw As New StringWriter(CultureInfo.CurrentCulture)
                    sw.Write(String.Format(CultureInfo.CurrentCulture, " © Pedro Ejemplo Ruiz, {0}", 2010.ToString(CultureInfo.CurrentCulture)))
                    ' The year range is shown only once the current year is past the starting
                    ' year. In that case a hyphen, the current year and a trailing space are
                    ' added.
                    If System.DateTime.Now.Year > 2010 Then
                        sw.Write(String.Format(CultureInfo.CurrentCulture, "-{0} ", DateTime.Now.Year.ToString(CultureInfo.CurrentCulture)))
                    End If
                    sw.Flush()
                    textoPorDevolver = sw.ToString
                End Using
            Catch ex As Exception
                My.Application.Log.WriteException(ex, TraceEventType.Warning, ex.Message)
                textoPorDevolver = String.Empty
            End Try
            Return textoPorDevolver
        End Function

        ''' <summary>
        ''' Devuelve el texto para mostrar en la barra de título de las aplicaciones
        ''' </summary>
        ''' <returns>Una cadena de texto</returns>
        Public Shared Function TextoParaBarraTitulo() As String
            Return TextoParaBarraTitulo(False)
        End Function

        ''' <summary>
        ''' Devuelve el texto para mostrar en la barra de título de las aplicaciones 
        ''' </summary>
        ''' <param name="añadirLaVesion">Valor que indica si añadir la versión</param>
        ''' <returns>Una cadena de texto</returns>
        Public Shared Function TextoParaBarraTitulo(ByVal añadirLaVesion As Boolean) As String
            Dim textoPorDevolver As String = String.Empty
            Dim textoVersion As String = String.Empty
            Dim miCultura As IFormatProvider
            Try
                miCultura = CultureInfo.CurrentCulture
                ' The version is read even when añadirLaVesion is False, so a failure reading it
                ' still surfaces here.
                textoPorDevolver = GetNombreAplicacion()
                textoVersion = GetVersionAplicacionDosCifras()
                If añadirLaVesion Then
                    textoPorDevolver &= textoVersion
                End If
                Return String.Format(miCultura, textoPorDevolver)

            Catch ex As Exception
                My.Application.Log.WriteException(ex, TraceEventType.Warning, ex.Message)
                ' Unlike the status-bar text, failures are logged and then rethrown to the caller.
                Throw
            Finally
                textoPorDevolver = Nothing
                textoVersion = Nothing
                miCultura = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Devuelve la versión de la aplicación
        ''' </summary>
        ''' <returns>Una cadena de texto</returns>
        Public Shared Function GetVersionAplicacionDosCifras() As String
            Dim miCultura As IFormatProvider
            Dim cadenaFormato As String
            Try
                Dim textoPorDevolver As String
                Dim versionFichero As Version = GetVersionAplicacion()
                cadenaFormato = " - V.{0:00}.{1:00}"
                miCultura = CultureInfo.CurrentCulture
                textoPorDevolver = String.Format(miCultura, cadenaFormato, versionFichero.Major, versionFichero.Minor)
                Return textoPorDevolver
            Catch ex As Exception
                My.Application.Log.WriteException(ex, TraceEventType.Warning, ex.Message)
                Throw
            Finally
                miCultura = Nothing
                cadenaFormato = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Devuelve la versión de la aplicación
        ''' </summary>
        ''' <returns>Una cadena de texto</returns>
        Public Shared Function GetVersionAplicacionCuatroCifras() As String
            Dim miCultura As IFormatProvider = Nothing
            Dim versionFichero As Version = Nothing
            Dim cadenaFormato As String
            Try
                versionFichero = GetVersionAplicacion()
                cadenaFormato = " - V.{0:00}.{1:00}.{2:00}.{3:00}"
                miCultura = CultureInfo.CurrentCulture
                Dim textoPorDevolver As String = String.Format(miCultura, cadenaFormato, versionFichero.Major, versionFichero.Minor, versionFichero.Build, versionFichero.Revision)
                Return textoPorDevolver
            Catch ex As Exception
                My.Application.Log.WriteException(ex, TraceEventType.Warning, ex.Message)
                Throw
            Finally
                miCultura = Nothing
                cadenaFormato = Nothing
                versionFichero = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Devuelve la versión de la aplicación
        ''' </summary>
        ''' <returns>Un objeto Version</returns>
        Public Shared Function GetVersionAplicacion() As Version
            Try
                Dim miEnsamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()
                If miEnsamblado Is Nothing Then Return New Version(0, 0, 0, 0)
                Dim nombre As System.Reflection.AssemblyName = miEnsamblado.GetName
                If nombre Is Nothing Then Return New Version(0, 0, 0, 0)
                Return nombre.Version
            Catch ex As Exception
                My.Application.Log.WriteException(ex, TraceEventType.Error, ex.Message)
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Devuelve la versión del ensamblado
        ''' </summary>
        ''' <returns>Un objeto Version</returns>
        Public Shared Function GetVersionEnsamblado() As Version
            Try
                ' This is the library that contains this class, which can differ from the entry
                ' assembly used by GetVersionAplicacion.
                Dim miEnsamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
                If miEnsamblado Is Nothing Then Return New Version(0, 0, 0, 0)
                Dim nombre As System.Reflection.AssemblyName = miEnsamblado.GetName
                If nombre Is Nothing Then Return New Version(0, 0, 0, 0)
                Return nombre.Version
            Catch ex As Exception
                My.Application.Log.WriteException(ex, TraceEventType.Error, ex.Message)
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Devuelve el nombre de ensamblado que está en ejecución
        ''' </summary>
        ''' <returns>Una cadena de texto con el nombre del ensamblado</returns>
        Public Shared Function GetNombreAplicacion() As String
            Try
                Const CadenaErrorPorDefecto As String = "Problema al obtener el nombre (1) [GetNombreAplicacion]"
                Dim miEnsamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()
                ' The fixed message text is returned in place of a name, so it ends up in the
                ' title bar rather than raising an error.
                If miEnsamblado Is Nothing Then Return CadenaErrorPorDefecto
                Dim nombre As System.Reflection.AssemblyName = miEnsamblado.GetName
                If nombre Is Nothing Then Return CadenaErrorPorDefecto
                Return nombre.Name
            Catch ex As Exception
                My.Application.Log.WriteException(ex, TraceEventType.Error, ex.Message)
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Devuelve el nombre de ensamblado que está en ejecución
        ''' </summary>
        ''' <returns>Una cadena de texto con el nombre del ensamblado</returns>
        Public Shared Function GetNombreEnsamblado() As String
            Try
                Const CadenaErrorPorDefecto As String = "Problema al obtener el nombre (2) [GetNombreEnsamblado]"
                Dim miEnsamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
                ' As in GetNombreAplicacion, a fixed message is returned instead of throwing.
                If miEnsamblado Is Nothing Then Return CadenaErrorPorDefecto
                Dim nombre As System.Reflection.AssemblyName = miEnsamblado.GetName
                If nombre Is Nothing Then Return CadenaErrorPorDefecto
                Return nombre.Name
            Catch ex As Exception
                My.Application.Log.WriteException(ex, TraceEventType.Error, ex.Message)
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Devuelve el nombre del usuario que está en ejecución
        ''' </summary>
        ''' <returns>Una cadena de texto</returns>
        Public Shared Function GetNombreUsuario() As String
            Return System.Windows.Forms.SystemInformation.UserName
        End Function

        ''' <summary>
        ''' Devuelve el nombre de la máquina en la que está en ejecución
        ''' </summary>
        ''' <returns>Una cadena de texto</returns>
        Public Shared Function GetNombreMaquina() As String
            Return System.Windows.Forms.SystemInformation.ComputerName
        End Function

        ''' <summary>
        ''' Indica si la aplicación está ejecutándse con privilegios de administrador
        ''' local
        ''' </summary>
        ''' <returns>True si está ejecutándse con privilegios, False en caso contrario.</returns>
        Public Shared Function IsRunningAsLocalAdmin() As Boolean
            Dim isAdmin As Boolean = False
            Try
                Dim wi As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()

                ' Buscamos el grupo de administradores
                For Each ir As System.Security.Principal.IdentityReference In wi.Groups
                    ' Only references that can be translated to a SecurityIdentifier are checked
                    ' against the administrator SIDs.
                    If ir.IsValidTargetType(GetType(System.Security.Principal.SecurityIdentifier)) Then
                        Dim sid As System.Security.Principal.SecurityIdentifier = TryCast(ir.Translate(GetType(System.Security.Principal.SecurityIdentifier)), System.Security.Principal.SecurityIdentifier)
                        ' The search stops at the first group that is either the local
                        ' administrator account SID or the built-in Administrators group.
                        If sid.IsWellKnown(System.Security.Principal.WellKnownSidType.AccountAdministratorSid) OrElse _
                           sid.IsWellKnown(System.Security.Principal.WellKnownSidType.BuiltinAdministratorsSid) Then ' this is for the local admin group
                            isAdmin = True
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception
                ' Failures reading the identity or translating a group are passed up unchanged, so
                ' the caller never receives a False that hides an error.
                Throw
            End Try
            Return isAdmin
        End Function

#End Region ' Métodos Compartidos

    End Class

End Namespace

#End Region ' ComparadorArchivos.Util.Formularios
