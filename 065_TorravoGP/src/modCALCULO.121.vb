Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports System.Data.SqlClient
Imports SUEnumeradoresLibrary
Imports advpl
Imports GarmeTix.Infra.Commons
Imports GP.DAO
Imports GP.Toast
Imports GARMETIX.Infra.AcessoDados
Imports GP.Calculo
Imports System.Windows.Forms
Imports GP.Extensoes
Imports SULibrary
Imports VBLibrary

Partial Public Module modCALCULO
    ''' <summary>
    ''' Fills LocNomeTabelaValida with one row per selected contract, joined to its schedule and
    ''' location. Most flags start at 0 here and are set by later steps. PAcao "I" or "R" also
    ''' excludes contracts that already have a Liquido row for this calculation. ehCalculoRetroativo
    ''' changes how a TMPSELECAOMATRICULA selection is applied.
    ''' </summary>
    Public Sub TabelaValidaCria(ByVal PAcao As String, ByVal ehCalculoRetroativo As Boolean)
        Dim MLSQL As String = ""
        Dim glcSQLItem As String = ""

        ' With this, a failing statement moves on to the next line. The routine stops early only
        ' where a supCreateRecordset result is tested against 0.
        On Error Resume Next

        ' For type 3 an extra exclusion is built. It drops rows paid before glbDtRef whose
        ' concession starts between glbDtRef and the last day of that month. For a reference on
        ' the 10th of a 30-day month, the range is the 10th to the 30th. The text starts with "
        ' AND", so it must follow a condition.
        If GlcTipoCalculo = 3 Then
            glcSQLItem = String.Format(
                " AND Not (
                                DtPgtoFolha < '{0}'
                                AND DtPgtoFolha Is Not NULL 
                                AND PeriodoConcessao.DtInicioConcessao 
                                BETWEEN '{1}' 
                                AND '{2}'
                             )",
                CDate(glbDtRef).ToString("MM/dd/yyyy"),
                CDate(glbDtRef).ToString("MM/dd/yyyy"),
                UltimoDiaDoMes(CDate(glbDtRef)).ToString("MM/dd/yyyy"))
        End If

        ' On a multi-contract pass (-1) or a GPS rateio recalculation, the table already exists
        ' from an earlier call. It is only emptied here, and the CREATE and key steps are skipped.
        ' The layout it got on the first call is the one the INSERT must match.
        If LocInMultiContrato = -1 Or LocInRecalculoRateioGPS Then
            glcSQLCalculo = "Delete * from " & LocNomeTabelaValida
            ' A failing delete ends the routine before any row is inserted.
            If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma) <> 0 Then Exit Sub

            GoTo TabelaValidaCria_Prosseguir
        End If

        'CRIA TABELA
        glcSQLCalculo = "CREATE TABLE " & LocNomeTabelaValida & " ("
        ' Column order matters: the INSERT ... SELECT below fills these columns by position. A
        ' column added or moved here needs a matching expression at the same place in the SELECT,
        ' or the insert fails.
        glcSQLCalculo = glcSQLCalculo & "cdMatricula INT NOT NULL,"        'FUNCIONARIO
        glcSQLCalculo = glcSQLCalculo & "sqContrato SMALLINT NOT NULL,"    'FUNCIONARIO
        glcSQLCalculo = glcSQLCalculo & "codPessoa FLOAT NOT NULL,"        'FUNCIONARIO
        glcSQLCalculo = glcSQLCalculo & "cdEscalaTrabalho SMALLINT NOT NULL," 'FUNCIONARIO
        glcSQLCalculo = glcSQLCalculo & "dtRescisao DATETIME,"             'FUNCIONARIO
        glcSQLCalculo = glcSQLCalculo & "dtCalcRescisao DATETIME,"             'FUNCIONARIO

        glcSQLCalculo = glcSQLCalculo & "dtPontoDe DATETIME,"        'TABELAESCALA
        glcSQLCalculo = glcSQLCalculo & "dtPontoAte DATETIME,"        'TABELAESCALA
        glcSQLCalculo = glcSQLCalculo & "dtFaltaDe DATETIME,"       'TABELAESCALA
        glcSQLCalculo = glcSQLCalculo & "dtFaltaAte DATETIME,"       'TABELAESCALA
        glcSQLCalculo = glcSQLCalculo & "dtFaltaAntDe DATETIME,"       'TABELAESCALA
        glcSQLCalculo = glcSQLCalculo & "dtFaltaAntAte DATETIME,"       'TABELAESCALA

        glcSQLCalculo = glcSQLCalculo & "TemBeneficiario SMALLINT,"             'Se tem Beneficiario calculado
        glcSQLCalculo = glcSQLCalculo & "TemCedencia SMALLINT,"             'Se tem Cedencia calculado
        glcSQLCalculo = glcSQLCalculo & "TemFerias SMALLINT,"             'Se tem Ferias para calculo
        glcSQLCalculo = glcSQLCalculo & "TemDecimo SMALLINT,"             'Se tem Decimo Terceiro para calculo
        glcSQLCalculo = glcSQLCalculo & "TemMovFix SMALLINT,"             'Se tem Movimentacao de Fixos para esse mes
        glcSQLCalculo = glcSQLCalculo & "TemMovVar SMALLINT,"             'Se tem Movimentacao de Variaveis para esse mes
        glcSQLCalculo = glcSQLCalculo & "TemMovFaixaTpo SMALLINT,"             'Se tem Movimentacao Varivalve Por Faixa de Tempo
        glcSQLCalculo = glcSQLCalculo & "TemMovAfastAnt SMALLINT,"             'Se tem Movimentacao de Afastamento com dtIniAfast < primeiro dia do mes
        glcSQLCalculo = glcSQLCalculo & "TemMovAfast SMALLINT,"             'Se tem Movimentacao de Afastamento Startno mês
        glcSQLCalculo = glcSQLCalculo & "TemMovFaltaAnt SMALLINT,"             'Se tem Movimentacao de Falta, no mês anterior
        glcSQLCalculo = glcSQLCalculo & "TemMovFalta SMALLINT,"             'Se tem Movimentacao de Falta, neste mes
        glcSQLCalculo = glcSQLCalculo & "TemDifComplem SMALLINT,"             'Se tem Movimentacao de Difetença Complementar
        glcSQLCalculo = glcSQLCalculo & "TemValeTransp SMALLINT,"             'Se tem Vale Transp para calcular
        glcSQLCalculo = glcSQLCalculo & "TemMovContrato SMALLINT,"             'Se tem Movimentacao de Contrato para calcular
        glcSQLCalculo = glcSQLCalculo & "TemMovEscala SMALLINT,"             'Se tem Movimentacao de Escala para calcular
        glcSQLCalculo = glcSQLCalculo & "TemDemitidoNoMes SMALLINT,"             'TemDemitidoNoMes
        glcSQLCalculo = glcSQLCalculo & "TemMovFixJornada SMALLINT,"             'TemMovFixJornada
        glcSQLCalculo = glcSQLCalculo & "TemMovVarJornada SMALLINT,"             'TemMovVarJornada
        glcSQLCalculo = glcSQLCalculo & "TemUsuarioValeTransp SMALLINT,"             'TemUsuarioValeTransp
        glcSQLCalculo = glcSQLCalculo & "TemMultiContrato SMALLINT,"             'TemMultiContrato
        glcSQLCalculo = glcSQLCalculo & "TemRescisaoOutras SMALLINT,"             'TemRescisaoOutras
        glcSQLCalculo = glcSQLCalculo & "TemFeriasOutras SMALLINT,"             'TemFeriasOutras
        glcSQLCalculo = glcSQLCalculo & "TemMultiFerias SMALLINT,"             'TemMultiFerias
        glcSQLCalculo = glcSQLCalculo & "TemMultiContratoBene INTEGER,"             'TemMultiContratoBene
        glcSQLCalculo = glcSQLCalculo & "dtPagaSalFamInicio DATETIME,"             'dtPagaSalFamInicio
        glcSQLCalculo = glcSQLCalculo & "TemMediaLicencaPremio INTEGER,"             'TemMediaLicencaPremio 
        glcSQLCalculo = glcSQLCalculo & "TeminSomenteBaseTpoServ INTEGER,"             'TeminSomenteBaseTpoServ
        glcSQLCalculo = glcSQLCalculo & "dtFimMovtoSupl DATETIME,"             'dtFimMovtoSupl
        glcSQLCalculo = glcSQLCalculo & "TemAdtoFeriasAnalitico SMALLINT,"             'TemAdtoFeriasAnalitico
        glcSQLCalculo = glcSQLCalculo & "inSituacaoAnalitico SMALLINT,"             'inSituacaoAnalitico
        glcSQLCalculo = glcSQLCalculo & "cdVinculoEmpresa SMALLINT,"             'cdVinculoEmpresa
        glcSQLCalculo = glcSQLCalculo & "TemDepProporcional SMALLINT,"             'TemDepProporcional
        glcSQLCalculo = glcSQLCalculo & "TemOutroContrato SMALLINT,"             'TemOutroContrato
        glcSQLCalculo = glcSQLCalculo & "dtFolhaCompl DATETIME,"             'dtFolhaCompl
        glcSQLCalculo = glcSQLCalculo & "dtCompetFerias2100 DATETIME,"             'dtCompetFerias2100
        glcSQLCalculo = glcSQLCalculo & "TemMov14s SMALLINT,"             'TemMov14s
        glcSQLCalculo = glcSQLCalculo & "TemArSd SMALLINT,"             'TemArSd
        glcSQLCalculo = glcSQLCalculo & "TemAdtoSal SMALLINT,"             'TemAdtoSal
        glcSQLCalculo = glcSQLCalculo & "TemFeriasFechMes SMALLINT,"             'TemFeriasFechMes
        glcSQLCalculo = glcSQLCalculo & "TemPagtoEntExterna SMALLINT,"             'TemPagtoEntExterna
        glcSQLCalculo = glcSQLCalculo & "cdInstalacaoFPAS SMALLINT,"             'cdInstalacaoFPAS
        glcSQLCalculo = glcSQLCalculo & "TemAfastMatDecimo SMALLINT,"             'TemAfastMatDecimo
        glcSQLCalculo = glcSQLCalculo & "TemAfastAno SMALLINT,"             'TemAfastAno
        glcSQLCalculo = glcSQLCalculo & "TemFeriasInterr SMALLINT,"             'TemFeriasInterr
        glcSQLCalculo = glcSQLCalculo & "dtPagaSalFamFim DATETIME,"             'dtPagaSalFamFim
        glcSQLCalculo = glcSQLCalculo & "dtPagto13 DATETIME,"             'dtPagto13
        glcSQLCalculo = glcSQLCalculo & "dtRescisaoTMP DATETIME,"             'dtRescisaoTMP
        glcSQLCalculo = glcSQLCalculo & "cdLotacao VARCHAR(50),"             'cdLotacao
        glcSQLCalculo = glcSQLCalculo & "TemPlanoSaude SMALLINT,"             'TemPlanoSaude
        glcSQLCalculo = glcSQLCalculo & "TemMovtoCedenciaAberto SMALLINT,"             'TemMovtoCedenciaAberto
        glcSQLCalculo = glcSQLCalculo & "TemDecimoNTransita SMALLINT,"             'TemDecimoNTransita
        glcSQLCalculo = glcSQLCalculo & "TemAlteracaoSlr SMALLINT,"             'TemAlteracaoSlr
        glcSQLCalculo = glcSQLCalculo & "dtPagtoFeriasCI DATETIME, "             'dtPagtoFeriasCI
        glcSQLCalculo = glcSQLCalculo & "dsInfoRestituicaoPagtoIndevido VARCHAR(200), "             'usado para destacar quando o pagamento é uma restituição de pagto indevido rubrica = 212
        glcSQLCalculo = glcSQLCalculo & "TemParcelaLicencaPecunia SMALLINT, " 'TemParcelaLicencaPecunia
        glcSQLCalculo = glcSQLCalculo & "TemMovtoHorasIntegrado   SMALLINT, "             '(1=sim , 0=não)
        glcSQLCalculo = glcSQLCalculo & "cdAfastamentoSaldoFeriasInterrompidas   SMALLINT, "             'cdAfastamentoSaldoFeriasInterrompidas
        glcSQLCalculo = glcSQLCalculo & " sqHabilitacaoFerias SMALLINT,"             'Habilitação valida para os calculos de ferias
        glcSQLCalculo = glcSQLCalculo & " cdTipoMediaFerias SMALLINT,"             ' 1 - Media Comum  2 - Media com Base Remuneracao  3 - Media Composta
        glcSQLCalculo = glcSQLCalculo & "TemFeriasOutras2Per SMALLINT,"
        glcSQLCalculo = glcSQLCalculo & "TemOutrosContratos SMALLINT"
        glcSQLCalculo = glcSQLCalculo & ", EhUltimaMatriculaPessoa SMALLINT, "
        glcSQLCalculo = glcSQLCalculo & "nrPeriodosVencidosResc SMALLINT"
        glcSQLCalculo = glcSQLCalculo & ", dtFimMovAfast DATETIME"
        glcSQLCalculo = glcSQLCalculo & ", TemFeriasIntegralMesInicio SMALLINT"
        glcSQLCalculo = glcSQLCalculo & ", TemVerbaVinculocomMediaFerias SMALLINT"
        glcSQLCalculo = glcSQLCalculo & ", UltimaFeriasCalculada VARCHAR(20)"
        glcSQLCalculo = glcSQLCalculo & ", PessoaPossuiFeriasFracionadas SMALLINT"
        glcSQLCalculo = glcSQLCalculo & ", inTemDoisPeriodos SMALLINT"
        glcSQLCalculo = glcSQLCalculo & ", inTemFerias1TercoMPV827 SMALLINT"
        glcSQLCalculo = glcSQLCalculo & ", inTemFerias1TercoMPV827Outras SMALLINT"
        glcSQLCalculo = glcSQLCalculo & ", nrSeqCalculoFolhaFerias SMALLINT"
        glcSQLCalculo = glcSQLCalculo & ", TemMovMVin SMALLINT"
        glcSQLCalculo = glcSQLCalculo & ")"

        If supCreateRecordset(glcSQLCalculo, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma) <> 0 Then Exit Sub

        'Cria Indice
        glcSQLCalculo = "ALTER TABLE  " & LocNomeTabelaValida & " WITH NOCHECK ADD"
        glcSQLCalculo = glcSQLCalculo & " CONSTRAINT PK_" & LocNomeTabelaValida & " PRIMARY KEY CLUSTERED "
        ' inTemDoisPeriodos is part of the key, so one contract can appear twice only with
        ' different values there. A repeated (cdMatricula, sqContrato, inTemDoisPeriodos) makes
        ' the whole INSERT fail.
        glcSQLCalculo = glcSQLCalculo & "(cdMatricula,sqContrato, inTemDoisPeriodos)"
        glcSQLCalculo = glcSQLCalculo & " ON [PRIMARY]"

        ' The result is not tested here; the insert still runs if the key was not created.
        SupCreateRecordset(glcSQLCalculo, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma)


