' Builds a CNAB 240 bank-credit remittance file for net pay, plus a text summary file. Inicializa
' runs the steps in a fixed order. It copies the selection container into fields and may build a
' work employee table. It then fills a temporary table with net-pay rows from the employee
' register, pension beneficiaries, or both. Those rows are loaded in account-type, bank and agency
' order and walked to fill the Remessa's header, segment A and segment B records before the file
' is generated. The private fields carry state from one step to the next, so later steps depend on
' earlier ones having run; database work goes through clsSelecaoCNAB240DAL.
Imports GP.CNAB
Imports Torravo.GP.CNAB
Imports SPRNLIB.NomeTabelas
Imports SPRNLIB.Funcionario
Imports GARMETIX.Febraban
Imports SPRNLib.Designer
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SULibrary.modSULIB
Public Class clsSelecaoCNAB240BLL
    ' ********************************************************************************
    '  Declaração de Variáveis para uso no objeto

    Private Remessa As Remessa
    ''' <summary>
    ''' File number of the open summary file; reopened at the start of ProcessaRegistros and closed
    ''' in its Finally block.
    ''' </summary>
    Private locNumeroArquivo2 As Short

    ''' <summary>
    ''' Movement instruction read from the selection and passed to every segment A record.
    ''' </summary>
    Private codInstrucaoMovimento As GARMETIX.Febraban.Enums.CodigoInstrucaoMovimento

    ''' <summary>
    ''' Rows of the temporary net-pay table, loaded by VerificaRegistros and walked by
    ''' ProcessaRegistros.
    ''' </summary>
    Private glfDados_lazy As SULibrary.clsContainer
    ''' <summary>
    ''' Selection parameters kept so ProcessaRegistros can read the summary and remittance file
    ''' names.
    ''' </summary>
    Private glfSelecao_lazy As SULibrary.clsContainer

    ''' <summary>
    ''' Lazy accessor: the first get creates an empty container, and assigning Nothing makes the
    ''' next get start with a fresh empty one.
    ''' </summary>
    Private Property glfDados() As SULibrary.clsContainer
        Get
            If glfDados_lazy Is Nothing Then
                glfDados_lazy = New SULibrary.clsContainer
            End If
            Return glfDados_lazy
        End Get
        Set(ByVal value As SULibrary.clsContainer)
            glfDados_lazy = value
        End Set
    End Property

    Private Property glfSelecao() As SULibrary.clsContainer
        Get
            If glfSelecao_lazy Is Nothing Then
                glfSelecao_lazy = New SULibrary.clsContainer
            End If
            Return glfSelecao_lazy
        End Get
        Set(ByVal value As SULibrary.clsContainer)
            glfSelecao_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Raised with progress text for each row written, formatted as message (current/total).
    ''' </summary>
    Public Event Notifica(ByVal mensagem As String)

    ''' <summary>
    ''' Error text; Inicializa resets it to empty at the start of each run.
    ''' </summary>
    Private glfErro As String = ""

    ''' <summary>
    ''' Name of the employee source table, either "Funcionario" or a timer-named work table; any
    ''' other value makes the SQL get rewritten and the table dropped at the end.
    ''' </summary>
    Private locTabelaWork As String = ""
    Private locCancela As Boolean


    ''' <summary>
    ''' Flag from the DAL about rescission installation, forwarded to each temp-table insert.
    ''' </summary>
    Dim LocNaoTransitaResciFolha As Boolean
    ' ********************************************************************************
    Private glfSelecaoCNAB240DAL_lazy As clsSelecaoCNAB240DAL
    Private glfCNAB240_lazy As clsCNAB240

    ''' <summary>
    ''' Lazy accessor for the data-access object; every database step in this class goes through it.
    ''' </summary>
    Private Property glfSelecaoCNAB240DAL() As clsSelecaoCNAB240DAL
        Get
            If glfSelecaoCNAB240DAL_lazy Is Nothing Then
                glfSelecaoCNAB240DAL_lazy = New clsSelecaoCNAB240DAL
            End If
            Return glfSelecaoCNAB240DAL_lazy
        End Get
        Set(ByVal value As clsSelecaoCNAB240DAL)
            glfSelecaoCNAB240DAL_lazy = value
        End Set
    End Property

    Private Property glfCNAB240() As clsCNAB240
        Get
            If glfCNAB240_lazy Is Nothing Then
                glfCNAB240_lazy = New clsCNAB240BLL(Remessa)
            End If
            Return glfCNAB240_lazy
        End Get
        Set(ByVal value As clsCNAB240)
            glfCNAB240_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Name of the timer-named temporary table holding the rows to pay; created, filled and dropped
    ''' within one Inicializa call.
    ''' </summary>
    Private LocTabelaLiquidoTemp As String = ""
    Private LocTamanhoMascara As Short
    Private LocMascara As String = ""
    ''' <summary>
    ''' Calculation type from the selection; it decides the tpCalculo filter and whether
    ''' sqHabilitacao is filtered.
    ''' </summary>
    Private locTpCalculo As Short
    ''' <summary>
    ''' Movement date whose month and year set the competence filter.
    ''' </summary>
    Private LocDtMovimento As Date
    Private LocSqCalculo As String = ""
    Private locDataPagamentoDe As Date
    Private locDataPagamentoAte As Date

    Private locCdBanco As Short
    Private locnmBanco As String = ""
    Private locCdAgencia As Short

    ''' <summary>
    ''' Last SQL built by MontaTabelaLiquidos before it was sent to the temporary table.
    ''' </summary>
    Private locSqlCadastro As String = ""

    'Variaveis para o registro header 001
    Private locCdConvenio As String = ""
    Private locnrSequencia As String = ""
    'Variaveis Bloqueados
    Private locDtCredito As Date
    ''' <summary>
    ''' Blocked-credit options from the selection, passed to the DAL check and to the blocked-parcel
    ''' update.
    ''' </summary>
    Private locCreditoBloqueado As Boolean
    Private locIgnoraBloqueado As Boolean
    ''' <summary>
    ''' Compared with Emissao.Output and Emissao.Nao_Output to decide whether a row's inPago state
    ''' blocks its update.
    ''' </summary>
    Private locEmissaoBloqueio As Short

    'Variaveis do Liquido
    Private locInLiquido As Short
    ''' <summary>
    ''' Key fields of the current row, refreshed on each loop pass before VerificaCredBloqueado
    ''' reads them.
    ''' </summary>
    Private LoccdMatricula As Integer
    Dim locSqcontrato As Short
    Private TpConta As Short
    Private loccdBeneficiario As Short
    Private locDtPagamento As Date
    ''' <summary>
    ''' True when the current row must not be updated; it gates only the updates, not the CNAB
    ''' records.
    ''' </summary>
    Private proximoliquido As Boolean
    Dim locTpPensao As Short
    Private locchave As String = ""
    ''' <summary>
    ''' Selection flags that enable the normal and blocked parcel updates for each eligible row.
    ''' </summary>
    Dim locAtualiza As Boolean
    Dim locAtualizaBloq As Boolean

    ' ********************************************************************************
    ' Atributo Lazy-Load
    ' ********************************************************************************

