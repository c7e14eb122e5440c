' Does the same job as the expense-function service, but for subfunctions. Each write packs its
' plain arguments into a fresh SubFuncaoDespesaDTO and passes it to the SubFuncaoDespesaNegocio
' built in the constructor. Each read forwards the code and year to that same object and returns
' its answer as it comes. All calls on one instance share the one business object.
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils

Public Class SubFuncaoDespesaServico

    ''' <summary>
    ''' Assigned once in New and never replaced here, so every method of this instance works through
    ''' it.
    ''' </summary>
    Private glbSubFuncaoNegocio As SubFuncaoDespesaNegocio

    Public Sub New()
        glbSubFuncaoNegocio = New SubFuncaoDespesaNegocio()
    End Sub

    Public Sub Insere(cD_SUBFUNCAO As Integer, dS_SUBFUNCAO As String, dT_ANO_CRIACAO As Integer,
                      dT_MES_CRIACAO As Integer, aNO_INICIO_VIGENCIA As Integer, iD_SITUACAO As Integer)

        Dim vdtoSubFuncao As New SubFuncaoDespesaDTO
        vdtoSubFuncao.CD_SUBFUNCAO = cD_SUBFUNCAO
        vdtoSubFuncao.DS_SUBFUNCAO = dS_SUBFUNCAO
        vdtoSubFuncao.DT_ANO_CRIACAO = dT_ANO_CRIACAO
        vdtoSubFuncao.DT_MES_CRIACAO = dT_MES_CRIACAO
        vdtoSubFuncao.ANO_INICIO_VIGENCIA = aNO_INICIO_VIGENCIA
        vdtoSubFuncao.ID_SITUACAO = iD_SITUACAO

        glbSubFuncaoNegocio.Insere(vdtoSubFuncao)
    End Sub

    ''' <summary>
    ''' Creation year and month are not copied onto the DTO here, so they keep the DTO's default
    ''' values when it reaches the business layer.
    ''' </summary>
    Public Sub Altera(cD_SUBFUNCAO As Integer, dS_SUBFUNCAO As String,
                      aNO_INICIO_VIGENCIA As Integer, iD_SITUACAO As Integer)
        Dim vdtoSubFuncao As New SubFuncaoDespesaDTO
        vdtoSubFuncao.CD_SUBFUNCAO = cD_SUBFUNCAO
        vdtoSubFuncao.DS_SUBFUNCAO = dS_SUBFUNCAO
        vdtoSubFuncao.ANO_INICIO_VIGENCIA = aNO_INICIO_VIGENCIA
        vdtoSubFuncao.ID_SITUACAO = iD_SITUACAO

        glbSubFuncaoNegocio.Altera(vdtoSubFuncao)
    End Sub

    ''' <summary>
    ''' Only the subfunction code and validity start year are set before the DTO is handed over for
    ''' deletion.
    ''' </summary>
    Public Sub Deleta(cD_SUBFUNCAO As Integer, aNO_INICIO_VIGENCIA As Integer)
        Dim vdtoSubFuncao As New SubFuncaoDespesaDTO
        vdtoSubFuncao.CD_SUBFUNCAO = cD_SUBFUNCAO
        vdtoSubFuncao.ANO_INICIO_VIGENCIA = aNO_INICIO_VIGENCIA


        glbSubFuncaoNegocio.Deleta(vdtoSubFuncao)
    End Sub

    Public Function BuscaVigencias(ByVal parCdSubFuncao As Integer) As VBLibrary.DAORecordset
        BuscaVigencias = glbSubFuncaoNegocio.BuscaVigencias(parCdSubFuncao)
    End Function

    Public Function BuscaVigente(ByVal parCdSubFuncao As Integer, ByVal parAnoVigencia As Integer) As SubFuncaoDespesaDTO
        BuscaVigente = glbSubFuncaoNegocio.BuscaVigente(parCdSubFuncao, parAnoVigencia)
    End Function

    ''' <summary>
    ''' Despite its name, this checks a subfunction: the code given is a subfunction code, and it is
    ''' forwarded with the year to the subfunction business object.
    ''' </summary>
    Public Function FuncaoAtiva(ByVal parCdSubFuncao As Integer, ByVal parAnoVigencia As Integer) As Boolean
        FuncaoAtiva = glbSubFuncaoNegocio.FuncaoAtiva(parCdSubFuncao, parAnoVigencia)
    End Function

End Class
