Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoGfip
    Inherits SUControlador

#Region "Variáveis Privadas da Classe"

    'FUNÇÕES PRIVADAS - INICIO*******************************************************************************
    '========================================================================================================================================================================
    Private dadosSelecaoFuncionario As Seleciona ''DECLARAÇÃO DE VARIAVEL PARA SELECÃO FUNCIONARIOS

    Private VlProducaoRural As Decimal ''ADICIONADO PARA USAR COMO VARIAVEL GLOBAL
    Private locData As Object
    Private locData1 As Object
    Private locRegistro As String
    Private LocRegistro30 As String
    Private LocRegistro20 As String
    Private LocRegistro21 As String
    Private LocRegistro10 As String
    Private locRegistro12 As String
    Private LocRegistro00 As String
    Private LocRegistro20Ant As String
    Private locDtCompetencia As Object

    Private locnmDir As String
    Private locnmTabela As String

    Private LocDtNumerica As Double
    Private LocTemErro As Object ''PARA GUARDAR ERROS DE VALIDAÇÃO   
    Private LocInExiste As Short ''ADICIONADO PARA USAR COMO VARIAVEL GLOBAL
    Private snpFuncionario As DAORecordset ''DECLARAÇÃO DE RECORSET PARA SNAP-SHOP  FuncionarioEmpresa e Funcionario
    Private snpAutonomo As DAORecordset ''DECLARAÇÃO DE RECORSET PARA SNAP-SHOP  Autonomo

    Private SnpResponsavel As DAORecordset ''DECLARAÇÃO DE RECORSET PARA SNAP-SHOP  Empresa
    Private snpEmpresa As DAORecordset ''DECLARAÇÃO DE RECORSET PARA SNAP-SHOP  Empresa
    Private SnpInstalacaoGfip As DAORecordset ''DECLARAÇÃO DE RECORSET PARA SNAP-SHOP  InstalacaoGfip 
    Private SnpFPASEmpresa As DAORecordset ''DECLARAÇÃO DE RECORSET PARA SNAP-SHOP  FPASEmpresa    
    Private snpFPASTomador As DAORecordset ''DECLARAÇÃO DE RECORSET PARA SNAP-SHOP  FPASTomador
    Private SnpInstalacaoGPS As DAORecordset ''DECLARAÇÃO DE RECORSET PARA SNAP-SHOP  InstalacaoGPS
    Private SnpHistoricoAlteracaoCadastral As DAORecordset ''DECLARAÇÃO DE RECORSET PARA SNAP-SHOP  InstalacaoGPS    
    Private SnpContribuicaoTerceiro As DAORecordset ''DECLARAÇÃO DE RECORSET PARA SNAP-SHOP  InstalacaoGPS    

    Private snpWork As DAORecordset ''DECLARAÇÃO DE RECORSET PARA SNAP-SHOP

    'Adicionado em 17/04/2005
    'Tarefa: 18924
    'Descrição: rotina de histórico de tetos e afastamentos
    Private snpAlteracao As DAORecordset
    '----------------------------------------------------------------------------

    ' Adicionado em 01/02/2007
    ' Tarefa 19848
    ' Empresa: 491
    Private snpgpsPendente As DAORecordset
    '----------------------------------------------------------------------------

    ' Adicionado em 25/07/2008
    ' Tarefa: 24126
    Private snpAfastamentosO3P3 As DAORecordset
    '----------------------------------------------------------------------------

    'Adicionado em 08/06/2000
    Private LocCdInscricao As Object, locTpInscricao As Short
    Private LocEndereco As String, LocBairro As String, LocNmBairro As String
    Private LocNmMunicipio As String
    Private LocDsEndereco As String
    Private LocSgUF As String, LocCep As String
    Private locUF As String, LocCidade As String
    Private LocDDD As String
    Private LocFone As String
    Private locNmEmpresa As String
    Private locInscricao As String
    '------------------------ 99.999.999/4999
    'Adicionado em 15/12/1999 apenas para o convênio dos Correios.
    Private locTpInscricaoQuebra As String
    Private locInscricaoQuebra As String
    Private locInscricaoFilial As String
    '----------------------------------------------------------------------
    Private LocCdAtividade As VB6FixedString
    Private LocTpRecolhimento As Short
    Private LocNrContaFgts As Object
    Private LocCdCentralizacao As VB6FixedString
    Private locNome As String

    Private locRetorno As Short
    Private locMascara As String
    Private LocTamanhoMascara As Short
    Private locContador As Short
    Private LocStringNova As String
    Private locTpCalculo As Short ' 1 - Base, 2 - Descontado, 3 - Liquido

    Private LocCdVerbaFolhaINSS_110 As Short
    Private LocCdVerba13SlrINSS_111 As Short
    Private LocCdVerbaINSSFerias1oMes_160 As Short
    Private LocCdVerbaINSSFerias2oMes_309 As Short
    Private LocCdVerbaINSSOutraMatricula_302 As Short
    Private LocCdVerbaINSSCI_286 As Short
    '--------------------------------------

    Private LocCdVerbaBaseFolhaINSS_123 As Short
    Private LocCdVerbaBaseFolhaINSS_367 As Short
    Private LocCdVerbaBase13SlrINSS_124 As Short
    Private LocCdVerbaBase13SlrINSS_407 As Short

    Private LocCdVerbaBaseFgts13Slr_181 As Short
    Private LocCdVerbaBaseFgts13SlrInd_236 As Short
    Private LocCdVerbaBaseFGTSFolha_180 As Short

    Private LocCdVerbaBaseFeriasINSS_159 As Short

    Private LocCdVerbaBaseINSSEmpresa_275 As Short

    Private LocCdVerbaSalarioFamilia_4 As Short
    Private LocCdVerbaSalarioFamilia_4_Destino As Short
    Private LocCdVerbaSalarioFamilia_4_DestinoCompl As Short

    '----------------------------------------------------------------------------------------
    ' variáveis utilizada para identificação do 13 salário
    '----------------------------------------------------------------------------------------
    Private LocCdVerbaParcela13Slr_172 As Short
    Private LocCdVerbaParcelaMedia13Slr_173 As Short

    Private LocCdVerbaParcela13SlrAnual_138 As Short


    Private LocCdVerbaParcelaMedia13SlrAnual_139 As Short

    Private LocCdVerbaParcela13SlrFinal_142 As Short
    Private LocCdVerbaParcelaMedia13SlrFinal_143 As Short

    Private LocCdVerbaEmpresaINSS13_354 As Short
    Private LocCdVerbaEmpresaINSSsat13_355 As Short
    Private LocCdVerbaTerceirosSemConvenios13_357 As Short
    Private LocCdVerbaTerceirosComConvenios13_356 As Short
    '''''''''''  VERBA 13 SAL MATERNIDADE DO PERIODO  VERBA_400 
    Private LocCdVerbaSalMaternidade13_400 As Short
    Private LocCdVerbaBINSS13Anterior_194 As Short

    Private LocCdVerbaFolhaINSS_370 As Short
    Private LocCdVerba13SlrINSS_408 As Short
    Private LocCdVerbaCovid19 As Short

    Private LocCdVerbaINSSEmpresa_075 As Short
    Private LocCdVerbaINSSEmpresa_354 As Short

    Private LocCdVerbaBaseNegativaCPP_SalMaternidade13_3288 As Short

    'Adicionado em 19/12/2019 - ref: tarefa 42047 - dev 47096
    'Rubrica de teto do INSS 1209
    Private LocCdVerbaTetoINSS_1209 As Short

    'Adicionado em 17/02/2000
    Private locVlBaseINSSFolha As Decimal
    Private locVlINSSEmpresaFolha As Decimal
    Private locVlINSSEmpresaDecimo As Decimal
    Private LocVlBaseINSSFolhaC As Decimal

    ''FGTS
    Private locVlBaseFGTSFolha As Decimal
    Private LocVlBaseFGTSFolhaC As Decimal
    ''INSS
    Private locVlBaseInssDecimo As Decimal
    Private LocVlBaseINSSDecimoC As Decimal
    ''FGTS
    Private locVlBaseFgtsDecimo As Decimal

    Private locVlrDescontado20 As Decimal
    Private locVlrDescontado2013o As Decimal
    Private locVlrDescontado20Anterior As Decimal
    Private locVlRemuneracaoAfastado As Decimal
    Private locVlremuneracao13 As Decimal

    Private LocVlVerbaBaseInssFerias As Decimal
    Private locVlTotalParcelaDecimo As Decimal
    Private locVlTotalSalarioFamilia As Decimal
    Private locVlTotalSalarioMaternidade As Decimal
    Private locVlParcelaMediaDecimo As Decimal
    Private locVlParcelaDecimo As Decimal
    Private locVlCampo5Reg12 As Decimal
    Private locVlCampo5Reg12Agrupada As Decimal

    'Adicionado em 28/12/2022 - requisição: 43277
    Private locVlInssGpsPendente As Decimal
    Private locVlEntidadesGpsPendente As Decimal

    Private LocCdMovimentacao As String
    Private LocDtMovimentacao As String
    Private LocNrDiasAfastamento As Short
    Private LocInRecolheGRFP As String

    Private LoccdSimples As VB6FixedString
    Private loccdTerceiros As VB6FixedString
    Private locAliquotaSat As VB6FixedString

    Private loccancela As Short
    Private LocNomeTabela As String
    Private locPcProgresso As Double
    Private LocCdContador As Double, LocCdContador1 As Double, LocControlasegundoAfastamento As Object
    Private locAfastMaternidade As Short, locAfastMaternidade3108 As Short
    Private locinGerouBeneficio As Short
    Private locString As String
    Private locMatriculaAnt As Double 'SnpCursor(0)!Matricula
    Private locSeqAnt As Short 'SnpCursor(0)!SeqAlteracao
    Private LocDtFim As Object 'SnpCursor(0)!dtAlteracao
    Private LocDtInicio As Object 'SnpCursor(0)!dtInclusao
    Private LocTemRescisao As Object
    Private LocNaoTransita13Folha As Object ' 1701-05.00/07-02124-1
    Private locprivez As Short ''PARA GUARDAR ERROS DE VALIDAÇÃO   
    Private SnpHistoricoAfastamento As DAORecordset
    Private locAberto As Short
    Private LoccdPagtoTom As Short
    '------------------------------------------------
    Private locCdAfastamentoMaternidade As Short

    Private LocCdVerbaSalMat13_1400 As Short
    Private locVlTotalParcelaDecimo_1400 As Decimal

    ' VARIÁVEIS UTILIZADAS PARA ARMAZENAR INFORMAÇÕES SOBRE TIPO DE AFASTAMENTO.
    Private LocPisAnt As Double 'SnpHistoricoAlteracao.Fields("cdPIS").Value
    Private LocdtAdmissaoAnt As String 'SnpHistoricoAlteracao.Fields("dtAdmissao").Value
    Private LocMudoudtAdmissao As Short
    Private LocPisAtu As Double

    '   VARIAVEL ADICIONADA PARA CONTROLAR QUANDO O PROGRAMA DEVE MANTER O FORM ABERTO ENTRE AS ETAPAS
    Private LocMantemFormAberto As Boolean ''Adicionado em 23/06/1998

    '--------------------------------------------------------------------------------------------- Inicio da Temporada de caça aos bugs ------------------------------------------------------------------------------------------------

    '   Variável utilizada para acumular o total do campo Valor Decimo Conselheiro no Controle Interno
    'Adicionado em 26/03/1999
    Private locVlDecimoConselheiroCI As Decimal

    'Adicionado em 25/08/2009
    'Tarefa 26419
    'Requisição Q00578
    Private locValorTetoINSS_1209 As Decimal
    '-------------------------------------------------------------------------------------------------------------------------------------------

    '   Essa variável foi adicionada para resolver o problema de duplicidade do registro 00
    Private locGravouReg00 As Boolean

    '   Variáveis para a gravação da tabela Historico Competencia Empresa
    'Adicionado em 09/04/1999 
    'Tarefa 14637
    Private Layout00() As clrGeracaoGfip.TypRegistro
    Private Layout10() As clrGeracaoGfip.TypRegistro
    Private Layout12() As clrGeracaoGfip.TypRegistro
    Private Layout13() As clrGeracaoGfip.TypRegistro
    Private Layout14() As clrGeracaoGfip.TypRegistro
    Private Layout20() As clrGeracaoGfip.TypRegistro
    Private Layout21() As clrGeracaoGfip.TypRegistro
    Private Layout30() As clrGeracaoGfip.TypRegistro
    Private Layout32() As clrGeracaoGfip.TypRegistro
    '--------------------------------------------------------------------------------------------------------------------------------------------

    'Adicionado em 17/01/2003
    'Tarefa: 17496
    Private LocNomeTabelaTomador As String
    ' Alterado em 13/06/2019
    Private locGeraTomador As Boolean
    Private loctpInscricaoTomador As String
    Private locInscricaoTomador As String
    '-----------------------------------------------------------------------------------------------------------

    ''PARA GUARDAR VARIAVEIS NA ROTINA DE INTEGRACAO
    Private locWorkSpaceEmpresa As DAOWorkspace
    Private LocDataBaseEmpresa As DAODatabase
    Private LocDataBaseEmpresaODBC As DAODatabase
    Private locCdEmpresa As Short
    Private glfDataBaseEmpresaPrinc As DAODatabase
    Private glfDataBaseEmpresaODBCPrinc As DAODatabase

    Private locEmpresas() As typQualquer
    Private locSQL As String
    Private locY As Short

    Private LocEstaAgrupada As Boolean
    Private LocdtPagamento13Empresa As Object '01/03/2019 - 36475 SnpEmpresa!dtPagamento13Sal

    Private LocTotalizaFilial As Boolean

    Private glfnrSEFIPRetificadora As Byte
    Private glffk_SEFIP_Historico_Competencia As Object
    'Adicionado em 10/11/1999
    'Tarefa: 16646
    Private glffk_SEFIP_Historico_Competencia_Empresa As Object
    Private glfcdLayout As Short
    'Alterado em 08/01/2003
    Private locVlBaseINSSAfastamentoRetif As Decimal
    'Adicionado em 05/01/2001
    'Tarefa: 11696
    Private glfSEFIPMovimento As clsContainerDB
    Private Const semValorComplementar As Integer = 9
    Private glfCdUltimaModalidade As Short

    'Tarefa 12305
    Private glfcdEmpresa As Short

    'Tarefa 12381
    Private glfpkGeracaoAnterior As Object
    Private glfsqHabilitacaoCalcComplementar As Short

    'Tarefa 12563
    Private glfidGeraRegistroComplementar As Boolean

    'Requisição: 28219
    'Tarefa: 33236
    Private glfDtGeracao As Object
    Private glfDtAtualizacao As Object

    Private glfnmBancoEmpresaAgrupadora As String

    'Modificação para verificar se está em consulta ou geração
    '25, 26 e 27 de Dezembro de 2002 - Requisição 7484
    Private glfInEmConsulta As Boolean '07/07/2015 - Tarefa 33818

    'Modificação para saber qual é o registro 30 da competência anterior
    '31 de Janeiro de 2003 - Requisição 8407
    Private glfRegistro30CompetenciaAnterior As String

    'Adicionado em 24/10/2003 - Tarefa 15141
    Private glfContainerFuncionario As SULibrary.clsContainer

#End Region


    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    'Revalidação - janeiro de 2019 - 01/02/2019 - 008574
    '-----------------------------------------------------------------



    '=================================================================================================================================================================================
    '==   Retornar o valor da cooperativa                                                                                                         ==
    '=================================================================================================================================================================================
    Private Function BuscaValoresCooperativa(ByVal PFilial As Short) As Double
        ' 0 is the result for any failure or empty result, so callers cannot tell "no cooperative
        ' payments" from "query not run".
        BuscaValoresCooperativa = 0
        '----------------------------------------------------------------------------------------------------------
        '-------------- Retornar o total de cooperativa associado a Entidades da filial --------------------------
        '----------------------------------------------------------------------------------------------------------
        glbSQL = "SELECT SUM(EntidadeExternaPagamento.vlbrutoINSS) as total"
        glbSQL = glbSQL & " FROM EntidadeExterna, EntidadeExternaPagamento, Filial"
        glbSQL = glbSQL & " WHERE (EntidadeExterna.cdEntidade = EntidadeExternaPagamento.cdEntidade)"
        glbSQL = glbSQL & " AND   (EntidadeExternaPagamento.cdFilialPagamento = Filial.CdFilial)"
        ' Payments with no local (cdLocal of 0 or less) or a gross value of 0 or less never enter
        ' the total, even if vlbrutoINSS is filled.
        glbSQL = glbSQL & " AND  (EntidadeExternaPagamento.cdLocal > 0)"
        glbSQL = glbSQL & " AND  (EntidadeExternaPagamento.vlBruto > 0)" 'Requisição Q00322 - 20/04/2009 - tarefa 26005
        ' -1 is the database's True value for these flags. Only entities marked both as considered
        ' for the file and as cooperatives are summed.
        glbSQL = glbSQL & " AND (EntidadeExterna.inConsideraSefip = -1)"
        glbSQL = glbSQL & " AND (EntidadeExterna.inCooperativa = -1)"

        ' A branch of 0 or less drops this filter and totals cooperative payments from all
        ' branches. PFilial is a Short, so only a number is concatenated into the SQL.
        If PFilial > 0 Then
            glbSQL = glbSQL & " AND (EntidadeExternaPagamento.cdFilialPagamento = " & PFilial & ")"
        End If

        'Em 11/06/1999 a CDate() para evitar conflito entre Datas Virada de Mês (DD/MM/AA)
        '                                                     (MM/DD/AA)
        ' A Função Month e Year sempre retornam no formato de MM/DD/AA.
        glbSQL = glbSQL & " AND (month(EntidadeExternaPagamento.dtPagamento) = " & Month(CDate(locDtCompetencia))
        glbSQL = glbSQL & " AND  year(EntidadeExternaPagamento.dtPagamento) = " & Year(CDate(locDtCompetencia)) & ")"
        '------------------------------------------------------------------------------------------------------------

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
            ' A SUM over no matching rows still returns one row, with a NULL total. The result
            ' stays 0 unless the value passes the numeric check.
            If Not glbSnapShot.EOF Then
                If IsNumeric6(glbSnapShot!Total.Value) Then
                    ' The total is returned as Double even though it comes from a money column;
                    ' callers adding it to Decimal totals must convert it back.
                    BuscaValoresCooperativa = CDbl(glbSnapShot!Total.Value)
                End If
            End If
            ' glbSnapShot is shared state and is closed only on the path where the recordset was
            ' opened.
            glbSnapShot.Close()
        End If
    End Function 'BuscaValoresCooperativa

    '-------- Fim - ADICIONADO --------------------------------------------------------

    Private Function AbreArquivo(ByVal PnmDir As Object) As Short
        Dim nmArquivo As String
        Dim IndiceArquivo As Short

        nmArquivo = ""
        ' 0 means no file was opened. Every early exit below returns it, and only full success
        ' returns a file number.
        AbreArquivo = 0

        ' Every runtime error below is swallowed. Each step clears Err().Number before the call it
        ' wants to test and checks it straight after, so a new check must reset it the same way or
        ' it will see a stale error.
        On Error Resume Next
        ' The file name is fixed; only the directory varies between calls.
        nmArquivo = "Sefip.re" 'Tarefa 26588

        ' MkDir raises an error when the directory already exists. That error is discarded by the
        ' reset below, so a missing directory is created and an existing one is reused.
        MkDir(CStr(PnmDir))

        ' This clears the MkDir error so it cannot be mistaken for a failure of the later steps.
        Err().Number = 0
        IndiceArquivo = FreeFile6(0)
        ' PnmDir must not end with a backslash, or the name gets a doubled separator.
        nmArquivo = PnmDir & "\" & nmArquivo
        ' The full name begins with the directory, so this rejects a directory starting with "."
        ' or "\.". For example, "." gives ".\Sefip.re" and is refused before any file is opened,
        ' returning 0.
        If Left(nmArquivo, 1) = "." Or Left(nmArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", 48)
            supVoltaCampo(sbbButtonBar)
            Exit Function
        End If

        'Verifica se Arquivo existe
        Err().Number = 0
        ' Opening for Input succeeds only when the file already exists, so a zero error number
        ' here is the existence test. A missing file leaves an error that is cleared before the
        ' create step.
        FileOpen6(CInt(IndiceArquivo), Trim(nmArquivo), OpenMode.Input)

        If Err().Number = 0 Then
            'If Arquivo já existe
            If supFMsgBox("Arquivo: " & Trim(nmArquivo) & " já existe. Deseja substituí-lo?", 36) = 6 Then
                FileClose6(CInt(IndiceArquivo))
                Kill(Trim(nmArquivo))
                FileOpen6(CInt(IndiceArquivo), Trim(nmArquivo), OpenMode.Input)
            Else
                ' Any answer but Yes keeps the existing file untouched and returns 0, so nothing
                ' is generated.
                FileClose6(CInt(IndiceArquivo))
                Exit Function
            End If
        End If

        'Cria Arquivo
        Err().Number = 0
        ' Output mode creates the file or truncates an existing one. At this point an existing
        ' file has either been deleted or the user already declined.
        FileOpen6(CInt(IndiceArquivo), Trim(nmArquivo), OpenMode.Output)

        If Err().Number <> 0 Then
            ' Error 70 is the VB runtime "permission denied", reported here as the file being held
            ' open by another user. Every other error gets the generic message, and 0 is returned
            ' either way.
            If Err().Number = 70 Then
                'If Arquivo já está sendo utilizado em modo exclusivo por outro usuário
                glbMsg = "Arquivo: " & Trim(nmArquivo)
                glbMsg = glbMsg & Chr(10) & " já está sendo utilizado em modo exclusivo por outro usuário."
                supSMsgBox(glbMsg, 16)
            Else
                supSMsgBox("Erro na criação do arquivo " & Trim(nmArquivo), 16)
            End If
            Exit Function
        Else
            ' On success the file is closed and opened again for Output. The caller gets an empty
            ' file, open for writing, and owns that file number; it must close it.
            FileClose6(CInt(IndiceArquivo))
            FileOpen6(CInt(IndiceArquivo), Trim(nmArquivo), OpenMode.Output)

            ' A failure of the second open also closes the file number and returns 0. This path
            ' still returns 0 after an empty file may have been created.
            If Err().Number <> 0 Then
                supSMsgBox("Erro na Criação do Arquivo " & Trim(nmArquivo) & ", diretório invádido ou nome não é adequado.", 16)
                FileClose6(CInt(IndiceArquivo))
                Exit Function
            Else
                ' The returned number is the handle every later write to the output file must use.
                AbreArquivo = IndiceArquivo
                Exit Function
            End If
        End If
    End Function 'AbreArquivo        
End Class
