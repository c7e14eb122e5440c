' Builds and prints notices for employees in the probationary stage whose final evaluation grade
' is below the contract's minimum, or who have an open revision. The user filters employees
' through the shared selection object, and Form_Load creates a per-session temporary table.
' sbbButtonBar_Imprime fills that table with one row per qualifying evaluation, numbered per
' employee, then reads it back ordered by that number. It prints each group with the layout set
' read from AV_Parametro: set 1 for notice number 1 and set 2 for every later number. Form_Unload
' drops the temporary table, and printing relies on Form_Load having named and created it first.
Imports SULibrary
Imports SUControls
Imports GPForms
Imports VBLibrary


Public Class clrRelatorioAvisoNGDInsuficiente
    Inherits SULibrary.SUControlador
#Region " Variáveis Globais Formulario "
    ''' <summary>
    ''' Shared selection state: frmSeleciona fills it from the Seleciona button, and Imprime reads
    ''' it. Imprime also overwrites dtDe and dtAte with each printed evaluation date, so after a run
    ''' they hold the last printed row's date.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona ' Rotinas para montagem da Seleção 
    ''' <summary>
    ''' Stays empty until Form_Load names it, so Imprime's DELETE, INSERT and SELECT all need
    ''' Form_Load to have run first.
    ''' </summary>
    Dim glfNomeTabela As String = "" ' Nome da tabela temporária com os avisos selecionados para a impressão

    ''' <summary>
    ''' Layout set 1 is used for rows with nrAviso = 1. Only LeituraParametroAviso assigns these
    ''' three fields.
    ''' </summary>
    Dim glfCdTipoDocumentoReduzido1 As Short ' Campos da tabela AV_Parametro referente ao Aviso de NGD Insuficiente
    Dim glfNrDocumento1 As Short
    Dim glfSeqDocumento1 As Short

    ''' <summary>
    ''' Layout set 2 is used for every row whose nrAviso is not 1, including numbers 3 and above.
    ''' </summary>
    Dim glfCdTipoDocumentoReduzido2 As Short ' Campos da tabela AV_Parametro referente ao Aviso de NGD Insuficiente 2 Aviso
    Dim glfNrDocumento2 As Short
    Dim glfSeqDocumento2 As Short

    ''' <summary>
    ''' chkReemitir decides whether evaluations that already carry a notice date are printed again.
    ''' mskDataEmissao supplies the emission date that gets stored against each printed evaluation.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents chkReemitir As ISUCheckBox
    Public WithEvents mskDataEmissao As ISUMask

#End Region

    ''' <summary>
    ''' Hands the form to the base controller; all real setup happens in Form_Load.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Loads the two layout sets (type code, document number, sequence) from the first row of
    ''' AV_Parametro into the six glf fields.
    ''' </summary>
    Private Sub LeituraParametroAviso()

        ' Determinando as variáveis como zero

        glfCdTipoDocumentoReduzido1 = 0
        glfNrDocumento1 = 0
        glfSeqDocumento1 = 0

        glfCdTipoDocumentoReduzido2 = 0
        glfNrDocumento2 = 0
        glfSeqDocumento2 = 0

        Dim snpFormulario As DAORecordset

        ' The fields were zeroed first, so if this query fails the method returns before the Try
        ' and the six fields stay zero instead of keeping an earlier run's values.
        If Not supCreateRecordset( _
                      "SELECT * " & _
                      "FROM AV_Parametro" _
                      , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpFormulario) Then Exit Sub

        Try
            With snpFormulario
                ' An empty parameter table also leaves all six at zero; leaving from inside the
                ' Try still runs the Finally, so the recordset is closed.
                If .EOF Then Exit Sub ' erro a tabela de parâmetros não pode estar vazia

                ' Each column is read independently, and a null becomes zero. For example, a null
                ' nrDocumento1 gives glfNrDocumento1 = 0 while the other fields keep their values.
                glfCdTipoDocumentoReduzido1 = If(IsNull(.Item("cdTipoDocumentoReduzido1").Value), 0, .Item("cdTipoDocumentoReduzido1").Value)
                glfNrDocumento1 = If(IsNull(.Item("nrDocumento1").Value), 0, .Item("nrDocumento1").Value)
                glfSeqDocumento1 = If(IsNull(.Item("nrSequencia1").Value), 0, .Item("nrSequencia1").Value)

                glfCdTipoDocumentoReduzido2 = If(IsNull(.Item("cdTipoDocumentoReduzido2").Value), 0, .Item("cdTipoDocumentoReduzido2").Value)
                glfNrDocumento2 = If(IsNull(.Item("nrDocumento2").Value), 0, .Item("nrDocumento2").Value)
                glfSeqDocumento2 = If(IsNull(.Item("nrSequencia2").Value), 0, .Item("nrSequencia2").Value)

            End With
        Finally
            snpFormulario.Close()
        End Try

    End Sub

