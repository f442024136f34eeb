Namespace My

    ' Los eventos de MyApplication se apuntan en el fichero de LOG (ApplicationEventsTrabajo).
    Partial Friend Class MyApplication

        ''' <summary>
        ''' Runs when the program starts. Its only work is to hand the start to
        ''' ApplicationEventsTrabajo, which writes it to the LOG file; the start test expects two
        ''' lines from this call.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Util.Aplicacion.ApplicationEventsTrabajo.LogToStartup()
        End Sub

        ''' <summary>
        ''' Runs when the program closes, and logs the stop.
        ''' </summary>
        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            Util.Aplicacion.ApplicationEventsTrabajo.LogToShutdown()
        End Sub

        ''' <summary>
        ''' Runs in this copy when the program is launched again while it is running. The start test
        ''' expects this to be logged as a Warning line.
        ''' </summary>
        Private Sub MyApplication_StartupNextInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            Util.Aplicacion.ApplicationEventsTrabajo.LogToStartupNextInstance()
        End Sub

        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            ' The exception arguments are passed on so the log can record the error. This handler
            ' leaves e.ExitApplication as it is, so the framework still decides whether the
            ' program ends.
            Util.Aplicacion.ApplicationEventsTrabajo.LogToUnhandledException(e)
        End Sub

        Private Sub MyApplication_NetworkAvailabilityChanged(sender As Object, e As Devices.NetworkAvailableEventArgs) Handles Me.NetworkAvailabilityChanged
            ' e carries the new network state, so the log can record whether the network was
            ' gained or lost.
            Util.Aplicacion.ApplicationEventsTrabajo.LogToNetworkAvailabilityChanged(e)
        End Sub

    End Class

End Namespace
