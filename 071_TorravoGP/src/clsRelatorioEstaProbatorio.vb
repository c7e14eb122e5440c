' Builds the probationary-period evaluation report and shows it through
' clsRelatorioDesenvolvimento with a .mrt layout. GerarRelatorio stores the date range and mask,
' then takes one of two paths. The flat path loads the employees in probation and emits one row
' per evaluation in the range. The grouped path sends the same employee rows through
' clsQuebraLotacao, then flattens its sections back into evaluation rows. It fills in each row's
' employee details from FieldDadosRelFunc. Both paths pass the company logo, the company name and
' the formatted dates as report variables.
Imports System.Convert
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.DAORecordset
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports SULibrary.clsRelatorioDesenvolvimento
Imports System.IO
Friend Class clsRelatorioEstaProbatorio
    ''' <summary>
    ''' Start and end of the evaluation window; GerarRelatorio must set both before any report path
    ''' runs, since ObterAvaliacoesFuncionario filters on them.
    ''' </summary>
    Private fieldDtIncio As Date
    Private fieldDtFim As Date
    ''' <summary>
    ''' Employee rows loaded by the grouped path; BuscarDadosFuncionario reads them, so it only
    ''' works after GerarRelatorioComQuebraQuebra has assigned this field.
    ''' </summary>
    Private FieldDadosRelFunc As clsContainer
    Private FieldMascara As String = ""
    'Retorna True caso seja rodado o EXE
    Private Function IsEXE() As Boolean
        Static blnIsEXE As Boolean
        If Not (blnIsEXE) Then
            blnIsEXE = True
            IsEXE = blnIsEXE
        End If
        blnIsEXE = False
    End Function

    '=============================================================================
    Public Function LogotipoLer() As String
        '=============================================================================
        '----------------------------------------------------------------------------
        ' Lê o logotipo do banco de dados e coloca em disco para ser usado
        '----------------------------------------------------------------------------
        Dim Arquivo As Short
        Dim ArrDados() As Byte
        Dim getChunkSize As Short
        Dim countChunks As Integer
        Dim indexChunk As Integer
        Dim remainderBytes As Short
        Dim vLoopChunkSize As Short

        ' Only the logo row with cdSequencia 0 is read; an empty result returns an empty string.
        Dim SQL As String = "Select * from EmpresaLogotipo Where cdSequencia = 0"
        Dim dtbLoot As VBLibrary.DAORecordset
        LogotipoLer = ""
        If (Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Not (snpNaoCriarRecordset), glbPlataforma, dtbLoot)) = 0 Then
            With dtbLoot
                If .EOF Then
                    .Close()
                Else
                    Dim ArquivoTmp As String
                    ' A zero-length image field falls back to the logo.png shipped under the
                    ' application folder instead of writing a file.
                    If .Fields("dsBrasao").FieldSize = 0 Then
                        'Logotipo nao carregado, retorna o logotipo padrao
                        LogotipoLer = App6.Path & "\Relatorios\imagem\logo.png"
                    Else
                        ArquivoTmp = glbDiretorioTemp & "GPlogotipo_0.png"

                        Arquivo = FreeFile6(0)
                        FileOpen6(Arquivo, ArquivoTmp, OpenMode.Binary)
                        LogotipoLer = ArquivoTmp
                        getChunkSize = 16384
                        Dim tamanhoBrasao As Integer = .Fields("dsBrasao").FieldSize
                        ' The image is copied in 16384-byte chunks: for a 40000-byte image
                        ' countChunks is 2 and remainderBytes is 7232, so the loop reads two full
                        ' chunks at offsets 0 and 16384 and then 7232 bytes at offset 32768.
                        countChunks = tamanhoBrasao \ getChunkSize
                        remainderBytes = tamanhoBrasao Mod getChunkSize
                        vLoopChunkSize = getChunkSize
                        ' The bound is inclusive, so the extra pass is the one that reads the
                        ' leftover bytes.
                        For indexChunk = 0 To countChunks
                            If indexChunk = countChunks Then
                                vLoopChunkSize = remainderBytes
                            End If
                            ArrDados = .Fields("dsBrasao").GetChunk(indexChunk * getChunkSize, vLoopChunkSize)
                            FilePut6(Arquivo, ArrDados)
                        Next
                        FileClose6(Arquivo)
                        .Close()
                    End If
                End If
            End With
        End If
        Return LogotipoLer
    End Function

    ''' <summary>
    ''' Returns the employee's evaluations for one contract, ordered by date, with both ends of the
    ''' window included by Between.
    ''' </summary>
    Private Function ObterAvaliacoesFuncionario(ByVal parCdMatricula As Integer, ByVal parSqContrato As Integer) As clsContainer
        Dim ctrAvaliaoes As New clsContainer

        glbSQL = "          SELECT * FROM AV_Funcionario"
        glbSQL = glbSQL & "  WHERE cdMatricula = " & parCdMatricula
        glbSQL = glbSQL & "   AND  sqContrato = " & parSqContrato
        ' The dates are written as #mm/dd/yyyy# literals, the month-first form this SQL dialect
        ' expects for dates in # signs.
        glbSQL = glbSQL & "   AND  AV_Funcionario.dtAvaliacao Between #" & Format6(fieldDtIncio, "mm/dd/yyyy") & "# and #" & Format6(fieldDtFim, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " ORDER BY dtAvaliacao"
        ctrAvaliaoes.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC)
        Return ctrAvaliaoes
    End Function

    ''' <summary>
    ''' Flattens the grouped sections into report rows, one per evaluation, keeping the section
    ''' order and each section's employee order; employees with no evaluation in the window add no
    ''' row.
    ''' </summary>
    Private Function ObterContainerStimulsoft(parContQuebraLotacao As clsContainer) As clsContainer
        Dim cntrRelatorio As New clsContainer
        Dim ctrDadosFunc As clsContainer
        Dim ctrAvaliacoes As clsContainer
        Dim ctrDadosFinais As clsContainer

        Dim cdMatricula As Integer
        Dim sqContrato As Short

        parContQuebraLotacao.MoveFirst()
        While Not (parContQuebraLotacao.EOF)
            ctrDadosFunc = parContQuebraLotacao.Fields("Funcionarios").AsObject
            ctrDadosFunc.MoveFirst()
            While Not (ctrDadosFunc.EOF())
                cdMatricula = ctrDadosFunc.Fields("CdMatricula").AsInteger
                sqContrato = ctrDadosFunc.Fields("SqContrato").AsInteger
                ctrAvaliacoes = ObterAvaliacoesFuncionario(cdMatricula, sqContrato)
                If ctrAvaliacoes.Count Then
                    ctrAvaliacoes.MoveFirst()
                    While Not (ctrAvaliacoes.EOF())
                        ' Employee name, admission date, cargo and lotação come from
                        ' FieldDadosRelFunc, not from the evaluation rows.
                        ctrDadosFinais = BuscarDadosFuncionario(cdMatricula, sqContrato)
                        cntrRelatorio.Insert()
                        cntrRelatorio.Fields("quebra").AsString = parContQuebraLotacao.Fields("quebra").AsString
                        cntrRelatorio.Fields("Cdmatricula").AsInteger = cdMatricula
                        cntrRelatorio.Fields("Matricula").AsString = CStr(cdMatricula) & "/" & CStr(sqContrato)
                        cntrRelatorio.Fields("nmPessoa").AsString = ctrDadosFinais.Fields("nmPessoa").AsString
                        cntrRelatorio.Fields("DtAdmissao").AsString = Format6(ctrDadosFinais.Fields("DtAdmissao").AsDate, "dd/mm/yyyy")
                        cntrRelatorio.Fields("Cargo").AsString = ctrDadosFinais.Fields("Cargo").AsString
                        cntrRelatorio.Fields("Lotacao").AsString = ctrDadosFinais.Fields("Lotacao").AsString
                        cntrRelatorio.Fields("Etapa").AsInteger = ctrAvaliacoes.Fields("nrSequencia").AsInteger
                        cntrRelatorio.Fields("Data").AsString = Format6(ctrAvaliacoes.Fields("dtAvaliacao").AsDate, "dd/mm/yyyy")
                        cntrRelatorio.Fields("NDG").AsString = ctrAvaliacoes.Fields("nrNotaFinal").AsCurrency
                        cntrRelatorio.Fields("Pontos").AsString = ctrAvaliacoes.Fields("nrPontos").AsCurrency
                        cntrRelatorio.Fields("SaltoPagina").AsString = parContQuebraLotacao.Fields("SaltoPagina").AsString
                        ' Habilita is 1 on grouped rows and 0 on flat rows, so the shared layout
                        ' can tell the two modes apart.
                        cntrRelatorio.Fields("Habilita").AsInteger = 1
                        ctrAvaliacoes.MoveNext()
                    End While
                End If
                ctrDadosFunc.MoveNext()
            End While
            parContQuebraLotacao.MoveNext()
        End While
        Return cntrRelatorio
    End Function

    ''' <summary>
    ''' Builds a one-row container from the first FieldDadosRelFunc row that matches both matrícula
    ''' and contract; with no match it returns Nothing.
    ''' </summary>
    Private Function BuscarDadosFuncionario(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short) As clsContainer
        Dim ctrDadosRelFuncionario As New clsContainer
        FieldDadosRelFunc.MoveFirst()
        While Not (FieldDadosRelFunc.EOF())
            If FieldDadosRelFunc.Fields("Cdmatricula").AsInteger = parCdMatricula And parSqContrato = FieldDadosRelFunc.Fields("SqContrato").AsInteger Then
                ctrDadosRelFuncionario.Fields("nmPessoa").AsString = FieldDadosRelFunc.Fields("nmPessoa").AsString
                ctrDadosRelFuncionario.Fields("DtAdmissao").AsString = Format6(FieldDadosRelFunc.Fields("DtAdmissao").AsDate, "dd/mm/yyyy")
                ctrDadosRelFuncionario.Fields("Lotacao").AsString = supEditaMascara(FieldDadosRelFunc.Fields("cdLotacao").AsString, FieldMascara) & " - " & LeituraLotacao(ctrDadosRelFuncionario.Fields("cdLotacao").AsString, glbcdOrganogramaPrincipal)
                ctrDadosRelFuncionario.Fields("Cargo").AsString = FieldDadosRelFunc.Fields("cdCargo").AsString & " - " & FieldDadosRelFunc.Fields("nmCargo").AsString
                ' The lotação is shown as the masked code followed by the description that
                ' LeituraLotacao reads for the main organogram.
                ctrDadosRelFuncionario.Fields("Lotacao").AsString = supEditaMascara(FieldDadosRelFunc.Fields("cdLotacao").AsString, FieldMascara) & " - " & LeituraLotacao(FieldDadosRelFunc.Fields("cdLotacao").AsString, glbcdOrganogramaPrincipal)
                Return ctrDadosRelFuncionario
            End If
            FieldDadosRelFunc.MoveNext()
        End While
    End Function

    ''' <summary>
    ''' The flat path uses the same FuncAvaliacaoQuebra.mrt layout as the grouped path, with empty
    ''' quebra and SaltoPagina fields.
    ''' </summary>
    Private Sub GerarRelatorioSemQuebra(ByVal dadosSelecaoFuncionario As Seleciona)
        Dim strCaminhoRelatorio As String
        Dim cntrDadosSemQuebraLotacao As New clsContainer
        Dim RelAtual As New clsRelatorioDesenvolvimento

        ' The path is built from the application folder, adding a separator when it lacks one and
        ' climbing two folders when IsEXE returns False.
        strCaminhoRelatorio = App6.Path & If(Right(App6.Path, 1) <> "\", "\", "") & If(IsEXE(), "", "..\..\") & "\Relatorios\FuncAvaliacaoQuebra.mrt"
        If Dir6(strCaminhoRelatorio) = "" Then
            supSMsgBox("Relatório não encontrado. Verifique se o arquivo se encontra em " & strCaminhoRelatorio, vbExclamation)
            Exit Sub
        End If

        ' The report file is checked before loading the data, so a missing layout stops the run
        ' before any query.
        cntrDadosSemQuebraLotacao = ObterDadosDadosRelSemQuebraLotacao(dadosSelecaoFuncionario)

        If cntrDadosSemQuebraLotacao.Count = 0 Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation)
        Else
            ' The container is registered under the data source name FuncAvaliacao, which the
            ' layout must use.
            RelAtual.AdicionaContainer("FuncAvaliacao", cntrDadosSemQuebraLotacao)
            'Configurações
            RelAtual.CaminhoRelatorio = strCaminhoRelatorio
            RelAtual.ConfiguraVariavel("logo", CType(LogotipoLer(), Object))
            RelAtual.ConfiguraVariavel("nomeEmpresa", CType(glbNomeEmpresa, Object))
            RelAtual.ConfiguraVariavel("dtInicio", Format6(fieldDtIncio, "dd/mm/yyyy"))
            RelAtual.ConfiguraVariavel("dtFim", Format6(fieldDtFim, "dd/mm/yyyy"))
            RelAtual.CaminhoRelatorio = strCaminhoRelatorio
            RelAtual.MostraRelatorio()
        End If
    End Sub

    ''' <summary>
    ''' The grouped path needs the employee rows loaded before the grouping step and the grouping
    ''' done before the flattening step, which reads FieldDadosRelFunc.
    ''' </summary>
    Private Sub GerarRelatorioComQuebraQuebra(ByVal dadosSelecaoFuncionario As Seleciona)
        Dim strCaminhoRelatorio As String

        Dim cntrDadosQuebraLotacao As clsContainer
        Dim cntrDadosStimulsoft As New clsContainer
        Dim RelAtual As New clsRelatorioDesenvolvimento
        Dim objQuebraLotacao As New clsQuebraLotacao

        strCaminhoRelatorio = App6.Path & If(Right(App6.Path, 1) <> "\", "\", "") & If(IsEXE(), "", "..\..\") & "\Relatorios\FuncAvaliacaoQuebra.mrt"
        If Dir6(strCaminhoRelatorio) = "" Then
            supSMsgBox("Relatório não encontrado. Verifique se o arquivo se encontra em " & strCaminhoRelatorio, vbExclamation)
            Exit Sub
        End If

        ' Totalização level, organogram and page-break level from the selection set up the
        ' grouping object before it groups.
        objQuebraLotacao.Quebra = dadosSelecaoFuncionario.nrNivelTotalizacao
        objQuebraLotacao.Organograma = dadosSelecaoFuncionario.cdOrganograma
        objQuebraLotacao.SaltoPagina = dadosSelecaoFuncionario.nrNivelSaltoPagina

        FieldDadosRelFunc = ObterDadosRelFuncionario(dadosSelecaoFuncionario)
        cntrDadosQuebraLotacao = objQuebraLotacao.ObterDadosQuebraByContainer(FieldDadosRelFunc)
        cntrDadosStimulsoft = ObterContainerStimulsoft(cntrDadosQuebraLotacao)

        If cntrDadosStimulsoft.Count = 0 Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation)
        Else
            RelAtual.AdicionaContainer("FuncAvaliacao", cntrDadosStimulsoft)
            'Configurações
            RelAtual.CaminhoRelatorio = strCaminhoRelatorio
            RelAtual.ConfiguraVariavel("logo", CType(LogotipoLer(), Object))
            RelAtual.ConfiguraVariavel("nomeEmpresa", CType(glbNomeEmpresa, Object))
            RelAtual.ConfiguraVariavel("dtInicio", Format6(fieldDtIncio, "dd/mm/yyyy"))
            RelAtual.ConfiguraVariavel("dtFim", Format6(fieldDtFim, "dd/mm/yyyy"))
            RelAtual.CaminhoRelatorio = strCaminhoRelatorio
            RelAtual.MostraRelatorio()
        End If

    End Sub

    '=========================================================================
    Public Sub GerarRelatorio(ByVal pardtInicio As Date, ByVal PardtFim As Date, ByVal dadosSelecaoFuncionario As Seleciona)
        '=========================================================================
        FieldMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        fieldDtIncio = pardtInicio
        fieldDtFim = PardtFim

        ' Any nonzero totalização level picks the grouped report; zero picks the flat one.
        If dadosSelecaoFuncionario.nrNivelTotalizacao Then
            GerarRelatorioComQuebraQuebra(dadosSelecaoFuncionario)
        Else
            GerarRelatorioSemQuebra(dadosSelecaoFuncionario)
        End If
    End Sub

    ''' <summary>
    ''' Loads the employees whose contract situation is marked as probationary in
    ''' AV_SituacaoContrato, filtered by the selection, with local, name, admission, cargo and
    ''' lotação.
    ''' </summary>
    Private Function ObterDadosRelFuncionario(ByVal dadosSelecaoFuncionario As Seleciona) As clsContainer

        Dim strSubTabela As String = ""
        Dim strSQL As String = ""
        Dim intTamanhoLotacao As Short

        ' A zero organogram is replaced by the main one; the change is made on the selection
        ' object the caller passed in.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        intTamanhoLotacao = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        If intTamanhoLotacao > 0 Then
            intTamanhoLotacao = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, intTamanhoLotacao))
        End If

        '--------------------------------------------------
        ' Substitui tabela caso haja informações de:
        ' Cedencia, Funções de Confiança ou Locais setados
        '--------------------------------------------------
        strSubTabela = "Funcionario"
        ' A reference month other than glbDtRef's, or a cedência or função filter, switches the
        ' query to a temporary work table built from the selection.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The work table name is Work plus the Timer6 value formatted to six digits.
            strSubTabela = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(strSubTabela, dadosSelecaoFuncionario)
        End If

        '----------------------------------------------------------------------------------------------------
        ' Monta a leitura dos registros sem o order by para obter a chave da tabela: Mascara e IdFuncionai
        '----------------------------------------------------------------------------------------------------
        strSQL = "     SELECT  FUNCIONARIO.cdMatricula "
        strSQL = strSQL & "      ,FUNCIONARIO.SqContrato  "
        strSQL = strSQL & "      ,FUNCIONARIO.CdLocal     "
        strSQL = strSQL & "      ,PESSOA.nmPessoa  "
        strSQL = strSQL & "      ,FUNCIONARIO.DtAdmissao  "
        strSQL = strSQL & "      ,cargo.nmCargo    "
        strSQL = strSQL & "      ,Cargo.cdCargo    "
        strSQL = strSQL & "      ,Lotacao.cdOrganograma  "
        strSQL = strSQL & "      ,Lotacao.cdLotacao      "
        strSQL = strSQL & "  FROM FUNCIONARIO       "
        strSQL = strSQL & " INNER JOIN PESSOA ON PESSOA.CdPessoa =  FUNCIONARIO.CdPessoa  "
        ' Lotação rows are joined on the main organogram and, further down, on the employee's
        ' local, so each employee gets the lotação of his local.
        strSQL = strSQL & " INNER JOIN LOTACAO ON  LOTACAO.cdOrganograma =   " & glbcdOrganogramaPrincipal
        strSQL = strSQL & " INNER JOIN CARGO ON CARGO.CdCargo = FUNCIONARIO.CdCargo  "
        strSQL = strSQL & " WHERE FUNCIONARIO.cdsituacaocontrato in (  "
        strSQL = strSQL & "                                       SELECT cdSituacaoContrato   "
        strSQL = strSQL & "                                        FROM AV_SituacaoContrato  "
        strSQL = strSQL & "                                       WHERE inEstagioProbatorio = 'S'  "
        strSQL = strSQL & "                                   )  "
        strSQL = strSQL & "   AND FUNCIONARIO.CdLocal = LOTACAO.cdLocal "
        ' funSQLSelecao appends the selection's filter clauses, using the work table name when one
        ' was created.
        strSQL = strSQL & funSQLSelecao(strSubTabela, dadosSelecaoFuncionario)

        If strSubTabela <> "Funcionario" Then
            ' When a work table is used, subTabWorkFuncionarioSubstituicao rewrites the query to
            ' read from it.
            strSQL = subTabWorkFuncionarioSubstituicao(strSubTabela, strSQL)
        End If

        Dim ctrDadosFuncionarios As New clsContainer
        ctrDadosFuncionarios.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC)

        Return ctrDadosFuncionarios

    End Function

    ''' <summary>
    ''' Builds the flat report rows: for each employee, one row per evaluation in the window, with
    ''' the lotação shown as its masked code only.
    ''' </summary>
    Private Function ObterDadosDadosRelSemQuebraLotacao(ByVal dadosSelecaoFuncionario As Seleciona)
        Dim ctrDadosRelFuncionario As clsContainer
        Dim ctrAvaliacoes As clsContainer
        Dim ctrDadosRelatorio As New clsContainer

        ctrDadosRelFuncionario = ObterDadosRelFuncionario(dadosSelecaoFuncionario)
        ' An empty employee set skips the loop and returns an empty container, which the caller
        ' reports as having no data.
        If ctrDadosRelFuncionario.Count Then
            ctrDadosRelFuncionario.MoveFirst()
            While Not (ctrDadosRelFuncionario.EOF)
                ctrAvaliacoes = ObterAvaliacoesFuncionario(ctrDadosRelFuncionario.Fields("cdMatricula").AsInteger, ctrDadosRelFuncionario.Fields("sqContrato").AsInteger)
                If ctrAvaliacoes.Count Then
                    ctrAvaliacoes.MoveFirst()
                    While Not (ctrAvaliacoes.EOF)
                        ctrDadosRelatorio.Insert()
                        ctrDadosRelatorio.Fields("CdMatricula").AsInteger = ctrDadosRelFuncionario.Fields("cdMatricula").AsInteger
                        ctrDadosRelatorio.Fields("SqContrato").AsInteger = ctrDadosRelFuncionario.Fields("sqContrato").AsInteger
                        ctrDadosRelatorio.Fields("Matricula").AsString = CStr(ctrDadosRelFuncionario.Fields("cdMatricula").AsInteger) & "/" & CStr(ctrDadosRelFuncionario.Fields("sqContrato").AsInteger)
                        ctrDadosRelatorio.Fields("nmPessoa").AsString = ctrDadosRelFuncionario.Fields("nmPessoa").AsString
                        ctrDadosRelatorio.Fields("DtAdmissao").AsString = Format6(ctrDadosRelFuncionario.Fields("DtAdmissao").AsDate, "dd/mm/yyyy")
                        ctrDadosRelatorio.Fields("Lotacao").AsString = supEditaMascara(ctrDadosRelFuncionario.Fields("cdLotacao").AsString, FieldMascara)
                        ctrDadosRelatorio.Fields("Cargo").AsString = ctrDadosRelFuncionario.Fields("cdCargo").AsString & " - " & ctrDadosRelFuncionario.Fields("nmCargo").AsString
                        ctrDadosRelatorio.Fields("Etapa").AsInteger = ctrAvaliacoes.Fields("nrSequencia").AsInteger
                        ctrDadosRelatorio.Fields("Data").AsString = Format6(ctrAvaliacoes.Fields("dtAvaliacao").AsDate, "dd/mm/yyyy")
                        ctrDadosRelatorio.Fields("NDG").AsString = ctrAvaliacoes.Fields("nrNotaFinal").AsCurrency
                        ctrDadosRelatorio.Fields("Pontos").AsString = ctrAvaliacoes.Fields("nrPontos").AsCurrency
                        ctrDadosRelatorio.Fields("CdLocal").AsString = ctrDadosRelFuncionario.Fields("CdLocal").AsInteger
                        ctrDadosRelatorio.Fields("SaltoPagina").AsString = ""
                        ' Flat rows carry empty quebra and SaltoPagina values and Habilita 0, so
                        ' the layout prints no section headers or page breaks.
                        ctrDadosRelatorio.Fields("Habilita").AsInteger = 0
                        ctrDadosRelatorio.Fields("quebra").AsString = ""
                        ctrAvaliacoes.MoveNext()
                    End While
                End If

                'Deleta os registros dentro do container para adicionar no proximo laço;
                ctrAvaliacoes.DeleteAll()
                ctrDadosRelFuncionario.MoveNext()
            End While
        End If
        ObterDadosDadosRelSemQuebraLotacao = ctrDadosRelatorio
    End Function
End Class