#Region " BOTÕES: Seleciona, Emite, etc. "
    ''' <summary>
    ''' Runs in two phases. It first scans the selected employees and writes each qualifying
    ''' evaluation into glfNomeTabela. It then reads that table back and prints one formatted
    ''' document per row, switching layout when the notice number changes. All failures inside end
    ''' in supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
#Region " Declaração de Variáveis "
            Dim snpContagemAviso As DAORecordset
            Dim snpTotalAviso As DAORecordset
            Dim sql As String
            Dim sqlTabelaWork As String
            Dim glfNivelTotalizacao As Short
            Dim glfFaz As Short
            ' True assigned to a Short becomes -1, which the test further down treats as true; it
            ' is cleared after the first use.
            Dim inImprime As Short = True
            ' Holds the evaluation date of the last row handled in the inner loop. It is declared
            ' once for the whole run, so it is not cleared when the loop moves to the next
            ' employee.
            Dim fd_DataUltimaAposentadoria As String = ""
            Dim indice As Short 'declaração de variável para contador
            Dim am_nrTotalAviso As Short
            Dim am_nrTotalAviso1 As Short
            Dim am_nrTotalAviso2 As Short

#End Region
            ' An unset organogram falls back to the main one before the mask and queries use it.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            Call ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' Takes the larger of the two levels. For example, totalization 3 and page break 5
            ' give 5.
            glfNivelTotalizacao = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            If glfNivelTotalizacao > 0 Then
                ' Holds the length of the lotação text built for that level; a level of 0 gives 0.
                glfFaz = VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), glfNivelTotalizacao))
            Else
                glfFaz = 0
            End If

            ' Employees are read straight from Funcionario unless the filters below need a work
            ' table.
            sqlTabelaWork = "Funcionario"

            ' 25/01/2005
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) OrElse _
                dadosSelecaoFuncionario.inCedencia <> 0 OrElse _
                dadosSelecaoFuncionario.inFuncao <> 0 Then

                ' A month/year different from glbDtRef, or a cedência or função filter, switches
                ' to a work table. Its name is "Work" plus the seconds since midnight from Timer,
                ' formatted to six digits.
                sqlTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

                subTabWorkFuncionarioCriacao(sqlTabelaWork, dadosSelecaoFuncionario, False, False, False)

            End If

            ' Seleção dos funcionários
            sql = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            sql = sql & " Funcionario.*, Funcionario.cdCargo as cargo, "

            ' 03/06/2005 - Inclusão de campos
            sql = sql & " Lotacao.cdOrganograma, "
            sql = sql & " Lotacao.CdLotacao "
            ' -------------------------------------------

            sql = sql & " FROM Funcionario, Pessoa , Lotacao "

            ' Organogram codes above 100 bring in the per-user matching table, and Lotacao is
            ' joined through it instead of through cdLocal.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                sql = sql & ",TMPSELECAOMATRICULAQUEBRA"
            End If

            sql = sql & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"

            sql = sql & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                If glbPlataforma = TipoPlataforma.ACCESS Then
                    ' Under Access both sides go through str(), so the two lotação columns are
                    ' compared as text.
                    sql = sql + " AND str(Lotacao.cdLotacao) = str(TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra)"
                Else
                    sql = sql + " AND Lotacao.cdLotacao = TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra"
                End If
            Else
                ' Codes of 100 and below join Lotacao directly on the employee's local.
                sql = sql & " AND Funcionario.cdLocal = Lotacao.cdLocal"
            End If

            ' Inclusão da tabela temporária com os funcionários 
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Fills TMPSELECAOMATRICULAQUEBRA before the query that joins it is run.
                GERATMPSELECAOMATRICULAQUEBRA(sqlTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            ' Appends the filters chosen in the selection screen, written against the work table
            ' name.
            sql = sql & funSQLSelecao(sqlTabelaWork, dadosSelecaoFuncionario)

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' These conditions restrict the join to rows this user and session wrote into the
                ' matching table.
                sql = sql & " AND cdMatriculaTMP = cdMatricula"
                sql = sql & " AND sqContratoTMP = sqContrato"
                sql = sql & " AND cdUsuario = " & glbCdUsuario
                sql = sql & " AND nrUsuario = " & glbNrUsuario
            End If

            If sqlTabelaWork <> "Funcionario" Then
                ' Rewrites the statement so it reads from the work table instead of Funcionario.
                sql = subTabWorkFuncionarioSubstituicao(sqlTabelaWork, sql)
            End If

            ' The result goes into the shared snpFuncionarioGlobal, which is reused for the print
            ' query later on.
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpFuncionarioGlobal) Then
                supSMsgBox("Erro ao acessar os dados.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Try
                ' Leaving here still runs the Finally below, which closes the recordset.
                If snpFuncionarioGlobal.EOF Then
                    supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                'Apaga os Dados dos Funcionários 
                supCreateRecordset( _
                    "DELETE FROM " & glfNomeTabela _
                    , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInclusao, glbPlataforma)

                ' For each selected employee, numbers that employee's qualifying evaluations into
                ' the temporary table.
                Do While Not snpFuncionarioGlobal.EOF

                    ' Retorna a data do aviso quando já existe um aviso para o funcionário em questão
                    If Not supCreateRecordset(String.Format( _
                                                         "SELECT " & vbNewLine & _
                                                         "                " & vbTab & "    AV_Funcionario.*" & vbNewLine & _
                                                         "                " & vbTab & "    ,AV_SituacaoContrato.nrNotaMinima" & vbNewLine & _
                                                         "                    FROM AV_Funcionario" & vbNewLine & _
                                                         "                    " & vbTab & ",AV_SituacaoContrato" & vbNewLine & _
                                                         "                    WHERE cdMatricula = {0}" & vbNewLine & _
                                                         "                    " & vbTab & "AND sqContrato = {1}" & vbNewLine & _
                                                         "                    " & vbTab & "AND AV_Funcionario.inRevisao < 2" & vbNewLine & _
                                                         "                    " & vbTab & "AND AV_Funcionario.cdSituacaoContrato = AV_SituacaoContrato.cdSituacaoContrato" & vbNewLine & _
                                                         "                    " & vbTab & "AND AV_SituacaoContrato.inEstagioProbatorio = 'S'" & vbNewLine & _
                                                         "                    " & vbTab & "AND (" & vbNewLine & _
                                                         "                    " & vbTab & vbTab & "AV_Funcionario.nrNotaFinal < AV_SituacaoContrato.nrNotaMinima" & vbNewLine & _
                                                         "                    " & vbTab & vbTab & "OR AV_Funcionario.inRevisao = 1" & vbNewLine & _
                                                         "                    " & vbTab & vbTab & ")" & vbNewLine & _
                                                         "                    " & vbTab & "AND AV_Funcionario.nrNotaFinal > 0" & vbNewLine & _
                                                         "                    ORDER BY AV_Funcionario.dtAvaliacao" & vbNewLine & _
                                                         "                    " & vbTab & ",AV_Funcionario.inRevisao DESC" & vbNewLine & _
                                                         "                    " _
                                                         , snpFuncionarioGlobal("cdMatricula").Value _
                                                         , snpFuncionarioGlobal("Sqcontrato").Value _
                                                         ), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpContagemAviso) Then
                        ' If the evaluation query fails, the employee is skipped and the run
                        ' continues.
                        snpFuncionarioGlobal.MoveNext()
                        Continue Do
                    End If

                    ' Numbering restarts for each employee, so an employee's first emitted
                    ' evaluation gets nrAviso 1, the second gets 2, and so on.
                    am_nrTotalAviso = 0

                    With snpContagemAviso

                        ' Rows come by evaluation date, with revisions (inRevisao 1) before
                        ' originals (0) on the same date. Every branch records the row's date
                        ' before moving on, so the next row can be compared with it.
                        Do While Not .EOF

                            ' An original whose date equals the previous row's date is skipped.
                            ' For example, a revision on 10/03 followed by the original on 10/03
                            ' prints only the revision.
                            If .Item("inRevisao").Value = 0 Then

                                If .Item("dtAvaliacao").Value & "" = fd_DataUltimaAposentadoria Then

                                    fd_DataUltimaAposentadoria = .Item("dtAvaliacao").Value
                                    .MoveNext()
                                    Continue Do

                                End If

                            ' A revision whose grade now exceeds the minimum is dropped. Because
                            ' its date is recorded, the original from the same date that follows
                            ' is also skipped by the branch above.
                            ElseIf .Item("nrNotaFinal").Value > .Item("nrNotaMinima").Value Then

                                fd_DataUltimaAposentadoria = .Item("dtAvaliacao").Value
                                .MoveNext()
                                Continue Do

                            End If

                            ' Caso seja selecionada a opção de reimitir NGD Insuficiente e já tenha sido emitido
                            If chkReemitir.Checked = False AndAlso VB6Methods.IsDate6(.Item("dtAviso").Value) Then

                                ' Without reissue, a row that already has a notice date is
                                ' skipped. It still takes no number, so later rows keep
                                ' consecutive numbering.
                                fd_DataUltimaAposentadoria = .Item("dtAvaliacao").Value
                                .MoveNext()
                                Continue Do

                            Else

                                ' Reaching here with reissue ticked, or with no notice date yet,
                                ' counts the row. For example, two qualifying dates give nrAviso 1
                                ' and 2.
                                am_nrTotalAviso += 1

                                ' The evaluation date is quoted in mm/dd/yyyy form, and the notice
                                ' number is converted by supConverteNumeroFormatoAmericano before
                                ' being inserted.
                                supCreateRecordset(String.Format( _
                                                                  "INSERT INTO {0} " & vbNewLine & _
                                                                  "                            (" & vbNewLine & _
                                                                  "                                cdMatricula " & vbNewLine & _
                                                                  "                                ,sqContrato" & vbNewLine & _
                                                                  "                                ,dtAvaliacao" & vbNewLine & _
                                                                  "                                ,inRevisao" & vbNewLine & _
                                                                  "                                ,cdAvaliacao" & vbNewLine & _
                                                                  "                                ,nrAviso" & vbNewLine & _
                                                                  "                            ) " & vbNewLine & _
                                                                  "                            VALUES " & vbNewLine & _
                                                                  "                            (" & vbNewLine & _
                                                                  "                                {1}" & vbNewLine & _
                                                                  "                                ,{2}" & vbNewLine & _
                                                                  "                                ,'{3}'" & vbNewLine & _
                                                                  "                                ,{4}" & vbNewLine & _
                                                                  "                                ,{5}" & vbNewLine & _
                                                                  "                                ,{6}" & vbNewLine & _
                                                                  "                            )" _
                                                                  , glfNomeTabela _
                                                                  , .Item("cdMatricula").Value _
                                                                  , .Item("Sqcontrato").Value _
                                                                  , VB6Methods.Format6(.Item("dtAvaliacao").Value, "mm/dd/yyyy", 0, 0) _
                                                                  , .Item("inRevisao").Value _
                                                                  , .Item("cdAvaliacao").Value _
                                                                  , supConverteNumeroFormatoAmericano(am_nrTotalAviso) _
                                                                  ), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInclusao, glbPlataforma)
                                ' Records this date so that a same-date original coming next is
                                ' recognised and skipped.
                                fd_DataUltimaAposentadoria = .Item("dtAvaliacao").Value
                                .MoveNext()
                                Continue Do

                            End If

                        Loop

                    End With

                    ' Moves to the next employee only after all of this employee's evaluation rows
                    ' have been read.
                    snpFuncionarioGlobal.MoveNext()

                Loop

            Finally
                ' Closes the employee recordset before the variable is reused for the print query.
                snpFuncionarioGlobal.Close()
            End Try

            ' Reads the temporary table back, joined to employee and person data, so each printed
            ' row carries both the evaluation fields and the employee fields.
            sql = "SELECT Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            sql = sql & glfNomeTabela & ".dtAvaliacao,"
            sql = sql & glfNomeTabela & ".nrAviso,"
            sql = sql & glfNomeTabela & ".cdAvaliacao,"
            sql = sql & glfNomeTabela & ".inRevisao,"
            sql = sql & " Funcionario.*, Funcionario.cdCargo as cargo "
            sql = sql & " FROM Funcionario, Pessoa ," & glfNomeTabela
            sql = sql & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            sql = sql & " AND (Funcionario.cdMatricula = " & glfNomeTabela & ".cdMatricula"
            sql = sql & " AND Funcionario.sqContrato = " & glfNomeTabela & ".sqContrato)"
            ' Ordering by nrAviso puts every notice-1 row before any later number, so layouts
            ' switch as few times as possible.
            sql = sql & " ORDER BY " & glfNomeTabela & ".nrAviso"

            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpFuncionarioGlobal) Then
                supSMsgBox("Erro ao acessar os dados.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                ' Puts the mouse pointer back to the default before leaving on error.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'Tratamento de erro
            If snpFuncionarioGlobal.EOF Then
                ' The scan found employees but none of them had an evaluation that qualified.
                supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Contagem da quantidade de funcionários do primeiro e segundo aviso 
            sql = String.Format( _
                                "SELECT count(nrAviso) as nrTotalAviso1 " & _
                                "FROM {0} " & _
                                "WHERE nrAviso = 1" _
                                , glfNomeTabela)

            ' Counts the notice-1 rows so each layout can be told how many documents it will
            ' produce.
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpTotalAviso) Then
                supSMsgBox("Erro ao acessar os dados.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Recuperando o valor total no primeiro aviso
            Try
                With snpTotalAviso
                    If .EOF Then
                        am_nrTotalAviso1 = 0
                    Else
                        ' If count returns no row, the total stays 0.
                        am_nrTotalAviso1 = .Item("nrTotalAviso1").Value
                    End If
                End With
            Finally
                snpTotalAviso.Close()
            End Try

            ' Everything that is not notice 1 goes to the second layout. For example, 7 rows with
            ' 4 at nrAviso 1 leave 3 for layout 2.
            am_nrTotalAviso2 = snpFuncionarioGlobal.RecordCount - am_nrTotalAviso1

            ' Leitura dos aparâmetros 
            LeituraParametroAviso()

            ' Leitura do indicador funcional
            fd_cdIndicadorFuncional = zzzConsultaIndicadorFuncional(glfCdTipoDocumentoReduzido1, glfNrDocumento1, 49)

            ' Verificação de primeiro ou segundo aviso 
            If snpFuncionarioGlobal("nrAviso").Value = 1 Then
                ' Opens the layout that matches the first row. The parameter read and the
                ' indicator lookup just above must run before this, because both use the glf
                ' layout fields.
                If Not supInicializaImpressaoFormatacao(glfCdTipoDocumentoReduzido1, glfNrDocumento1, glfSeqDocumento1, "", 0, True) Then
                    Exit Sub
                End If

                ' Tells the open layout how many documents will follow in this group.
                glbFormataDocumento.nrRepeticoes = am_nrTotalAviso1
            Else
                If Not supInicializaImpressaoFormatacao(glfCdTipoDocumentoReduzido2, glfNrDocumento2, glfSeqDocumento2, "", 0, True) Then
                    Exit Sub
                End If

                glbFormataDocumento.nrRepeticoes = am_nrTotalAviso2
            End If

            ' Informações auxiliares
            Dim qryAux As Boolean

            ' Tracks the notice number of the open layout, so the loop can tell when the group
            ' ends.
            indice = snpFuncionarioGlobal("nrAviso").Value

            Do While Not snpFuncionarioGlobal.EOF

                ' A cancel request stops the loop; the final finalize call below still runs.
                If glbRelatorioCancelado Then Exit Do

                ' When the number changes, the current document is closed and the layout for the
                ' new group is opened. A change from 2 to 3 reopens layout 2.
                If indice <> snpFuncionarioGlobal("nrAviso").Value Then

                    ' Finaliza documento atual
                    supFinalizaImpressaoFormatacao(True)

                    indice = snpFuncionarioGlobal("nrAviso").Value

                    ' Verificação de primeiro ou segundo aviso 
                    If snpFuncionarioGlobal("nrAviso").Value = 1 Then
                        If Not supInicializaImpressaoFormatacao(glfCdTipoDocumentoReduzido1, glfNrDocumento1, glfSeqDocumento1, "", 0, True) Then
                            Exit Sub
                        End If

                        glbFormataDocumento.nrRepeticoes = am_nrTotalAviso1
                    Else
                        If Not supInicializaImpressaoFormatacao(glfCdTipoDocumentoReduzido2, glfNrDocumento2, glfSeqDocumento2, "", 0, True) Then
                            Exit Sub
                        End If

                        glbFormataDocumento.nrRepeticoes = am_nrTotalAviso2
                    End If
                End If

                ' Copies the row's keys into the shared fd_ globals for the formatting code to
                ' use.
                fd_cdMatricula = snpFuncionarioGlobal("cdMatricula").Value
                fd_sqContrato = snpFuncionarioGlobal("Sqcontrato").Value
                fd_cdEscalaTrabalho = snpFuncionarioGlobal("cdEscalaTrabalho").Value

                ' Saves dtDe before it is overwritten. From the second row onwards, this value is
                ' the previous row's evaluation date, not the original selection start.
                fd_DataCalculo = dadosSelecaoFuncionario.dtDe
                ' The period is narrowed to the single evaluation date being printed.
                dadosSelecaoFuncionario.dtDe = snpFuncionarioGlobal("dtAvaliacao").Value
                dadosSelecaoFuncionario.dtAte = snpFuncionarioGlobal("dtAvaliacao").Value

                If snpFuncionarioGlobal("nrAviso").Value = 1 Then
                    ' Extra filter text, with the evaluation date written between # marks in
                    ' mm/dd/yyyy form, is passed to the query for layout set 1.
                    QueryHabilita(glfCdTipoDocumentoReduzido1, glfNrDocumento1, snpFuncionarioGlobal("cdMatricula").Value, snpFuncionarioGlobal("Sqcontrato").Value, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte, "24 and dtAvaliacao = #" & VB6Methods.Format6(snpFuncionarioGlobal("dtAvaliacao").Value, "mm/dd/yyyy", 0, 0) & "# ", False, dadosSelecaoFuncionario, False, -1)
                Else
                    QueryHabilita(glfCdTipoDocumentoReduzido2, glfNrDocumento2, snpFuncionarioGlobal("cdMatricula").Value, snpFuncionarioGlobal("Sqcontrato").Value, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte, "24 and dtAvaliacao = #" & VB6Methods.Format6(snpFuncionarioGlobal("dtAvaliacao").Value, "mm/dd/yyyy", 0, 0) & "# ", False, dadosSelecaoFuncionario, False, -1)
                End If

                ' 12/02/2003
                If supUtilizaQuery(9999) And inImprime Then
                    ' Because inImprime is cleared afterwards, the informative-fields screen
                    ' appears at most once per run; a failed load ends printing.
                    If Not supCarregaCamposInformativos() Then Exit Do
                    frmImpressaoFormatacaoDocumento.txtServico.Text = "INFORMADOS"
                    frmImpressaoFormatacaoDocumento.Show(1, Nothing)
                    inImprime = False
                End If

                ' Atualizando as datas de geração de aviso dentro da tabela de avaliacao 
                AtualizarAvaliacaoFuncionario(snpFuncionarioGlobal("cdMatricula").Value, snpFuncionarioGlobal("Sqcontrato").Value, snpFuncionarioGlobal("cdAvaliacao").Value, _
                                              snpFuncionarioGlobal("dtAvaliacao").Value, snpFuncionarioGlobal("inRevisao").Value, "dtAviso", mskDataEmissao.Text, "D")

                ' The call above passes the field name dtAviso together with the emission date.
                ' That is the same column the selection loop checks when reissue is not ticked.
                frmImpressaoFormatacaoDocumento.txtServico.Text = "FORMATAÇÃO"
                frmImpressaoFormatacaoDocumento.Show(1, Nothing)

                ' Closes every snapshot opened for this row, then empties the array, so the next
                ' row starts with none.
                For glbErro = 1 To UBoundGlbMatrizSnapShot
                    glbMatrizSnapShot(glbErro).Close()
                Next

                ReDimGlbMatrizSnapShot(0)

                snpFuncionarioGlobal.MoveNext()
            Loop

            ' Finaliza impressão
            snpFuncionarioGlobal.Close()

            ' Closes the last open document; if the loop ended because of a cancel, this closes
            ' the partial one.
            supFinalizaImpressaoFormatacao(True)

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region " Criação e Destruição da Tabela Temporária "

    ' Criação da tabela temporária para armazenamento das variáveis
    Private Function TabelaTempCria() As Boolean

        ' Creates the notice table named in glfNomeTabela; returns False when the statement fails
        ' or raises.
        Dim sql As String

        ' The columns match the INSERT in Imprime. inRevisao is text here, even though the loop
        ' compares it with numbers.
        sql = String.Format("CREATE TABLE {0} " & vbNewLine & _
                            "            (" & vbNewLine & _
                            "                cdMatricula INTEGER" & vbNewLine & _
                            "                ,sqContrato INTEGER" & vbNewLine & _
                            "                ,dtAvaliacao DATE" & vbNewLine & _
                            "                ,inRevisao VARCHAR(20)" & vbNewLine & _
                            "                ,cdAvaliacao INTEGER" & vbNewLine & _
                            "                ,nrAviso INTEGER" & vbNewLine & _
                            "            )", glfNomeTabela)

        Try
            ' Creation statements go through the inclusion mode, which returns no data.
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInclusao, glbPlataforma) Then
                TabelaTempCria = False
                Exit Function
            End If

            TabelaTempCria = True

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
            TabelaTempCria = False

        End Try

    End Function

#End Region

#Region " FORM_LOAD, FORM_UNLOAD e FORM_QUERY_UNLOAD "
    '----------------------------------------------------
    ' Botão Limpar 
    '----------------------------------------------------
    Public Sub sbbButtonBar_Limpa()
        ' Clearing only unticks reissue; the selection object and the emission date are left as
        ' they are.
        Try
            chkReemitir.Checked = False

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Seleciona" event is handled; any other event name does nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try
            Select Case parEvento
                Case "Seleciona"
                    ' Demitted employees are hidden and excluded, while the cedência, função,
                    ' date-range and other screens are shown.
                    dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
                    dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
                    dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                    dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                    dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
                    dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
                    frmSeleciona.Show(dadosSelecaoFuncionario)
            End Select

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the default emission date and creates the session's notice table that Imprime relies
    ''' on.
    ''' </summary>
    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Me.Form)

            ' The emission date defaults to today, in dd/mm/yyyy form.
            mskDataEmissao.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)

            ' Criação da tabela temporária para armazenar os avisos
            glfNomeTabela = String.Format("TMP{0}", VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0))

            ' The table name is "TMP" plus the six-digit seconds since midnight, so it differs
            ' between sessions that start at different seconds.
            Call TabelaTempCria()

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Drops the session table, and IF EXISTS avoids an error when the table was never created. The
    ''' result is stored but not read.
    ''' </summary>
    Private Sub TabelaTempDestroi()
        'Declaração de Variavel
        Dim INlf_ExecutouComando As Boolean

        'ExecutouComando
        INlf_ExecutouComando = Not supCreateRecordset(String.Format("DROP TABLE IF EXISTS {0}", glfNomeTabela) _
                                                           , 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInclusao, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Cancel is never set, so closing always goes ahead once the table has been dropped.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            Call TabelaTempDestroi()

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region


End Class
