' Stand-in for the bank's data library: runs the stored procedure on the database that ConnectionInfo
' names in web.config's connectionStrings.
Namespace Pelravia.Practices.EnterpriseLibrary
    Public Class ConfigManager
        Public Shared Property ConnectionStringName As String
    End Class
End Namespace

Namespace Pelravia.Practices.EnterpriseLibrary.Data
    Public Class AdConnectionInfo
        Public ReadOnly Name As String

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class AdDataAccessOptions
        Public Property StoredProcedureName As String
        Public Property StoredProcedureParamList As IDictionary(Of String, Object)
        Public Property ConnectionInfo As AdConnectionInfo
    End Class

    Public Class AdDataAccessComponent
        Public Shared Function Execute(ByVal options As AdDataAccessOptions) As DataSet
            Using connection As New MySqlConnection(Configuration.ConfigurationManager.ConnectionStrings(options.ConnectionInfo.Name).ConnectionString)
                Dim command As New MySqlCommand(options.StoredProcedureName, connection)
                command.CommandType = CommandType.StoredProcedure
                For Each param In options.StoredProcedureParamList
                    command.Parameters.AddWithValue(param.Key, param.Value)
                Next
                Execute = New DataSet
                Call New MySqlDataAdapter(command).Fill(Execute)
            End Using
        End Function
    End Class
End Namespace
