' Tags a resource as a directory or an archive, with None as the implicit zero default.
Imports System.IO

Namespace Util.IO

    Public Enum TipoRecursoE

        None
        Directory = 1
        Archive = 2

    End Enum

End Namespace
