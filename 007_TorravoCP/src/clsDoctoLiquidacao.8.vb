' Finds the person responsible for a liquidation document and that person's name.
' funObterResponsavel picks the órgão and unidade in one of two ways: from the UG and expense
' through funRetornaOrgaoUnidade, or from the restos codes passed in. It then looks for the given
' person among the UL financial managers. When EhUf_PA_RO is false and no manager matches, it also
' looks among the substitutes. funRetornaDescricaoResponsavel does not use that lookup; it reads
' nmPessoa through FunObterSQL_Responsavel.
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Partial Public Class clsDoctoLiquidacao

    Public Function funObterResponsavel(ByVal parCdPessoa As Integer, ByVal pardtMovimento As Date, ByVal parTipoLiquidacao As GARMETIX.Financeira.Dominio.TipoLiquidacaoEnum, ByVal parcdUG As Short, ByVal parcdDespesa As Integer, ByVal parCdOrgaoRestos As Integer, ByVal parcdUnidadeRestos As Integer) As GARMETIX.Financeira.Aplicacao.PPAPessoaViewModel
        Dim viwOrgao As Integer
        Dim intUnidade As Integer
        Dim lstResponsavel As List(Of GARMETIX.Financeira.Aplicacao.PPAPessoaViewModel)

        Dim oPessoaServico As GARMETIX.Financeira.Aplicacao.IPessoaServico = New GARMETIX.Financeira.Aplicacao.PessoaServico(False)
        ' Normal and Antecipada always take órgão and unidade from the UG and expense. Other types
        ' do so only when EhUf_PA_RO is true and parcdDespesa is above zero; otherwise they use
        ' parCdOrgaoRestos and parcdUnidadeRestos.
        Select Case parTipoLiquidacao
            Case TipoLiquidacaoEnum.Normal, TipoLiquidacaoEnum.Antecipada
                ' A failed lookup returns Nothing before any list of responsáveis is queried.
                If Not funRetornaOrgaoUnidade(viwOrgao, intUnidade, modConstantesGerais.glbDatabaseMvtoODBC, parcdUG, parcdDespesa) Then
                    funObterResponsavel = Nothing
                    Exit Function
                End If
            Case Else
                If EhUf_PA_RO() AndAlso parcdDespesa > 0 Then
                    If Not funRetornaOrgaoUnidade(viwOrgao, intUnidade, modConstantesGerais.glbDatabaseMvtoODBC, parcdUG, parcdDespesa) Then
                        funObterResponsavel = Nothing
                        Exit Function
                    End If
                Else
                    viwOrgao = parCdOrgaoRestos
                    intUnidade = parcdUnidadeRestos
                End If
        End Select

        'Carrega titular
        lstResponsavel = oPessoaServico.ObterResponsaveis(GARMETIX.Financeira.Dominio.TipoIdentificadorPessoaEnum.GestorFinanceiroUL, parcdUG, viwOrgao, intUnidade, 0, pardtMovimento, modConstantesGerais.glbDataBasePAODBC)
        ' The result is the first entry whose cdPessoa equals parCdPessoa, or Nothing if none
        ' does. An empty list leaves the function's default of Nothing.
        If lstResponsavel.Count > 0 Then
            funObterResponsavel = lstResponsavel.Where(Function(pPessoa) pPessoa.cdPessoa = parCdPessoa).FirstOrDefault
        End If

        'Carrega substituto para todas as UFs, exceto PA e RO
        If Not EhUf_PA_RO() Then
            ' Substitutes are searched only when the person is not a titular manager of that unit
            ' on the movement date.
            If funObterResponsavel Is Nothing Then
                lstResponsavel = oPessoaServico.ObterResponsaveis(GARMETIX.Financeira.Dominio.TipoIdentificadorPessoaEnum.SubstitutoGestorUL, parcdUG, viwOrgao, intUnidade, 0, pardtMovimento, modConstantesGerais.glbDataBasePAODBC)
                If lstResponsavel.Count > 0 Then
                    funObterResponsavel = lstResponsavel.Where(Function(pPessoa) pPessoa.cdPessoa = parCdPessoa).FirstOrDefault
                End If
            End If
        End If

    End Function

    Public Function funRetornaDescricaoResponsavel(ByVal parCdPessoa As Integer, ByVal pardtMovimento As Date, ByVal parTipoLiquidacao As GARMETIX.Financeira.Dominio.TipoLiquidacaoEnum, ByVal parcdUG As Short, ByVal parcdDespesa As Integer, ByVal parCdOrgaoRestos As Integer, ByVal parcdUnidadeRestos As Integer) As String
        ' A person code of zero returns an empty description without running any query.
        If parCdPessoa = 0 Then
            funRetornaDescricaoResponsavel = ""
        Else
            ' The restos codes go to FunObterSQL_Responsavel before the UG and expense, which is a
            ' different argument order from funObterResponsavel.
            funRetornaDescricaoResponsavel = CStr(supValorSQL(FunObterSQL_Responsavel(parCdPessoa, pardtMovimento, parTipoLiquidacao, parCdOrgaoRestos, parcdUnidadeRestos, parcdUG, parcdDespesa), 512, modConstantesGerais.glbDataBaseCPODBC, "nmPessoa", ""))
        End If
    End Function

End Class
