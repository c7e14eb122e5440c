''' <summary>
''' Holds fixed numeric codes as constants and enums, a builder for an SQL WHERE fragment that
''' filters processes by type and modality, and a routine that trims the process working set. The
''' enums set explicit values, so their numbers, not their order, are what the rest of the code
''' stores and compares. MontaWhereModalidades takes a table alias and a list of modality entries
''' and returns one OR-joined predicate. It shows a message box on failure instead of throwing.
''' </summary>
Module LCLIB

    Public Const CONST_VALOR_ENVIO_MED_SIT As Double = 15000
    Public Const VERSAO_ESFINGE_2017 As Integer = 2017

    Public Const VERSAO_COMPATIVEL_LC As Integer = 5180107


    Enum enuTipoPartProcesso
        PARTICIPANTE_ISOLADO = 1
        CONSORCIO = 2
    End Enum

    Enum enuTipoPessoa
        FISICA = 1
        JURIDICA = 2
        FISICA_EST = 3
        JURIDICA_EST = 4
    End Enum

    Enum enuTipoTextoJuridico
        DECRETO = 1
        PORTARIA = 2
        RESOLUCAO = 3
        EDITAL = 4
        LEI = 5
        CONVENIO = 6
        MEDIDAPROVISORIA = 7
        CONTRATO = 8
        LEIAUTORIZADORA = 9
        ESTATUTOSOCIAL = 10
        LEICRIACAO = 11
        OUTROS = 12
    End Enum

    Enum enuTipoNaturezaTextoJuridico
        EDITAL = 10
        CONTRATO = 11
    End Enum

    Enum enuNaturezaArquivoTexto
        ATA_RP = 7
        TEXTO_EDITAL = 8
        TEXTO_CONTRATO = 9
        TEXTO_CONVENIO = 10
        ATA_JULG_PROPOSTA_TECNICA = 14
        ATA_JULG_HABILITACAO_PROP = 16
        PLANO_TRAB_CONVENIO = 17
        OUTROS = 99
    End Enum

    Enum enuSituacaoLicitacao
        HOMOLOGADA = 1
        REVOGADA = 2
        ANULADA = 3
        FRACASSADA = 4
        DESERTA = 5
    End Enum

    Enum enuTipoInstrumentoContratual
        CONTRATO = 1
        CARTACONTRATO = 2
        AUTORIZACAO = 3
        ORDEMSERVICO = 4
    End Enum

    ''' <summary>
    ''' Values are explicit: 2 is not assigned, so a status is never read by its position.
    ''' </summary>
    Enum enuStatusRetornoWebService
        OK = 0
        ERRO = 1
        AVISO = 3
    End Enum

    Enum enuTipoOrgaoOficialPublicacaoSC
        DIARIO_OFICIAL_UNIAO = 1
        DIARIO_OFICIAL_ESTADO = 2
        DIARIO_OFICIAL_MUNICIPIO = 3
        INTERNET = 4
        JORNAL_CIRCULACAO_NACIONAL = 5
        JORNAL_CIRCULACAO_ESTADUAL = 6
        JORNAL_CIRCULACAO_REGIONAL = 7
        JORNAL_CIRCULACAO_MUNICIPAL = 8
        MURAL_PUBLICO = 9
        QUADRO_AVISOS = 10
        DIARIO_JUSTICA = 11
        DIARIO_ASSEMBLEIA = 12
        DIARIO_OFICIAL_ELETRONICO_TRIBUNAL_CONTAS_ESTADO = 13
    End Enum

    ''' <summary>
    ''' Codes fall into separate ranges: 1 to 5 and 99, then 10 to 12, then 21 to 29. A new member
    ''' must keep a code that does not clash with the existing ones.
    ''' </summary>
    Enum enuTab49TipoLicitacao
        ''Almota
        ALL_MENOR_PRECO = 1
        ALL_MELHOR_TECNICA = 2
        ALL_TECNICA_PRECO = 3
        ALL_MAIOR_LANCE_OFERTA = 4
        ALL_NAIOR_DESCONTO = 5
        ALL_NAO_SE_APLICA = 99
        'RDC
        RDC_CONTEUDO_ARTISTICO = 10
        RDC_MAIOR_OFERTA_PRECO = 11
        RDC_MAIOR_RET_ECONOMICO = 12
        'Concessões
        CON_MENOR_VL_TARIFA = 21
        CON_MAIOR_OFERTA = 22
        CON_MENOR_VL_TARIFA_MAIOR_OFERTA_OUTORGA = 23
        CON_MENOR_VL_TARIFA_MELHOR_OFERTA_OUTORGA = 24
        CON_MAIOR_OFERTA_OUTORGA_MELHOR_OFRERTA_PAGTO = 25
        CON_MELHOR_PROP_TECNICA = 26
        CON_MELHOR_PROPOSTA_TARIFA = 27
        CON_MELHOR_PROPOSTA_OUTORGA = 28
        CON_MELHOR_OFERTA_PAGTO_OUTORGA = 29

    End Enum

    Enum enuTab33TipoObjetoLicitacao
        OBRAS_SERV_ENGENHARIA = 2
        CONCESSSAO_SERV_PUBLICO = 3
        ALIENACAO_BENS = 4
        CONCESSAO_USO_BEM_PUBLICO = 5
        AQUISICAO_BENS = 6
        CONTRATACAO_SERVICOS = 7
    End Enum


    ''' <summary>
    ''' Adds one parenthesized clause per list entry, each qualified with pDsTabProcesso and ending
    ''' in " OR". Enum codes are inlined with CByte, so a code above 255 raises OverflowException,
    ''' which the Catch turns into Nothing. For example, clauses A and B give " (A) OR (B) OR",
    ''' which becomes " (A) OR (B) " after the trim.
    ''' </summary>
    Public Function MontaWhereModalidades(ByVal pDsTabProcesso As String, ByVal pListaModalidades As List(Of ModalidadeFENRETEC), _
                                          ByVal pGerarDispensaPorLimiteSemContrato As Boolean) As String
        Dim sClausula As String
        Dim strWhere As String = String.Empty

        Try
            For Each tModalidade As ModalidadeFENRETEC In pListaModalidades
                ' Both pregão entries use the same hard-coded modality 8 and differ only in the
                ' inPregaoEletronico flag: -1 for the electronic entry here and 0 for the
                ' presential one below.
                If tModalidade.CdTipoProcesso = ModalidadeFENRETEC.enuTipoProcesso.LICITATORIO And
                    tModalidade.CdTipoModalidade = ModalidadeFENRETEC.enuTipoModalidade.PREGAO_ELETRONICO Then
                    sClausula = " ({0}.cdTipoProcesso = {1} AND {2}.cdTipoModalidade = 8 and {3}.inPregaoEletronico = -1) OR"
                    strWhere &= String.Format(sClausula, pDsTabProcesso, CByte(tModalidade.CdTipoProcesso), pDsTabProcesso, pDsTabProcesso)
                ElseIf tModalidade.CdTipoProcesso = ModalidadeFENRETEC.enuTipoProcesso.LICITATORIO And
                    tModalidade.CdTipoModalidade = ModalidadeFENRETEC.enuTipoModalidade.PREGAO_PRESENCIAL Then
                    sClausula = " ({0}.cdTipoProcesso = {1} AND {2}.cdTipoModalidade = 8 and {3}.inPregaoEletronico = 0) OR"
                    strWhere &= String.Format(sClausula, pDsTabProcesso, CByte(tModalidade.CdTipoProcesso), pDsTabProcesso, pDsTabProcesso)
                ElseIf tModalidade.CdTipoProcesso = ModalidadeFENRETEC.enuTipoProcesso.DISPENSA_POR_LIMITE And
                    tModalidade.CdTipoModalidade = ModalidadeFENRETEC.enuTipoModalidade.NENHUMA And
                    pGerarDispensaPorLimiteSemContrato = False Then
                    ' The EXISTS joins on year, type and number and keeps only instruments with
                    ' tpInstrumentoContratual = 1, the CONTRATO value in
                    ' enuTipoInstrumentoContratual. Placeholders {0}, {2}, {4}, {5} and {6} all
                    ' receive the alias.
                    sClausula = " ({0}.cdTipoProcesso = {1} AND {2}.cdTipoModalidade = {3} AND EXISTS (SELECT IC.nrInstrumentoContratual FROM InstrumentoContratual IC WHERE IC.dtAnoProcesso = {4}.dtAnoProcesso AND IC.cdTipoProcesso = {5}.cdTipoProcesso AND IC.nrProcesso = {6}.nrProcesso AND IC.tpInstrumentoContratual = 1)) OR"
                    strWhere &= String.Format(sClausula, pDsTabProcesso, CByte(tModalidade.CdTipoProcesso), pDsTabProcesso, CByte(tModalidade.CdTipoModalidade), pDsTabProcesso, pDsTabProcesso, pDsTabProcesso)
                Else
                    sClausula = " ({0}.cdTipoProcesso = {1} AND {2}.cdTipoModalidade = {3}) OR"
                    strWhere &= String.Format(sClausula, pDsTabProcesso, CByte(tModalidade.CdTipoProcesso), pDsTabProcesso, CByte(tModalidade.CdTipoModalidade))
                End If
            Next

            'FAZ UM RTIRM À DIREITA DE 2 PARA RETIRAR O ÚLTIMO 'OR'
            If String.IsNullOrEmpty(strWhere) Then
                ' An empty list gives String.Empty, meaning no filter. Without this check, Left
                ' would get a length of -2 and raise an error.
                MontaWhereModalidades = String.Empty
            Else
                MontaWhereModalidades = Left(strWhere, Len(strWhere) - 2)
            End If

        Catch ex As Exception
            ' Callers get Nothing on failure, which they can tell apart from the String.Empty of
            ' an empty list.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The two sizes are declared as 32-bit Integer and only ever receive -1 here.
    ''' </summary>
    Private Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal hProcess As IntPtr, ByVal dwMinimumWorkingSetSize As Integer, ByVal dwMaximumWorkingSetSize As Integer) As Integer

    Public Sub LiberarMemoria()
        Try
            ' Passing -1 for both sizes asks Windows to trim the current process's working set,
            ' paging memory out of RAM. It does not free managed objects, and the return value is
            ' ignored.
            SetProcessWorkingSetSize(Process.GetCurrentProcess.Handle, -1, -1)
        Catch ex As Exception
            ' A failure is only shown to the user and is not rethrown.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Module