TabelaValidaCria_Prosseguir:
        If locUtilizaTabelasRetroativas Then
            MLSQL = "TabelaEscala_Historico"
        Else
            MLSQL = "TabelaEscala"
        End If

        ' This INSERT has no column list, so values land by position. The SELECT must produce
        ' exactly the columns of the CREATE TABLE above, in the same order. Aliases such as
        ' "Lotacao" or "codPessoa" have no effect on where a value goes.
        glcSQLCalculo = "INSERT INTO  " & LocNomeTabelaValida & " SELECT "

        glcSQLCalculo = glcSQLCalculo & " Funcionario.cdMatricula"      'Key
        glcSQLCalculo = glcSQLCalculo & ", Funcionario.sqContrato"      'Key
        glcSQLCalculo = glcSQLCalculo & ", Funcionario.cdPessoa as codPessoa"      'cdPessoa
        glcSQLCalculo = glcSQLCalculo & ", Funcionario.cdEscalaTrabalho"      'cdEscalaTrabalho
        glcSQLCalculo = glcSQLCalculo & ", Funcionario.dtRescisao"      'dtRescisao
        glcSQLCalculo = glcSQLCalculo & ", Funcionario.dtCalcRescisao"      'dtCalcRescisao

        glcSQLCalculo = glcSQLCalculo & ", " & MLSQL & ".dtPontoDe as dtPontoDe"      'Da Tabela de Escala
        glcSQLCalculo = glcSQLCalculo & ", " & MLSQL & ".dtPontoAte as dtPontoAte"      'Da Tabela de Escala
        glcSQLCalculo = glcSQLCalculo & ", " & MLSQL & ".dtFaltaDe as dtFaltaDe"      'Da Tabela de Escala
        glcSQLCalculo = glcSQLCalculo & ", " & MLSQL & ".dtFaltaAte as dtFaltaAte"      'Da Tabela de Escala
        glcSQLCalculo = glcSQLCalculo & ", " & MLSQL & ".dtFaltaAntDe as dtFaltaAntDe"      'Da Tabela de Escala
        glcSQLCalculo = glcSQLCalculo & ", " & MLSQL & ".dtFaltaAntAte as dtFaltaAntAte"      'Da Tabela de Escala

        glcSQLCalculo = glcSQLCalculo & ", 0 as TemBeneficiario"            'Tem Beneficiário Calculado
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemCedencia"            'Tem Cedencia Calculado
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemFerias"            'Tem Ferias para Calcular
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemDecimo"            'Tem 13o para Calcular
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMovFix"            'Tem Movimenstacao de Fixos
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMovVar"            'Tem Movimentacao de Variavies
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMovFaixaTpo"            'Tem Movimentacao de Verivaves Por Faixa Tempo
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMovAfastAnt"            'Tem Movimentacao de Afastamento, iniciado no mes anterior
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMovAfast"            'Tem Movimentacao de Afastamento, iniciado neste mes
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMovFaltaAnt"            'Tem Movimentacao de Falta, no mes anterior
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMovFalta"            'Tem Movimentacao de Falta, neste mes
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemDifComplem"            'Tem movimentacao de Diferenca Complementar de Plano de Saude
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemValeTransp"            'Tem Valores de Vale Transporte
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMovContrato"            'Tem Movimentacao de Contrato (para limitar o movimento à dtAdmissao)
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMovEscala"            'Tem Movimentacao de Escala  (para limitar o movimento à dtAdmissao)
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemDemitidoNoMes"            'Tem trabalhador demitido no mes
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMovFixJornada"            'Tem movto de Fixo de Jornada
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMovVarJornada"            'Tem movto de Var de Jornada
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemUsuarioValeTransp"            'Tem cadastro do valor unitario do usuario de vale transporte
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMultiContrato"            'Tem a pessoa com contrato no mes em mais de uma matricula
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemFeriasOutras"
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMultiFerias"
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemRescisaoOutras"            'Tem outra rescisao de contrato no periodo
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMultiContratoBene"            'Tem mais de um contrato na estrutura de beneficiario da matricula
        glcSQLCalculo = glcSQLCalculo & ", NULL as dtPagaSalFamInicio"           'Data que o salario familia da pessoa iniciou
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMediaLicencaPremio"
        glcSQLCalculo = glcSQLCalculo & ", 0 as TeminSomenteBaseTpoServ"
        glcSQLCalculo = glcSQLCalculo & ", Funcionario.dtFimMovtoSupl"           'Data Fim do Movimento Suplementar
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemAdtoFeriasAnalitico"           'Tem Adto Ferias Analitico
        glcSQLCalculo = glcSQLCalculo & ", 0 as inSituacaoAnalitico"           'Tem Cedencia Pagta Empresa c/ Analitico 
        glcSQLCalculo = glcSQLCalculo & ", Funcionario.cdVinculoEmpregaticio as cdVinculoEmpresa"
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemDepProporcional"           'Tem Dependente Proporcional a Matricula
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemOutroContrato"           'Tem o funcionario com vinculo empregaticio <> do inclusao fun
        glcSQLCalculo = glcSQLCalculo & ", NULL as dtFolhaCompl"           'Data do Pagto de Proporcional de Ferias Folha Complementar
        glcSQLCalculo = glcSQLCalculo & ", NULL as dtCompetFerias2100"
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMov14s"                      'Tem movimento de 14s Salario Analitico
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemArSd"                        'Tem movimento de Aposentados
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemAdtoSal"                     'Tem adto salarial
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemFeriasFechMes"
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemPagtoEntExterna"
        glcSQLCalculo = glcSQLCalculo & ", 0 as cdInstalacaoFPAS"
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemAfastMatDecimo"
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemAfastAno"           'TemAfastAno         
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemFeriasInterr"    'TemFeriasInterr 
        glcSQLCalculo = glcSQLCalculo & ", NULL as dtPagaSalFamFim"             'dtPagaSalFamFim
        glcSQLCalculo = glcSQLCalculo & ", NULL as dtPagto13"             'dtPagto13
        glcSQLCalculo = glcSQLCalculo & ", NULL as dtRescisaoTMP"             'dtRescisaoTMP
        glcSQLCalculo = glcSQLCalculo & ", Lotacao.cdLotacao as Lotacao"             'cdLotacao
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemPlanoSaude"             'TemPlanoSaude
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMovtoCedenciaAberto"             'TemMovtoCedenciaAberto
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemDecimoNTransita"             'TemDecimoNTransita
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemAlteracaoSlr"             'TemAlteracaoSlr
        glcSQLCalculo = glcSQLCalculo & ", NULL as dtPagtoFeriasCI "             'dtPagtoFeriasCI
        glcSQLCalculo = glcSQLCalculo & ", SPACE(1) AS dsInfoRestituicaoPagtoIndevido "             'usado para destacar quando o pagamento é uma restituição de pagto indevido rubrica = 212
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemParcelaLicencaPecunia"             'TemParcelaLicencaPecunia
        glcSQLCalculo = glcSQLCalculo & ", 0      AS TemMovtoHorasIntegrado"             '(1=sim , 0=não)
        glcSQLCalculo = glcSQLCalculo & ", 0  AS cdAfastamentoSaldoFeriasInterrompidas "             'cdAfastamentoSaldoFeriasInterrompidas
        glcSQLCalculo = glcSQLCalculo & ", 0  AS sqHabilitacaoFerias"
        ' Every row starts at 3, the composite average according to the column note above.
        glcSQLCalculo = glcSQLCalculo & ", 3  AS cdTipoMediaFerias"
        glcSQLCalculo = glcSQLCalculo & ", 0  AS TemFeriasOutras2Per"
        glcSQLCalculo = glcSQLCalculo & ", 0  AS TemOutrosContratos"
        glcSQLCalculo = glcSQLCalculo & ", 0 as  EhUltimaMatriculaPessoa"
        glcSQLCalculo = glcSQLCalculo & ", 0 AS nrPeriodosVencidosResc"
        glcSQLCalculo = glcSQLCalculo & ", NULL AS dtFimMovAfast"
        glcSQLCalculo = glcSQLCalculo & ", 0 AS TemFeriasIntegralMesInicio"
        glcSQLCalculo = glcSQLCalculo & ", 0 AS TemVerbaVinculocomMediaFerias"
        glcSQLCalculo = glcSQLCalculo & ",' ' AS UltimaFeriasCalculada"
        glcSQLCalculo = glcSQLCalculo & ", 0 AS PessoaPossuiFeriasFracionadas"
        ' Whatever this returns fills the inTemDoisPeriodos column, between
        ' PessoaPossuiFeriasFracionadas and inTemFerias1TercoMPV827. It must add exactly one
        ' leading-comma expression.
        glcSQLCalculo = glcSQLCalculo & FeriasFracionadasSqlFuncionariosCampo(GlcTipoCalculo)
        glcSQLCalculo = glcSQLCalculo & ", 0 AS inTemFerias1TercoMPV827"
        glcSQLCalculo = glcSQLCalculo & ", 0 as inTemFerias1TercoMPV827Outras"
        glcSQLCalculo = glcSQLCalculo & ", 0 as nrSeqCalculoFolhaFerias"
        glcSQLCalculo = glcSQLCalculo & ", 0 as TemMovMVin"

        ' Schedule and location are joined only by WHERE conditions. Every branch must add both
        ' the cdEscala and the cdLocal match, or the rows multiply. The text from
        ' FeriasFracionadasSqlFuncionarios sits between Funcionario and the comma.
        glcSQLCalculo = glcSQLCalculo & " FROM  Funcionario "
        glcSQLCalculo = glcSQLCalculo & FeriasFracionadasSqlFuncionarios(GlcTipoCalculo)
        glcSQLCalculo = glcSQLCalculo & "," & MLSQL
        glcSQLCalculo = glcSQLCalculo & ", Lotacao"
        glcSQLCalculo = glcSQLCalculo & " Where "

        ' This pass ignores the user's selection in glcSQL. People come only from the
        ' multi-contract table, and type 2 always takes the general branch instead.
        If LocInMultiContrato = -1 And GlcTipoCalculo <> 2 Then
            ' Ok, neste caso, não deve limitar à tabela de escala, pois o multicontrato já foi selecionado
            ' como o clausula Where. Caso leve o parâmetro, vai perder os funcionários que tiveram movtos
            ' retroativos cuja escala foi exluída automaticamente anteriormente
            glcSQLCalculo = glcSQLCalculo & " Funcionario.cdPessoa in (Select distinct cdPessoa from " & LocnmTabelaMultiContrato & ")"
            If locUtilizaTabelasRetroativas Then
                glcSQLCalculo = glcSQLCalculo & " and (" & MLSQL & ".cdEscala = Funcionario.cdEscalaTrabalho"
                ' Only the schedule row whose dtCalculo equals glcDataCalculo joins, with the date
                ' written as month/day/year.
                glcSQLCalculo = glcSQLCalculo & " and " & MLSQL & ".dtCalculo =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
                ' Keeps contracts that overlap the point period. The contract must be admitted by
                ' dtPontoAte and not terminated before dtPontoDe. For a period running from the
                ' 1st to the 30th, admission on the 5th with termination on the 20th is kept;
                ' termination in the previous month is dropped.
                glcSQLCalculo = glcSQLCalculo & " and (Funcionario.dtAdmissao <= " & MLSQL & ".dtPontoAte)"
                glcSQLCalculo = glcSQLCalculo & " and (Funcionario.dtCalcRescisao Is null "
                glcSQLCalculo = glcSQLCalculo & "   Or Funcionario.dtCalcRescisao >= " & MLSQL & ".dtPontoDe)"
            Else
                glcSQLCalculo = glcSQLCalculo & " and (" & MLSQL & ".cdEscala = Funcionario.cdEscalaTrabalho"
                glcSQLCalculo = glcSQLCalculo & " and " & MLSQL & ".dtCalculo =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
                glcSQLCalculo = glcSQLCalculo & " and (Funcionario.dtAdmissao <= " & MLSQL & ".dtPontoAte)"
                glcSQLCalculo = glcSQLCalculo & " and (Funcionario.dtCalcRescisao Is null "
                glcSQLCalculo = glcSQLCalculo & "   Or Funcionario.dtCalcRescisao >= " & MLSQL & ".dtPontoDe)"
            End If
            glcSQLCalculo = glcSQLCalculo & " and Lotacao.cdLocal = Funcionario.cdLocal"

            glcSQLCalculo = glcSQLCalculo & " And cdOrganograma = " & glbcdOrganogramaPrincipal
        ElseIf LocInRecalculoRateioGPS Then 'GPS acerto
            ' In VB, CInt(True) is -1. So inCompetencia13 is compared with -1 for calculation type
            ' 6 and with 0 for every other type. Every contract of a person with any GPSRateio row
            ' is selected.
            glcSQLCalculo = glcSQLCalculo & " Funcionario.cdPessoa In (Select distinct cdPessoa From GPSRateio With(NOLOCK), Funcionario With(NOLOCK) "
            glcSQLCalculo = glcSQLCalculo & " Where (GPSRateio.cdMatricula = Funcionario.cdMatricula"
            glcSQLCalculo = glcSQLCalculo & " And  GPSRateio.sqContrato = Funcionario.sqContrato)"
            glcSQLCalculo = glcSQLCalculo & " And  GPSRateio.inCompetencia13 = " & CInt(GlcTipoCalculo = 6) & ")"

            If locUtilizaTabelasRetroativas Then
                glcSQLCalculo = glcSQLCalculo & " And (" & MLSQL & ".cdEscala = Funcionario.cdEscalaTrabalho"
                glcSQLCalculo = glcSQLCalculo & " And " & MLSQL & ".dtCalculo =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
                glcSQLCalculo = glcSQLCalculo & " And (Funcionario.dtAdmissao <= " & MLSQL & ".dtPontoAte)"
                glcSQLCalculo = glcSQLCalculo & " And (Funcionario.dtCalcRescisao Is null "
                glcSQLCalculo = glcSQLCalculo & "   Or Funcionario.dtCalcRescisao >= " & MLSQL & ".dtPontoDe)"
            Else
                glcSQLCalculo = glcSQLCalculo & " And (" & MLSQL & ".cdEscala = Funcionario.cdEscalaTrabalho"
                glcSQLCalculo = glcSQLCalculo & " And " & MLSQL & ".dtCalculo =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
                glcSQLCalculo = glcSQLCalculo & " And (Funcionario.dtAdmissao <= " & MLSQL & ".dtPontoAte)"
                glcSQLCalculo = glcSQLCalculo & " And (Funcionario.dtCalcRescisao Is null "
                glcSQLCalculo = glcSQLCalculo & "   Or Funcionario.dtCalcRescisao >= " & MLSQL & ".dtPontoDe)"
            End If
            glcSQLCalculo = glcSQLCalculo & " And Lotacao.cdLocal = Funcionario.cdLocal"

            glcSQLCalculo = glcSQLCalculo & " And cdOrganograma = " & glbcdOrganogramaPrincipal
        Else
            ' Caso o funcionario tenha alguma movimentação no X mes, onde ele
            ' trocou de contrato (onde fez a rescisao), automaticamente ele vai importar também a matricula
            ' do rescindido.................... Quanto se trata da rescisao só deverá importar funcionarios
            ' ainda rescindidos no mes
            '
            ' 28/04/2008
            ' As solicitacao são para os clientes presentes, fazer uma importação completa do funcionario
            ' que esteja afastado, rescindido ou reviver o contrato e importar todas as matriculas dela,
            ' pois a movimentação traz só o do último contrato.
            '
            ' Importando tudo funciona. A tabela de escala pode ou não estar selecionada, mas se estiver
            ' ela será o filtro. Outros filtros que podem estar na clausula Where do SELECT são valido para
            ' as outras tabelas válidas. Mas pode ser que o funcionario não tenha nem tabela válida para
            ' algumas. Desde que tenha o funcionario selecionado, vai importar todos as outras tabelas que
            ' ele esteja sem filtro, deixando a cargo da Validação e dos filtros especificos de cada tabela
            ' a escolha. 
            ' Alguns procedimento na validação desabilita o multi.Contrato, filtra as Rescisao entre outros
            ' Para o caso complementar de plano de saúde, somente as vezes que o filtro automático não pega.
            '
            If InStr(UCase(glcSQL), "TMPSELECAOMATRICULA", CompareMethod.Binary) = 0 Then
                ' This text follows " Where " directly, so glcSQL must be a bare condition here.
                ' The trailing And joins it to the schedule conditions below.
                glcSQLCalculo = glcSQLCalculo & glcSQL
                glcSQLCalculo = glcSQLCalculo & glcSQLItem
                glcSQLCalculo = glcSQLCalculo & " And "
            Else
                ' A retroactive run keeps only the matriculas that match the selection. Otherwise
                ' every contract of each selected person comes in through cdPessoa. glcSQLItem is
                ' appended only in the non-retroactive form.
                If ehCalculoRetroativo Then
                    ' Mid skips the first "WHERE" plus one space and keeps up to 2000 characters.
                    ' For "... WHERE cdLotacao = 5" it yields "cdLotacao = 5". Text beyond 2000
                    ' characters is not copied.
                    glcSQLCalculo = glcSQLCalculo & " exists ( Select TMPSELECAOMATRICULA.cdMatricula " &
                                                    "from TMPSELECAOMATRICULA " &
                                                    "where " & Mid(glcSQL, (InStr(UCase(glcSQL), "WHERE", CompareMethod.Binary) + 6), 2000) & " and "
                Else
                    glcSQLCalculo = glcSQLCalculo & " cdPessoa In (Select distinct cdPessoa "

                    glcSQLCalculo = glcSQLCalculo & " FROM Funcionario With(NOLOCK) , TMPSELECAOMATRICULA With(NOLOCK) "
                    glcSQLCalculo = glcSQLCalculo & " Where (" & Mid(glcSQL, (InStr(UCase(glcSQL), "WHERE", CompareMethod.Binary) + 6), 2000) & ")"
                    glcSQLCalculo = glcSQLCalculo & " AND (Funcionario.cdPessoa = cdPessoa) "
                    glcSQLCalculo = glcSQLCalculo & glcSQLItem
                    glcSQLCalculo = glcSQLCalculo & " AND "
                End If
            End If
            If locUtilizaTabelasRetroativas Then
                glcSQLCalculo = glcSQLCalculo & "(" & MLSQL & ".cdEscala = Funcionario.cdEscalaTrabalho"
                glcSQLCalculo = glcSQLCalculo & " And " & MLSQL & ".dtCalculo =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
                glcSQLCalculo = glcSQLCalculo & " And (Funcionario.dtAdmissao <= " & MLSQL & ".dtPontoAte)"
            Else
                glcSQLCalculo = glcSQLCalculo & "(" & MLSQL & ".cdEscala = Funcionario.cdEscalaTrabalho"
                glcSQLCalculo = glcSQLCalculo & " And " & MLSQL & ".dtCalculo =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
                glcSQLCalculo = glcSQLCalculo & " And (Funcionario.dtAdmissao <= " & MLSQL & ".dtPontoAte)"
            End If
            glcSQLCalculo = glcSQLCalculo & " And Lotacao.cdLocal = Funcionario.cdLocal"
            glcSQLCalculo = glcSQLCalculo & " And cdOrganograma = " & glbcdOrganogramaPrincipal
            ' A contract is kept when it has no dtCalcRescisao, or when it was terminated in the
            ' calculation year in the calculation month or later. For a March calculation, a March
            ' or October termination of that year is kept. February of that year is dropped, and
            ' so is any termination in another year.
            glcSQLCalculo = glcSQLCalculo & " And (Funcionario.dtCalcRescisao Is null "
            ' 21/05/2009, 23/03/2012
            'Esta parte e necessaria para tratar de uma solicitacao de uma cliente, leva todos os empregados
            ' que foram demitidos a qualquer momento da empresa, mas continuara trazendo os empregados que
            ' foram rescindidos em meses diferentes, com isto se a empresa nao rescindiu em datas diferentes
            ' no mesmo mes os  empregados nao rescindidos tbm nao serao trazidos.
            glcSQLCalculo = glcSQLCalculo & "   Or (Year(Funcionario.dtCalcRescisao) = Year(#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)  "
            glcSQLCalculo = glcSQLCalculo & "   And ( Month(Funcionario.dtCalcRescisao) >= Month(#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
            glcSQLCalculo = glcSQLCalculo & ")))"

            ' MLSQL is passed so the filter can refer to whichever schedule table this run uses.
            glcSQLCalculo = glcSQLCalculo & FeriasFracionadasSqlFuncionariosFiltro(GlcTipoCalculo, MLSQL)
            ' Ok, não pode deixar de selecionar funcionario cdlocal
            glcSQLCalculo = glcSQLCalculo & " And lotacao.cdlocal > 0"


            If PAcao = "I" Or PAcao = "R" Then
                ' só quando o funcionario não tiver arquivo Liquido do mes (para funcionários)
                ' Por enquanto não estamos importando info externa no cálculo em geral, esta condicao
                ' foi tirada, senao não traria benefícios pagos por outas empresas ,......
                glcSQLCalculo = glcSQLCalculo & " And Not exists (Select cdMatricula, sqContrato From Liquido With(NOLOCK) "
                glcSQLCalculo = glcSQLCalculo & " Where (Liquido.cdMatricula = Funcionario.cdMatricula"
                glcSQLCalculo = glcSQLCalculo & " And  Liquido.sqContrato = Funcionario.sqContrato)"
                ' The schedule row's dtCalculo is used as the competence, and it is tied to
                ' glcDataCalculo by the join above.
                glcSQLCalculo = glcSQLCalculo & " And (Liquido.dtCompetencia = " & MLSQL & ".dtCalculo)"
                glcSQLCalculo = glcSQLCalculo & " And (Liquido.tpCalculo = " & GlcTipoCalculo
                ' pode calcular sem contar com a habilitação caso seja benefícios e complementar
                If GlcTipoCalculo = EnuTipoCalculo.Beneficios Or GlcTipoCalculo = EnuTipoCalculo.ComplementarAssistencial Then
                Else
                    glcSQLCalculo = glcSQLCalculo & " And  Liquido.sqHabilitacao = " & glcSqHabilitacao
                End If
                glcSQLCalculo = glcSQLCalculo & ") And (Liquido.tpPensao = 0))"
            End If

            ' Ok, o rescisao traz somente os funcionarios desligados, mas 
            ' adequar a isto e preciso de mudancas grandes na estruturacao do
            ' cálculo, qualquer outro tipo não pode valer para ninguem demitido
            If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Then
                glcSQLCalculo = glcSQLCalculo & " And  Not(Funcionario.dtRescisao Is null)"
            ElseIf GlcTipoCalculo < 9 Then         'exceto multi-contrato,adto salarial, arsd
                glcSQLCalculo = glcSQLCalculo & " And (Funcionario.dtRescisao Is null)"
            End If

            ' This must stay the last clause of the SELECT.
            glcSQLCalculo = glcSQLCalculo & " order by cdMatricula, sqContrato"
            'Ref 26/04/2011
            ' Feita uma liberação para que cálculo de adiantamento suplementar use tb
            ' o Funcionario_Historico
            If GlcTipoCalculo = EnuTipoCalculo.AdtoSuplemental And GlcOpcaoCalculo = EnuOpcaoCalculoAdtoSuplemental.Retroativo Then
                ' Feita liberação para que carregue no Work
            ElseIf locTabelaWorkCalculo <> "Funcionario" Then
                ' The work-table substitution applies only to this general selection. The
                ' multi-contract and GPS branches always read Funcionario. So does the
                ' supplementary-advance retroactive option.
                glcSQLCalculo = modGPLIB.subTabWorkFuncionarioSubstituicao(locTabelaWorkCalculo, glcSQLCalculo)
            End If
        End If

