Namespace Pelravia.Bank
    Public Class SessionHelper
        ' The connection string name of the signed-in user's branch, kept in the session by the sign-in.
        Public Shared ReadOnly Property BranchConnectionStringName As String
            Get
                Return HttpContext.Current.Session("HelpDesk_Branch")
            End Get
        End Property
    End Class
End Namespace
