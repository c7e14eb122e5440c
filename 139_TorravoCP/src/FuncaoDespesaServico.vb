' Wraps the expense-function business object for callers that pass plain values. Each write method
' copies its arguments into a new FuncaoDespesaDTO and hands it to the FuncaoDespesaNegocio
' created in the constructor. The query methods pass their arguments straight through and return
' its results unchanged. Every call on one service instance goes through that same business
' object.
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils

Public Class FuncaoDespesaServico

    ''' <summary>
    ''' Set only in New, so all calls made on one service instance share it.
    ''' </summary>
    Private glbFuncaoNegocio As FuncaoDespesaNegocio

    Public Sub New()
        glbFuncaoNegocio = New FuncaoDespesaNegocio()
    End Sub

    Public Sub Insere(cD_FUNCAO As Integer, dS_FUNCAO As String, dT_ANO_CRIACAO As Integer,
                      dT_MES_CRIACAO As Integer, aNO_INICIO_VIGENCIA As Integer, iD_SITUACAO As Integer)

        Dim vdtoFuncao As New FuncaoDespesaDTO
        vdtoFuncao.CD_FUNCAO = cD_FUNCAO
        vdtoFuncao.DS_FUNCAO = dS_FUNCAO
        vdtoFuncao.DT_ANO_CRIACAO = dT_ANO_CRIACAO
        vdtoFuncao.DT_MES_CRIACAO = dT_MES_CRIACAO
        vdtoFuncao.ANO_INICIO_VIGENCIA = aNO_INICIO_VIGENCIA
        vdtoFuncao.ID_SITUACAO = iD_SITUACAO

        glbFuncaoNegocio.Insere(vdtoFuncao)
    End Sub

    ''' <summary>
    ''' Only the code, description, validity start year and status are filled in. The creation year
    ''' and month keep the DTO's default values when the DTO reaches the business layer.
    ''' </summary>
    Public Sub Altera(cD_FUNCAO As Integer, dS_FUNCAO As String,
                      aNO_INICIO_VIGENCIA As Integer, iD_SITUACAO As Integer)
        Dim vdtoFuncao As New FuncaoDespesaDTO
        vdtoFuncao.CD_FUNCAO = cD_FUNCAO
        vdtoFuncao.DS_FUNCAO = dS_FUNCAO
        vdtoFuncao.ANO_INICIO_VIGENCIA = aNO_INICIO_VIGENCIA
        vdtoFuncao.ID_SITUACAO = iD_SITUACAO

        glbFuncaoNegocio.Altera(vdtoFuncao)
    End Sub

    ''' <summary>
    ''' The DTO passed on for deletion carries just the function code and the validity start year;
    ''' its other fields stay at their defaults.
    ''' </summary>
    Public Sub Deleta(cD_FUNCAO As Integer, aNO_INICIO_VIGENCIA As Integer)
        Dim vdtoFuncao As New FuncaoDespesaDTO
        vdtoFuncao.CD_FUNCAO = cD_FUNCAO
        vdtoFuncao.ANO_INICIO_VIGENCIA = aNO_INICIO_VIGENCIA


        glbFuncaoNegocio.Deleta(vdtoFuncao)
    End Sub

    Public Function BuscaVigencias(ByVal parCdFUncao As Integer) As VBLibrary.DAORecordset
        BuscaVigencias = glbFuncaoNegocio.BuscaVigencias(parCdFUncao)
    End Function

    Public Function BuscaVigente(ByVal parCdFUncao As Integer, ByVal parAnoVigencia As Integer) As FuncaoDespesaDTO
        BuscaVigente = glbFuncaoNegocio.BuscaVigente(parCdFUncao, parAnoVigencia)
    End Function

    Public Function FuncaoAtiva(ByVal parCdFUncao As Integer, ByVal parAnoVigencia As Integer) As Boolean
        FuncaoAtiva = glbFuncaoNegocio.FuncaoAtiva(parCdFUncao, parAnoVigencia)
    End Function
End Class
