' Builds values and work tables for document printing. It truncates the company CNAE code,
' prepares a resized employee photo in the temp folder, and derives weekly and monthly hours from
' daily hours. It also turns a day count into years, months and days, and fills a per-user table
' with the time-of-service reversal history. CI_CNAE shares the global glbSQL and glbSnapShot with
' supCreateRecordset, so each query overwrites the previous one. Query_61 reads the matrícula and
' contract from the current row of snpFuncionarioHabilita, so that recordset must be positioned on
' the employee before it runs. Option Strict Off allows the late-bound image object and the Object
' comparisons used below.
Option Strict Off
Option Explicit On

Imports GP.Calculo
Imports GP.Dominio
Imports GP.EntidadesAplicacao.Entidades
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Module modDOCUMENT

    ''' <summary>
    ''' Query_61 builds its WHERE clause from the cdMatricula and Sqcontrato fields of this
    ''' recordset's current record.
    ''' </summary>
    Private snpFuncionarioHabilita As VBLibrary.DAORecordset
    Public snpFuncionarioGlobal As VBLibrary.DAORecordset
    Private snpVerba As VBLibrary.DAORecordset
    Private snpFormatador As VBLibrary.DAORecordset
    Private snpValVerba As VBLibrary.DAORecordset

    Dim lofNomeGPG As String = ""


    Dim glfMtzHistoricoTempo() As typHistoricoTempo
    Dim glfNrDiasBrutoSeparado As Integer
    Dim glfNrDiasConcomitantes As Integer
    Dim glfNrDiasLiquidoSeparado As Integer
    Dim glfdtInicioPeriodo As Date
    Dim glfdtFimPeriodo As Date
    Dim glfNrAnos As Short
    Dim glfNrMeses As Short
    Dim glfnrDias As Short
    Dim glfNrDiasCalcular As Integer
    Dim glfnrComputoTotal As Short
    Dim glfNiveis() As typNivel2

    'Guarda local de arquivos temporários(além de outras aplicações) e também é utilizado
    'pela rotina de impressão para verificar a existência e/ou criação de tabelas temporárias
    Dim glfDiretorioTemp As String = ""

    'Utilizadas pelas rotinas de Extração de Valores de Históricos e Planos Salariais
    Dim locInFuncao As Short
    Dim locSlrSimulado As Short
    Dim locGeraHistoricoSalarial As Short
    Dim locUltimoDiaMes As Short
    Dim locDtSalarioDe As String = ""
    Dim locDtSalarioAte As String = ""
    Dim locDtValidadeDe As String = ""
    Dim locDtValidadeAte As String = ""
    Dim locTpPagto As String = ""
    Dim locNrHorasReferencia As Double
    Dim locHrsDiaEscala As Double
    Dim locHrsMesEscala As Double
    Dim locDiasMes As Short
    Dim loccdMotivoReajuste As Short

    Dim locDtFaixaDe As String = ""
    Dim locDtFaixaAte As String = ""
    Dim locDiasSlrFaixa As Short
    Dim locVlSalarioFaixa As Double
    Dim locVlCotacaoFaixa As Double

    Dim locDtFixoDe As String = ""
    Dim locDtFixoAte As String = ""
    Dim locDiasSlrFixo As Short
    Dim locVlSalarioFixo As Double
    Dim locVlCotacaoFixo As Double

    Public LocTabelaTempo() As typQualquer
    Public locTabelaTempoCTR() As typFrequencia

    ''' <summary>
    ''' Escala de Trabalho despejada pela rotina
    ''' </summary>
    Public fd_cdEscalaTrabalho As String = ""

    ''' <summary>
    ''' Data da Análise
    ''' </summary>
    Public fd_DataCalculo As String = ""


    ''' <summary>
    ''' Matrícula do Funcionário
    ''' </summary>
    Public fd_cdMatricula As Integer
    ''' <summary>
    ''' Sequencial de Contrato do FUncionário
    ''' </summary>
    Public fd_sqContrato As Short

    ''' <summary>
    ''' Tipo de Pagamento de referência - última mudança
    ''' </summary>
    Public fd_retTpPagto As String = ""


    ''' <summary>
    ''' Tipo de Pagamento do salário-fixo mais recente
    ''' </summary>
    Public fd_retSlrFixo As Double

    ''' <summary>
    ''' Tipo de Pagamento de Faixa salarial mais recente
    ''' </summary>
    Public fd_retSlrFaixa As Double


    Public glbConsiderarRegraINSSCalculoTempoServico As Boolean


    ''' <summary>
    ''' Último Dia do Mês com base na apuração anterior
    ''' </summary>
    Public fd_retUltimoDiaMes As Short

    ''' <summary>
    ''' Dias Trabalhados do Slr Fixo
    ''' </summary>
    Public fd_retDiasSlrFixo As Short

    ''' <summary>
    ''' Dias Trabalhados do Slr Faixa
    ''' </summary>
    Public fd_retDiasSlrFaixa As Short

    ''' <summary>
    ''' Validade dias usados na definição de períodos de turnos de escala de trabalho
    ''' </summary>
    Public fd_retDiasValidade As Short

    ''' <summary>
    ''' Último Salário Fixo funcionário
    ''' </summary>
    Public fd_retSlrFixoFaixaMes As Double

    ''' <summary>
    ''' Considerar regra calculo para fevereiro com 28 dias em Anos Bisextos
    ''' </summary>
    Public glbConsiderar28DiasFevereiroBisexto As Boolean

    Public fd_parametro As String = ""

    Public fd_cdIndicadorFuncional As Integer

    'Acesso ao Histórico Salarial
    Private snpHistoricoSlr As VBLibrary.DAORecordset


    Public glbDocumentoImpressao As typDocumentoImpressao


    ''' <summary>
    ''' Returns the company's CdAtividadeEconomica cut to the length set in
    ''' InstalacaoSeguroDesemprego.InTamanhoCNAE. If the length is 0 or missing, the whole code is
    ''' returned; if the code is 0 or absent, the result is an empty string.
    ''' </summary>
    Public Function CI_CNAE() As String
        Dim quantidadeCaracteres As Short
        Dim CNAE As Object
        Dim strTemp As String = ""

        CI_CNAE = ""

        glbSQL = "SELECT * FROM InstalacaoSeguroDesemprego"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                ' Only the first row is read; if the table is empty, quantidadeCaracteres stays 0
                ' and the code is not truncated.
                quantidadeCaracteres = glbSnapShot("InTamanhoCNAE").Value
            End If
            ' Closed here because the next supCreateRecordset call reuses glbSnapShot.
            glbSnapShot.Close()
        End If

        ' Starting at 0 makes an empty empresa table fall through to the empty-string result.
        CNAE = 0
        glbSQL = "SELECT CdAtividadeEconomica FROM empresa"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                CNAE = glbSnapShot("CdAtividadeEconomica").Value
            End If
        End If

        If CNAE <> 0 Then

            If quantidadeCaracteres <> 0 Then
                ' A configured length at least as long as the code means nothing needs to be cut.
                If quantidadeCaracteres >= Len6(CNAE) Then
                    CI_CNAE = CNAE
                Else
                    ' Copies the leading characters one by one with 1-based Mid; with a length of
                    ' 5 and a seven-digit code, characters 1 to 5 are kept.
                    For intContador As Short = 1 To quantidadeCaracteres
                        strTemp = strTemp + Mid(CNAE, intContador, 1)
                    Next
                    CI_CNAE = strTemp
                End If
            Else
                CI_CNAE = CNAE
            End If

        End If
    End Function

    ''' <summary>
    ''' Writes a bitmap named GPfoto&lt;code&gt;.bmp, resized to the given size, into the Windows
    ''' temp folder and returns its path wrapped in FDIMGTMP markers. Code 0, or a person with no
    ''' stored photo, gets GPfotosombra.bmp from the temp folder instead, so that file must already
    ''' exist there.
    ''' </summary>
    Public Function CI_FOTO(ByVal parCodPessoa As Object, ByVal parLargura As Object, ByVal parAltura As Object) As String
        Dim objSuImagem As Object

        objSuImagem = VBLibrary.VB6Methods.CreateObject6("suImagens.clsPictureEx", "")

        Dim nmFoto As String = ""
        Dim strCaminho As String
        Dim retLocal As Integer
        ' GetTempPath fills the 250-space buffer and returns the length written; Left trims the
        ' padding. This also sets the module-wide glfDiretorioTemp.
        strCaminho = Space(250)
        retLocal = GetTempPath(Len(strCaminho), strCaminho)
        glfDiretorioTemp = Left(strCaminho, retLocal)

        CI_FOTO = ""

        If parCodPessoa = 0 Then
            objSuImagem.LoadFromFile(glfDiretorioTemp + "GPfotosombra.bmp")
            ' Resize takes height first, then width, which is the reverse of this function's
            ' parameter order.
            objSuImagem.Resize(parAltura, parLargura)
            objSuImagem.SaveToFileBitmap(glfDiretorioTemp + "GPfoto" & parCodPessoa & ".bmp")
        Else
            ' FotoLer gives a file name, or an empty string when no photo is found, which selects
            ' the placeholder branch.
            nmFoto = FotoLer(parCodPessoa)
            If nmFoto <> "" Then
                objSuImagem.LoadFromFile(nmFoto)

                objSuImagem.Resize(parAltura, parLargura)
                objSuImagem.SaveToFileBitmap(glfDiretorioTemp + "GPfoto" & parCodPessoa & ".bmp")
            Else
                objSuImagem.LoadFromFile(glfDiretorioTemp + "GPfotosombra.bmp")
                objSuImagem.Resize(parAltura, parLargura)
                objSuImagem.SaveToFileBitmap(glfDiretorioTemp + "GPfoto" & parCodPessoa & ".bmp")
            End If
        End If

        ' The same file name pattern is used in every branch, so person 15 always yields
        ' <FDIMGTMP><temp>GPfoto15.bmp</FDIMGTMP>.
        CI_FOTO = "<FDIMGTMP>" + glfDiretorioTemp + "GPfoto" & parCodPessoa & ".bmp" & "</FDIMGTMP>"

        objSuImagem = Nothing

    End Function

    ''' <summary>
    ''' Weekly hours are daily hours times 6. Non-numeric or zero input gives 0. The formatted text
    ''' converts back to Double, which rounds to two decimals: 7.3333 gives 43.9998, shown as 44.00,
    ''' returned as 44.
    ''' </summary>
    Public Function CI_HorasSemanais(ByVal PHorasDia) As Double

        If Not (IsNumeric6(PHorasDia)) Then
            CI_HorasSemanais = Format6(0, "0.00")
        ElseIf PHorasDia <> 0 Then
            CI_HorasSemanais = Format6(PHorasDia * 6, "0.00")
        Else
            CI_HorasSemanais = Format6(0, "0.00")
        End If
    End Function

    ''' <summary>
    ''' Monthly hours are daily hours times 30; for example, 8 gives 240. Non-numeric or zero input
    ''' gives 0.
    ''' </summary>
    Public Function CI_HorasMensais(ByVal PHorasDias) As Double

        If Not (IsNumeric6(PHorasDias)) Then
            CI_HorasMensais = Format6(0, "##0.00")
        ElseIf PHorasDias <> 0 Then
            CI_HorasMensais = Format6(PHorasDias * 30, "##0.00")
        Else
            CI_HorasMensais = Format6(0, "##0.00")
        End If
    End Function

    ''' <summary>
    ''' Returns text such as "400 dias ou 1 anos, 1 meses e 4 dias". RetornaDataFimINSS leaves its
    ''' result in glbItemSelect and in the queue read by supRetiraRetorno. When glbItemSelect is
    ''' "Null", all three parts stay 0.
    ''' </summary>
    Private Function fundsPeriodoAnosMesesDias(parNrDias As Object, pardtInicioCalcular As Date) As String

        Try
            Dim locNrAnos As Integer = 0
            Dim locNrMeses As Integer = 0
            Dim locNrDias As Integer = 0

            glbItemSelect = RetornaDataFimINSS(pardtInicioCalcular, VBLibrary.VB6VariantMethods.Null6, parNrDias, "dtFim")

            If glbItemSelect <> "Null" Then
                ' The call order matters: the first value taken is years and the second is months,
                ' and the days remain in glbItemSelect.
                locNrAnos = Val(supRetiraRetorno())
                locNrMeses = Val(supRetiraRetorno())
                locNrDias = Val(CStr(glbItemSelect))
            End If

            fundsPeriodoAnosMesesDias = CStr(parNrDias & " dias ou ") + Format6(locNrAnos, "##0") + " anos, " + Format6(locNrMeses, "#0") + " meses e " + Format6(locNrDias, "#0") + " dias"
        Catch exAll As Exception
            ' On error, the message is shown and the function returns Nothing rather than text.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the net days of time-of-service movements between the two dates for one contract.
    ''' </summary>
    Private Function funNrDiasMovimentoTS(parCdMatricula As Integer, parSqContrato As Short, pardtInicial As Date, pardtFinal As Date) As Integer

        Try
            Dim Movimentacao As New clsHistoricoTSReversao

            ' Transfer-in additions and licence-premium reversals add days, and transfer-out
            ' reductions subtract them; for example, 30 + 10 − 5 gives 35.
            funNrDiasMovimentoTS = Movimentacao.NrDiasTipoMovimento(parCdMatricula, parSqContrato, pardtInicial, pardtFinal, Enums.TipoMovtoHistoricoTS.AdicionaldeTransfdeEmpresaOrgao) +
                                   Movimentacao.NrDiasTipoMovimento(parCdMatricula, parSqContrato, pardtInicial, pardtFinal, Enums.TipoMovtoHistoricoTS.ReducaoPorTransfParaEmpresaOrgao) * -1 +
                                   Movimentacao.NrDiasTipoMovimento(parCdMatricula, parSqContrato, pardtInicial, pardtFinal, Enums.TipoMovtoHistoricoTS.ReversaodeLicencaPremio)
            Movimentacao = Nothing

        Catch exAll As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
        End Try
    End Function


    ''' <summary>
    ''' Rebuilds the work table FDWORK61_&lt;user&gt; with one row per reversal movement of the
    ''' current employee ending on or before dtAte. It then opens a snapshot of that table and
    ''' appends it to glbMatrizSnapShot for the printing routine.
    ''' </summary>
    Private Sub Query_61(dadosSelecaoFuncionario As Seleciona)
        Dim snpWork61 As VBLibrary.DAORecordset = Nothing
        Dim parTabela As String = ""
        Dim parSQl As String = ""

        Try
            parTabela = "FDWORK61_" & glbCdUsuario

            ' The table name includes the user code, so each user gets a separate table; it is
            ' created on first use and truncated afterwards.
            If Not AuditaBaseDados_AuditaDB("GP", parTabela, "", "", 0) Then
                parSQl = "CREATE TABLE " + parTabela + " ("
                parSQl = parSQl + "dsTipoMovimento          VARCHAR(100), "
                parSQl = parSQl + "dsPeriodoMovimento       VARCHAR(100), "
                parSQl = parSQl + "dsTempoMovimento         VARCHAR(050) "
                parSQl = parSQl + ")"
            Else
                parSQl = "TRUNCATE TABLE " + parTabela
            End If

            If supCreateRecordset(parSQl, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.DelayedRead, glbPlataforma) Then
                Dim pardbWork61 As New clsContainerDB
                pardbWork61.InicializarDB(parTabela, glbDatabaseEmpresaODBC, 2)
                pardbWork61.Servico = enumContainerDBServico.enuinsert

                'Apagando registros do período do funcionário
                pardbWork61.Data.DeleteAll()

                'Historico Licença-Prêmio
                parSQl = "SELECT"
                parSQl = parSQl + "  DT_DE,"
                parSQl = parSQl + "  DT_ATE,"
                ' The day count is inclusive of both ends: from day 1 to day 10 of a month gives
                ' 10 days.
                parSQl = parSQl + "  ( DATEDIFF( D, DT_DE, DT_ATE ) + 1 ) AS NRDIAS,"
                parSQl = parSQl + "  CD_TIPO_MOVIMENTO"
                parSQl = parSQl + " FROM"
                parSQl = parSQl + "  HISTORICO_TEMPO_SERVICO_REVERSAO    "
                parSQl = parSQl & " WHERE HISTORICO_TEMPO_SERVICO_REVERSAO.CD_MATRICULA = " & snpFuncionarioHabilita("cdMatricula").Value
                parSQl = parSQl & "   AND HISTORICO_TEMPO_SERVICO_REVERSAO.SQ_CONTRATO = " & snpFuncionarioHabilita("Sqcontrato").Value
                ' The date is written as an MM/DD/YYYY literal between # signs.
                parSQl = parSQl + "   AND HISTORICO_TEMPO_SERVICO_REVERSAO.DT_ATE <= #" + Format6(dadosSelecaoFuncionario.dtAte, "MM/DD/YYYY") + "#"
                ' Rows are inserted in this order, so the printed list follows start date, then
                ' movement type.
                parSQl = parSQl + " ORDER BY DT_DE, CD_TIPO_MOVIMENTO"

                Dim cntrAfastamento As New SULibrary.clsContainer

                If cntrAfastamento.LoadFromSQL(parSQl, glbDatabaseEmpresaODBC, 0, False) Then

                    If Not cntrAfastamento.EOF Then
                        cntrAfastamento.MoveFirst()

                        Dim objtipomovtolicpremio As New clsHistoricoTSReversao


                        Do While Not cntrAfastamento.EOF

                            pardbWork61.Data.Insert()
                            pardbWork61.Data.Fields("dsTipoMovimento").AsString = objtipomovtolicpremio.dsTpMovtoHistoricoTS(cntrAfastamento.Fields("CD_TIPO_MOVIMENTO").AsInteger)
                            pardbWork61.Data.Fields("dsPeriodoMovimento").AsString = Format6(cntrAfastamento.Fields("dt_de").AsDate, "dd/mm/yyyy") + " a " + Format6(cntrAfastamento.Fields("DT_ATE").AsDate, "dd/mm/yyyy")
                            ' The inclusive day count and start date are converted into the years,
                            ' months and days text described above.
                            pardbWork61.Data.Fields("dsTempoMovimento").AsString = fundsPeriodoAnosMesesDias(cntrAfastamento.Fields("nrdias").AsInteger, cntrAfastamento.Fields("dt_de").AsDate)

                            cntrAfastamento.MoveNext()
                        Loop

                        cntrAfastamento = Nothing
                        objtipomovtolicpremio = Nothing
                    End If

                    ' With no rows, Executar is skipped, but the snapshot is still opened, so an
                    ' empty table is still registered for printing.
                    If pardbWork61.Data.Count <= 0 OrElse pardbWork61.Executar() Then

                        'Definindo a estrutura do Snapshot
                        If supCreateRecordset("SELECT * FROM " & parTabela, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork61) Then
                            ' The array grows by one, and Preserve keeps the snapshots already
                            ' registered by earlier queries.
                            UBoundGlbMatrizSnapShot = UBoundGlbMatrizSnapShot + 1
                            ReDim Preserve glbMatrizSnapShot(UBoundGlbMatrizSnapShot)
                            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpWork61
                        End If

                    End If

                End If

            End If

        Catch exAll As Exception
            ' Errors are only shown to the user and are not rethrown, so the caller continues
            ' without the snapshot.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
        End Try
    End Sub

End Module
