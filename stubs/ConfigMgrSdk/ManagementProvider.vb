' Replacement for the ConfigMgr SDK's ManagementProvider types. No registry serves the SDK, so
' this small working replacement holds only the members CMMap calls; WqlQueryEngine.vb beside it
' answers the queries from a site server's data file.
Namespace Microsoft.ConfigurationManagement.ManagementProvider

    ''' <summary>Named values handed to a connection; CMMap passes none.</summary>
    Public Class SmsNamedValuesDictionary
        Inherits Dictionary(Of String, Object)
    End Class

    ''' <summary>
    ''' A query's result (enumerate it for its instances), one instance (Item gives a property,
    ''' EmbeddedProperties its embedded objects by name) or one property (StringValue).
    ''' </summary>
    Public Interface IResultObject
        Inherits IEnumerable
        Default ReadOnly Property Item(ByVal propertyName As String) As IResultObject
        ReadOnly Property StringValue As String
        ReadOnly Property EmbeddedProperties As Dictionary(Of String, IResultObject)
    End Interface

End Namespace
