' Wraps one PlanoConta as an IPlanoContaNegocio and exposes it together with two collections of
' related accounts. Both collections start empty and nothing in this class fills them, so callers
' add to them through the references the properties return. ToString builds a one-line summary of
' the wrapped account, and TipoRelacionamentoBaseOrigem classifies a system account id against the
' base-origin collection.
Imports VBLibrary

Public Class PlanoContaSiconfi
    Implements IPlanoContaNegocio

#Region "Declarações"
    Private glfPlanoContaBase As New PlanoConta
    Private glfPlanoContasRelacionadas As New Collection
    Private glfPlanoSistemaRelacionado_BaseOrig As New Collection

#End Region
#Region "Classe - Métodos"
    Private Function Inicializar(ByVal parDataVigencia As Date) As Boolean Implements IPlanoContaNegocio.Inicializar
        Err.Raise(911, "PlanoContaDespesaSiope", "Método não implementado.")

    End Function

#End Region

    '**********************************************************************************
    '       PlanoContaFatherBaseMSC 
    'Esta classe de Negócio manipula os dados de PlanoContaBase de PlanoContaSiconfi
    '**********************************************************************************
    #Region "PlanoContaSiconfi - Propriedade Plano Conta Father BaseMSC"
    ''' <summary>
    ''' Returns the same instance for the object's whole lifetime, so changes made through it
    ''' persist on this wrapper.
    ''' </summary>
    Public ReadOnly Property planoConta() As PlanoConta Implements IPlanoContaNegocio.planoConta
        Get
            planoConta = glfPlanoContaBase
        End Get
    End Property

    Private Property PlanoContaPai() As IPlanoContaNegocio Implements IPlanoContaNegocio.PlanoContaPai
        Get
            Err.Raise(911, "PlanoContaDespesaSiope", "Método não implementado.")
        End Get
        Set(ByVal Value As IPlanoContaNegocio)
            Err.Raise(911, "PlanoContaDespesaSiope", "Método não implementado.")
        End Set
    End Property

    ''' <summary>
    ''' Private, yet reachable through an IPlanoContaNegocio reference; it hands out the live
    ''' collection that TipoRelacionamentoBaseOrigem reads.
    ''' </summary>
    Private ReadOnly Property Relacionados_BaseOrigem() As Collection Implements IPlanoContaNegocio.Relacionados_BaseOrigem
        Get
            Relacionados_BaseOrigem = glfPlanoSistemaRelacionado_BaseOrig
        End Get
    End Property

    Private ReadOnly Property PlanoContaRelacionados() As Collection Implements IPlanoContaNegocio.PlanoContaRelacionados
        Get
            PlanoContaRelacionados = glfPlanoContasRelacionadas
        End Get
    End Property

#End Region
    '************************************************************
    '               OverrideToString
    '************************************************************
#Region "PlanoContaSiconfi - Override ToString"
    Public Overrides Function ToString() As String
        ' PadLeft(20) left-pads the description to at least 20 characters and never truncates, so
        ' "Caixa" gains 15 leading spaces.
        ToString = "PlanoContaSiconfi " & glfPlanoContaBase.CodigoPlanoConta _
        & " (ID:" & glfPlanoContaBase.idPlanoConta.ToString & ") " _
        & glfPlanoContaBase.Descricao.PadLeft(20) _
        & " Ult.Nivel " _
        & glfPlanoContaBase.EhUltimoNivel.ToString
    End Function

#End Region
    ''' <summary>
    ''' Returns 0 when no base-origin relations exist, 1 when one of them has idPlanoConta equal to
    ''' the argument, and 2 otherwise; with related ids 10 and 20, an argument of 20 gives 1 and 30
    ''' gives 2.
    ''' </summary>
    Public Function TipoRelacionamentoBaseOrigem(ByVal parIdPlanoContaSistema As Integer) As Int16 Implements IPlanoContaNegocio.TipoRelacionamentoBaseOrigem

        If glfPlanoSistemaRelacionado_BaseOrig.Count > 0 Then
            Dim booRelacaoCritica As Boolean
            ' Items must be PlanoContaSistema; the loop keeps going after a match, which leaves
            ' the result unchanged.
            For Each itmPlanoContaRelacionado As PlanoContaSistema In glfPlanoSistemaRelacionado_BaseOrig
                If itmPlanoContaRelacionado.planoConta.idPlanoConta = parIdPlanoContaSistema Then
                    booRelacaoCritica = True
                End If
            Next
            TipoRelacionamentoBaseOrigem = CShort(If(booRelacaoCritica, 1, 2))

        Else
            TipoRelacionamentoBaseOrigem = 0

        End If

    End Function
End Class
