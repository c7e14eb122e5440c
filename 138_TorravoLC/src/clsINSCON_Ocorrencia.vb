''' <summary>
''' Base for classes that save an Ocorrencia around one object of type T, which the protected
''' constructor stores in glpObjeto for subclasses. Each subclass supplies Grava, which returns
''' success and reports back through the ByRef message and the optional ByRef ids. The protected
''' helpers resolve codes to database ids by building clsDespesa, clsFonteRecurso,
''' clsCodigoAplicacao or clsOrgao from a code and year. An id of 0 counts as not found: the helper
''' sets a message and returns False at the first failure, leaving later ByRef ids untouched. On
''' success every id is filled and True is returned.
''' </summary>
Public MustInherit Class clsINSCON_Ocorrencia(Of T)


    Protected glpObjeto As T

    Public MustOverride Function Grava(ByVal pMenu As Object, ByVal pData As Date, ByVal pIdProcessoLicitatorio As Integer, ByVal pIdTipoOcorrenciaDAO As Integer, ByRef pMensagem As String,
                                        ByVal pConsultaBanco As Boolean, Optional ByRef pIdOcorrenciaGravada As Integer = 0, Optional ByRef pIdGravado As Integer = 0) As Boolean

    Protected Sub New(ByVal pObjeto As T)
        MyBase.New()
        glpObjeto = pObjeto
    End Sub
#Region "Métodos utilizados para efetuar consultas"

    Protected Function BuscaIdDespesaFonteAplicacao(ByVal pAno As Int16, ByVal pCodigoDespesa As Integer, ByVal pCodigoFonte As Integer, ByVal pCodigoAplicacao As Integer,
                                                    ByRef pIdDespesa As Integer, ByRef pIdFonte As Integer, ByRef pIdApliccao As Integer, ByRef pMensagem As String) As Boolean
        Dim objDespesa As clsDespesa
        Dim objFonte As clsFonteRecurso
        Dim objAplicacao As clsCodigoAplicacao

        objDespesa = New clsDespesa(pCodigoDespesa, pAno)
        If objDespesa.Id = 0 Then
            pMensagem = "Problema ao consultar Despesa no banco de dados."
            BuscaIdDespesaFonteAplicacao = False
            Exit Function
        Else
            pIdDespesa = objDespesa.Id
        End If

        objFonte = New clsFonteRecurso(pCodigoFonte, pAno)
        If objFonte.ID = 0 Then
            pMensagem = "Problema ao consultar Fonte de Recurso no banco de dados."
            BuscaIdDespesaFonteAplicacao = False
            Exit Function
        Else
            pIdFonte = objFonte.ID
        End If

        objAplicacao = New clsCodigoAplicacao(pCodigoAplicacao, pAno)
        If objAplicacao.ID = 0 Then
            pMensagem = "Problema ao consultar Código de Aplicação no banco de dados."
            BuscaIdDespesaFonteAplicacao = False
            Exit Function
        Else
            pIdApliccao = objAplicacao.ID
        End If

        Return True

    End Function

    Protected Function BuscaIdOrgao(ByVal pAno As Int16, ByVal pCodigoReduzido As Integer, ByRef pIdOrgao As Integer, ByRef pMensagem As String) As Boolean
        Dim objOrgao As clsOrgao

        objOrgao = New clsOrgao(pCodigoReduzido, pAno)
        If objOrgao.ID = 0 Then
            pMensagem = "Problema ao consultar Órgão no banco de dados."
            BuscaIdOrgao = False
            Exit Function
        Else
            pIdOrgao = objOrgao.ID
        End If

        Return True

    End Function
#End Region

End Class
