Imports VBLibrary
Imports SULibrary

Friend Class clsSiope2018 : Implements ISIOPEGera

    Private glfDiretorio As String = ""

    Private glfcdMunicipio As Integer
    Private glfdtCompetencia As String = ""
    Private glfnmArquivo As String = ""

    Private glfnmTabelaTemporaria As String = ""

    Private Const mensagemLayoutDados As String = "Não possui dados a serem Gerados."

    ''' <summary>
    ''' File number of the output CSV, set by zzzAbreArquivoSaida and then written and closed by
    ''' geraArquivo and ImprimeRegistro.
    ''' </summary>
    Public glfNumeroArquivo As Short
    'Registro do ANEXO 1
    Private glfRegistro As registro
    ''' <summary>
    ''' Matricula and contract concatenated as text; when a row's key differs, the gathered line
    ''' belongs to the previous contract and is printed.
    ''' </summary>
    Public glfContratoAnt As String = ""
    Friend Structure registro
        Public dtLancamento As String
        Public nrCpf As String
        Public nmPessoa As String
        Public cdlocal As String
        Public dsLocal As String
        Public CargaHorariaSemanal As String
        Public cdTipoCategoria As String
        Public dsTipoCategoria As String
        Public cdCategoriaProfissional As String
        Public dsCategoriaProfissional As String
        Public cdSituacaoProfissional As String
        Public dsSituacaoProfissional As String
        Public vlSalario As String
        Public Valor60 As Double
        Public Valor40 As Double
        ''' <summary>
        ''' Kept as text, unlike the two Double sums, and turned back into a number with CDbl when
        ''' the total is printed.
        ''' </summary>
        Public vlProprio As String
        Public vlTotal As Double

    End Structure

    Private glfTabelaDespesas As String = ""

    Private locTabelaMovimento As String = ""

    Private glbDatabaseIN As VBLibrary.DAODatabase
    Private glbDataBaseINODBC As DAODatabase

    Private glbDataBaseCP As VBLibrary.DAODatabase
    Private glbDatabaseMvto As VBLibrary.DAODatabase

    Private glbDataBaseCPODBC As DAODatabase
    Private glbDataBaseMvtoODBC As DAODatabase

    Private glbNomeDataBaseCP As String = ""
    Private glbNomeDataBaseMvto As String = ""

    Private glbidAPagar As Short

    Private glbMesAnoExercicio As String = ""
    Private glbMesAnoExercicioAtual As String = ""
    Private glbidLiquidacao As Short

    Private glbWorkSpaceCPODBC As DAOWorkspace
    Private glbWorkSpaceMvtoODBC As DAOWorkspace

    Private locPlataformaCP As Short
    Private glbAbriuBanco As Short
    Private locSalvaCaminho As String = ""

    Private locTabelaDespesas As String = ""
    ''' <summary>
    ''' Name of the source movement table; geraMovimento places it in the FROM of the aggregating
    ''' subquery.
    ''' </summary>
    Public Property nomeTabelaTemporaria As String Implements ISIOPEGera.nomeTabelaTemporaria
        Get
            nomeTabelaTemporaria = glfnmTabelaTemporaria
        End Get
        Set(ByVal value As String)
            glfnmTabelaTemporaria = value
        End Set
    End Property

    ''' <summary>
    ''' Full path of the CSV to write; it must contain .CSV or geraArquivo stops before writing.
    ''' </summary>
    Public Property NOMEARQUIVO As String Implements ISIOPEGera.NOMEARQUIVO
        Get
            NOMEARQUIVO = glfnmArquivo
        End Get
        Set(ByVal value As String)
            glfnmArquivo = value
        End Set
    End Property

    Public Property COMPETENCIA As String Implements ISIOPEGera.COMPETENCIA
        Get
            COMPETENCIA = glfdtCompetencia
        End Get
        Set(ByVal value As String)
            glfdtCompetencia = value
        End Set
    End Property
    Public Sub Inicializa()

    End Sub

    ''' <summary>
    ''' Returns True only when the insert succeeds and the unified table then holds at least one
    ''' row; the check reads the whole table, so rows already present before this call also count.
    ''' </summary>
    Public Function geraMovimento(ByRef parFrm As Object, ByRef nomeTabelaTemporariaUnificado As String, ByRef cdEmpresa As Short) As Boolean Implements ISIOPEGera.geraMovimento


        Dim daoSIOPEParametro As New clsSIOPEParametroBLL

        Dim lrsTabTemporaria As DAORecordset

        geraMovimento = False

        ' Creates the progress window that later updates in both methods refer to.
        Call modComum.InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)

        Call modComum.InstanciaProgressoAtualiza("Processando", "Leitura do Movimento", " ", " ", 0)
        VB6Methods.DoEvents6()

        ' Montando o comando sql para filtragem dos registros para a geração do arquivo sobre a tabela unificada
        If supExecutaSQL(zzzMontaSqlLeituraMovimentoTemporario(glfnmTabelaTemporaria,
                                                               nomeTabelaTemporariaUnificado,
                                                               cdEmpresa), 0, glbDatabaseEmpresaODBC) Then

            ' supCreateRecordset is treated as successful only when it returns -1; selecting a
            ' constant from one row is enough to test emptiness.
            If modSUSQL.supCreateRecordset("select top 1 '' from " & NomeDatabaseGPWork & ".DBO." & nomeTabelaTemporariaUnificado,
                                            0,
                                            glbDataBaseEmpresa,
                                            glbDatabaseEmpresaODBC,
                                            TipoRecordset.dbOpenDynaset,
                                            glbPlataforma,
                                            lrsTabTemporaria) = -1 Then

                If Not lrsTabTemporaria.EOF Then
                    geraMovimento = True
                End If

            End If

            ' Não executou o sql com sucesso para leitura dos registros que serão geraddos para o arquivo
        Else

        End If


    End Function

    ''' <summary>
    ''' Writes the CSV from the unified table and returns True when it had rows; returns False
    ''' without writing when the query fails or the file cannot be opened.
    ''' </summary>
    Public Function geraArquivo(ByRef parFrm As Object, ByRef tabelaMovimentoUnificadoTemp As String) As Boolean Implements ISIOPEGera.geraArquivo

        Dim objTAB As DAORecordset

        Dim strLinha As String = ""
        Dim strMatriculaAnterior As String = ""
        Dim strIdLimpaTabelaDespesas As String = ""

        Dim strSQL As String = "select * from " & NomeDatabaseGPWork & ".DBO." & tabelaMovimentoUnificadoTemp

        geraArquivo = False
        ' This order is what the loop depends on: all rows of one month come together, and within
        ' a month all rows of one contract come together.
        If supCreateRecordset(strSQL &
                              " ORDER BY DT_LANCAMENTO, empresa, cd_Matricula, sq_Contrato ",
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenDynaset,
                              glbPlataforma,
                              objTAB) <> -1 Then

            Exit Function

        End If

        If Not zzzAbreArquivoSaida(glfnmArquivo) Then

            ' On a rejected file name the form's file name field is passed back to supVoltaCampo
            ' before giving up.
            Call supVoltaCampo(parFrm.txtNMArquivoIntegracao)

            Exit Function

        End If

        VB6Methods.DoEvents6()

        Call modComum.InstanciaProgressoAtualiza("Processando", "Gerando arquivo", " ", " ", 0)

        ' The first row primes the month and contract keys so the loop does not print an empty
        ' line or a second header for it.
        If Not objTAB.EOF Then

            strMatriculaAnterior = objTAB("DT_LANCAMENTO").Value

            ' For a first date in March the line reads the fixed path, then "03 - " and the month
            ' name from MesExtenso.
            strLinha = "T;Dados Gerais \ Remuneração dos Profissionais de Educação \ " &
                       VB6Methods.Format6(objTAB("DT_LANCAMENTO").Value, "MM", 0, 0) &
                       " - " & MesExtenso(VB6Methods.Format6(objTAB("DT_LANCAMENTO").Value, "MM", 0, 0))

            VB6FileMethods.FilePrintLine6(glfNumeroArquivo, strLinha)

            glfContratoAnt = objTAB("cd_Matricula").Value & objTAB("sq_Contrato").Value

            ' Accumulators start at zero; vlProprio uses "0" so CDbl in ImprimeRegistro never sees
            ' an empty string.
            glfRegistro.Valor60 = 0
            glfRegistro.Valor40 = 0
            glfRegistro.vlProprio = "0"

        End If

        Do While Not objTAB.EOF

            Call modComum.InstanciaProgressoAtualiza("Processando",
                                                 "Gerando arquivo",
                                                  objTAB("cd_Matricula").Value,
                                                  " ",
                                                  0)

            ' A month change flushes the line gathered so far before writing the new month's
            ' header, so each header precedes only its own contracts.
            If strMatriculaAnterior <> objTAB("DT_LANCAMENTO").Value Then

                ' SubImprimeRegistro also moves glfContratoAnt to this row's key, so the contract
                ' check below does not print a second, empty line for the same row.
                Call SubImprimeRegistro(objTAB("cd_Matricula").Value, objTAB("sq_Contrato").Value)


                strMatriculaAnterior = objTAB("DT_LANCAMENTO").Value


                strLinha = "T;Dados Gerais \ Remuneração dos Profissionais de Educação \ " &
                           VB6Methods.Format6(objTAB("DT_LANCAMENTO").Value, "MM", 0, 0) &
                           " - " & MesExtenso(VB6Methods.Format6(objTAB("DT_LANCAMENTO").Value, "MM", 0, 0))
                VB6FileMethods.FilePrintLine6(glfNumeroArquivo, strLinha)


            End If

            ' A new contract within the same month flushes the previous contract's line; the
            ' resets repeat what ImprimeRegistro already does.
            If glfContratoAnt <> (objTAB("cd_Matricula").Value & objTAB("sq_Contrato").Value) Then
                Call SubImprimeRegistro(objTAB("cd_Matricula").Value, objTAB("sq_Contrato").Value)
                glfRegistro.Valor60 = 0
                glfRegistro.Valor40 = 0
                glfRegistro.vlProprio = "0"

            End If

            glfRegistro.dtLancamento = VB6Methods.Format6(objTAB("DT_LANCAMENTO").Value,
                                          "MM", 0, 0)
            ' Pads the CPF to 11 digits, so 1234567890 becomes 01234567890.
            glfRegistro.nrCpf = VB6Methods.Format6(objTAB("nrCpf").Value,
                                       "00000000000", 0, 0)
            glfRegistro.nmPessoa = TiraCaracteresInvalidos(objTAB("nmPessoa").Value)

            ' The contract's own local overrides the SIOPE local of the workplace only when its
            ' code is present, positive and has a description.
            If Not IsNull(objTAB("cdLocalManutencao").Value) And
               objTAB("cdLocalManutencao").Value > 0 And
               Not IsNull(objTAB("dsLocalManutencao").Value) Then

                glfRegistro.cdlocal = objTAB("cdLocalManutencao").Value
                glfRegistro.dsLocal = TiraCaracteresInvalidos(objTAB("dsLocalManutencao").Value)

            Else

                glfRegistro.cdlocal = objTAB("ID_SIOPE_LOCAL").Value
                glfRegistro.dsLocal = TiraCaracteresInvalidos(objTAB("DS_LOCAL_SIOPE").Value)

            End If

            glfRegistro.CargaHorariaSemanal = VB6Methods.Format6(objTAB("CargaHorariaSemanal").Value,
                                                 "00", 0, 0)
            ' The contract's category is used whenever its type code is present; otherwise the
            ' category mapped from the cargo is used.
            If Not IsNull(objTAB("cdTipoCategoriaManutencao").Value) Then

                glfRegistro.cdTipoCategoria = objTAB("cdTipoCategoriaManutencao").Value
                glfRegistro.dsTipoCategoria = objTAB("dsTipoCategoriaManutencao").Value
                glfRegistro.cdCategoriaProfissional = objTAB("cdCategoriaProfissionalManutencao").Value
                glfRegistro.dsCategoriaProfissional = objTAB("dsCategoriaProfissionalManutencao").Value
            Else
                glfRegistro.cdTipoCategoria = objTAB("CD_TIPO_CATEGORIA").Value
                glfRegistro.dsTipoCategoria = objTAB("DS_TIPO_CATEGORIA").Value
                glfRegistro.cdCategoriaProfissional = objTAB("CD_CATEGORIA_PROFISSIONAL").Value
                glfRegistro.dsCategoriaProfissional = objTAB("DS_CATEGORIA_PROFISSIONAL").Value
            End If

            glfRegistro.cdSituacaoProfissional = objTAB("INSITUACAO").Value

            ' Codes 1 to 4 get fixed descriptions; any other code keeps the previous text, which
            ' is empty right after a flush.
            Select Case objTAB("INSITUACAO").Value
                Case 1
                    glfRegistro.dsSituacaoProfissional = "Efetivo"
                Case 2
                    glfRegistro.dsSituacaoProfissional = "Temporário"
                Case 3
                    glfRegistro.dsSituacaoProfissional = "Profissional da educação em atividade alheia à MDE"

                Case 4
                    glfRegistro.dsSituacaoProfissional = "Outros"
            End Select

            glfRegistro.vlSalario = objTAB("vlSalario").Value

            ' Each row's Valor goes to exactly one bucket: fundeb 60 or 70 to Valor60, 40 or 30 to
            ' Valor40, 99 to vlProprio; any other code is left out of all three.
            If objTAB("cd_fundeb").Value = 60 Or
               objTAB("cd_fundeb").Value = 70 Then
                glfRegistro.Valor60 += objTAB("Valor").Value
            ElseIf objTAB("cd_fundeb").Value = 40 Or
               objTAB("cd_fundeb").Value = 30 Then
                glfRegistro.Valor40 += objTAB("Valor").Value
            ElseIf objTAB("cd_fundeb").Value = 99 Then
                glfRegistro.vlProprio += objTAB("Valor").Value
            End If
            objTAB.MoveNext()

        Loop

        ' The last contract never meets a key change inside the loop, so it is printed here; with
        ' no rows nothing is printed.
        If objTAB.RecordCount > 0 Then
            Call ImprimeRegistro()
        End If

        ' Closes the file opened by zzzAbreArquivoSaida; the file already holds every line by this
        ' point.
        VB6FileMethods.FileClose6(glfNumeroArquivo)

        ' An empty recordset still leaves a created, empty file but reports False to the caller.
        If objTAB.RecordCount = 0 Then
            geraArquivo = False
        Else
            geraArquivo = True
        End If
        If Trim(strIdLimpaTabelaDespesas) <> "" Then

            If supCreateRecordset("DROP TABLE " & glfTabelaDespesas,
                              128,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot,
                              glbPlataforma) <> 0 Then
            End If

        End If

        If supCreateRecordset("DROP TABLE " & locTabelaMovimento,
                              128,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot,
                              glbPlataforma) <> 0 Then
        End If

        If objTAB Is Nothing Then
            Call modComum.InstanciaProgressoDestroi()
        End If
    End Function
    ''' <summary>
    ''' Returns an INSERT without a column list, so the selected columns must match the unified
    ''' table's column order, ending with the company code and segmentation.
    ''' </summary>
    Private Function zzzMontaSqlLeituraMovimentoTemporario(ByVal parnmTabelaTemp As String,
                                                     ByVal nomeTabelaTemporariaUnificado As String,
                                                     ByVal cdEmpresa As Short) As String

        Dim strSQL As String = ""


        strSQL = " insert into " & NomeDatabaseGPWork & ".DBO." & nomeTabelaTemporariaUnificado
        strSQL = strSQL & " SELECT"
        strSQL = strSQL & " QUERY.DT_LANCAMENTO,"
        strSQL = strSQL & " F.cdMatricula,"
        strSQL = strSQL & " F.sqContrato,"
        strSQL = strSQL & " QUERY.CD_VERBA ,"
        strSQL = strSQL & " QUERY.cd_despesa ,"
        strSQL = strSQL & " QUERY.cd_fundeb ,"
        strSQL = strSQL & " QUERY.vl_movimento ,"
        strSQL = strSQL & " FFH.cdCargo,"
        strSQL = strSQL & " FFH.cdLocalTrabalho,"
        strSQL = strSQL & " cast (p.nrcpf as BIGINT) as nrcpf,"
        strSQL = strSQL & " P.nmPessoa, "
        strSQL = strSQL & " SLGP.ID_SIOPE_LOCAL, "
        strSQL = strSQL & " SL.DS_LOCAL_SIOPE, "
        ' Weekly hours are qtIntegral divided by 5, so 200 gives 40, printed later as "40".
        strSQL = strSQL & " ( FF.qtIntegral / 5 ) as CargaHorariaSemanal, "
        strSQL = strSQL & " STC.ID as CD_TIPO_CATEGORIA,"
        strSQL = strSQL & " STC.DS_TIPO_CATEGORIA,"
        strSQL = strSQL & " SCP.ID as CD_CATEGORIA_PROFISSIONAL,"
        strSQL = strSQL & " SCP.DS_CATEGORIA_PROFISSIONAL,"
        strSQL = strSQL & " FF.vlIntegral as vlSalario, "
        strSQL = strSQL & " QUERY.valor, "
        strSQL = strSQL & " SRC.ID_SIOPE_LOCAL AS cdLocalManutencao,"
        strSQL = strSQL & " SL2.DS_LOCAL_SIOPE AS dsLocalManutencao,"
        strSQL = strSQL & " STC2.ID AS cdTipoCategoriaManutencao,"
        strSQL = strSQL & " SRC.ID_SIOPE_CATEGORIA_PROFISSIONAL AS cdCategoriaProfissionalManutencao,"
        strSQL = strSQL & " STC2.DS_TIPO_CATEGORIA AS dsTipoCategoriaManutencao,"
        strSQL = strSQL & " SCP2.DS_CATEGORIA_PROFISSIONAL as dsCategoriaProfissionalManutencao,"

        ' The contract's own situation wins only when above zero; with no SIOPE_REGISTRO_CONTRATO
        ' row the value is NULL, the test is not true, and the cargo's situation is used.
        strSQL = strSQL & "  CASE WHEN SRC.IN_SITUACAO_PROFISSIONAL > 0 THEN SRC.IN_SITUACAO_PROFISSIONAL ELSE  SCGP.IN_SITUACAO_PROFISSIONAL END AS inSituacao "

        ' The company code is inserted as a literal value so rows from several companies can share
        ' the unified table.
        strSQL = strSQL & " , " & cdEmpresa
        strSQL = strSQL & " , SRC.IN_SEGMENTACAO_ATUACAO AS IN_SEGMENTACAO_ATUACAO"


        strSQL = strSQL & " FROM PESSOA P"

        strSQL = strSQL & " INNER JOIN FUNCIONARIO F ON (F.CdPessoa = P.CdPessoa)"

        strSQL = strSQL & " INNER JOIN ("
        ' Groups by vl_movimento as well, so two identical rows of 100 for the same key collapse
        ' into one row with valor 200.
        strSQL = strSQL & " SELECT W.CD_MATRICULA, W.SQ_CONTRATO, W.DT_LANCAMENTO, SUM(W.VL_MOVIMENTO) as valor, W.CD_FUNDEB, w.cd_verba ,w.cd_despesa, w.vl_movimento"
        strSQL = strSQL & " FROM  " & parnmTabelaTemp & " W "
        strSQL = strSQL & " GROUP BY W.CD_MATRICULA, W.SQ_CONTRATO, W.DT_LANCAMENTO, W.CD_FUNDEB, w.cd_verba ,w.cd_despesa, w.vl_movimento ) as QUERY"
        strSQL = strSQL & " ON (QUERY.CD_MATRICULA = F.cdMatricula AND QUERY.SQ_CONTRATO = F.SqContrato)"

        strSQL = strSQL & " INNER JOIN FICHAFINANCEIRAHEADER FFH ON (FFH.cdMatricula = F.cdMatricula AND FFH.sqContrato = F.SqContrato  AND FFH.dtCompetencia = QUERY.DT_LANCAMENTO)"

        ' The payroll row chosen per contract and competencia: tpCalculo 1 if a tpCalculo 1 row
        ' with verba 2200 exists, else 2 if a tpCalculo 2 row with verba 1013 exists, else 9.
        strSQL = strSQL & " INNER JOIN FICHAFINANCEIRA FF ON (FF.cdMatricula = F.cdMatricula AND FF.sqContrato = F.SqContrato "
        strSQL = strSQL & " AND ff.tpCalculo = coalesce(  (Select top 1 tpcalculo"
        strSQL = strSQL & "                         from FICHAFINANCEIRA FF"
        strSQL = strSQL & "                         Where FF.cdMatricula = F.cdMatricula"
        strSQL = strSQL & "                         and FF.sqContrato = F.sqcontrato"
        strSQL = strSQL & "                         AND tpCalculo = 1"
        strSQL = strSQL & "                         AND FF.dtCompetencia = QUERY.DT_LANCAMENTO"
        strSQL = strSQL & "                         AND FF.cdVerba = 2200 ) , "
        strSQL = strSQL & "                                                     coalesce(  (Select top 1 tpcalculo"
        strSQL = strSQL & "                                                     from FICHAFINANCEIRA FF"
        strSQL = strSQL & "                                                     Where FF.cdMatricula = F.cdMatricula"
        strSQL = strSQL & "                                                     and FF.sqContrato = F.sqcontrato"
        strSQL = strSQL & "                                                     AND tpCalculo = 2"
        strSQL = strSQL & "                                                     AND FF.dtCompetencia = QUERY.DT_LANCAMENTO"
        strSQL = strSQL & "                                                     AND FF.cdVerba = 1013 ) , 9) "
        strSQL = strSQL & "  ) "
        strSQL = strSQL & " AND FF.dtCompetencia = QUERY.DT_LANCAMENTO "
        ' The verba of the joined row follows the chosen tpCalculo: 1013 for tpCalculo 2, 2100 for
        ' 1 or 9.
        strSQL = strSQL & " AND FF.cdVerba = CASE WHEN tpcalculo = 2 THEN 1013 ELSE 2100 END )"

        ' Inner joins drop any contract whose workplace or cargo lacks a SIOPE mapping, so it
        ' never reaches the file.
        strSQL = strSQL & " INNER JOIN SIOPE_LOCAL_GP SLGP ON (SLGP.ID = FFH.cdLocalTrabalho)"
        strSQL = strSQL & " INNER JOIN SIOPE_LOCAL SL ON (SL.ID = SLGP.ID_SIOPE_LOCAL)"


        strSQL = strSQL & " INNER JOIN SIOPE_CARGO_GP SCGP ON (SCGP.ID = FFH.cdCargo)"
        strSQL = strSQL & " INNER JOIN SIOPE_CATEGORIA_PROFISSIONAL SCP ON (SCP.ID = SCGP.ID_SIOPE_CATEGORIA_PROFISSIONAL)"
        strSQL = strSQL & " INNER JOIN SIOPE_TIPO_CATEGORIA STC ON (STC.ID = SCP.ID_SIOPE_TIPO_CATEGORIA)"

        ' Left joins keep contracts without their own SIOPE registration; their override columns
        ' come back NULL and geraArquivo falls back to the mapped values.
        strSQL = strSQL & " LEFT JOIN SIOPE_REGISTRO_CONTRATO SRC ON (SRC.CD_MATRICULA = F.cdMatricula AND SRC.SQ_CONTRATO = F.SqContrato)"
        strSQL = strSQL & " LEFT JOIN SIOPE_LOCAL SL2 ON(SL2.ID = SRC.ID_SIOPE_LOCAL)"

        strSQL = strSQL & " LEFT JOIN SIOPE_CATEGORIA_PROFISSIONAL SCP2 ON (SCP2.ID = SRC.ID_SIOPE_CATEGORIA_PROFISSIONAL)"
        strSQL = strSQL & " LEFT JOIN SIOPE_TIPO_CATEGORIA STC2 ON (STC2.ID = SCP2.ID_SIOPE_TIPO_CATEGORIA)"
        ' Keeps only the header with the highest TPREGISTRO for each contract and competencia, so
        ' one contract month is not joined twice.
        strSQL = strSQL & " WHERE FFH.TPREGISTRO = (SELECT TOP 1 TPREGISTRO FROM FICHAFINANCEIRAHEADER FFH2"
        strSQL = strSQL & "                                          WHERE FFH2.cdMatricula = FFH.cdMatricula"
        strSQL = strSQL & "                                          AND FFH2.sqContrato = FFH.sqContrato"
        strSQL = strSQL & "                                          AND FFH2.DTCOMPETENCIA = FFH.DTCOMPETENCIA"
        strSQL = strSQL & "                                          ORDER BY FFH2.TPREGISTRO DESC )"
        ' Insertion order is not relied on; geraArquivo sorts again when reading.
        strSQL = strSQL & " ORDER BY QUERY.DT_LANCAMENTO, F.cdMatricula, F.sqContrato "

        zzzMontaSqlLeituraMovimentoTemporario = strSQL
    End Function

    ''' <summary>
    ''' Opens parArquivo for output on glfNumeroArquivo and returns True; on a bad name, refusal to
    ''' overwrite or an open error it shows a message and returns False.
    ''' </summary>
    Private Function zzzAbreArquivoSaida(ByVal parArquivo As String) As Boolean

        Dim intLetra As Short
        Dim strDir As String = ""
        Dim strArquivo As String = ""

        zzzAbreArquivoSaida = False
        ' Case-insensitive substring test, so "dados.csv" passes and so does any path containing
        ' .csv anywhere.
        If InStr(1, parArquivo, ".CSV", CompareMethod.Text) <= 0 Then
            Call supSMsgBox("Extensão do arquivo difere de .CSV", vbExclamation)
            Exit Function
        End If
        strDir = " "
        strArquivo = " "
        ' Scanning back from the end, the first position where a backslash is found forward is the
        ' last backslash, so "C:\x\dados.csv" splits into "C:\x\" and "dados.csv".
        For intLetra = VB6Methods.Len6(parArquivo) To 1 Step -1
            If InStr(intLetra, parArquivo, "\", CompareMethod.Text) > 0 Then
                strDir = Mid(parArquivo, 1, InStr(intLetra, parArquivo, "\", CompareMethod.Text))
                strArquivo = Mid(parArquivo, VB6Methods.Len6(strDir) + 1, VB6Methods.Len6(parArquivo))
                Exit For
            End If
        Next
        If strArquivo = "" Then strArquivo = parArquivo
        ' Rejects a file part starting with a dot, such as "C:\x\.csv".
        If Left(strArquivo, 1) = "." Or Left(strArquivo, 2) = "\." Then
            Call supSMsgBox("Nome do arquivo inválido.", vbExclamation)
            Exit Function
        End If
        ' Errors from here on are read through Err.Number instead of being raised.
        On Error Resume Next
        strArquivo = parArquivo
        VB6FileMethods.FileClose6(glfNumeroArquivo)
        glfNumeroArquivo = VB6FileMethods.FreeFile6(0)
        ' Opening for input succeeds only if the file exists, which decides whether to ask before
        ' replacing it.
        VB6FileMethods.FileOpen6(glfNumeroArquivo, strArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number = 0 Then
            If supFMsgBox("Arquivo: " & strArquivo & " já existe. Deseja substituí-lo?", vbYesNo + vbQuestion, 0) = vbYes Then
                VB6FileMethods.FileClose6(glfNumeroArquivo)
                Err.Number = 0
                VB6FileMethods.FileOpen6(glfNumeroArquivo, strArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number <> 0 Then
                    ' Error 70 gets its own message about the file being held by another user.
                    If Err.Number = 70 Then
                        Call supSMsgBox("O arquivo: " & strArquivo & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário.", vbExclamation)
                        Exit Function
                    Else
                        Call supSMsgBox("Erro na criação do arquivo " & strArquivo, vbExclamation)
                        Exit Function
                    End If
                End If
            Else
                VB6FileMethods.FileClose6(glfNumeroArquivo)
                Exit Function
            End If
        Else
            ' The file does not exist yet, so creating it with output mode is tried directly.
            VB6FileMethods.FileClose6(glfNumeroArquivo)
            Err.Number = 0
            VB6FileMethods.FileOpen6(glfNumeroArquivo, strArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number <> 0 Then
                If Err.Number = 70 Then
                    Call supSMsgBox("O arquivo: " & strArquivo & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário.", vbExclamation)
                    Exit Function
                Else
                    Call supSMsgBox("Erro na criação do arquivo " & strArquivo, vbCritical)
                    Exit Function
                End If
            End If
        End If
        ' Whatever path was taken, the file is reopened for output on a fresh file number,
        ' emptying it, and left open for geraArquivo.
        VB6FileMethods.FileClose6(glfNumeroArquivo)
        Err.Number = 0
        glfNumeroArquivo = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(glfNumeroArquivo, parArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            Call supSMsgBox("Erro na Criação do Arquivo " & parArquivo, vbExclamation)
            VB6FileMethods.FileClose6(glfNumeroArquivo)
            Exit Function
        End If
        zzzAbreArquivoSaida = True
    End Function


    ''' <summary>
    ''' Prints the gathered line and then marks the given contract as the one now being gathered.
    ''' </summary>
    Private Sub SubImprimeRegistro(ByVal parCdMatricula As Integer,
                                  ByVal parSqContrato As Short)

        Call ImprimeRegistro()

        glfContratoAnt = parCdMatricula & parSqContrato
    End Sub

    ''' <summary>
    ''' Removes CR, LF, backspace, tab and semicolon; the semicolon is the field separator, so
    ''' "Escola; Centro" becomes "Escola Centro" and keeps the columns aligned.
    ''' </summary>
    Private Function TiraCaracteresInvalidos(ByVal parValue As String) As Object
        Dim intI As Short
        Dim tmpString As String = ""

        For intI = 1 To VB6Methods.Len6(parValue)
            If Mid(parValue, intI, 1) <> Chr(13) And
               Mid(parValue, intI, 1) <> Chr(10) And
               Mid(parValue, intI, 1) <> Chr(8) And
               Mid(parValue, intI, 1) <> Chr(9) And
               Mid(parValue, intI, 1) <> Chr(59) Then
                tmpString = tmpString & Mid(parValue, intI, 1)
            End If
        Next

        TiraCaracteresInvalidos = tmpString

    End Function
    Private Sub ImprimeRegistro()
        Dim strImprime As String = "I;0;"

        strImprime = strImprime & glfRegistro.dtLancamento & ";"
        strImprime = strImprime & glfRegistro.nrCpf & ";"
        strImprime = strImprime & glfRegistro.nmPessoa & ";"
        strImprime = strImprime & glfRegistro.cdlocal & ";"
        strImprime = strImprime & glfRegistro.dsLocal & ";"
        strImprime = strImprime & glfRegistro.CargaHorariaSemanal & ";"
        strImprime = strImprime & glfRegistro.cdTipoCategoria & ";"
        strImprime = strImprime & glfRegistro.dsTipoCategoria & ";"
        strImprime = strImprime & glfRegistro.cdCategoriaProfissional & ";"
        strImprime = strImprime & glfRegistro.dsCategoriaProfissional & ";"
        strImprime = strImprime & glfRegistro.cdSituacaoProfissional & ";"
        strImprime = strImprime & glfRegistro.dsSituacaoProfissional & ";"
        strImprime = strImprime & glfRegistro.vlSalario & ";"
        strImprime = strImprime & glfRegistro.Valor60 & ";"
        strImprime = strImprime & glfRegistro.Valor40 & ";"
        strImprime = strImprime & glfRegistro.vlProprio & ";"
        ' Total of the three buckets; Valor60 1500, Valor40 500 and vlProprio "200" print 2200.
        strImprime = strImprime & (glfRegistro.Valor60 + glfRegistro.Valor40 + CDbl(glfRegistro.vlProprio)) & ";"

        VB6FileMethods.FilePrintLine6(glfNumeroArquivo, strImprime)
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
        ' Numeric text fields reset to "0" rather than empty so they still read as numbers if
        ' printed before being set again.
        glfRegistro.cdSituacaoProfissional = "0"
        glfRegistro.dsSituacaoProfissional = ""
        glfRegistro.vlSalario = "0"
        glfRegistro.Valor60 = 0
        glfRegistro.Valor40 = 0
        ' vlProprio must stay numeric text because the next += and CDbl both read it.
        glfRegistro.vlProprio = "0"
    End Sub

End Class
