' Writes a semicolon-separated SIOPE file of education-staff pay from a temporary movement table,
' one line per contract and month. geraMovimento runs the query built by
' zzzMontaSqlLeituraMovimentoTemporario over the table named by nomeTabelaTemporaria, then opens
' the path from NOMEARQUIVO through zzzAbreArquivoSaida. It walks the rows ordered by month,
' registration and contract, and each month starts with a T header line. Rows of one contract and
' month are summed into the shared glfRegistro, which SubImprimeRegistro or ImprimeRegistro writes
' and clears whenever the contract or month changes. Both properties must be set before
' geraMovimento runs, and glfNumeroArquivo carries the open file from the opener to every write.
Imports GP.Comum
Imports VBLibrary
Imports SULibrary
Friend Class clsSiope2017
    Implements ISIOPEGera

    ' diretório contendo o arquivo de integração
    Private glfDiretorio As String = ""

    Private glfcdMunicipio As Integer

    ' data de competência da integração (sempre dia 1º)
    Private glfdtCompetencia As String = ""

    ' nome do arquivo de integração
    Private glfnmArquivo As String = ""

    ' nome da tabela temporaria
    Private glfnmTabelaTemporaria As String = ""

    ' número do arquivo
    Public glfNumeroArquivo As Short

    ' colunas da tabela temporária para integração
    Private glfRegistro As registro

    ' controle para onde está gerando a foreign key ao longo do processamento
    Public glfContratoAnt As String = ""
    Private glfTabelaDespesas As String = ""

    ' tabela com registros temporários (movimentos)
    Private locTabelaMovimento As String = ""

    ' informações do banco de dados da empresa
    Private glbDatabaseIN As DAODatabase
    Private glbDataBaseINODBC As DAODatabase

    ' informações do banco de dados de cadastro de pessoal a pagar e a receber
    Private glbDataBaseCP As DAODatabase
    Private glbDatabaseMvto As DAODatabase
    Private glbDataBaseCPODBC As DAODatabase
    Private glbDataBaseMvtoODBC As DAODatabase
    Private glbNomeDataBaseCP As String = ""
    Private glbNomeDataBaseMvto As String = ""

    ' id da tabela de aPagar de pessoal
    Private glbidAPagar As Short

    ' mês/ano do exercício anterior
    Private glbMesAnoExercicio As String = ""

    ' mês/ano da folha atual
    Private glbMesAnoExercicioAtual As String = ""

    ' id da tabela de liquidação de pessoal
    Private glbidLiquidacao As Short

    ' Workspace do Sistema de Orcamento
    Private glbWorkSpaceCPODBC As DAOWorkspace
    Private glbWorkSpaceMvtoODBC As DAOWorkspace

    ' classificação da plataforma SQL(= 0 Access; = 1 SQLServer; > = 2 ODBC)
    Private locPlataformaCP As Short

    Private glbAbriuBanco As Short

    Private locSalvaCaminho As String = ""
    Private locTabelaDespesas As String = ""
    ''' <summary>
    ''' Holds one output line. Text fields are copied from the current row, while Valor60 and
    ''' Valor40 accumulate across the rows of the same contract and month.
    ''' </summary>
    Friend Structure registro
        Dim dtLancamento As String
        Dim nrCpf As String
        Dim nmPessoa As String
        Dim cdlocal As String
        Dim dsLocal As String
        Dim CargaHorariaSemanal As String
        Dim cdTipoCategoria As String
        Dim dsTipoCategoria As String
        Dim cdCategoriaProfissional As String
        Dim dsCategoriaProfissional As String
        Dim vlSalario As String
        ''' <summary>
        ''' Sums of Valor for rows whose CD_FUNDEB is 60 or 70 go to Valor60, and all other codes go
        ''' to Valor40; both are reset after each line is written.
        ''' </summary>
        Dim Valor60 As Double
        Dim Valor40 As Double
        Dim vlProprio As String
        Dim vlTotal As Double
    End Structure

    Private Const mensagemLayoutDados As String = "Não possui dados a serem Gerados."

    Public Function geraArquivo(ByRef parFrm As Object, ByRef nomeTabelaTemporariaUnificado As String) As Boolean Implements ISIOPEGera.geraArquivo

    End Function

    ''' <summary>
    ''' Name of the temporary movement table; geraMovimento places it in the FROM of the grouping
    ''' subquery, so it must be set first.
    ''' </summary>
    Public Property nomeTabelaTemporaria As String Implements ISIOPEGera.nomeTabelaTemporaria
        Get
            Return glfnmTabelaTemporaria
        End Get
        Set(ByVal Value As String)
            glfnmTabelaTemporaria = Value
        End Set
    End Property

    ''' <summary>
    ''' Full output path, checked and opened by zzzAbreArquivoSaida; it must contain .CSV or
    ''' generation stops.
    ''' </summary>
    Public Property NOMEARQUIVO() As String Implements ISIOPEGera.NOMEARQUIVO
        Get
            NOMEARQUIVO = glfnmArquivo
        End Get
        Set(ByVal Value As String)
            glfnmArquivo = Value
        End Set
    End Property

    Public Property COMPETENCIA() As String Implements ISIOPEGera.COMPETENCIA
        Get
            COMPETENCIA = glfdtCompetencia
        End Get
        Set(ByVal Value As String)
            glfdtCompetencia = Value
        End Set
    End Property

    Public Sub Inicializa()

    End Sub

    ''' <summary>
    ''' Returns True only when the query yielded at least one row and the file was written. On an
    ''' empty result the file is still created with no lines, and False is returned. Any exception
    ''' shows the translated error and keeps the False set at the start.
    ''' </summary>
    Public Function geraMovimento(ByRef parFrm As Object, ByRef nomeTabelaTemporariaUnificado As String, ByRef cdEmpresa As Short) As Boolean Implements ISIOPEGera.geraMovimento

        Dim rsMovimento As DAORecordset
        Dim locDtLancamentoAnterior As String = ""
        Dim locTipoDespesa As String = ""
        Dim locTabelaDespesas As String = ""
        Dim objSIOPEParDAL As New clsSIOPEParametroBLL

        Try

            geraMovimento = False

            InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
            InstanciaProgressoAtualiza("Processando", "Leitura do Movimento", " ", " ", 0)
            VB6Methods.DoEvents6()

            'Montagem da tabela temporária com unificação dos registros de movimentos
            If Not supCreateRecordset(zzzMontaSqlLeituraMovimentoTemporario(glfnmTabelaTemporaria), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsMovimento) Then Exit Function

            ' A Nothing recordset ends the run with the progress window removed and the result
            ' False.
            If rsMovimento Is Nothing Then
                InstanciaProgressoDestroi()
                Exit Function
            End If

            ' The file is opened only after the query succeeds. On failure focus returns to the
            ' form's file-name box, so parFrm must expose txtNMArquivoIntegracao.
            If Not zzzAbreArquivoSaida(glfnmArquivo) Then
                supVoltaCampo(parFrm.txtNMArquivoIntegracao)
                Exit Function
            End If

            VB6Methods.DoEvents6()

            InstanciaProgressoAtualiza("Processando", "Gerando arquivo", " ", " ", 0)

            ' Primes the control break from the first row: it writes that row's month header and
            ' records its contract key, so the loop does not emit an empty line for it. For a
            ' March row the header reads T;Dados Gerais \ Remuneração dos Profissionais de
            ' Educação \ 03 - followed by MesExtenso of 03.
            If Not rsMovimento.EOF Then
                locDtLancamentoAnterior = rsMovimento("DT_LANCAMENTO").Value
                locTipoDespesa = "T;Dados Gerais \ Remuneração dos Profissionais de Educação \ " & VB6Methods.Format6(rsMovimento("DT_LANCAMENTO").Value, "MM", 0, 0) & " - " & MesExtenso(VB6Methods.Format6(rsMovimento("DT_LANCAMENTO").Value, "MM", 0, 0))
                VB6FileMethods.FilePrintLine6(glfNumeroArquivo, locTipoDespesa)
                ' The key is registration and contract joined as text, so 123 and 1 give 1231;
                ' every row is compared against it to detect a new contract.
                glfContratoAnt = rsMovimento("cdMatricula").Value & rsMovimento("sqContrato").Value
                'zera valor de saida para novo contrato
                glfRegistro.Valor60 = 0
                glfRegistro.Valor40 = 0
            End If

            ' Relies on the ORDER BY month, registration, contract: rows of one contract and month
            ' are adjacent, so a change in either value means the accumulated line is complete.
            Do While Not rsMovimento.EOF

                InstanciaProgressoAtualiza("Processando", "Gerando arquivo", rsMovimento("cdMatricula").Value, " ", 0)

                'quebra para tipo de despesa no arquivo
                If locDtLancamentoAnterior <> rsMovimento("DT_LANCAMENTO").Value Then

                    SubImprimeRegistro(rsMovimento("cdMatricula").Value, rsMovimento("sqContrato").Value)

                    locDtLancamentoAnterior = rsMovimento("DT_LANCAMENTO").Value
                    locTipoDespesa = "T;Dados Gerais \ Remuneração dos Profissionais de Educação \ " & VB6Methods.Format6(rsMovimento("DT_LANCAMENTO").Value, "MM", 0, 0) & " - " & MesExtenso(VB6Methods.Format6(rsMovimento("DT_LANCAMENTO").Value, "MM", 0, 0))
                    VB6FileMethods.FilePrintLine6(glfNumeroArquivo, locTipoDespesa)
                End If

                '   De forma que não fique tão repetitivo, será considerado apenas uma linha por contrato e mês
                '   então é necessário verificar se o contrato é diferente do anterior para poder somar os valores
                If glfContratoAnt <> rsMovimento("cdMatricula").Value & rsMovimento("sqContrato").Value Then
                    SubImprimeRegistro(rsMovimento("cdMatricula").Value, rsMovimento("sqContrato").Value)
                    'zera valor de saida para novo contrato
                    glfRegistro.Valor60 = 0
                    glfRegistro.Valor40 = 0
                End If

                ' Alteração da regra com relação as tags Lotação e Tipo Categoria
                ' Usar o Ultimo local de trabalho e tipo_categoria no SIOPE_REGISTRO_CONTRATOS,
                ' pois se não estiver no SIOPE_REGISTRO_CONTRATOS será o ultimo usado aqui no SIOPE já configurado no LIS SIOPE
                ' Se estiver em branco, usar o Local e Tipo_Categoria do GP_CADASTRO_SIOPE_POR_ALINHAMENTO

                glfRegistro.dtLancamento = VB6Methods.Format6(rsMovimento("DT_LANCAMENTO").Value, "MM", 0, 0)
                ' Pads the CPF to eleven digits, so 1234567890 becomes 01234567890.
                glfRegistro.nrCpf = VB6Methods.Format6(rsMovimento("nrCpf").Value, "00000000000", 0, 0)
                glfRegistro.nmPessoa = TiraCaracteresInvalidos(rsMovimento("nmPessoa").Value)

                ' The contract-level location from SIOPE_REGISTRO_CONTRATO is used only when its
                ' id is present and positive and it has a description. Otherwise the location
                ' mapped from the work place in FICHAFINANCEIRAHEADER is used.
                If Not IsNull(rsMovimento("cdLocalManutencao").Value) And rsMovimento("cdLocalManutencao").Value > 0 And Not IsNull(rsMovimento("dsLocalManutencao").Value) Then
                    glfRegistro.cdlocal = rsMovimento("cdLocalManutencao").Value
                    glfRegistro.dsLocal = TiraCaracteresInvalidos(rsMovimento("dsLocalManutencao").Value)
                Else
                    glfRegistro.cdlocal = rsMovimento("ID_SIOPE_LOCAL").Value
                    glfRegistro.dsLocal = TiraCaracteresInvalidos(rsMovimento("DS_LOCAL_SIOPE").Value)
                End If

                ' The query computes CargaHorariaSemanal as qtIntegral divided by 5, and it is
                ' formatted to two digits here, so 200 gives 40.
                glfRegistro.CargaHorariaSemanal = VB6Methods.Format6(rsMovimento("CargaHorariaSemanal").Value, "00", 0, 0)

                ' The category override is chosen only by the presence of the tipo categoria id
                ' from the left join; otherwise the category mapped from the cargo is used.
                If Not IsNull(rsMovimento("cdTipoCategoriaManutencao").Value) Then
                    glfRegistro.cdTipoCategoria = rsMovimento("cdTipoCategoriaManutencao").Value
                    glfRegistro.dsTipoCategoria = rsMovimento("dsTipoCategoriaManutencao").Value
                    glfRegistro.cdCategoriaProfissional = rsMovimento("cdCategoriaProfissionalManutencao").Value
                    glfRegistro.dsCategoriaProfissional = rsMovimento("dsCategoriaProfissionalManutencao").Value
                Else
                    glfRegistro.cdTipoCategoria = rsMovimento("CD_TIPO_CATEGORIA").Value
                    glfRegistro.dsTipoCategoria = rsMovimento("DS_TIPO_CATEGORIA").Value
                    glfRegistro.cdCategoriaProfissional = rsMovimento("CD_CATEGORIA_PROFISSIONAL").Value
                    glfRegistro.dsCategoriaProfissional = rsMovimento("DS_CATEGORIA_PROFISSIONAL").Value
                End If

                ' vlIntegral of the chosen FICHAFINANCEIRA row, taken as is.
                glfRegistro.vlSalario = rsMovimento("vlSalario").Value

                ' Pode acontecer de ter vários registros de Movimento do mesmo mês, contrato, mas com FUNDEB diferentes
                If rsMovimento("cd_fundeb").Value = 60 Or rsMovimento("cd_fundeb").Value = 70 Then
                    glfRegistro.Valor60 += rsMovimento("Valor").Value
                Else
                    glfRegistro.Valor40 += rsMovimento("Valor").Value
                End If

                rsMovimento.MoveNext()

            Loop

            ' The last contract's line is still pending after the loop, so it is written here when
            ' any row was read.
            If rsMovimento.RecordCount > 0 Then

                ImprimeRegistro()

            End If

            ' Closing flushes the file before the temporary tables are dropped.
            VB6FileMethods.FileClose6(glfNumeroArquivo)

            If rsMovimento.RecordCount = 0 Then
                geraMovimento = False

            Else

                geraMovimento = True

            End If

            ' DROP results are ignored: the empty branches mean a failed drop does not change the
            ' return value.
            If Trim(locTabelaDespesas) <> "" Then
                If supCreateRecordset("DROP TABLE " & glfTabelaDespesas, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    ' Ok
                End If
            End If

            If supCreateRecordset("DROP TABLE " & locTabelaMovimento, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                ' Ok
            End If

        Catch ex As Exception

            ' Restores the cursor and shows the translated error; the function then returns the
            ' False set at its start.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSMsgBox(supRetornaErroTraduzido(Err, False), vbOKOnly + vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Builds one row per contract, month and FUNDEB code. The subquery groups the temporary table
    ''' by registration, contract, month and code, summing VL_MOVIMENTO into valor. Each row is
    ''' joined to the person, that month's header record, the FICHAFINANCEIRA entry with cdVerba
    ''' 2100 and the SIOPE mappings. Because these are inner joins, a movement without a matching
    ''' header, salary entry or mapping is dropped. The LEFT JOINs on SIOPE_REGISTRO_CONTRATO supply
    ''' optional overrides that stay null when the contract has none.
    ''' </summary>
    Private Function zzzMontaSqlLeituraMovimentoTemporario(ByVal parnmTabelaTemp As String) As String
        ' tpCalculo is picked in order: 1 if that month has a tpCalculo 1 entry with cdVerba 2200,
        ' else 2 if it has a tpCalculo 2 entry with cdVerba 1013, else 9. The cdVerba 2100 row
        ' must then exist with the chosen tpCalculo. geraMovimento's control breaks depend on the
        ' ORDER BY.
        zzzMontaSqlLeituraMovimentoTemporario = "SELECT" &
            " FFH.cdCargo," &
            " FFH.cdLocalTrabalho," &
            " F.cdMatricula," &
            " F.sqContrato," &
            " QUERY.DT_LANCAMENTO," &
            " P.NrCpf," &
            " P.nmPessoa, " &
            " SLGP.ID_SIOPE_LOCAL, " &
            " SL.DS_LOCAL_SIOPE, " &
            " ( FF.qtIntegral / 5 ) as CargaHorariaSemanal, " &
            " STC.ID as CD_TIPO_CATEGORIA," &
            " STC.DS_TIPO_CATEGORIA," &
            " SCP.ID as CD_CATEGORIA_PROFISSIONAL," &
            " SCP.DS_CATEGORIA_PROFISSIONAL," &
            " FF.vlIntegral as vlSalario, " &
            " QUERY.valor, " &
            " QUERY.CD_FUNDEB," &
            " SRC.ID_SIOPE_LOCAL AS cdLocalManutencao," &
            " SL2.DS_LOCAL_SIOPE AS dsLocalManutencao," &
            " SRC.ID_SIOPE_CATEGORIA_PROFISSIONAL AS cdCategoriaProfissionalManutencao," &
            " STC2.ID AS cdTipoCategoriaManutencao," &
            " STC2.DS_TIPO_CATEGORIA AS dsTipoCategoriaManutencao," &
            " SCP2.ID AS cdCategoriaProfissionalManutencao," &
            " SCP2.DS_CATEGORIA_PROFISSIONAL as dsCategoriaProfissionalManutencao" &
            " FROM PESSOA P" & _
            " INNER JOIN FUNCIONARIO F ON (F.CdPessoa = P.CdPessoa)" & _
            " INNER JOIN (" &
            " SELECT W.CD_MATRICULA, W.SQ_CONTRATO, W.DT_LANCAMENTO, SUM(W.VL_MOVIMENTO) as valor, W.CD_FUNDEB" &
            " FROM " & parnmTabelaTemp & " W " &
            " GROUP BY W.CD_MATRICULA, W.SQ_CONTRATO, W.DT_LANCAMENTO, W.CD_FUNDEB) as QUERY" &
            " ON (QUERY.CD_MATRICULA = F.cdMatricula AND QUERY.SQ_CONTRATO = F.SqContrato)" & _
            " INNER JOIN FICHAFINANCEIRAHEADER FFH ON (FFH.cdMatricula = F.cdMatricula AND FFH.sqContrato = F.SqContrato AND tpRegistro = 0 AND FFH.dtCompetencia = QUERY.DT_LANCAMENTO)" & _
            " INNER JOIN FICHAFINANCEIRA FF ON (FF.cdMatricula = F.cdMatricula AND FF.sqContrato = F.SqContrato " &
            " AND ff.tpCalculo = coalesce(  (Select top 1 tpcalculo" &
            "                         from FICHAFINANCEIRA FF" &
            "                         Where FF.cdMatricula = F.cdMatricula" &
            "                         and FF.sqContrato = F.sqcontrato" &
            "                         AND tpCalculo = 1" &
            "                         AND FF.dtCompetencia = QUERY.DT_LANCAMENTO" &
            "                         AND FF.cdVerba = 2200 ) , " &
            "                                                     coalesce(  (Select top 1 tpcalculo" &
            "                                                     from FICHAFINANCEIRA FF" &
            "                                                     Where FF.cdMatricula = F.cdMatricula" &
            "                                                     and FF.sqContrato = F.sqcontrato" &
            "                                                     AND tpCalculo = 2" &
            "                                                     AND FF.dtCompetencia = QUERY.DT_LANCAMENTO" &
            "                                                     AND FF.cdVerba = 1013 ) , 9) " &
            "  ) " &
            " AND FF.dtCompetencia = QUERY.DT_LANCAMENTO AND FF.cdVerba = 2100)" & _
            " INNER JOIN SIOPE_LOCAL_GP SLGP ON (SLGP.ID = FFH.cdLocalTrabalho)" & _
            " INNER JOIN SIOPE_LOCAL SL ON (SL.ID = SLGP.ID_SIOPE_LOCAL)" & _
            " INNER JOIN SIOPE_CARGO_GP SCGP ON (SCGP.ID = FFH.cdCargo)" & _
            " INNER JOIN SIOPE_CATEGORIA_PROFISSIONAL SCP ON (SCP.ID = SCGP.ID_SIOPE_CATEGORIA_PROFISSIONAL)" & _
            " INNER JOIN SIOPE_TIPO_CATEGORIA STC ON (STC.ID = SCP.ID_SIOPE_TIPO_CATEGORIA)" & _
            " LEFT JOIN SIOPE_REGISTRO_CONTRATO SRC ON (SRC.CD_MATRICULA = F.cdMatricula AND SRC.SQ_CONTRATO = F.SqContrato)" & _
            " LEFT JOIN SIOPE_LOCAL SL2 ON(SL2.ID = SRC.ID_SIOPE_LOCAL)" & _
            " LEFT JOIN SIOPE_CATEGORIA_PROFISSIONAL SCP2 ON (SCP2.ID = SRC.ID_SIOPE_CATEGORIA_PROFISSIONAL)" & _
            " LEFT JOIN SIOPE_TIPO_CATEGORIA STC2 ON (STC2.ID = SCP2.ID_SIOPE_TIPO_CATEGORIA)" & _
            " ORDER BY QUERY.DT_LANCAMENTO, F.cdMatricula, F.sqContrato"
    End Function


    ''' <summary>
    ''' Checks the path and opens it for output in glfNumeroArquivo, returning True only when the
    ''' final open succeeds. Errors are handled with On Error Resume Next, so each open is followed
    ''' by a test of Err.Number.
    ''' </summary>
    Private Function zzzAbreArquivoSaida(ByVal parArquivo As String) As Boolean

        Dim locDiretorio As String = ""
        Dim locNomeArquivo As String = ""
        Dim locPosicao As Short

        zzzAbreArquivoSaida = False

        ' Looks for .CSV anywhere in the path, ignoring case, so C:\dados\siope.csv passes.
        If InStr(1, parArquivo, ".CSV", vbTextCompare) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de .CSV", vbOKOnly + vbInformation)
            Exit Function
        End If

        'identifica o nome do arquivo sem o caminho
        locDiretorio = " "
        locNomeArquivo = " "

        ' Scanning from the end, the first position at which InStr finds a backslash marks the
        ' last one. For C:\dados\siope.csv the directory becomes C:\dados\ and the name becomes
        ' siope.csv.
        For locPosicao = VB6Methods.Len6(parArquivo) To 1 Step -1

            If InStr(locPosicao, parArquivo, "\", vbTextCompare) > 0 Then

                locDiretorio = Mid(parArquivo, 1, InStr(locPosicao, parArquivo, "\", vbTextCompare))
                locNomeArquivo = Mid(parArquivo, VB6Methods.Len6(locDiretorio) + 1, VB6Methods.Len6(parArquivo))

                Exit For

            End If

        Next

        If locNomeArquivo = "" Then

            locNomeArquivo = parArquivo

        End If

        ' Names starting with a dot, such as .csv alone, are rejected.
        If Left(locNomeArquivo, 1) = "." Or Left(locNomeArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", vbOKOnly + vbInformation)
            Exit Function

        End If

        'WMS-4171 Desabilita mensagem de erro de arquivo não encontrado
        On Error Resume Next
        'mensagem de erro se arquivo não pode ser criado
        locNomeArquivo = parArquivo
        ' Closes any file left from an earlier run and takes a new free number; errors here are
        ' ignored under Resume Next.
        VB6FileMethods.FileClose6(glfNumeroArquivo)
        glfNumeroArquivo = VB6FileMethods.FreeFile6(0)

        ' Opening for Input only tests whether the file exists. Err.Number 0 means it is already
        ' there, and the user is asked before it is replaced.
        VB6FileMethods.FileOpen6(glfNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number = 0 Then

            ' 6 is the Yes answer of a Yes/No box; declining closes the handle and returns False.
            If supFMsgBox("Arquivo: " & locNomeArquivo & " já existe. Deseja substituí-lo?", vbYesNo + vbExclamation, 0) = 6 Then

                VB6FileMethods.FileClose6(glfNumeroArquivo)
                Err.Number = 0
                VB6FileMethods.FileOpen6(glfNumeroArquivo, locNomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

                If Err.Number <> 0 Then

                    ' Error 70 is the runtime's permission-denied error, reported to the user as
                    ' the file being held exclusively by another user.
                    If Err.Number = 70 Then

                        supSMsgBox("O arquivo: " & locNomeArquivo & vbCr & "já está sendo utilizado em modo exclusivo por outro usuário.", vbOKOnly + vbInformation)

                    Else

                        supSMsgBox("Erro na criação do arquivo " & locNomeArquivo, vbOKOnly + vbInformation)

                    End If

                    Exit Function

                End If

            Else

                VB6FileMethods.FileClose6(glfNumeroArquivo)
                Exit Function

            End If

        Else

            ' No existing file was found, so a trial Output open checks that the file can be
            ' created.
            VB6FileMethods.FileClose6(glfNumeroArquivo)
            Err.Number = 0

            VB6FileMethods.FileOpen6(glfNumeroArquivo, locNomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            If Err.Number <> 0 Then

                If Err.Number = 70 Then

                    supSMsgBox("O arquivo: " & locNomeArquivo & vbCr & "já está sendo utilizado em modo exclusivo por outro usuário.", vbOKOnly + vbInformation)

                Else

                    supSMsgBox("Erro na criação do arquivo " & locNomeArquivo, vbOKOnly + vbCritical)

                End If

                Exit Function

            End If

        End If

        ' Every successful path reaches here with a trial handle open. It is closed, and the file
        ' is reopened for Output on a fresh number, which truncates it; geraMovimento writes
        ' through this handle.
        VB6FileMethods.FileClose6(glfNumeroArquivo)
        Err.Number = 0

        glfNumeroArquivo = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(glfNumeroArquivo, parArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then

            supSMsgBox("Erro na Criação do Arquivo " & Chr(34) & parArquivo & Chr(34), vbOKOnly + vbExclamation)
            VB6FileMethods.FileClose6(glfNumeroArquivo)

        Else

            zzzAbreArquivoSaida = True

        End If

    End Function

    ''' <summary>
    ''' Writes the pending line, then makes the given contract the current key. Callers pass the row
    ''' that starts the new group, not the one just written.
    ''' </summary>
    Private Sub SubImprimeRegistro(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short)

        ImprimeRegistro()

        glfContratoAnt = parCdMatricula & parSqContrato


    End Sub

    ''' <summary>
    ''' Drops carriage return, line feed, backspace, tab and semicolon, so a name or description
    ''' cannot break a line or shift the semicolon fields; Silva;Souza becomes SilvaSouza. An empty
    ''' value returns an empty string.
    ''' </summary>
    Private Function TiraCaracteresInvalidos(ByVal parValue As String)

        Dim locIndice As Short
        Dim locTiraInvalidos As String = ""

        For locIndice = 1 To VB6Methods.Len6(parValue)

            If Mid(parValue, locIndice, 1) = Chr(13) Or Mid(parValue, locIndice, 1) = Chr(10) Or Mid(parValue, locIndice, 1) = Chr(8) Or Mid(parValue, locIndice, 1) = Chr(9) Or Mid(parValue, locIndice, 1) = ";" Then

            Else

                locTiraInvalidos = locTiraInvalidos & Mid(parValue, locIndice, 1)

            End If

        Next

        TiraCaracteresInvalidos = locTiraInvalidos

    End Function

    Private Sub ImprimeRegistro()

        Dim linha As String

        'Serve para gravar o arquivo

        linha = "I" & ";" & "0" & ";"
        linha = linha & glfRegistro.dtLancamento & ";"
        linha = linha & glfRegistro.nrCpf & ";"
        linha = linha & glfRegistro.nmPessoa & ";"
        linha = linha & glfRegistro.cdlocal & ";"

        linha = linha & glfRegistro.dsLocal & ";"
        linha = linha & glfRegistro.CargaHorariaSemanal & ";"
        linha = linha & glfRegistro.cdTipoCategoria & ";"
        linha = linha & glfRegistro.dsTipoCategoria & ";"
        linha = linha & glfRegistro.cdCategoriaProfissional & ";"
        linha = linha & glfRegistro.dsCategoriaProfissional & ";"
        linha = linha & glfRegistro.vlSalario & ";"
        ' Doubles are appended in the default number format with no fixed decimal places, so 1000
        ' is written as 1000.
        linha = linha & glfRegistro.Valor60 & ";"
        linha = linha & glfRegistro.Valor40 & ";"
        linha = linha & "0,00;"
        ' Concatenation binds looser than addition, so the two values are summed before being
        ' appended; 1000 and 500 write 1500.
        linha = linha & glfRegistro.Valor60 + glfRegistro.Valor40 & ";"

        VB6FileMethods.FilePrintLine6(glfNumeroArquivo, linha)

        'zera as variaveis
        glfRegistro.dtLancamento = ""
        glfRegistro.nrCpf = ""
        glfRegistro.nmPessoa = ""
        glfRegistro.cdlocal = ""
        glfRegistro.dsLocal = ""
        glfRegistro.CargaHorariaSemanal = ""
        glfRegistro.cdTipoCategoria = ""
        glfRegistro.dsTipoCategoria = ""
        glfRegistro.cdCategoriaProfissional = ""
        glfRegistro.dsCategoriaProfissional = ""
        glfRegistro.vlSalario = 0
        glfRegistro.Valor60 = 0
        glfRegistro.Valor40 = 0

    End Sub

End Class
