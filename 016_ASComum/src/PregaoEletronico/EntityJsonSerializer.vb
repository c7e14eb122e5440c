' Builds one fixed set of Json.NET settings per instance and uses them to turn an object into
' compact single-line JSON. The settings are also exposed read-only so callers can reuse them.
Imports Newtonsoft.Json

Namespace PregaoEletronico
Friend Class EntityJsonSerializer

    Private ReadOnly _defaultSerializationSettings As JsonSerializerSettings

    Public ReadOnly Property DefaultSerializationSettings As JsonSerializerSettings
        Get
            Return _defaultSerializationSettings
        End Get
    End Property

    Public Sub New()
        _defaultSerializationSettings = New JsonSerializerSettings()
        _defaultSerializationSettings.DateFormatHandling = DateFormatHandling.IsoDateFormat
        _defaultSerializationSettings.DateParseHandling = DateParseHandling.DateTime
        _defaultSerializationSettings.DefaultValueHandling = DefaultValueHandling.Include
        _defaultSerializationSettings.NullValueHandling = NullValueHandling.Include
        ' NaN and infinity are written as quoted strings, and floating-point numbers parsed with
        ' these settings become Decimal rather than Double.
        _defaultSerializationSettings.FloatFormatHandling = FloatFormatHandling.String
        _defaultSerializationSettings.FloatParseHandling = FloatParseHandling.Decimal
    End Sub

    Public Function Serialize(obj As Object) As String
        Return JsonConvert.SerializeObject(obj, Formatting.None, _defaultSerializationSettings)
    End Function

End Class
End Namespace
