' Mutable record of a forecast revenue amount for a convenio, whose properties carry explicit
' serialized member names through DataMemberAttribute. EhValido accepts every instance.
Imports GARMETIX.Financeira.Dominio

Public Class PrevisaoReceitaConvenio
    Inherits Core.EntidadeBase(Of PrevisaoReceitaConvenio)

    ''' <summary>
    ''' Each DataMember Name fixes the serialized name independently of the property name.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute([Name]:="CD_UNIDADE_GESTORA")>
    Public Property cdUnidadeGestora() As Integer

    <System.Runtime.Serialization.DataMemberAttribute([Name]:="NR_SEQUENCIA")>
    Public Property nrSequencia() As Integer

    <System.Runtime.Serialization.DataMemberAttribute([Name]:="ID_RECEITA")>
    Public Property idReceita() As Integer

    ''' <summary>
    ''' The property is named idConvenioInicial, but it serializes as ID_PPACONVENIOINICIAL.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute([Name]:="ID_PPACONVENIOINICIAL")>
    Public Property idConvenioInicial() As Integer

    <System.Runtime.Serialization.DataMemberAttribute([Name]:="VL_PREVISAO")>
    Public Property vlPrevisao() As Decimal

    <System.Runtime.Serialization.DataMemberAttribute([Name]:="DT_INCLUSAO")>
    Public Property dtInclusao() As Date

    <System.Runtime.Serialization.DataMemberAttribute([Name]:="CD_USUARIO")>
    Public Property cdUsuario() As Short

    Public Overrides Function EhValido() As Boolean
        Return True
    End Function

End Class
