Public Class UCProgressBarMultihilos
    Inherits ProgressBar
#Region " PROPIEDAD Value - propiedad principal del valor "
    Private Delegate Sub SetValorCallback(ByVal posicionIntervalo As Integer)

    ''' <summary>
    ''' The value is clamped before it is marshalled, because the base Value setter rejects anything
    ''' outside Minimum..Maximum. With a range of 0..100, 150 becomes 100 and -5 becomes 0.
    ''' </summary>
    Private Sub SetValor(ByVal posicionIntervalo As Integer)
        If posicionIntervalo < Minimum Then posicionIntervalo = Minimum
        If posicionIntervalo > Maximum Then posicionIntervalo = Maximum

        ' Para operar con componentes Invoke/Begin invokes
        ' si estamos en otro hilo distinto, y debemos usar el Delegate y el Invoke
        If InvokeRequired Then
            Dim d As New SetValorCallback(AddressOf SetValor)
            ' Invoke is synchronous, so the worker thread waits until the UI thread has applied
            ' the value. The call re-enters this method, where InvokeRequired is then False.
            Invoke(d, New Object() {posicionIntervalo})

        Else
            ' En caso de estar en el mismo hilo, no se usa el delegado
            MyBase.Value = posicionIntervalo

        End If
    End Sub

    ''' <summary>
    ''' Shadows rather than Overrides, so only calls made through a UCProgressBarMultihilos
    ''' reference are marshalled. Through a ProgressBar reference the base setter runs on the
    ''' calling thread.
    ''' </summary>
    Public Shadows Property Value() As Integer
        Get
            Return MyBase.Value
        End Get

        Set(ByVal valor As Integer)
            ' Si el valor es igual que el actual, no se actualiza más
            If MyBase.Value = valor Then Exit Property

            ' The equality check above compares the unclamped value, so an out-of-range value
            ' always reaches SetValor and is clamped there.
            SetValor(valor)
        End Set
    End Property

    Public Sub Clear()
        ' This goes through the clamping setter, so when Minimum is above 0 the bar ends at
        ' Minimum rather than 0.
        Value = 0
    End Sub
#End Region

#Region " PROPIEDAD Maximum -  Obtiene o establece el límite superior del intervalo de valores de este control."
    Private Delegate Sub SetMaximumCallback(ByVal valor As Integer)

    ''' <summary>
    ''' This uses the same marshalling as SetValor, but the value reaches the base property
    ''' unclamped.
    ''' </summary>
    Private Sub SetMaximum(ByVal valor As Integer)
        ' Para operar con componentes Invoke/Begin invokes
        ' si estamos en otro hilo distinto, y debemos usar el Delegate y el Invoke
        If InvokeRequired Then
            Dim d As New SetMaximumCallback(AddressOf SetMaximum)
            Invoke(d, New Object() {valor})

        Else
            ' En caso de estar en el mismo hilo, no se usa el delegado
            MyBase.Maximum = valor

        End If
    End Sub

    Public Shadows Property Maximum() As Integer
        Get
            Return MyBase.Maximum
        End Get

        Set(ByVal valor As Integer)
            ' Si el valor es igual que el actual, no se actualiza más
            If MyBase.Maximum = valor Then Exit Property

            SetMaximum(valor)
        End Set
    End Property
#End Region

#Region " PROPIEDAD Minimum -  Obtiene o establece el límite inferior del intervalo de valores de este control."
    Private Delegate Sub SetMinimumCallback(ByVal valor As Integer)

    Private Sub SetMinimum(ByVal valor As Integer)
        ' Para operar con componentes Invoke/Begin invokes
        ' si estamos en otro hilo distinto, y debemos usar el Delegate y el Invoke
        If InvokeRequired Then
            Dim d As New SetMinimumCallback(AddressOf SetMinimum)
            Invoke(d, New Object() {valor})

        Else
            ' En caso de estar en el mismo hilo, no se usa el delegado
            MyBase.Minimum = valor

        End If
    End Sub

    Public Shadows Property Minimum() As Integer
        Get
            Return MyBase.Minimum
        End Get

        Set(ByVal valor As Integer)
            ' Si el valor es igual que el actual, no se actualiza más
            If MyBase.Minimum = valor Then Exit Property

            SetMinimum(valor)
        End Set
    End Property
#End Region

#Region " REFRESH"
    Private Delegate Sub SetRefreshCallback()

    ' Libera y vuelve a pintar el control
    Private Sub SetRefresh()
        ' Para operar con componentes Invoke/Begin invokes
        ' si estamos en otro hilo distinto, y debemos usar el Delegate y el Invoke
        If InvokeRequired Then
            Dim d As New SetRefreshCallback(AddressOf SetRefresh)
            Invoke(d)

        Else
            ' En caso de estar en el mismo hilo, no se usa el delegado
            MyBase.Refresh()
        End If
    End Sub

    ' Libera y vuelve a pintar el control
    Public Shadows Sub Refresh()
        ' Refresh is marshalled as well, so a worker can force an immediate repaint after a batch
        ' of updates.
        SetRefresh()
    End Sub
#End Region
End Class