TabelaValidaCria_E01:


        ' The result is not tested, so the flag updates below still run when the insert added no
        ' rows.
        supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma)

        ' Para o cálculo complementar de plano de saúde trás somente a pessoa mas n toda a lista de contratos, este parágrafo é necessário
        If GlcTipoCalculo = 9 Then
            ' For type 9, rows whose person has another row in the table get -1.
            glcSQLCalculo = " Update " & LocNomeTabelaValida
            glcSQLCalculo = glcSQLCalculo & " Set TemMultiContrato = -1 "
            glcSQLCalculo = glcSQLCalculo & " where exists(Select cdMatricula from " & LocNomeTabelaValida & " As F1"
            glcSQLCalculo = glcSQLCalculo & " where  F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
            glcSQLCalculo = glcSQLCalculo & " And (F1.cdMatricula <> " & LocNomeTabelaValida & ".cdMatricula"
            glcSQLCalculo = glcSQLCalculo & " Or F1.sqContrato <> " & LocNomeTabelaValida & ".sqContrato))"

            If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma) <> 0 Then Exit Sub
        End If


        ' até 25/08/2009 tabela de multicontrato  não era criada primeira própria do calculo
        ' agora sim, visto que esta tabela é única será utilizada
        If LocInMultiContrato = 0 Then
            If Not LocInRecalculoRateioGPS Then
                glcSQLCalculo = "CREATE TABLE " & LocnmTabelaMultiContrato & " ("
                glcSQLCalculo = glcSQLCalculo & "cdPessoa FLOAT,"
                glcSQLCalculo = glcSQLCalculo & "dtCompetencia DATETIME,"
                glcSQLCalculo = glcSQLCalculo & "tpCalculo Integer,"
                glcSQLCalculo = glcSQLCalculo & "cdVerba Integer,"
                glcSQLCalculo = glcSQLCalculo & "VlPercentual FLOAT,"
                glcSQLCalculo = glcSQLCalculo & "inPrimeira Integer,"
                glcSQLCalculo = glcSQLCalculo & "inUnico Integer,"
                glcSQLCalculo = glcSQLCalculo & "MemoriaDeCalculo Text)"

                If supCreateRecordset(glcSQLCalculo, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma) <> 0 Then Exit Sub

                glcSQLCalculo = "CREATE INDEX Ch" & LocnmTabelaMultiContrato & " On " & LocnmTabelaMultiContrato
                glcSQLCalculo = glcSQLCalculo & " (cdPessoa,dtCompetencia,tpCalculo,cdVerba)"

                If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma) <> 0 Then Exit Sub
            End If
        End If

        ' A row gets 1 when its person has another (cdMatricula, sqContrato) in the table. Rows
        ' that differ only in inTemDoisPeriodos do not count. A person with one contract keeps 0.
        glcSQLCalculo = " Update " & LocNomeTabelaValida
        glcSQLCalculo = glcSQLCalculo & " Set TemMultiContrato = 1 "
        glcSQLCalculo = glcSQLCalculo & " where exists(Select cdMatricula from " & LocNomeTabelaValida & " As F1"
        glcSQLCalculo = glcSQLCalculo & " where  F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
        glcSQLCalculo = glcSQLCalculo & " And (F1.cdMatricula <> " & LocNomeTabelaValida & ".cdMatricula"
        glcSQLCalculo = glcSQLCalculo & " Or F1.sqContrato <> " & LocNomeTabelaValida & ".sqContrato))"

        If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma) <> 0 Then Exit Sub

        'Ref 04/10/2011
        ' SF 444 - TA - Perda do Ferias (Afastamento) para Pessoa Multi Contrato
        'Funciona de forma diferente do que acontece com o adto Salarial
        glcSQLCalculo = " Update " & LocNomeTabelaValida
        ' A row gets 1 when the same person has another row with a lower cdMatricula or a lower
        ' sqContrato, and any contract of that person appears in Beneficiario. For contracts
        ' (100,1) and (100,2), only (100,2) gets 1. A person with a single row is never marked.
        glcSQLCalculo = glcSQLCalculo & " Set TemMultiContratoBene  = 1"
        'Ok, deveria alterar somente o que tem multcontrato, para os nao
        'multi existentes n pode ser alterado o valor
        glcSQLCalculo = glcSQLCalculo & " where Exists(Select cdMatricula FROM " & LocNomeTabelaValida & " As F1"
        glcSQLCalculo = glcSQLCalculo & " WHERE F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
        glcSQLCalculo = glcSQLCalculo & " And  (F1.cdmatricula < " & LocNomeTabelaValida & ".cdMatricula"
        glcSQLCalculo = glcSQLCalculo & " Or  F1.sqContrato < " & LocNomeTabelaValida & ".sqContrato))"
        glcSQLCalculo = glcSQLCalculo & " And Exists(Select cdpessoa FROM Beneficiario, funcionario"
        glcSQLCalculo = glcSQLCalculo & " WHERE Beneficiario.cdMatricula = funcionario.cdMatricula"
        glcSQLCalculo = glcSQLCalculo & " And  Beneficiario.sqContrato = funcionario.sqContrato "
        glcSQLCalculo = glcSQLCalculo & " And funcionario.cdPessoa = " & LocNomeTabelaValida & ".codPessoa )"

        If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma) <> 0 Then Exit Sub

        glcSQLCalculo = " Update " & LocNomeTabelaValida
        glcSQLCalculo = glcSQLCalculo & " Set TemRescisaoOutras  = 1"
        ' A row gets 1 when another contract of the same person has its dtCalcRescisao inside the
        ' point period of this row's schedule for glcDataCalculo. This row's own termination does
        ' not count.
        glcSQLCalculo = glcSQLCalculo & " where Exists(Select cdMatricula FROM " & LocNomeTabelaValida & " As F1, " & MLSQL
        glcSQLCalculo = glcSQLCalculo & " WHERE F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
        glcSQLCalculo = glcSQLCalculo & " And (" & MLSQL & ".cdEscala = " & LocNomeTabelaValida & ".cdEscalaTrabalho"
        glcSQLCalculo = glcSQLCalculo & " And " & MLSQL & ".dtCalculo =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        glcSQLCalculo = glcSQLCalculo & " And  (F1.cdmatricula <> " & LocNomeTabelaValida & ".cdMatricula"
        glcSQLCalculo = glcSQLCalculo & " Or  F1.sqContrato <> " & LocNomeTabelaValida & ".sqContrato)"
        glcSQLCalculo = glcSQLCalculo & " And Not (dtCalcRescisao Is null)"
        glcSQLCalculo = glcSQLCalculo & " And dtCalcRescisao between " & MLSQL & ".dtPontoDe And " & MLSQL & ".dtPontoAte)"

        If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma) <> 0 Then Exit Sub

        '--------------------------------------------------------------------------------------------
        ' Ajustes de Escalas Históricas
        '  Recupera a última Escala Trabalhada (da tabela de Log), sempre que a Escala do Histórico
        '  for diferente da vigente
        If GlcTipoCalculo = 10 And (GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2) Then
            glbSQL = " ALTER TABLE " & LocNomeTabelaValida & " ADD COLUMN cdEscalaTrabalhoLOG Varchar(3) "

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma) <> 0 Then Exit Sub

            glcSQLCalculo = " Update " & LocNomeTabelaValida
            glcSQLCalculo = glcSQLCalculo & " Set cdEscalaTrabalhoLOG = ("
            glcSQLCalculo = glcSQLCalculo & " Select top 1 dsConteudoAnterior from LOGCADASTRO With(NOLOCK) "
            ' The log key is matricula, one space, contract sequence. Matricula 1234 with contract
            ' 2 gives '1234 2'.
            glcSQLCalculo = glcSQLCalculo & " where dsChaveTabela = CAST(" & LocNomeTabelaValida & ".cdmatricula  As varchar(10)) + ' ' + CAST(" & LocNomeTabelaValida & ".sqContrato as varchar(1))"
            glcSQLCalculo = glcSQLCalculo & " and nmCampo = 'cdEscalaTrabalho' "
            ' Takes the earliest logged change after the calculation date. Its previous content is
            ' the schedule in force at that date. With changes logged in April and June and a
            ' March calculation, April's old value is used.
            glcSQLCalculo = glcSQLCalculo & " and dtCompetencia > #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "# "
            glcSQLCalculo = glcSQLCalculo & " ORDER BY dtCompetencia "
            glcSQLCalculo = glcSQLCalculo & " )"

            If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma) <> 0 Then Exit Sub

            glcSQLCalculo = " Update " & LocNomeTabelaValida
            ' Rows with no later log entry get 0. The next step replaces cdEscalaTrabalho only for
            ' positive values that differ from the current one.
            glcSQLCalculo = glcSQLCalculo & " Set cdEscalaTrabalhoLOG = 0 "
            glcSQLCalculo = glcSQLCalculo & " WHERE cdEscalaTrabalhoLOG is NULL "

            If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma) <> 0 Then Exit Sub

            glcSQLCalculo = " Update " & LocNomeTabelaValida
            glcSQLCalculo = glcSQLCalculo & " Set cdEscalaTrabalho = cdEscalaTrabalhoLog "
            glcSQLCalculo = glcSQLCalculo & " where cdEscalaTrabalhoLog > 0 and cdEscalaTrabalhoLog  <> cdEscalaTrabalho "

            If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma) <> 0 Then Exit Sub

            glbSQL = " ALTER TABLE " & LocNomeTabelaValida & " DROP COLUMN cdEscalaTrabalhoLOG  "

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma) <> 0 Then Exit Sub

        End If
        '----- Ajuste 17/10/2019 (Atualiza Coluna indica que a pessoa possui outros contratos) ------------------------------------------------------------
        '-----Essa coluna tem como principal finalidade a utilização das informações de vínculo no cadastro de funcionário em cálculos que geram rubricas para eSocial-----
        subIdentificaPessoaOutrosContratos(LocNomeTabelaValida)
        '-----Indica a última matrícula - Para informações e verbas que devem ser destacadas apenas uma vez - 19/02/2020---------------------------
        glcSQLCalculo = " UPDATE " & LocNomeTabelaValida
        ' Marks one contract per person: the highest cdMatricula, and within it the highest
        ' sqContrato. For (100,1), (100,2) and (200,1), only (200,1) gets -1. A contract present
        ' twice through inTemDoisPeriodos has both of its rows marked.
        glcSQLCalculo = glcSQLCalculo & " SET EhUltimaMatriculaPessoa = -1 "
        glcSQLCalculo = glcSQLCalculo & " WHERE cdMatricula = (SELECT TOP 1 F1.cdMatricula FROM " & LocNomeTabelaValida & " as F1"
        glcSQLCalculo = glcSQLCalculo & "                      WHERE  F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa ORDER BY F1.cdMatricula  DESC, F1.sqContrato Desc )"
        glcSQLCalculo = glcSQLCalculo & " AND sqContrato = ( SELECT TOP 1 F1.sqcontrato FROM " & LocNomeTabelaValida & "  as F1  WHERE F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa AND "
        glcSQLCalculo = glcSQLCalculo & "                    F1.cdmatricula = ( SELECT TOP 1 F1.cdMatricula FROM " & LocNomeTabelaValida & " as F1  WHERE F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
        glcSQLCalculo = glcSQLCalculo & "                                       ORDER BY F1.cdMatricula  DESC, F1.sqContrato Desc   )"
        glcSQLCalculo = glcSQLCalculo & " ORDER BY F1.cdMatricula  DESC, F1.sqContrato Desc"
        glcSQLCalculo = glcSQLCalculo & " )"

        If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbAppendOnly, modSUSQL.glbPlataforma) <> 0 Then Exit Sub

    End Sub

End Module
