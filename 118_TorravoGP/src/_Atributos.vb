''' <summary>
''' Declares two attributes that attach event metadata to classes as plain properties, which are
''' read back through reflection. DependenteDeAttribute allows several instances on one class, and
''' each instance names one TipoEvento along with optional table, linking-column, competence and
''' join details. TipoEventoAttribute allows only one instance per class and names the event type,
''' its table and endpoint parts, and the send options. Both constructors only copy their arguments
''' into properties and validate nothing.
''' </summary>
<AttributeUsage(AttributeTargets.Class, AllowMultiple:=True)>
Public NotInheritable Class DependenteDeAttribute
    Inherits Attribute

    ''' <summary>
    ''' If the array arguments are omitted, CamposDependentes and TabelaDependenteCamposLigacao stay
    ''' Nothing rather than becoming empty arrays, so consumers must check for Nothing before
    ''' iterating over them.
    ''' </summary>
    Public Sub New(ByVal tipoEvento As TipoEvento, Optional ByVal tabelaDependente As String = "", Optional ByVal camposDependentes As String() = Nothing, Optional ByVal tabelaDependenteCamposLigacao As String() = Nothing, Optional ByVal campoCompetenciaTabelaEvento As String = "", Optional ByVal nomePropriedadeCompetenciaEvento As String = "", Optional ByVal joinParaAnaliseDependenciaEnvio As String = "")
        Me.TipoEvento = tipoEvento
        Me.TabelaDependente = tabelaDependente
        Me.CamposDependentes = camposDependentes
        Me.TabelaDependenteCamposLigacao = tabelaDependenteCamposLigacao
        Me.CampoCompetenciaTabelaEvento = campoCompetenciaTabelaEvento
        Me.NomePropriedadeCompetenciaEvento = nomePropriedadeCompetenciaEvento
        Me.JoinParaAnaliseDependenciaEnvio = joinParaAnaliseDependenciaEnvio

    End Sub

    ''' <summary>
    ''' These properties have public setters, so named arguments in the attribute syntax can set
    ''' them directly, and they can also be changed after construction.
    ''' </summary>
    Public Property TipoEvento As TipoEvento
    Public Property TabelaDependente As String
    Public Property CamposDependentes As String()
    Public Property TabelaDependenteCamposLigacao As String()
    Public Property CampoCompetenciaTabelaEvento As String
    Public Property NomePropriedadeCompetenciaEvento As String
    Public Property JoinParaAnaliseDependenciaEnvio As String

End Class

<AttributeUsage(AttributeTargets.Class, AllowMultiple:=False)>
Public NotInheritable Class TipoEventoAttribute
    Inherits Attribute

    ''' <summary>
    ''' PermitirEnviarAntesDaDataDoEvento is the only option that defaults to True.
    ''' UtilizaPacoteDeEnvio and EventoAutomatico default to False, and ParametrosUriIniciarEnvio
    ''' defaults to Nothing.
    ''' </summary>
    Public Sub New(ByVal tipoEvento As TipoEvento, ByVal tabelaEvento As String, ByVal endPoint As String, Optional endPointComplemento As String = "", Optional utilizaPacoteDeEnvio As Boolean = False, Optional eventoAutomatico As Boolean = False, Optional permitirEnviarAntesDaDataDoEvento As Boolean = True, Optional parametrosUriIniciarEnvio As String() = Nothing)
        Me.TipoEvento = tipoEvento
        Me.TabelaEvento = tabelaEvento
        Me.EndPoint = endPoint
        Me.EndPointComplemento = endPointComplemento
        Me.UtilizaPacoteDeEnvio = utilizaPacoteDeEnvio
        Me.EventoAutomatico = eventoAutomatico
        Me.PermitirEnviarAntesDaDataDoEvento = permitirEnviarAntesDaDataDoEvento
        Me.ParametrosUriIniciarEnvio = parametrosUriIniciarEnvio

    End Sub

    Public Property TipoEvento As TipoEvento
    Public Property TabelaEvento As String
    Public Property EndPoint As String
    Public Property EndPointComplemento As String
    Public Property UtilizaPacoteDeEnvio As Boolean
    Public Property EventoAutomatico As Boolean
    Public Property PermitirEnviarAntesDaDataDoEvento As Boolean
    Public Property ParametrosUriIniciarEnvio As String()

End Class
