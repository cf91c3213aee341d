' Replacement for the ConfigMgr SDK's WQL query engine and for the SMS Provider of a site server,
' which can't be had here. Connect loads the server's WMI instances from SmsProvider/<server>.xml
' beside this assembly: one element per instance, named after its class, with its properties as
' attributes. A child element holding only text is one element of an array property named after
' it; a child element with attributes is an embedded object, keyed by its PropertyName.
' ExecuteQuery evaluates the WQL it is given against those instances.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine

    Public Class WqlConnectionManager
        Public ReadOnly Property QueryProcessor As WqlQueryProcessor

        Public Sub New(ByVal namedValues As SmsNamedValuesDictionary)
        End Sub

        Public Function Connect(ByVal configMgrServerPath As String) As Boolean
            Return Connect(configMgrServerPath, Nothing, Nothing)
        End Function

        ''' <summary>A server with no data file fails as an unreachable server does.</summary>
        Public Function Connect(ByVal configMgrServerPath As String, ByVal userName As String, ByVal userPassword As String) As Boolean
            Dim dataFile As String = Path.Combine(Path.GetDirectoryName(GetType(WqlConnectionManager).Assembly.Location), "SmsProvider", configMgrServerPath & ".xml")
            Try
                _QueryProcessor = New WqlQueryProcessor(XElement.Load(dataFile).Elements())
            Catch ex As IOException
                Throw New InvalidOperationException("Could not connect to the SMS Provider on " & configMgrServerPath, ex)
            End Try
            Return True
        End Function
    End Class

    Public Class WqlQueryProcessor
        Private Shared ReadOnly QueryPattern As New Regex("^\s*SELECT\s+(?<properties>.+?)\s+FROM\s+(?<class>\w+)(?:\s+WHERE\s+(?<where>.+?))?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private Shared ReadOnly ConditionPattern As New Regex("\G\s*(?<property>[\w.]+)\s*(?<operator>=|<>)\s*(?:'(?<text>(?:[^'\\]|\\.)*)'|(?<number>-?\d+(?:\.\d+)?))\s*(?:AND\s+|$)", RegexOptions.IgnoreCase)
        Private ReadOnly instances As IEnumerable(Of XElement)

        Friend Sub New(ByVal instances As IEnumerable(Of XElement))
            Me.instances = instances
        End Sub

        ''' <summary>
        ''' SELECT * or a property list FROM one class, WHERE conditions joined by AND, each a
        ''' property compared with = or &lt;&gt; to a quoted string or a number. Names are
        ''' case-insensitive, and so are string comparisons; an array property matches when any
        ''' of its elements does, and a property with no value matches nothing.
        ''' </summary>
        Public Function ExecuteQuery(ByVal query As String) As IResultObject
            Dim parts As Match = QueryPattern.Match(query)
            If Not parts.Success Then Throw New ArgumentException("Invalid query: " & query)
            Dim conditions As New List(Of Match)
            Dim where As String = parts.Groups("where").Value
            Dim position As Integer = 0
            While position < where.Length
                Dim condition As Match = ConditionPattern.Match(where, position)
                If Not condition.Success Then Throw New ArgumentException("Invalid query: " & query)
                conditions.Add(condition)
                position = condition.Index + condition.Length
            End While
            Dim selected As String() = parts.Groups("properties").Value.Split(","c).Select(Function(p) PropertyName(p.Trim())).ToArray()
            Dim rows = From instance In instances
                       Where String.Equals(instance.Name.LocalName, parts.Groups("class").Value, StringComparison.OrdinalIgnoreCase)
                       Let whole = New WqlResultObject(instance, {"*"})
                       Where conditions.All(Function(c) whole.Matches(c))
                       Select New WqlResultObject(instance, selected)
            Return New WqlResultObject(rows.ToList())
        End Function

        ''' <summary>A qualified name such as SMS_R_System.Client names the property Client.</summary>
        Friend Shared Function PropertyName(ByVal name As String) As String
            Return name.Substring(name.LastIndexOf("."c) + 1)
        End Function
    End Class

    ''' <summary>A query's rows, one instance, or one property's values.</summary>
    Public Class WqlResultObject
        Implements IResultObject

        Private ReadOnly rows As List(Of WqlResultObject)
        Private ReadOnly properties As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly values As List(Of String)
        Public ReadOnly Property EmbeddedProperties As New Dictionary(Of String, IResultObject)(StringComparer.OrdinalIgnoreCase) Implements IResultObject.EmbeddedProperties

        Friend Sub New(ByVal rows As List(Of WqlResultObject))
            Me.rows = rows
        End Sub

        Private Sub New(ByVal values As List(Of String))
            Me.values = values
        End Sub

        ''' <summary>An instance with the selected properties ("*" for all).</summary>
        Friend Sub New(ByVal instance As XElement, ByVal selected As String())
            Dim wanted = Function(name As String) selected.Contains("*") OrElse selected.Contains(name, StringComparer.OrdinalIgnoreCase)
            For Each attribute In instance.Attributes().Where(Function(a) wanted(a.Name.LocalName))
                properties(attribute.Name.LocalName) = New List(Of String) From {attribute.Value}
            Next
            For Each child In instance.Elements().Where(Function(c) wanted(c.Name.LocalName))
                If child.HasAttributes Then
                    EmbeddedProperties(child.@PropertyName) = New WqlResultObject(child, {"*"})
                Else
                    If Not properties.ContainsKey(child.Name.LocalName) Then properties(child.Name.LocalName) = New List(Of String)
                    properties(child.Name.LocalName).Add(child.Value)
                End If
            Next
        End Sub

        ''' <summary>A property with no value reads as an empty string.</summary>
        Default Public ReadOnly Property Item(ByVal propertyName As String) As IResultObject Implements IResultObject.Item
            Get
                Return New WqlResultObject(If(properties.ContainsKey(propertyName), properties(propertyName), New List(Of String)))
            End Get
        End Property

        Public ReadOnly Property StringValue As String Implements IResultObject.StringValue
            Get
                Return String.Join(",", values)
            End Get
        End Property

        Friend Function Matches(ByVal condition As Match) As Boolean
            Dim name As String = WqlQueryProcessor.PropertyName(condition.Groups("property").Value)
            If Not properties.ContainsKey(name) Then Return False
            Dim equal As Boolean = condition.Groups("operator").Value = "="
            Return properties(name).Any(Function(value) Compare(value, condition) = equal)
        End Function

        Private Shared Function Compare(ByVal value As String, ByVal condition As Match) As Boolean
            If condition.Groups("number").Success Then
                Dim number As Double
                Return Double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, number) AndAlso
                    number = Double.Parse(condition.Groups("number").Value, CultureInfo.InvariantCulture)
            End If
            Dim text As String = Regex.Replace(condition.Groups("text").Value, "\\(.)", "$1")
            Return String.Equals(value, text, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return rows.GetEnumerator()
        End Function
    End Class

End Namespace
