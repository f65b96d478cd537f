Imports Microsoft.VisualBasic.ApplicationServices

Namespace My
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(AuthenticationMode.ApplicationDefined)
            ' A second launch hands its arguments to this instance, then exits.
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = ShutdownMode.AfterMainFormCloses
        End Sub
    End Class
End Namespace
