Imports SULibrary
Imports VBLibrary

''' <summary>The GP-to-EDU export's kinds (TP_EXPORTACAO of GPEDUHISTORICOFUNCIONARIO, as
''' clsExportacaoGPparaEDU's Gera* set glcTpExportacao).</summary>
Public Enum enuTipoRelatorio As Short
    CargaInicial = 0
    NovasInclusoes = 1
    AlteracoesCadFunc = 2
    Desligamentos = 3
End Enum

''' <summary>
''' frmConsultaTeste's look at what the GP-to-EDU export left in its staging tables: the contracts
''' (GPEDUFUNCIONARIO with their person, GPEDUPESSOA) that an export of one kind wrote, and one
''' contract's schedule entries (GPEDUFUNCIONARIOESCALA).
''' </summary>
Friend Class clsConsultaTeste

    ''' <summary>The contracts' rows (the form's people grid shares it).</summary>
    Public Property Dados As clsContainer

    ''' <summary>The chosen contract's schedule entries (the schedule grid shares it).</summary>
    Public Property DadosEscala As clsContainer

    Public Function Carrega(ByVal parTipo As enuTipoRelatorio) As Boolean
        Dim sql As String = "SELECT F.CD_MATRICULA, F.SQ_CONTRATO, P.CD_PESSOA, P.NM_PESSOA, P.NR_CPF, P.NR_IDENTIDADE," &
                            " P.DT_EXPEDICAO_IDENTIDADE, P.NM_ORGAO_IDENTIDADE, P.SG_UF_IDENTIDADE, P.CD_PAIS_IDENTIDADE," &
                            " P.DT_NASCIMENTO, P.CD_PAIS_NASCIMENTO, P.SG_UF_NASCIMENTO, P.CD_CIDADE_NASCIMENTO, P.TP_SEXO," &
                            " P.CD_PAIS, P.CD_UF, P.CD_MUNICIPIO, P.CD_LOGRADOURO, P.NR_SEGMENTO, P.NR_ENDERECO," &
                            " P.DS_COMPL_LOGRADOURO, P.DS_ENDERECO, P.CD_CEP, P.CD_BAIRRO, P.NM_BAIRRO, P.NR_FONE, P.NR_DDD," &
                            " P.NR_CELULAR, P.DS_EMAIL_PESSOAL, F.CD_CARGO, F.CD_LOTACAO, F.NM_LOTACAO, F.DT_ADMISSAO," &
                            " F.DT_RESCISAO, F.DS_EMAIL_COMERCIAL" &
                            " FROM GPEDUFUNCIONARIO F INNER JOIN GPEDUPESSOA P ON P.CD_PESSOA = F.CD_PESSOA" &
                            " WHERE EXISTS (SELECT * FROM GPEDUHISTORICOFUNCIONARIO H" &
                            "                WHERE H.CD_MATRICULA = F.CD_MATRICULA AND H.SQ_CONTRATO = F.SQ_CONTRATO" &
                            "                  AND H.TP_EXPORTACAO = ?)" &
                            " ORDER BY P.NM_PESSOA, F.CD_MATRICULA, F.SQ_CONTRATO"
        If Not Dados.LoadFromSQLParametros(sql, glbDatabaseEmpresaODBC, CShort(parTipo)) Then Return False
        DadosEscala.DeleteAll()
        Return True
    End Function

    Public Function CarregaEscala(ByVal parCdMatricula As String, ByVal parSqContrato As Short) As Boolean
        Dim sql As String = "SELECT E.CD_VERBA, V.DsVerba AS DS_VERBA, E.DT_MOVIMENTO, E.NR_OCORRENCIA," &
                            " E.DT_INICIO_VALIDADE, E.DT_FIM_VALIDADE, E.VL_MOVIMENTO" &
                            " FROM GPEDUFUNCIONARIOESCALA E LEFT JOIN VERBA V ON V.CdVerba = E.CD_VERBA" &
                            " WHERE E.CD_MATRICULA = ? AND E.SQ_CONTRATO = ?" &
                            " ORDER BY E.CD_VERBA, E.DT_MOVIMENTO"
        Return DadosEscala.LoadFromSQLParametros(sql, glbDatabaseEmpresaODBC, Val(parCdMatricula), parSqContrato)
    End Function

End Class
