''' <summary>
''' Declares four Boolean validation checks for a control to implement; the interface itself imposes
''' no calling order among them.
''' </summary>
Public Interface IValidarControl

    Function ZIsValid() As Boolean
    Function ZValidarMasMensaje() As Boolean
    Function ZValidarYCorregirMasMensaje() As Boolean
    Function ZValidarExcuchadorEventoValidated() As Boolean

End Interface
