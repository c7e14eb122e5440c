' Builds a semicolon-separated monthly remuneration file for education staff, working through the
' ISIOPEGera interface. geraMovimento runs one INSERT…SELECT that fills a unified work table from
' the caller's temporary movement table, joined with person, contract, payroll and mapping tables.
' It returns True when at least one row landed. geraArquivo must then be called with that same
' unified table name. It opens the output through zzzAbreArquivoSaida and walks the rows in date
' and contract order. It writes a "T" header line for each launch month and one "I" detail line
' for each contract within a month, while amounts build up in the shared glfRegistro and
' glfContratoAnt. ImprimeRegistro writes and resets that accumulator, and SubImprimeRegistro also
' moves the contract key on to the row that caused the break.
Imports VBLibrary
Imports SULibrary

Friend Class clsSiope2022
    Implements ISIOPEGera

    Private glfDiretorio As String = ""
    Private glfcdMunicipio As Integer
    Private glfdtCompetencia As String = ""
    Private glfnmArquivo As String = ""
    Private glfnmTabelaTemporaria As String = ""
    Const mensagemLayoutDados As String = "Não possui dados a serem Gerados."

    ''' <summary>
    ''' Accumulator for one detail line. Descriptive fields are overwritten row by row, so the line
    ''' carries the last row's values, while the three amount fields add up across every row of the
    ''' contract group.
    ''' </summary>
    Friend Structure registro 'T12.4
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
        Dim cdSituacaoProfissional As String
        Dim dsSituacaoProfissional As String
        Dim vlSalario As String
        ''' <summary>
        ''' Sum of the Valor column over rows whose cd_fundeb is 70; Valor30 does the same for
        ''' cd_fundeb 30.
        ''' </summary>
        Dim Valor70 As Double
        Dim Valor30 As Double
        ''' <summary>
        ''' Kept as text but added to numerically: "0" += 12.5 converts the string to a number,
        ''' adds, and stores "12.5". ImprimeRegistro puts it back to "0".
        ''' </summary>
        Dim vlProprio As String
        Dim vlTotal As Double
        ''' <summary>
        ''' Built by joining the registration and contract digits and converting to Integer, e.g.
        ''' registration 1234 and contract 2 give 12342.
        ''' </summary>
        Dim matricula As Integer
        Dim sqContrato As Short
        Dim idSeguimentoAtuacao As Integer
        Dim dsSeguimentoAtuacao As String
        ''' <summary>
        ''' ReDim'd to indexes 0..9 on every row. Only 1 to 9 are filled and printed, each holding
        ''' "S" or "N".
        ''' </summary>
        Dim dsQualificacaoProfissional() As String
    End Structure

    ''' <summary>
    ''' File number opened by zzzAbreArquivoSaida, written by geraArquivo and ImprimeRegistro, and
    ''' closed at the end of geraArquivo.
    ''' </summary>
    Public glfNumeroArquivo As Short
    Private glfRegistro As registro
    ''' <summary>
    ''' Registration and contract joined as text. It identifies the group being accumulated, and a
    ''' change in it triggers a detail line.
    ''' </summary>
    Public glfContratoAnt As String = ""
    Private glfTabelaDespesas As String = ""
    Private locTabelaMovimento As String = ""
    Private glbDatabaseIN As DAODatabase
    Private glbDataBaseINODBC As DAODatabase
    Private glbDataBaseCP As DAODatabase
    Private glbDatabaseMvto As DAODatabase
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
    ''' Name of the source movement table that geraMovimento reads from (aliased W in the generated
    ''' SQL).
    ''' </summary>
    Public Property nomeTabelaTemporaria() As String Implements ISIOPEGera.nomeTabelaTemporaria
        Get
            nomeTabelaTemporaria = glfnmTabelaTemporaria
        End Get
        Set(ByVal value As String)
            glfnmTabelaTemporaria = value
        End Set
    End Property

    ''' <summary>
    ''' Full output path. zzzAbreArquivoSaida requires ".CSV" somewhere in it and splits it at the
    ''' last backslash.
    ''' </summary>
    Public Property NOMEARQUIVO() As String Implements ISIOPEGera.NOMEARQUIVO
        Get
            NOMEARQUIVO = glfnmArquivo
        End Get
        Set(ByVal value As String)
            glfnmArquivo = value
        End Set
    End Property

    Public Property COMPETENCIA() As String Implements ISIOPEGera.COMPETENCIA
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
    ''' The unified table is filled with one INSERT…SELECT on the company ODBC connection. A second
    ''' query then probes whether any row exists, and the function returns True only when the insert
    ''' succeeded and the probe found a row.
    ''' </summary>
    Public Function geraMovimento(ByRef parFrm As Object, ByRef nomeTabelaTemporariaUnificado As String, ByRef cdEmpresa As Short) As Boolean Implements ISIOPEGera.geraMovimento
        Dim objetoSIOPEParametro As New clsSIOPEParametroBLL

        geraMovimento = False

        ' The progress window opened here stays up while geraArquivo keeps updating it.
        Call InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
        Call InstanciaProgressoAtualiza("Processando", "Leitura do Movimento", " ", " ", 0)
        ' Lets the progress window paint before the long-running insert blocks the UI thread.
        Call VB6Methods.DoEvents6()

        Dim rsTabela As DAORecordset

        ''Cria a tabela unificada
        If supExecutaSQL(zzzMontaSqlLeituraMovimentoTemporario(glfnmTabelaTemporaria, nomeTabelaTemporariaUnificado, cdEmpresa, parFrm.mskdtCompetencia.text), 0, glbDatabaseEmpresaODBC) Then
            ' A return value of 0 is treated as success. Selecting one constant from one row tests
            ' only whether the table has data, without reading its columns.
            If supCreateRecordset("select top 1 '' from " & NomeDatabaseGPWork & ".DBO." & nomeTabelaTemporariaUnificado, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_OPEN_DYNASET, glbPlataforma, rsTabela) = 0 Then
                If Not rsTabela.EOF Then
                    geraMovimento = True
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Control-break over the unified table sorted by date, company, registration and contract.
    ''' Example rows (03, 10/1, fundeb 70, 100), (03, 10/1, fundeb 30, 50), (03, 11/1, fundeb 70,
    ''' 80) go as follows. The first two build up Valor70 = 100 and Valor30 = 50. The third has key
    ''' "111" instead of "101", so a line ending 100;50;0;150; is written, and 80 starts the next
    ''' group. The last group is flushed after the loop.
    ''' </summary>
    Public Function geraArquivo(ByRef parFrm As Object, ByRef tabelaMovimentoUnificadoTemp As String) As Boolean Implements ISIOPEGera.geraArquivo
        Dim rsTabela As DAORecordset
        Dim lindetalheTXT As String = ""
        Dim valorFolhaAnterior As String = ""
        Dim Despesa As String = ""
        ' The ORDER BY below is what makes the break logic work: rows of one month and one
        ' contract must be adjacent.
        Dim sqlTemporariaMovimento As String = "select * from " & NomeDatabaseGPWork & ".DBO." & tabelaMovimentoUnificadoTemp

        geraArquivo = False

        ' Despite its name, holds the previous row's year and month as an integer, e.g. a March
        ' 2022 date gives "2022" & "03" = 202203.
        Dim intQuantidadeParcelas As Integer = 0

        ''se retornou erro
        If (supCreateRecordset(sqlTemporariaMovimento & " ORDER BY DT_LANCAMENTO, empresa, cd_Matricula, sq_Contrato ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_OPEN_DYNASET, glbPlataforma, rsTabela) <> 0) Then Exit Function

        ' On failure, focus returns to the file-name field and the function returns False before
        ' anything is written.
        If Not zzzAbreArquivoSaida(glfnmArquivo) Then
            Call supVoltaCampo(parFrm.txtNMArquivoIntegracao)
            Exit Function
        End If

        Call VB6Methods.DoEvents6()
        Call InstanciaProgressoAtualiza("Processando", "Gerando arquivo", " ", " ", 0)

        ' The first row seeds the break keys. It writes the first month header, sets the contract
        ' key and zeroes the amounts, so the first loop pass triggers no print of an empty record.
        If Not rsTabela.EOF Then
            valorFolhaAnterior = rsTabela("DT_LANCAMENTO").Value

            ' Header format is "T;Dados Gerais \ Remuneração dos Profissionais de Educação \ MM -
            ' " followed by MesExtenso of that month number, e.g. "… \ 03 - " plus
            ' MesExtenso("03").
            lindetalheTXT = "T;Dados Gerais \ Remuneração dos Profissionais de Educação \ " & VB6Methods.Format6(rsTabela("DT_LANCAMENTO").Value, "MM", 0, 0) & " - " & MesExtenso(VB6Methods.Format6(rsTabela("DT_LANCAMENTO").Value, "MM", 0, 0))
            VB6FileMethods.FilePrintLine6(glfNumeroArquivo, lindetalheTXT)

            glfContratoAnt = rsTabela("cd_Matricula").Value & rsTabela("sq_Contrato").Value

            '' zera o valor proprio
            glfRegistro.Valor70 = 0.0
            glfRegistro.Valor30 = 0.0
            glfRegistro.vlProprio = "0"
        End If

        Do While Not rsTabela.EOF

            Call InstanciaProgressoAtualiza("Processando", "Gerando arquivo", rsTabela("cd_Matricula").Value, " ", 0)

            ' Taken from the previous date before the month check below, so a record flushed on a
            ' month change carries the month it was built in.
            intQuantidadeParcelas = VB6Methods.Format6(valorFolhaAnterior, "YYYY", 0, 0) & VB6Methods.Format6(valorFolhaAnterior, "MM", 0, 0)

            '' mudou o dtlancamento então imprime
            If valorFolhaAnterior <> rsTabela("DT_LANCAMENTO").Value Then
                '' imprime o regitro zerado
                Call SubImprimeRegistro(rsTabela("cd_Matricula").Value, rsTabela("sq_Contrato").Value, intQuantidadeParcelas)
                ' Reached after SubImprimeRegistro has flushed the previous month's last group and
                ' stored the current row's key. As a result, the contract test below does not
                ' print a second time for this row, even if the contract also changed.
                valorFolhaAnterior = rsTabela("DT_LANCAMENTO").Value

                lindetalheTXT = "T;Dados Gerais \ Remuneração dos Profissionais de Educação \ " & VB6Methods.Format6(rsTabela("DT_LANCAMENTO").Value, "MM", 0, 0) & " - " & MesExtenso(VB6Methods.Format6(rsTabela("DT_LANCAMENTO").Value, "MM", 0, 0))
                VB6FileMethods.FilePrintLine6(glfNumeroArquivo, lindetalheTXT)
            End If

            ' A contract change within the same month flushes the finished group and starts a new
            ' sum.
            If glfContratoAnt <> rsTabela("cd_Matricula").Value & rsTabela("sq_Contrato").Value Then

                '' imprime o regitro 
                Call SubImprimeRegistro(rsTabela("cd_Matricula").Value, rsTabela("sq_Contrato").Value, intQuantidadeParcelas)

                '' zera valor proprio
                glfRegistro.Valor70 = 0.0
                ' ImprimeRegistro already zeroes these. Zeroing again here keeps the amounts clean
                ' whatever the print routine does.
                glfRegistro.Valor30 = 0.0
                glfRegistro.vlProprio = "0"

            End If

            ' Month as two digits taken from the launch date, e.g. a date in March gives "03".
            glfRegistro.dtLancamento = VB6Methods.Format6(rsTabela("DT_LANCAMENTO").Value, "MM", 0, 0)
            ' The SQL casts the CPF to BIGINT, which drops leading zeros. Formatting with eleven
            ' zeros restores them, e.g. 1234567890 becomes "01234567890".
            glfRegistro.nrCpf = VB6Methods.Format6(rsTabela("nrCpf").Value, "00000000000", 0, 0)
            glfRegistro.matricula = (rsTabela("cd_Matricula").Value & rsTabela("sq_Contrato").Value)
            ' Names pass through TiraCaracteresInvalidos so that a ";" or a line break inside a
            ' name cannot shift the columns of the output line.
            glfRegistro.nmPessoa = TiraCaracteresInvalidos(rsTabela("nmPessoa").Value)

            ' The contract's own location (cdLocalManutencao/dsLocalManutencao from the contract
            ' register) wins when it is non-null, greater than zero and has a description.
            ' Otherwise the workplace mapping from the payroll header is used.
            If Not IsNull(rsTabela("cdLocalManutencao").Value) And rsTabela("cdLocalManutencao").Value > 0 And Not IsNull(rsTabela("dsLocalManutencao").Value) Then
                glfRegistro.cdlocal = rsTabela("cdLocalManutencao").Value
                glfRegistro.dsLocal = TiraCaracteresInvalidos(rsTabela("dsLocalManutencao").Value)
            Else
                glfRegistro.cdlocal = rsTabela("ID_SIOPE_LOCAL").Value
                glfRegistro.dsLocal = TiraCaracteresInvalidos(rsTabela("DS_LOCAL_SIOPE").Value)
            End If

            ' The SQL supplies qtIntegral divided by 5. The value is padded to two digits, e.g. 8
            ' becomes "08".
            glfRegistro.CargaHorariaSemanal = VB6Methods.Format6(rsTabela("CargaHorariaSemanal").Value, "00", 0, 0)

            ' A non-null contract-level category type replaces all four category fields together.
            ' It never mixes contract and cargo values.
            If Not IsNull(rsTabela("cdTipoCategoriaManutencao").Value) Then
                glfRegistro.cdTipoCategoria = rsTabela("cdTipoCategoriaManutencao").Value
                glfRegistro.dsTipoCategoria = rsTabela("dsTipoCategoriaManutencao").Value
                glfRegistro.cdCategoriaProfissional = rsTabela("cdCategoriaProfissionalManutencao").Value
                glfRegistro.dsCategoriaProfissional = rsTabela("dsCategoriaProfissionalManutencao").Value
            Else
                glfRegistro.cdTipoCategoria = rsTabela("CD_TIPO_CATEGORIA").Value
                glfRegistro.dsTipoCategoria = rsTabela("DS_TIPO_CATEGORIA").Value
                glfRegistro.cdCategoriaProfissional = rsTabela("CD_CATEGORIA_PROFISSIONAL").Value
                glfRegistro.dsCategoriaProfissional = rsTabela("DS_CATEGORIA_PROFISSIONAL").Value
            End If

            ' The SQL already chose the contract's situation when it is greater than zero,
            ' otherwise the cargo's.
            glfRegistro.cdSituacaoProfissional = rsTabela("INSITUACAO").Value

            ' Only codes 1 to 5 get a description. Any other code keeps what an earlier row of the
            ' same group set, or the empty text left by ImprimeRegistro.
            Select Case rsTabela("INSITUACAO").Value
                Case 1 : glfRegistro.dsSituacaoProfissional = "Efetivo"
                Case 2 : glfRegistro.dsSituacaoProfissional = "Temporário"
                Case 3 : glfRegistro.dsSituacaoProfissional = "Profissional da educação em atividade alheia à MDE"
                Case 4 : glfRegistro.dsSituacaoProfissional = "Outros"
                Case 5 : glfRegistro.dsSituacaoProfissional = "Cedido"
            End Select

            glfRegistro.idSeguimentoAtuacao = rsTabela("IN_SEGMENTACAO_ATUACAO").Value
            ' Maps 0 to 9 to fixed text. Any other value yields Nothing from the Hashtable, which
            ' prints as empty.
            glfRegistro.dsSeguimentoAtuacao = DescricaoSegmentacaoAtuacao(glfRegistro.idSeguimentoAtuacao)

            glfRegistro.vlSalario = rsTabela("vlSalario").Value

            ' Valor is routed by fundeb code: 70 and 30 to their own sums, 99 to vlProprio. Rows
            ' with any other code add nothing, but still refresh the descriptive fields.
            If rsTabela("cd_fundeb").Value = 70 Then
                glfRegistro.Valor70 += rsTabela("Valor").Value
            ElseIf rsTabela("cd_fundeb").Value = 30 Then
                glfRegistro.Valor30 += rsTabela("Valor").Value
            ElseIf rsTabela("cd_fundeb").Value = 99 Then
                glfRegistro.vlProprio += rsTabela("Valor").Value
            End If

            ' Reallocating each row clears the previous row's flags, so the nine flags always come
            ' from the current row only.
            ReDim glfRegistro.dsQualificacaoProfissional(9)
            ' If any contract-specific qualification is "S", all nine flags come from the contract
            ' register. Otherwise all nine come from the cargo, so the two sources are never
            ' merged. Index 8 is handled before 6 and 7 to match the column order ImprimeRegistro
            ' writes.
            If rsTabela("inQualifProfEspec1").Value = "S" _
                Or rsTabela("inQualifProfEspec2").Value = "S" _
                Or rsTabela("inQualifProfEspec3").Value = "S" _
                Or rsTabela("inQualifProfEspec4").Value = "S" _
                Or rsTabela("inQualifProfEspec5").Value = "S" _
                Or rsTabela("inQualifProfEspec8").Value = "S" _
                Or rsTabela("inQualifProfEspec6").Value = "S" _
                Or rsTabela("inQualifProfEspec7").Value = "S" _
                Or rsTabela("inQualifProfEspec9").Value = "S" Then

                '' Qualificações de Registro do Contrato
                glfRegistro.dsQualificacaoProfissional(1) = rsTabela("inQualifProfEspec1").Value
                glfRegistro.dsQualificacaoProfissional(2) = rsTabela("inQualifProfEspec2").Value
                glfRegistro.dsQualificacaoProfissional(3) = rsTabela("inQualifProfEspec3").Value
                glfRegistro.dsQualificacaoProfissional(4) = rsTabela("inQualifProfEspec4").Value
                glfRegistro.dsQualificacaoProfissional(5) = rsTabela("inQualifProfEspec5").Value
                glfRegistro.dsQualificacaoProfissional(8) = rsTabela("inQualifProfEspec8").Value
                glfRegistro.dsQualificacaoProfissional(6) = rsTabela("inQualifProfEspec6").Value
                glfRegistro.dsQualificacaoProfissional(7) = rsTabela("inQualifProfEspec7").Value
                glfRegistro.dsQualificacaoProfissional(9) = rsTabela("inQualifProfEspec9").Value
            Else
                ' Qualificações por cargo
                glfRegistro.dsQualificacaoProfissional(1) = rsTabela("inQualifProfCargo1").Value
                glfRegistro.dsQualificacaoProfissional(2) = rsTabela("inQualifProfCargo2").Value
                glfRegistro.dsQualificacaoProfissional(3) = rsTabela("inQualifProfCargo3").Value
                glfRegistro.dsQualificacaoProfissional(4) = rsTabela("inQualifProfCargo4").Value
                glfRegistro.dsQualificacaoProfissional(5) = rsTabela("inQualifProfCargo5").Value
                glfRegistro.dsQualificacaoProfissional(8) = rsTabela("inQualifProfCargo8").Value
                glfRegistro.dsQualificacaoProfissional(6) = rsTabela("inQualifProfCargo6").Value
                glfRegistro.dsQualificacaoProfissional(7) = rsTabela("inQualifProfCargo7").Value
                glfRegistro.dsQualificacaoProfissional(9) = rsTabela("inQualifProfCargo9").Value
            End If

            ' Advancing is the loop's only exit path. The loop ends when the row after the last
            ' one reports EOF.
            rsTabela.MoveNext()
        Loop

        '' imprime o ultimo registro não impresso
        If rsTabela.RecordCount > 0 Then
            ' Flushes the group still held in glfRegistro: no break follows the final row, so
            ' without this call the last contract would be lost.
            Call ImprimeRegistro(intQuantidadeParcelas)
        End If
        ' Closing here flushes everything written. An empty result still leaves a created but
        ' empty file.
        VB6FileMethods.FileClose6(glfNumeroArquivo)

        ' Success is reported only when the unified table returned at least one row.
        If rsTabela.RecordCount = 0 Then
            geraArquivo = False
        Else
            geraArquivo = True
        End If

        ''Exclui a tabela temporaria usada como auxiliar
        If Trim(Despesa) <> "" Then
            If (supCreateRecordset("DROP TABLE " & glfTabelaDespesas, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_EXECUTE_READONLY, glbPlataforma) <> 0) Then
            End If
        End If

        If (supCreateRecordset("DROP TABLE " & locTabelaMovimento, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_EXECUTE_READONLY, glbPlataforma) <> 0) Then
        End If

        If rsTabela Is Nothing Then
            Call InstanciaProgressoDestroi()
        End If

    End Function


    ''' <summary>
    ''' A new table is built on every call. Keys are boxed Integers, so the Integer argument matches
    ''' them by value.
    ''' </summary>
    Private ReadOnly Property DescricaoSegmentacaoAtuacao(ByVal inSegmentacaoAtuacao As Integer) As String
        Get
            Dim hash As New Hashtable
            hash.Add(0, "Não Informado")
            hash.Add(1, "Creche")
            hash.Add(2, "Pre-escola")
            hash.Add(3, "Fundamental 1")
            hash.Add(4, "Fundamental 2")
            hash.Add(5, "Medio")
            hash.Add(6, "Profissional")
            hash.Add(7, "Administrativo")
            hash.Add(8, "EJA")
            hash.Add(9, "Especial")

            Return hash.Item(inSegmentacaoAtuacao)
        End Get

    End Property


    ''' <summary>
    ''' Assembles the INSERT…SELECT used by geraMovimento. The INSERT has no column list, so the
    ''' SELECT's column order must match the unified table's layout. geraArquivo reads that table by
    ''' its own column names (cd_Matricula, sq_Contrato, empresa, Valor), which receive these values
    ''' by position. cdEmpresa is written into the text as a literal column.
    ''' </summary>
    Private Function zzzMontaSqlLeituraMovimentoTemporario(ByVal parnmTabelaTemp As String, ByVal nomeTabelaTemporariaUnificado As String, ByVal cdEmpresa As Short, ByVal mesAnoCompetencia As Integer) As String

        ' The inner W query groups by vl_movimento as well, so valor is vl_movimento times the
        ' number of identical rows, e.g. two equal rows of 50 give 100. The FICHAFINANCEIRA row
        ' uses tpCalculo 1 if a 2200 entry exists that month, else 2 if a 1013 entry exists, else
        ' 9; its cdVerba is 1013 for tpCalculo 2 and 2100 otherwise. The header keeps only the
        ' highest TPREGISTRO for each contract and month. Inner joins drop rows without local or
        ' cargo mappings, and each qualification flag is "S" when its mapping row exists.
        zzzMontaSqlLeituraMovimentoTemporario =
            "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & nomeTabelaTemporariaUnificado & vbCrLf &
            "SELECT" & vbCrLf &
            " QUERY.DT_LANCAMENTO," & vbCrLf &
            " F.cdMatricula," & vbCrLf &
            " F.sqContrato," & vbCrLf &
            " QUERY.CD_VERBA," & vbCrLf &
            " QUERY.cd_despesa," & vbCrLf &
            " QUERY.cd_fundeb," & vbCrLf &
            " QUERY.vl_movimento," & vbCrLf &
            " FFH.cdCargo," & vbCrLf &
            " FFH.cdLocalTrabalho," & vbCrLf &
            " CAST(p.nrcpf AS BIGINT)             AS nrcpf," & vbCrLf &
            " P.nmPessoa," & vbCrLf &
            " SLGP.ID_SIOPE_LOCAL," & vbCrLf &
            " SL.DS_LOCAL_SIOPE," & vbCrLf &
            " (FF.qtIntegral / 5 )                AS CargaHorariaSemanal," & vbCrLf &
            " STC.ID AS CD_TIPO_CATEGORIA," & vbCrLf &
            " STC.DS_TIPO_CATEGORIA," & vbCrLf &
            " SCP.ID                              AS CD_CATEGORIA_PROFISSIONAL," & vbCrLf &
            " SCP.DS_CATEGORIA_PROFISSIONAL," & vbCrLf &
            " FF.vlIntegral                       AS vlSalario," & vbCrLf &
            " QUERY.valor," & vbCrLf &
            " SRC.ID_SIOPE_LOCAL                  AS cdLocalManutencao," & vbCrLf &
            " SL2.DS_LOCAL_SIOPE                  AS dsLocalManutencao," & vbCrLf &
            " STC2.ID                             AS cdTipoCategoriaManutencao," & vbCrLf &
            " SRC.ID_SIOPE_CATEGORIA_PROFISSIONAL AS cdCategoriaProfissionalManutencao," & vbCrLf &
            " STC2.DS_TIPO_CATEGORIA              AS dsTipoCategoriaManutencao," & vbCrLf &
            " SCP2.DS_CATEGORIA_PROFISSIONAL      AS dsCategoriaProfissionalManutencao," & vbCrLf &
            " CASE WHEN SRC.IN_SITUACAO_PROFISSIONAL > 0" & vbCrLf &
            "  THEN SRC.IN_SITUACAO_PROFISSIONAL" & vbCrLf &
            "  ELSE SCGP.IN_SITUACAO_PROFISSIONAL" & vbCrLf &
            " END                                 AS inSituacao," & vbCrLf &
            " " & cdEmpresa & "," & vbCrLf &
            " SRC.IN_SEGMENTACAO_ATUACAO          AS IN_SEGMENTACAO_ATUACAO," & vbCrLf &
            " CASE WHEN SCQ1.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE 'S' END AS inQualifProfCargo1," & vbCrLf &
            " CASE WHEN SCQ2.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE 'S' END AS inQualifProfCargo2," & vbCrLf &
            " CASE WHEN SCQ3.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE 'S' END AS inQualifProfCargo3," & vbCrLf &
            " CASE WHEN SCQ4.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE 'S' END AS inQualifProfCargo4," & vbCrLf &
            " CASE WHEN SCQ5.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE 'S' END AS inQualifProfCargo5," & vbCrLf &
            " CASE WHEN SCQ8.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE 'S' END AS inQualifProfCargo8," & vbCrLf &
            " CASE WHEN SCQ6.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE 'S' END AS inQualifProfCargo6," & vbCrLf &
            " CASE WHEN SCQ7.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE 'S' END AS inQualifProfCargo7," & vbCrLf &
            " CASE WHEN SCQ9.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE 'S' END AS inQualifProfCargo9," & vbCrLf &
            " CASE WHEN SRCQ1.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE  'S' END AS inQualifProfEspec1," & vbCrLf &
            " CASE WHEN SRCQ2.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE  'S' END AS inQualifProfEspec2," & vbCrLf &
            " CASE WHEN SRCQ3.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE  'S' END AS inQualifProfEspec3," & vbCrLf &
            " CASE WHEN SRCQ4.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE  'S' END AS inQualifProfEspec4," & vbCrLf &
            " CASE WHEN SRCQ5.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE  'S' END AS inQualifProfEspec5," & vbCrLf &
            " CASE WHEN SRCQ8.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE  'S' END AS inQualifProfEspec8," & vbCrLf &
            " CASE WHEN SRCQ6.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE  'S' END AS inQualifProfEspec6," & vbCrLf &
            " CASE WHEN SRCQ7.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE  'S' END AS inQualifProfEspec7," & vbCrLf &
            " CASE WHEN SRCQ9.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL IS NULL THEN 'N' ELSE  'S' END AS inQualifProfEspec9" & vbCrLf &
            " FROM PESSOA P" & vbCrLf &
            " INNER JOIN FUNCIONARIO F" & vbCrLf &
            " ON (F.CdPessoa = P.CdPessoa)" & vbCrLf & vbCrLf &
            " INNER JOIN (" & vbCrLf &
            " SELECT W.CD_MATRICULA, W.SQ_CONTRATO, W.DT_LANCAMENTO, SUM(W.VL_MOVIMENTO) as valor, W.CD_FUNDEB, w.cd_verba ,w.cd_despesa, w.vl_movimento" & vbCrLf &
            " FROM  " & parnmTabelaTemp & " W " & vbCrLf &
            " GROUP BY W.CD_MATRICULA, W.SQ_CONTRATO, W.DT_LANCAMENTO, W.CD_FUNDEB, w.cd_verba ,w.cd_despesa, w.vl_movimento ) as QUERY" & vbCrLf &
            " ON (QUERY.CD_MATRICULA = F.cdMatricula AND QUERY.SQ_CONTRATO = F.SqContrato)" & vbCrLf &
            " INNER JOIN FICHAFINANCEIRAHEADER FFH ON (FFH.cdMatricula = F.cdMatricula AND FFH.sqContrato = F.SqContrato  AND FFH.dtCompetencia = QUERY.DT_LANCAMENTO)" & vbCrLf &
            " INNER JOIN FICHAFINANCEIRA FF ON (FF.cdMatricula = F.cdMatricula AND FF.sqContrato = F.SqContrato " & vbCrLf &
            " AND ff.tpCalculo = coalesce(  (Select top 1 tpcalculo" & vbCrLf &
            "                         from FICHAFINANCEIRA FF" & vbCrLf &
            "                         Where FF.cdMatricula = F.cdMatricula" & vbCrLf &
            "                         and FF.sqContrato = F.sqcontrato" & vbCrLf &
            "                         AND tpCalculo = 1" & vbCrLf &
            "                         AND FF.dtCompetencia = QUERY.DT_LANCAMENTO" & vbCrLf &
            "                         AND FF.cdVerba = 2200 ) , " & vbCrLf &
            "                                                     coalesce(  (Select top 1 tpcalculo" & vbCrLf &
            "                                                     from FICHAFINANCEIRA FF" & vbCrLf &
            "                                                     Where FF.cdMatricula = F.cdMatricula" & vbCrLf &
            "                                                     and FF.sqContrato = F.sqcontrato" & vbCrLf &
            "                                                     AND tpCalculo = 2" & vbCrLf &
            "                                                     AND FF.dtCompetencia = QUERY.DT_LANCAMENTO" & vbCrLf &
            "                                                     AND FF.cdVerba = 1013 ) , 9) " & vbCrLf &
            "  ) " & vbCrLf &
            " AND FF.dtCompetencia = QUERY.DT_LANCAMENTO " & vbCrLf &
            " AND FF.cdVerba = CASE WHEN tpcalculo = 2 THEN 1013 ELSE 2100 END )" & vbCrLf &
            " INNER JOIN SIOPE_LOCAL_GP SLGP ON (SLGP.ID = FFH.cdLocalTrabalho)" & vbCrLf &
            " INNER JOIN SIOPE_LOCAL SL ON (SL.ID = SLGP.ID_SIOPE_LOCAL)" & vbCrLf &
            " INNER JOIN SIOPE_CARGO_GP SCGP ON (SCGP.ID = FFH.cdCargo)" & vbCrLf &
            " INNER JOIN SIOPE_CATEGORIA_PROFISSIONAL SCP ON (SCP.ID = SCGP.ID_SIOPE_CATEGORIA_PROFISSIONAL)" & vbCrLf &
            " INNER JOIN SIOPE_TIPO_CATEGORIA STC ON (STC.ID = SCP.ID_SIOPE_TIPO_CATEGORIA)" & vbCrLf &
            " LEFT JOIN SIOPE_REGISTRO_CONTRATO SRC ON (SRC.CD_MATRICULA = F.cdMatricula AND SRC.SQ_CONTRATO = F.SqContrato)" & vbCrLf &
            " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ1 ON (SCQ1.ID_SIOPE_CARGO_GP = FFH.cdCargo AND SCQ1.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 1)" & vbCrLf &
            " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ2 ON (SCQ2.ID_SIOPE_CARGO_GP = FFH.cdCargo AND SCQ2.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 2)" & vbCrLf &
            " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ3 ON (SCQ3.ID_SIOPE_CARGO_GP = FFH.cdCargo AND SCQ3.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 3)" & vbCrLf &
            " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ4 ON (SCQ4.ID_SIOPE_CARGO_GP = FFH.cdCargo AND SCQ4.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 4)" & vbCrLf &
            " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ5 ON (SCQ5.ID_SIOPE_CARGO_GP = FFH.cdCargo AND SCQ5.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 5)" & vbCrLf &
            " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ8 ON (SCQ8.ID_SIOPE_CARGO_GP = FFH.cdCargo AND SCQ8.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 8)" & vbCrLf &
            " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ6 ON (SCQ6.ID_SIOPE_CARGO_GP = FFH.cdCargo AND SCQ6.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 6)" & vbCrLf &
            " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ7 ON (SCQ7.ID_SIOPE_CARGO_GP = FFH.cdCargo AND SCQ7.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 7)" & vbCrLf &
            " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ9 ON (SCQ9.ID_SIOPE_CARGO_GP = FFH.cdCargo AND SCQ9.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 9)" & vbCrLf &
            " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ1 ON (SRCQ1.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID AND SRCQ1.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 1)" & vbCrLf &
            " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ2 ON (SRCQ2.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID AND SRCQ2.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 2)" & vbCrLf &
            " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ3 ON (SRCQ3.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID AND SRCQ3.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 3)" & vbCrLf &
            " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ4 ON (SRCQ4.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID AND SRCQ4.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 4)" & vbCrLf &
            " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ5 ON (SRCQ5.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID AND SRCQ5.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 5)" & vbCrLf &
            " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ8 ON (SRCQ8.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID AND SRCQ8.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 8)" & vbCrLf &
            " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ6 ON (SRCQ6.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID AND SRCQ6.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 6)" & vbCrLf &
            " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ7 ON (SRCQ7.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID AND SRCQ7.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 7)" & vbCrLf &
            " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ9 ON (SRCQ9.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID AND SRCQ9.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 9)" & vbCrLf &
            " LEFT JOIN SIOPE_LOCAL SL2 ON(SL2.ID = SRC.ID_SIOPE_LOCAL)" & vbCrLf &
            " LEFT JOIN SIOPE_CATEGORIA_PROFISSIONAL SCP2 ON (SCP2.ID = SRC.ID_SIOPE_CATEGORIA_PROFISSIONAL)" & vbCrLf &
            " LEFT JOIN SIOPE_TIPO_CATEGORIA STC2 ON (STC2.ID = SCP2.ID_SIOPE_TIPO_CATEGORIA)" & vbCrLf &
            " WHERE FFH.TPREGISTRO = (SELECT TOP 1 TPREGISTRO FROM FICHAFINANCEIRAHEADER FFH2" & vbCrLf &
            "                                          WHERE FFH2.cdMatricula = FFH.cdMatricula" & vbCrLf &
            "                                          AND FFH2.sqContrato = FFH.sqContrato" & vbCrLf &
            "                                          AND FFH2.DTCOMPETENCIA = FFH.DTCOMPETENCIA" & vbCrLf &
            "                                          ORDER BY FFH2.TPREGISTRO DESC )" & vbCrLf &
            " ORDER BY QUERY.DT_LANCAMENTO, F.cdMatricula, F.sqContrato "

    End Function


    ''' <summary>
    ''' Checks the extension and file name, then probes whether the file already exists by opening
    ''' it for input. If it exists, the user is asked whether to overwrite it. The file is then
    ''' reopened for output under a fresh file number in glfNumeroArquivo. The function returns True
    ''' only when that final open succeeds.
    ''' </summary>
    Private Function zzzAbreArquivoSaida(ByVal parArquivo As String) As Boolean
        zzzAbreArquivoSaida = False

        Dim contador As Short
        Dim CaminhoArquivo As String = ""
        Dim nomeArquivo As String = ""

        ' The match is case-insensitive and can be anywhere in the path, so "a.csv" and "A.CSV"
        ' both pass.
        If InStr(1, parArquivo, ".CSV", CompareMethod.Text) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de .CSV", vbExclamation)
        Else

            CaminhoArquivo = " "
            nomeArquivo = " "

            ' Scans from the end. InStr from each position finds the first backslash at or after
            ' it, so the first hit is the last backslash. For "C:\dados\x.csv" the hit is at 9,
            ' giving path "C:\dados\" and name "x.csv".
            For contador = VB6Methods.Len6(parArquivo) To 1 Step -1
                If InStr(contador, parArquivo, "\", CompareMethod.Text) > 0 Then
                    CaminhoArquivo = Mid(parArquivo, 1, InStr(contador, parArquivo, "\", CompareMethod.Text))
                    nomeArquivo = Mid(parArquivo, VB6Methods.Len6(CaminhoArquivo) + 1, VB6Methods.Len6(parArquivo))
                    Exit For
                End If
            Next contador

            If nomeArquivo = "" Then nomeArquivo = parArquivo

            ' Rejects names that begin with a dot, such as ".csv", whatever path precedes them.
            If Left(nomeArquivo, 1) = "." Or Left(nomeArquivo, 2) = "\." Then
                supSMsgBox("Nome do arquivo inválido.", vbExclamation)
                Exit Function
            End If

            '' teste de abertura dp arquivo
            On Error Resume Next
            ' From here on, the full path is used for the open tests, not only the name part.
            nomeArquivo = parArquivo

            ' Releases any file still held under the old number before a new one is taken. With
            ' Resume Next active, failures surface only through Err.Number.
            VB6FileMethods.FileClose6(glfNumeroArquivo)
            glfNumeroArquivo = VB6FileMethods.FreeFile6(0)
            ' An input open succeeds only if the file exists, so Err.Number = 0 is read as
            ' "already exists".
            VB6FileMethods.FileOpen6(glfNumeroArquivo, nomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number = 0 Then    '' existe o arquivo.
                ' "Yes" reopens for output, which truncates the file. Error 70 is the runtime's
                ' permission-denied error and is reported as the file being locked by another
                ' user.
                If supFMsgBox("Arquivo: " & nomeArquivo & " já existe. Deseja substituí-lo?", vbYesNo Or vbQuestion, 0) = vbYes Then
                    VB6FileMethods.FileClose6(glfNumeroArquivo)
                    Err.Number = 0
                    VB6FileMethods.FileOpen6(glfNumeroArquivo, nomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                    If Err.Number <> 0 Then
                        If Err.Number = 70 Then
                            supSMsgBox("O arquivo: " & nomeArquivo & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário.", vbExclamation)
                            Exit Function
                        Else
                            supSMsgBox("Erro na criação do arquivo " & nomeArquivo, vbExclamation)
                            Exit Function
                        End If
                    End If
                Else
                    ' "No" closes the probe handle and returns False, leaving the existing file
                    ' untouched.
                    VB6FileMethods.FileClose6(glfNumeroArquivo)
                    Exit Function
                End If
            Else
                ' The file does not exist: opening for output creates it, which also tests that
                ' the folder is writable.
                VB6FileMethods.FileClose6(glfNumeroArquivo)
                Err.Number = 0
                VB6FileMethods.FileOpen6(glfNumeroArquivo, nomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number <> 0 Then
                    If Err.Number = 70 Then
                        supSMsgBox("O arquivo: " & nomeArquivo & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário.", vbExclamation)
                        Exit Function
                    Else
                        supSMsgBox("Erro na criação do arquivo " & nomeArquivo, vbCritical)
                        Exit Function
                    End If
                End If
            End If

            ' The test handle is always closed and the error cleared. The file is then opened once
            ' more, under a newly allocated number, as the real output that geraArquivo writes to.
            VB6FileMethods.FileClose6(glfNumeroArquivo)
            Err.Number = 0

            '' abre o arquivo
            glfNumeroArquivo = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(glfNumeroArquivo, parArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number <> 0 Then
                supSMsgBox("Erro na Criação do Arquivo " & parArquivo, vbExclamation)
                VB6FileMethods.FileClose6(glfNumeroArquivo)
            Else
                zzzAbreArquivoSaida = True
            End If

        End If

    End Function

    ''' <summary>
    ''' Prints the group held in glfRegistro first, then records the current row's key as the new
    ''' group. Reversing the two steps would print under the wrong key's state.
    ''' </summary>
    Private Sub SubImprimeRegistro(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short, ByVal anoMesCompetencia As Integer)
        Call ImprimeRegistro(anoMesCompetencia)
        glfContratoAnt = parCdMatricula & parSqContrato
    End Sub


    ''' <summary>
    ''' Drops carriage return, line feed, backspace, tab and ";" characters one by one, since ";" is
    ''' the field separator and line breaks would split a record. For example, "Escola; Centro"
    ''' becomes "Escola Centro".
    ''' </summary>
    Private Function TiraCaracteresInvalidos(ByVal parValue As String)
        Dim contador As Short
        Dim stringResultante As String = ""
        For contador = 1 To VB6Methods.Len6(parValue)
            If Mid(parValue, contador, 1) = vbCr Or Mid(parValue, contador, 1) = vbLf Or Mid(parValue, contador, 1) = vbBack Or Mid(parValue, contador, 1) = vbTab _
            Or Mid(parValue, contador, 1) = ";" Then
                '' não adiciona o caracter lido
            Else
                stringResultante = stringResultante & Mid(parValue, contador, 1)
            End If
        Next contador
        Return stringResultante
    End Function

    ''' <summary>
    ''' Writes one detail line starting "I;0;" followed by the fields in a fixed order. Every field,
    ''' the last included, is followed by ";". The function then resets the text and amount fields
    ''' for the next group.
    ''' </summary>
    Private Sub ImprimeRegistro(ByVal anoMesCompetencia As Integer)

        Dim lindetalheTXT As String = "I;0;"

        lindetalheTXT = lindetalheTXT & glfRegistro.dtLancamento & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.nrCpf & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.matricula & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.nmPessoa & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.cdlocal & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.dsLocal & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.CargaHorariaSemanal & ";"

        lindetalheTXT = lindetalheTXT & glfRegistro.cdTipoCategoria & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.dsTipoCategoria & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.cdCategoriaProfissional & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.dsCategoriaProfissional & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.cdSituacaoProfissional & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.dsSituacaoProfissional & ";"

        lindetalheTXT = lindetalheTXT & glfRegistro.idSeguimentoAtuacao & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.dsSeguimentoAtuacao & ";"

        lindetalheTXT = lindetalheTXT & glfRegistro.vlSalario & ";"

        lindetalheTXT = lindetalheTXT & glfRegistro.Valor70 & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.Valor30 & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.vlProprio & ";"
        ' "+" binds tighter than "&", so the three amounts are summed before ";" is appended, e.g.
        ' 100 + 50 + "25" gives 175.
        lindetalheTXT = lindetalheTXT & glfRegistro.Valor70 + glfRegistro.Valor30 + glfRegistro.vlProprio & ";"

        ' Qualifications go out in the order 1, 2, 3, 4, 5, 8, 6, 7, 9, matching the order used
        ' when they were filled.
        lindetalheTXT = lindetalheTXT & glfRegistro.dsQualificacaoProfissional(1) & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.dsQualificacaoProfissional(2) & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.dsQualificacaoProfissional(3) & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.dsQualificacaoProfissional(4) & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.dsQualificacaoProfissional(5) & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.dsQualificacaoProfissional(8) & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.dsQualificacaoProfissional(6) & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.dsQualificacaoProfissional(7) & ";"
        lindetalheTXT = lindetalheTXT & glfRegistro.dsQualificacaoProfissional(9) & ";"

        VB6FileMethods.FilePrintLine6(glfNumeroArquivo, lindetalheTXT)

        ' Registration, segment and qualification fields are not cleared here, because the next
        ' row overwrites them before any further print.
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
        glfRegistro.cdSituacaoProfissional = "0"
        glfRegistro.dsSituacaoProfissional = ""

        ' Amounts return to zero so that the next group starts its sums fresh.
        glfRegistro.vlSalario = "0"
        glfRegistro.Valor70 = 0.0
        glfRegistro.Valor30 = 0.0
        glfRegistro.vlProprio = "0"

    End Sub

End Class
