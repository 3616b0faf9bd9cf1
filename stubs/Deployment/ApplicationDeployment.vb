' Stand-in for System.Deployment (ClickOnce deployment), which Mono ships without its types.
' A program started under Mono is never a ClickOnce deployment, so, as .NET does for a program
' that was not deployed that way, CurrentDeployment refuses with InvalidDeploymentException.
Namespace System.Deployment.Application

    Public Class ApplicationDeployment
        Public Shared ReadOnly Property CurrentDeployment As ApplicationDeployment
            Get
                Throw New InvalidDeploymentException("Application identity is not set.")
            End Get
        End Property

        Public ReadOnly Property DataDirectory As String
            Get
                Return ""
            End Get
        End Property

        Public ReadOnly Property UpdateLocation As Uri
            Get
                Return Nothing
            End Get
        End Property
    End Class

    Public Class InvalidDeploymentException
        Inherits SystemException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