#Region "Atributo Lazy-Load"
    ' ********************************************************************************

    Private Sub FactoryCNAB240()
        ' Binds a new filler to the current Remessa, so it must run after Inicializa has created
        ' the Remessa.
        locFactoryCNAB240 = New clsCNAB240BLL(Remessa)
    End Sub

    Private locFactoryCNAB240 As clsCNAB240

    Private glfEmpresaDAL_lazy As clsEmpresaDAL

    Private Property glfEmpresaDAL() As clsEmpresaDAL
        Get
            If glfEmpresaDAL_lazy Is Nothing Then
                glfEmpresaDAL_lazy = New clsEmpresaDAL
            End If
            Return glfEmpresaDAL_lazy
        End Get
        Set(ByVal value As clsEmpresaDAL)
            glfEmpresaDAL_lazy = value
        End Set
    End Property
#End Region

    Private locmsg As String = ""
    ' ********************************************************************************
    Public Function TemErro() As Boolean

        ' Reports an error only when glfErro holds text; the empty string means no error.
        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If

    End Function

    Public Function ObtemErro() As String

        ObtemErro = glfErro

    End Function
    ' ********************************************************************************
    Private Sub CriaTabelaTemp()

        ' The table name must be set in LocTabelaLiquidoTemp before this runs.
        glfSelecaoCNAB240DAL.CriaTabelaTemp(LocTabelaLiquidoTemp)
    End Sub
    ' ********************************************************************************
    Private Sub DestroiTabelaTemp()
        glfSelecaoCNAB240DAL.DestroiTabelaTemp(LocTabelaLiquidoTemp)
    End Sub
    ' ********************************************************************************

    Private Sub Cria_WORKFUNCIONARIO(ByVal dadosSelecaoFuncionario As Seleciona)

        ' Beneficiary handling is switched on when the net-pay kinds in dsLiquido include "1".
        glbTrataBeneficiario = False
        If dadosSelecaoFuncionario.dsLiquido = "1" Or InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then glbTrataBeneficiario = True

        ' By default the real employee table is used and nothing needs to be dropped later.
        locTabelaWork = "Funcionario"

        ' A work table is needed when the end date's month/year differs from the reference
        ' month/year, or when assignment or function filtering is requested.
        If CShort(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or _
           dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The name is "Work" followed by the timer value formatted to six digits.
            locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Kept for GravaTabelaTemp, which receives it on every insert.
        LocNaoTransitaResciFolha = glfSelecaoCNAB240DAL.InstalacaoRescisao()

    End Sub
    ' ********************************************************************************
    Private Function funMontaSQLBeneficiario(ByVal dadosSelecaoFuncionario As Seleciona)

        ' Dismissed employees are always included for beneficiary rows, whatever the caller chose.
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

        ' An organogram of 0 means none was chosen, so the main one is used for the mask lookup
        ' and the Lotacao filter.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
        End If

        LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
        LocTamanhoMascara = 0

        ' Column aliases such as nmfuncionario, nrBancoContaCorrente and cdTipoContaCorrente match
        ' the names VerificaRegistros sorts on in the temporary table.
        Dim locsql As String = "SELECT Pessoa.CdPessoa, Beneficiario.nmBeneficiario as nmfuncionario, Beneficiario.nrCPF, Pessoa.dtNascimento, "
        locsql = locsql & "Beneficiario.CdPais, Beneficiario.CdUf, Beneficiario.CdMunicipio, Beneficiario.CdLogradouro, Beneficiario.NrSegmento, Beneficiario.DsComplemento as DsComplLogradouro, Beneficiario.NrEndereco, "
        locsql = locsql & "Lotacao.cdLotacao, Lotacao.cdLocal, Funcionario.cdFilial, Funcionario.dtAdmissao, Funcionario.dtRescisao, "
        locsql = locsql & "Liquido.vlParcela, Liquido.inPago, Liquido.dtCompetencia, cdBairro, cdCEP,"
        locsql = locsql & "Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido, Liquido.dtPagamento, Liquido.tpcalculo, "
        locsql = locsql & "Funcionario.CdMatricula, Funcionario.SqContrato, nrIdentidade, NmOrgaoIdentidade, SgEstadoIdentidade, DtExpedicaoIdentidade,"
        locsql = locsql & "Filial.nrInscricao, Filial.nmFilial, cdPaisNascimento,CdCidadeNascimento,SgEstadoNascimento, dsEndereco, "
        locsql = locsql & "Filial.nrInscricao, Filial.nmFilial, Beneficiario.nmBeneficiario as NmPessoa,NrCarteiraProf,Beneficiario.tpSexo,nmMae,CdEstadoCivil,CdRegimeCasamento,Beneficiario.NrDDD,Beneficiario.NrFone,"
        locsql = locsql & "Beneficiario.nrAgencia as nrAgenciaContaCorrente, Beneficiario.nrBanco as nrBancoContaCorrente, NrSerieCarteiraProf, DtExpedicaoCartProf,cdPaisCarteira,SgEstadoCarteira,"
        locsql = locsql & "Beneficiario.nrConta as nrContaCorrente, Beneficiario.nrDigito as dgContaCorrente, Funcionario.cdCargo, "
        locsql = locsql & "Beneficiario.tpConta as cdTipoContaCorrente, Banco.nmBanco, Agencia.nmAgencia, Agencia.dgAgencia, "
        locsql = locsql & "(SELECT CODIGOCOMPENSACAO FROM BANCO_LISTA WHERE ID = BANCO.BancoId) AS CODIGOCOMPENSACAO "
        locsql = locsql & "FROM Pessoa, Funcionario, Filial, Liquido, Lotacao, Agencia, Banco, Beneficiario "
        locsql = locsql & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        locsql = locsql & " AND  (Funcionario.CdMatricula = Liquido.cdMatricula"
        locsql = locsql & " AND   Funcionario.SqContrato = Liquido.SqContrato)"
        locsql = locsql & " AND  (Beneficiario.TpPensao = Liquido.TpPensao"
        locsql = locsql & " AND   Beneficiario.CdBeneficiario = Liquido.CdBeneficiario)"
        locsql = locsql & " AND  (Funcionario.CdMatricula = Beneficiario.cdMatricula"
        locsql = locsql & " AND   Funcionario.SqContrato = Beneficiario.SqContrato)"
        locsql = locsql & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
        locsql = locsql & " AND   Funcionario.CdFilial = Filial.CdFilial"
        locsql = locsql & " AND   Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
        ' The competence is the first day of the movement month as a # date literal: a movement in
        ' month 03 of year Y gives #03/01/Y#.
        locsql = locsql & " AND   Liquido.dtCompetencia = #" & Format6(LocDtMovimento, "mm", 0, 0) & "/01/" & Format6(LocDtMovimento, "yyyy", 0, 0) & "#"

        ' Type 9 also takes type 1 rows: tpCalculo 9 adds "in(9,1)", while tpCalculo 2 adds "= 2".
        If locTpCalculo = 9 Then
            locsql = locsql & " AND  Liquido.tpCalculo in(9,1) "
        Else
            locsql = locsql & " AND  Liquido.tpCalculo = " & locTpCalculo
        End If

        ' Types 8, 9 and 10 are further limited to the habilitation sequence in LocSqCalculo.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            locsql = locsql & " AND   Liquido.sqHabilitacao = " & LocSqCalculo
        End If

        ' Payment dates are bounded inclusively by the selected range, written in month/day/year
        ' order.
        locsql = locsql & " AND   Liquido.dtPagamento between #" & Format6(locDataPagamentoDe, "mm/dd/yyyy", 0, 0) & "#"
        locsql = locsql & " AND  #" & Format6(locDataPagamentoAte, "mm/dd/yyyy", 0, 0) & "#"

        ' Appends the caller's employee filters against the current source table name.
        locsql = locsql & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' A bank or agency of 0 means no filter on it.
        If locCdBanco > 0 Then
            locsql = locsql & " AND Beneficiario.nrBanco = " & locCdBanco
        End If

        ' The bank and agency joins are always added, even when there is no bank or agency filter.
        locsql = locsql & " AND Banco.nrBanco = Beneficiario.nrBanco"

        If locCdAgencia > 0 Then
            locsql = locsql & " AND Beneficiario.nrAgencia = " & locCdAgencia
        End If

        locsql = locsql & " AND (Agencia.nrBanco = Beneficiario.nrBanco"
        locsql = locsql & " AND Agencia.nrAgencia = Beneficiario.nrAgencia)"

        '--- Não pode ser usado por funcionários com in_FormaPagamento igual a "C"
        locsql = locsql & " AND Funcionario.inPagamentoLiquido in ('B','D')"
        ' Only pension type 1 beneficiaries with payment mode 0 or 2 are selected.
        locsql = locsql & " AND Liquido.tpPensao = 1"
        locsql = locsql & " AND Beneficiario.CdModopagto IN (0, 2) "
        ' The first three sort keys group rows by account type, bank and agency; inLiquido DESC
        ' puts the higher net-pay kinds first within each person.
        locsql = locsql & " ORDER BY "

        locsql = locsql & " cdTipoContaCorrente, Beneficiario.nrBanco, Beneficiario.nrAgencia, "

        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            locsql = locsql & " Beneficiario.nmBeneficiario,  Funcionario.cdMatricula, Funcionario.sqContrato, Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido DESC"
        Else
            locsql = locsql & " Funcionario.cdMatricula, Funcionario.sqContrato, Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido DESC"
        End If

        funMontaSQLBeneficiario = locsql

    End Function
    ' ********************************************************************************
    Private Sub GravaTabelaTemp(ByVal PSql As String)

        ' Inserts the SELECT's rows into the temporary table; it is called once or twice per run
        ' and the rows accumulate.
        glfSelecaoCNAB240DAL.GravaTabelaTemp(PSql, LocNaoTransitaResciFolha, LocTabelaLiquidoTemp)
    End Sub
    ' ********************************************************************************
    Private Function funMontaSQLCadastro(ByVal dadosSelecaoFuncionario As Seleciona) As String

        ' Builds the employee-register SQL against the current source table.
        funMontaSQLCadastro = glfSelecaoCNAB240DAL.funMontaSQLCadastro(locTabelaWork, dadosSelecaoFuncionario)

    End Function
    ' ********************************************************************************
    Private Sub MontaTabelaLiquidos(ByVal dadosSelecaoFuncionario As Seleciona)
        ' A dsLiquido of exactly "1" means beneficiaries only: build that SQL, point it at any
        ' work tables and stop.
        If dadosSelecaoFuncionario.dsLiquido = "1" Then
            locSqlCadastro = funMontaSQLBeneficiario(dadosSelecaoFuncionario)
            If locTabelaWork <> "Funcionario" Then
                locSqlCadastro = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSqlCadastro)
                locSqlCadastro = subTabWorkBeneficiarioSubstituicao(glbTabelaWorkBeneficiario, locSqlCadastro)
            End If
            GravaTabelaTemp(locSqlCadastro)
            Exit Sub
        End If

        ' Any other value first loads employee-register rows; "2" loads only these, while "1,2" or
        ' "21" also load beneficiary rows below.
        locSqlCadastro = funMontaSQLCadastro(dadosSelecaoFuncionario)

        ' When a work table was built, references to Funcionario in the SQL are replaced by the
        ' work table name.
        If locTabelaWork <> "Funcionario" Then
            locSqlCadastro = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSqlCadastro)
        End If

        GravaTabelaTemp(locSqlCadastro)

        ' This runs only when "1" is among several kinds, so no beneficiary rows are loaded twice.
        If InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then
            locSqlCadastro = funMontaSQLBeneficiario(dadosSelecaoFuncionario)
            If locTabelaWork <> "Funcionario" Then
                locSqlCadastro = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSqlCadastro)
                locSqlCadastro = subTabWorkBeneficiarioSubstituicao(glbTabelaWorkBeneficiario, locSqlCadastro)
            End If
            GravaTabelaTemp(locSqlCadastro)
        End If

    End Sub
    ' ********************************************************************************
    Private Function VerificaRegistros(ByVal dadosSelecaoFuncionario As Seleciona) As Boolean

        Dim locSql As String
        VerificaRegistros = True

        ' Re-sorts the table in the same order as the beneficiary SQL, because inserts from the
        ' two sources may interleave.
        locSql = "Select * from " & LocTabelaLiquidoTemp

        locSql = locSql & " ORDER BY "

        locSql = locSql & "cdTipoContaCorrente, nrBancoContaCorrente, nrAgenciaContaCorrente, "
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            locSql = locSql & "  nmFuncionario,  cdMatricula, sqContrato, tpPensao, cdBeneficiario, inLiquido DESC"
        Else
            locSql = locSql & " cdMatricula, sqContrato, tpPensao, cdBeneficiario, inLiquido DESC "
        End If

        ' A load failure shows a warning and returns False; clearing glfDados means the next
        ' access gets an empty container.
        If glfDados.LoadFromSQL(locSql, glbDataBaseWorkODBC, 0, False) = False Then
            VerificaRegistros = False
            supSMsgBox("Não existem dados para processamento.", 48)
            glfDados = Nothing
            Exit Function
        End If

        ' An empty result also returns False, so ProcessaRegistros is skipped.
        If glfDados.EOF Then
            VerificaRegistros = False
            supSMsgBox("Não existem dados para processamento.", 48)
            Exit Function
        End If

    End Function
    ' ********************************************************************************
    Private Function VerificaCredBloqueado() As Boolean

        ' Checks the current row's registration and contract against the blocked-credit options;
        ' True means the row must not be updated.
        VerificaCredBloqueado = glfSelecaoCNAB240DAL.VerificaCredBloqueado(locCreditoBloqueado, locIgnoraBloqueado, LocDtMovimento, LoccdMatricula, locSqcontrato, locDtCredito, locEmissaoBloqueio)

    End Function
    ' ********************************************************************************
    Private Function ProcessaRegistros(ByRef TemInconsistencias As Boolean, ByVal instrucaoMovimento As GARMETIX.Febraban.Enums.CodigoInstrucaoMovimento) As Boolean
        Dim locQtde As Short
        Dim i As Short = 0

        Try
            ' Closes any handle left from an earlier run before a new file number is taken.
            FileClose6(locNumeroArquivo2)

            locNumeroArquivo2 = CShort(FreeFile6(0))
            ' The summary file is created or overwritten for output before any CNAB record is
            ' built.
            FileOpen6(locNumeroArquivo2, Trim(glfSelecao.FieldByName("ArquivoResumo").AsString), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            ' On a creation error the user is warned and False is returned without building the
            ' remittance.
            If Err().Number <> 0 Then
                supSMsgBox("Erro na Criação do Arquivo " & Trim(glfSelecao.FieldByName("ArquivoResumo").AsString), 16)
                FileClose6(locNumeroArquivo2)
                Return False
            End If


            locchave = ""


            ' The filler is created here so it wraps the Remessa made in this run.
            Me.FactoryCNAB240()

            ' Header values come from the selection and the first loaded row, so this runs before
            ' the loop moves glfDados.
            locFactoryCNAB240.SetarPropriedades(glfSelecao)
            locFactoryCNAB240.PreencherRegistroHeaderArquivo(glfDados)

            locmsg = "Gerando arquivo CNAB240"

            ' The row count is the total shown in progress messages; CShort throws
            ' OverflowException if it exceeds 32767.
            locQtde = CShort(glfDados.Count)

            locFactoryCNAB240.PreencherRegistroHeaderLote(glfDados)

            While Not glfDados.EOF

                i = CShort(i + 1)
                zzzNotifica(locmsg & " (" & i & "/" & locQtde & ")")

                proximoliquido = False
                ' These key fields are shared with VerificaCredBloqueado and the update calls.
                locDtPagamento = glfDados.FieldByName("DtPagamento").AsDate
                LoccdMatricula = CInt(glfDados.FieldByName("CdMatricula").AsCurrency)
                locSqcontrato = CShort(glfDados.FieldByName("SqContrato").AsInteger)
                loccdBeneficiario = CShort(glfDados.FieldByName("CdBeneficiario").AsInteger)
                locTpPensao = CShort(glfDados.FieldByName("TpPensao").AsInteger)
                locInLiquido = CShort(glfDados.FieldByName("inLiquido").AsInteger)

                If locchave = CStr(LoccdMatricula) & CStr(locSqcontrato) & CStr(locTpPensao) & CStr(loccdBeneficiario) & CStr(locDtPagamento) Then
                    proximoliquido = True
                End If

                If Not proximoliquido Then

                    ' A row is held back from updates when emission is Output and inPago is "N",
                    ' or when emission is Nao_Output and inPago is not "N".
                    proximoliquido = (locEmissaoBloqueio = Emissao.Output And glfDados.FieldByName("inPago").AsString = "N") Or (locEmissaoBloqueio = Emissao.Nao_Output And glfDados.FieldByName("inPago").AsString <> "N") '28965

                End If

                If Not proximoliquido Then
                    ' The blocked-credit check runs only for rows not already held back.
                    proximoliquido = VerificaCredBloqueado()
                End If

                If Not proximoliquido Then

                    ' Rows that pass the checks are marked by the normal update, the blocked
                    ' update, or both, depending on the two selection flags.
                    If locAtualiza = True Then
                        AtualizaParcela(locDtPagamento, LoccdMatricula, locSqcontrato, LocDtMovimento, locTpCalculo, locInLiquido, locTpPensao, loccdBeneficiario, LocSqCalculo)
                    End If

                    If locAtualizaBloq = True Then
                        'Atualiza o liquido quando o pagamento é bloqueado escolhida a opção "Não Emitidos".
                        AtualizaParcelaBloqueado(locDtPagamento, CShort(LoccdMatricula), locSqcontrato, LocDtMovimento, locTpCalculo, locInLiquido, locTpPensao, loccdBeneficiario, LocSqCalculo, locCreditoBloqueado, locIgnoraBloqueado, locDtCredito, locAtualiza)
                    End If

                End If

                ' Segments A and B are filled for every row, whether or not it was updated.
                locFactoryCNAB240.PreencherRegistroDetalheSegmentoA(glfDados, instrucaoMovimento)
                locFactoryCNAB240.PreencherRegistroDetalheSegmentoB(glfDados)

                glfDados.MoveNext()

            End While

            ' The remittance is written under the selection's file name only after all rows are
            ' in; any errors gathered are then in Remessa.Erros.
            Remessa.Gerar(glfSelecao.FieldByName("NomeArquivo").AsString)

            GerarArquivoResumo()
            ' Inconsistencies are reported through the ByRef flag, and the run counts as
            ' successful only with zero errors.
            TemInconsistencias = Remessa.Erros.Count > 0
            Return Remessa.Erros.Count = 0
        Catch ex As Exception
            Throw ex
        Finally
            ' The summary file is closed on every path, including the early return and any
            ' exception.
            FileClose6(locNumeroArquivo2)
        End Try
    End Function

    Private Sub GerarArquivoResumo()

        ' Without errors the summary gives the segment A count and the lot trailer value, each
        ' padded to a fixed width.
        If Remessa.Erros.Count = 0 Then
            Dim val As Decimal
            Dim aux As String
            FilePrintLine6(locNumeroArquivo2, "                         Resumo Quantidade Funcionário Gerado no Processa Crédito Bancário-CNAB             ")
            FilePrintLine6(locNumeroArquivo2, " ")
            FilePrintLine6(locNumeroArquivo2, "                                 Qtde Reg. Seg. A                           Valor                   ")
            FilePrintLine6(locNumeroArquivo2, " ")

            val = Remessa.Servicos.Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao.Trailer.Valor
            aux = "Total Arq. " & Space(16) & " - " & Space(10) & Format6(Format6(Remessa.Servicos.Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao.SegmentosA.Count, "########", 0, 0), "@@@@@@@@", 0, 0) & Space(17) & Format6(Format6(funFormataValor(val, 2), "####,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@", 0, 0)

            FilePrintLine6(locNumeroArquivo2, aux)

            FilePrintLine6(locNumeroArquivo2, " ")

        Else

            FilePrintLine6(locNumeroArquivo2, "                         Resumo de Inconsistências Geradas no Processa Crédito Bancário-CNAB             ")
            FilePrintLine6(locNumeroArquivo2, "")
            Dim i As Integer = 1
            ' With errors the summary lists each message numbered from 1, for example "1 -
            ' message".
            For Each erro As String In Remessa.Erros

                FilePrintLine6(locNumeroArquivo2, String.Format("{0} - {1}", i, erro))
                i = i + 1
            Next

            FilePrintLine6(locNumeroArquivo2, "")
        End If

    End Sub

    Public Sub AtualizaParcela(ByVal parDtPagamento As Date, ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByVal pardtMovimento As Date, ByVal ParTpCalculo As Short, ByVal parinLiquido As Short, ByVal partpPensao As Short, ByVal parCdBeneficiario As Short, ByVal parsqcalculo As String)

        ' Passes the row key and run parameters to the DAL, which marks the net-pay parcel as
        ' processed.
        glfSelecaoCNAB240DAL.AtualizaParcela(parDtPagamento, parcdMatricula, parsqContrato, pardtMovimento, ParTpCalculo, parinLiquido, partpPensao, parCdBeneficiario, parsqcalculo)

    End Sub

    Public Sub AtualizaParcelaBloqueado(ByVal parDtPagamento As Date, ByVal parcdMatricula As Short, ByVal parsqContrato As Short, ByVal pardtMovimento As Date, ByVal ParTpCalculo As Short, ByVal parinLiquido As Short, ByVal partpPensao As Short, ByVal parCdBeneficiario As Short, ByVal parsqcalculo As String, ByVal parCreditoBloqueado As Boolean, ByVal parIgnoraBloqueado As Boolean, ByVal parDtCredito As Date, ByVal parAtualiza As Boolean)

        ' Passes the blocked-credit options and the normal update flag along with the row key.
        glfSelecaoCNAB240DAL.AtualizaParcelaBloqueado(parDtPagamento, parcdMatricula, parsqContrato, pardtMovimento, ParTpCalculo, parinLiquido, partpPensao, parCdBeneficiario, parsqcalculo, parCreditoBloqueado, parIgnoraBloqueado, parDtCredito, parAtualiza)

    End Sub

    Private Sub CarregaParametros(ByVal parSelecao As SULibrary.clsContainer)

        ' Val turns a non-numeric calculation type into 0.
        locTpCalculo = CShort(Val(parSelecao.FieldByName("TpCalculo").AsString))
        LocDtMovimento = parSelecao.FieldByName("DtMovimento").AsDate
        LocSqCalculo = parSelecao.FieldByName("SqCalculo").AsString
        locDataPagamentoDe = parSelecao.FieldByName("DataPagamentoDe").AsDate
        locDataPagamentoAte = parSelecao.FieldByName("DataPagamentoAte").AsDate
        locCdBanco = CShort(parSelecao.FieldByName("NrBanco").AsInteger)
        locCdAgencia = CShort(parSelecao.FieldByName("NrAgencia").AsInteger)
        locnmBanco = parSelecao.FieldByName("NmBanco").AsString
        locCdConvenio = parSelecao.FieldByName("NrConvenio").AsString
        locnrSequencia = parSelecao.FieldByName("NrSequencia").AsString
        locnmBanco = parSelecao.FieldByName("NmBanco").AsString
        locDtCredito = parSelecao.FieldByName("DataCredito").AsDate
        locCreditoBloqueado = parSelecao.FieldByName("CreditoBloqueado").AsBoolean
        locIgnoraBloqueado = parSelecao.FieldByName("IgnoraBloqueado").AsBoolean
        locEmissaoBloqueio = CShort(parSelecao.FieldByName("EmissaoBloqueio").AsInteger)
        ' The update flags decide which parcel updates ProcessaRegistros makes for each eligible
        ' row.
        locAtualizaBloq = parSelecao.FieldByName("AtualizaBloq").AsBoolean
        locAtualiza = parSelecao.FieldByName("Atualiza").AsBoolean

    End Sub

    Private Sub zzzNotifica(ByVal parMsg As String)
        RaiseEvent Notifica(parMsg)
    End Sub

    ' ********************************************************************************
    Public Function Inicializa(ByVal parSelecao As SULibrary.clsContainer, ByVal parBanco As GARMETIX.Febraban.Enums.Banco, ByRef TemInconsistencias As Boolean, ByVal dadosSelecaoFuncionario As Seleciona) As Boolean


        Dim InicializaSelecao As Boolean = False

        ' The Remessa is numbered with the selection's file sequence for the chosen bank.
        Remessa = New Remessa(parBanco, parSelecao.FieldByName("NrSequencia").AsInteger)
        codInstrucaoMovimento = CType(parSelecao.FieldByName("CodigoInstrucaoMovimento").AsInteger, GARMETIX.Febraban.Enums.CodigoInstrucaoMovimento)

        ' The DAL receives the same selection before it is used to build SQL.
        glfSelecaoCNAB240DAL.Inicializa(parSelecao)

        glfSelecao = parSelecao

        ' Fields must be loaded before the SQL builders run, because they read the dates,
        ' calculation type, bank and agency.
        CarregaParametros(parSelecao)

        glfErro = ""

        ' This must run before MontaTabelaLiquidos, because it sets the source table name the SQL
        ' uses.
        Cria_WORKFUNCIONARIO(dadosSelecaoFuncionario)

        ' The temporary table name is "TMP" followed by the timer value formatted to six digits.
        LocTabelaLiquidoTemp = "TMP" & Format6(Timer6(), "000000", 0, 0)
        CriaTabelaTemp()

        MontaTabelaLiquidos(dadosSelecaoFuncionario)

        ' Records are processed only when the temporary table has rows; otherwise the result stays
        ' False.
        If VerificaRegistros(dadosSelecaoFuncionario) Then
            InicializaSelecao = ProcessaRegistros(TemInconsistencias, codInstrucaoMovimento)
        End If

        ' Work tables are dropped only when they replaced the real tables; an exception in the
        ' earlier steps propagates before these drops and DestroiTabelaTemp run.
        If locTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        If glbTabelaWorkBeneficiario <> "Beneficiario" Then
            subTabWorkFuncionarioDelecao(glbTabelaWorkBeneficiario)
        End If

        DestroiTabelaTemp()

        Return InicializaSelecao

    End Function

    ''' <summary>
    ''' Asks the DAL whether the given registration and contract are paid together with the payroll.
    ''' </summary>
    Public Function VerificaPagJuntoFolha(ByVal cdMatricula As Integer,
                                         ByVal sqContrato As Integer) As Boolean
        Return glfSelecaoCNAB240DAL.VerificaPagJuntoFolha(cdMatricula, sqContrato)

    End Function

    ' ********************************************************************************
End Class
