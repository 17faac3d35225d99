' Stand-in for the bank's Ad.JsonEx: hands the DataSet to Newtonsoft.Json.
Namespace Ad.JsonEx
    Public Class JsonUtil
        Public Overloads Shared Function ToString(ByVal ds As DataSet) As String
            Return Newtonsoft.Json.JsonConvert.SerializeObject(ds)
        End Function
    End Class
End Namespace
