' Keeps a validity date and origin and fetches the mask in force through a fresh
' PlanoContaVigenciaDAO on each call.
Option Explicit On

Public Class PlanoContaVigenciaServico
    Private glfDataVigencia As Date
    Private glfOrigemPlanoConta As enuOrigemPlanoConta

    ''' <summary>
    ''' Only stores the values and always returns True; skipping it sends default values to the
    ''' query.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, parOrigemPlanoConta As enuOrigemPlanoConta) As Boolean
        Me.glfDataVigencia = parDataVigencia
        glfOrigemPlanoConta = parOrigemPlanoConta
        Return True
    End Function
    Public Function ObterMascaraVigente(parPlanoContaVigencia As PlanoContaVigencia) As Boolean
        Dim lfoPlanoContaVigenciaDAO As New PlanoContaVigenciaDAO
        Return lfoPlanoContaVigenciaDAO.ObterMascaraVigente(parPlanoContaVigencia, Me.glfDataVigencia, glfOrigemPlanoConta)
    End Function
End Class
