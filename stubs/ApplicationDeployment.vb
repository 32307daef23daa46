' STAND-IN: ClickOnce's System.Deployment.Application.ApplicationDeployment, which Mono does not have.
' Only the member that fe_standalone (yhteiset.vb) calls. This build is never a ClickOnce install,
' so IsNetworkDeployed answers False.
Namespace Global.System.Deployment.Application
    Public NotInheritable Class ApplicationDeployment
        Public Shared ReadOnly Property IsNetworkDeployed As Boolean
            Get
                Return False
            End Get
        End Property
    End Class
End Namespace
