Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' A second start closes its main form in Load. Mono's message loop then shows that disposed
        ''' form and throws; on Windows the run just ends, so it ends quietly here too.
        ''' </summary>
        Protected Overrides Sub OnRun()
            Try
                MyBase.OnRun()
            Catch ex As ObjectDisposedException
            End Try
        End Sub
    End Class
End Namespace
