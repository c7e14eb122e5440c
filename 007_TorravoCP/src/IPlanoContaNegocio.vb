''' <summary>
''' Wraps a PlanoConta with its related accounts, its base-origin relations and a settable parent,
''' initialised for a validity date.
''' </summary>
Public Interface IPlanoContaNegocio

    Function Inicializar(parDataVigencia As Date) As Boolean

    ReadOnly Property planoConta() As PlanoConta

    ReadOnly Property PlanoContaRelacionados() As Collection


    ReadOnly Property Relacionados_BaseOrigem() As Collection

    Property PlanoContaPai() As IPlanoContaNegocio

    Function TipoRelacionamentoBaseOrigem(ByVal parIdPlanoContaSistema As Integer) As Int16
End Interface
