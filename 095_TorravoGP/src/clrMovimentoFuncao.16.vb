' Builds the editable list of function movements for a selected period. It picks the active
' employees who match the selection criteria, then reads each one's MovimentoFuncao rows whose
' date range covers the period's start or end date. Each row goes into LocMovimentoSeq, and a
' field-by-field copy goes into ArrayAnterior at the same index. An employee with no such row gets
' one default row built from the form's entry controls and the period dates. Both arrays are
' class-level state rebuilt on every call, and a progress window lets the user cancel, which
' clears the form.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBGeral
Imports VBLibrary.VBRUN
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports SUControls.SUControl
Imports SULibrary.SUMsgBox
Imports SULibrary.modSUArray
Imports SUControls.ISUDateInterface
Imports SUControls.SUDateInterface
Imports VBLibrary.VB6.Tools
Imports System.Windows.Forms

Partial Public Class clrMovimentoFuncao
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Fills LocMovimentoSeq and ArrayAnterior one row per movement, numbering rows from 1, then
    ''' appends a blank row and moves the grid trgMovimentoSeleciona to its last line; if the
    ''' employee query cannot be opened, nothing is loaded.
    ''' </summary>
    Private Sub FuncionarioGeralTabela()
        Dim locSQLINT As VBLibrary.DAORecordset          'SQL Interno
        Dim locFuncionario As VBLibrary.DAORecordset

        ' Holds the name of the employee table in use: "Funcionario" by default, or a generated
        ' work-table name when one is created below.
        Dim locTabWork As Object

        ' Counts processed employees for the progress text; locLinha tracks the last used array
        ' index.
        locContador = 0
        locLinha = 0
        locContador = 0
        locCancelaProcesso = False

        ' The hourglass is reset to the default pointer on both exits, after the grid is filled or
        ' in the cancel cleanup at Sai.
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        'A criação do nome variável da tabela work para selecionar os funcionários 
        'a serem apresentadas é usada para evitar que repetidas execuções da
        'tela gerem erro de tabela work já criada
        locTabWork = "Funcionario"


        'Cria a tabela de trabalho
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) _
           Or dadosSelecaoFuncionario.inCedencia _
           Or dadosSelecaoFuncionario.inFuncao Then

            ' The name is "Work" plus the value of Timer6() padded to six digits, so 3600 gives
            ' "Work003600".
            locTabWork = "Work" + Format6(Timer6(), "000000", 0, 0)
            ' The work table is dropped again near the end of the normal path, once the list has
            ' been built.
            subTabWorkFuncionarioCriacao(locTabWork, dadosSelecaoFuncionario, False, False, False)

        End If


        'Pega os funcionários que estão na tabela work
        'selecionando apenas os selecionados pela rotina de selecao
        glbSQL = "Select Pessoa.nmFuncionario, Funcionario.* from Funcionario, Pessoa "
        ' The inner join with Pessoa adds the employee's name (nmFuncionario) ahead of all
        ' Funcionario columns.
        glbSQL = glbSQL & " WHERE Funcionario.cdPessoa = Pessoa.cdPessoa "
        glbSQL = glbSQL & " and ((Funcionario.dtRescisao is null) "
        ' Keeps employees with no rescission date, or with one on or after glbDtRef; dates are
        ' written as #mm/dd/yyyy# literals whatever the display format.
        glbSQL = glbSQL & " OR (Funcionario.dtRescisao >= #" & Format6(CDate6(glbDtRef), "mm/dd/yyyy", 0, 0) & "# ))"
        ' With chkGera at 0, only employees who already have a movement covering the period are
        ' listed; otherwise every active employee is listed and those without movements get a
        ' default row.
        If Me.chkGera.Value = 0 Then
            glbSQL = glbSQL & " and EXISTS(select MovimentoFuncao.cdMatricula from MovimentoFuncao "
            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = MovimentoFuncao.cdMatricula"
            glbSQL = glbSQL & "                      and Funcionario.sqContrato = MovimentoFuncao.sqContrato)"
            ' This overlap test is the same one the per-employee query uses below, so both select
            ' the same movements.
            glbSQL = glbSQL & "   and (#" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   between MovimentoFuncao.DtInicio and MovimentoFuncao.DtFim"
            glbSQL = glbSQL & "   or #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   between MovimentoFuncao.DtInicio and MovimentoFuncao.DtFim"
            glbSQL = glbSQL & ")"
            ' Closes the EXISTS subquery opened above.
            glbSQL = glbSQL & ")"
        End If
        ' The selection-criteria fragment is appended before ORDER BY, because ORDER BY has to
        ' stay at the end of the statement.
        glbSQL = glbSQL + funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        glbSQL = glbSQL & " order by cdMatricula, sqContrato"
        ' Keeps the employee query text in a class field, since glbSQL is reused for each
        ' per-employee query inside the loop.
        locSqlLeitura = glbSQL
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoOpenSnapshot, glbPlataforma, locFuncionario) = True Then
            ' Both arrays restart with only index 0. Rows are written from index 1 because
            ' locLinha is incremented before each use, so slot 0 is never filled.
            ReDim LocMovimentoSeq(0)

            ReDim ArrayAnterior(0)

            locLinha = 0

            Do While Not locFuncionario.EOF

                locContador += 1

                ' Shows progress as "n de total", using the record count of the employee snapshot.
                InstanciaProgressoAtualiza("", locContador, " de " & locFuncionario.RecordCount, "", 0)

                ' Lets pending window messages, including a click on the progress window's cancel
                ' control, be processed before Cancelado is read.
                DoEvents6()

                If glbInstanciaProgresso.Cancelado Then
                    ' Confirming the cancellation skips all remaining employees and jumps to the
                    ' cleanup at Sai, which clears the form instead of showing a partial list.
                    If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                        locCancelaProcesso = True
                        GoTo Sai
                    Else
                        ' Declining rebuilds the progress window, and processing continues with
                        ' the current employee.
                        InstanciaProgressoDestroi()
                        InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
                        locCancelaProcesso = False
                    End If
                End If

                ' A second check of the shared cancel flag before any query is run for this
                ' employee.
                If locCancelaProcesso Then
                    GoTo Sai
                End If

                ' Matricula and contract are concatenated without quotes, so they are compared as
                ' numeric values.
                glbSQL = "Select * from MovimentoFuncao where cdMatricula = " & locFuncionario("cdMatricula").Value & " and sqContrato = " & locFuncionario("Sqcontrato").Value
                ' A movement is returned only when dtDe or dtAte falls inside its DtInicio..DtFim
                ' range. For example, with dtDe on the 1st and dtAte on the 31st, a movement from
                ' the 10th to the 20th covers neither date and is not returned.
                glbSQL = glbSQL & "   and (#" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   between MovimentoFuncao.DtInicio and MovimentoFuncao.DtFim"
                glbSQL = glbSQL & "   or #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   between MovimentoFuncao.DtInicio and MovimentoFuncao.DtFim"
                glbSQL = glbSQL & " )"
                ' The ordering by local and start date decides the order in which rows appear in
                ' the grid.
                glbSQL = glbSQL & " order by cdMatricula, cdLocal, DtInicio"


                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoOpenSnapshot, glbPlataforma, locSQLINT) = True Then
                    'Move os registros encontrados para o Browse 
                    If Not locSQLINT.EOF Then
                        Do While Not locSQLINT.EOF
                            locLinha += 1
                            ' Both arrays grow by one element together, so after each increment
                            ' locLinha equals their common upper bound and the two stay aligned
                            ' index by index.
                            ReDim Preserve LocMovimentoSeq(UBound6(LocMovimentoSeq, 1) + 1)
                            ReDim Preserve ArrayAnterior(UBound6(ArrayAnterior, 1) + 1)
                            ' Guid.Parse raises an exception when the stored UId text is not a
                            ' valid GUID.
                            LocMovimentoSeq(CInt(locLinha)).Uid = System.Guid.Parse(locSQLINT("UId").Value)
                            ' Formats the matricula with a check-digit separator; for example,
                            ' 1234567 becomes "123456-7".
                            LocMovimentoSeq(CInt(locLinha)).campo1 = Format6(locSQLINT("cdMatricula").Value, "######-#", 0, 0)
                            LocMovimentoSeq(CInt(locLinha)).campo2 = locSQLINT("Sqcontrato").Value
                            LocMovimentoSeq(CInt(locLinha)).campo3 = locSQLINT("cdSituacaoContrato").Value
                            LocMovimentoSeq(CInt(locLinha)).campo4 = locSQLINT("cdMatriculaTitular").Value
                            LocMovimentoSeq(CInt(locLinha)).campo5 = locSQLINT("sqContratoTitular").Value
                            ' The holder's name and the function description come from lookups
                            ' keyed by the stored codes, not from columns of this row.
                            LocMovimentoSeq(CInt(locLinha)).campo6 = ProcuraPessoa(locSQLINT("cdMatriculaTitular").Value)
                            LocMovimentoSeq(CInt(locLinha)).campo7 = locSQLINT("cdFuncao").Value
                            ' These class fields are overwritten for every row read, so after the
                            ' loop they hold the values of the last movement loaded.
                            locNrSequenciaFaixa = locSQLINT("nrSequenciaFaixa").Value
                            LocNrSequenciaLimite = locSQLINT("nrSequenciaFaixaLimite").Value
                            LocMovimentoSeq(CInt(locLinha)).campo8 = ProcuraFuncao(locSQLINT("cdFuncao").Value)
                            LocMovimentoSeq(CInt(locLinha)).campo9 = locSQLINT("nrNivelCargo").Value
                            LocMovimentoSeq(CInt(locLinha)).campo10 = locSQLINT("cdFuncaoCargo").Value
                            LocMovimentoSeq(CInt(locLinha)).campo11 = locSQLINT("cdlocal").Value
                            LocMovimentoSeq(CInt(locLinha)).campo12 = BuscaInformacaoFuncionario(locSQLINT("cdMatricula").Value, locSQLINT("Sqcontrato").Value, "cdLocalCCheque")
                            ' campo13 always starts as "0" and campo22 as empty for loaded rows.
                            LocMovimentoSeq(CInt(locLinha)).campo13 = "0"
                            LocMovimentoSeq(CInt(locLinha)).campo14 = locSQLINT("tpPagamentoFuncao").Value
                            LocMovimentoSeq(CInt(locLinha)).campo15 = locSQLINT("CdMotivo").Value
                            LocMovimentoSeq(CInt(locLinha)).campo16 = locSQLINT("cdEstruturaSalarial").Value
                            LocMovimentoSeq(CInt(locLinha)).campo17 = locSQLINT("cdGrupoFaixaSalarial").Value
                            LocMovimentoSeq(CInt(locLinha)).campo18 = locSQLINT("nrSequenciaFaixa").Value
                            LocMovimentoSeq(CInt(locLinha)).campo19 = locSQLINT("nrSequenciaFaixaLimite").Value
                            ' Start and end dates are stored as dd/mm/yyyy text for display, while
                            ' the queries use mm/dd/yyyy.
                            LocMovimentoSeq(CInt(locLinha)).campo20 = Format6(locSQLINT("dtInicio").Value, "dd/mm/yyyy", 0, 0)
                            LocMovimentoSeq(CInt(locLinha)).campo21 = Format6(locSQLINT("dtFim").Value, "dd/mm/yyyy", 0, 0)
                            LocMovimentoSeq(CInt(locLinha)).campo22 = ""
                            LocMovimentoSeq(CInt(locLinha)).campo23 = locSQLINT("inAvaliacao").Value
                            LocMovimentoSeq(CInt(locLinha)).campo24 = locSQLINT("inSomenteBaseTpoServ").Value
                            ' Rows read from the database get "Sim" in campo25, while default rows
                            ' created below get an empty string, so this field tells the two kinds
                            ' apart.
                            LocMovimentoSeq(CInt(locLinha)).campo25 = "Sim"
                            LocMovimentoSeq(CInt(locLinha)).campo26 = locSQLINT("cdTipoFerias").Value
                            LocMovimentoSeq(CInt(locLinha)).campo27 = locSQLINT("cdVinculoEmpregaticio").Value
                            LocMovimentoSeq(CInt(locLinha)).campo28 = locSQLINT("cdFundoPrevidencia").Value
                            LocMovimentoSeq(CInt(locLinha)).campo29 = locSQLINT("nrInscricaoFundoPrev").Value
                            ' The pension-fund dates are copied only when they hold a valid date;
                            ' otherwise campo30 and campo31 keep whatever the new element held
                            ' when the array grew.
                            If IsDate6(locSQLINT("dtinicioFundoPrev").Value) Then
                                LocMovimentoSeq(CInt(locLinha)).campo30 = locSQLINT("dtinicioFundoPrev").Value
                            End If
                            If IsDate6(locSQLINT("dtFimFundoPrev").Value) Then
                                LocMovimentoSeq(CInt(locLinha)).campo31 = locSQLINT("dtFimFundoPrev").Value
                            End If

                            ' ArrayAnterior receives a copy of every field just loaded, so it
                            ' records the values as first read for this row index.
                            ArrayAnterior(CInt(locLinha)).Uid = LocMovimentoSeq(CInt(locLinha)).Uid
                            ArrayAnterior(CInt(locLinha)).campo1 = LocMovimentoSeq(CInt(locLinha)).campo1
                            ArrayAnterior(CInt(locLinha)).campo2 = LocMovimentoSeq(CInt(locLinha)).campo2
                            ArrayAnterior(CInt(locLinha)).campo3 = LocMovimentoSeq(CInt(locLinha)).campo3
                            ArrayAnterior(CInt(locLinha)).campo4 = LocMovimentoSeq(CInt(locLinha)).campo4
                            ArrayAnterior(CInt(locLinha)).campo5 = LocMovimentoSeq(CInt(locLinha)).campo5
                            ArrayAnterior(CInt(locLinha)).campo6 = LocMovimentoSeq(CInt(locLinha)).campo6
                            ArrayAnterior(CInt(locLinha)).campo7 = LocMovimentoSeq(CInt(locLinha)).campo7
                            ArrayAnterior(CInt(locLinha)).campo8 = LocMovimentoSeq(CInt(locLinha)).campo8
                            ArrayAnterior(CInt(locLinha)).campo9 = LocMovimentoSeq(CInt(locLinha)).campo9
                            ArrayAnterior(CInt(locLinha)).campo10 = LocMovimentoSeq(CInt(locLinha)).campo10
                            ArrayAnterior(CInt(locLinha)).campo11 = LocMovimentoSeq(CInt(locLinha)).campo11
                            ArrayAnterior(CInt(locLinha)).campo12 = LocMovimentoSeq(CInt(locLinha)).campo12
                            ArrayAnterior(CInt(locLinha)).campo13 = LocMovimentoSeq(CInt(locLinha)).campo13
                            ArrayAnterior(CInt(locLinha)).campo14 = LocMovimentoSeq(CInt(locLinha)).campo14
                            ArrayAnterior(CInt(locLinha)).campo15 = LocMovimentoSeq(CInt(locLinha)).campo15
                            ArrayAnterior(CInt(locLinha)).campo16 = LocMovimentoSeq(CInt(locLinha)).campo16
                            ArrayAnterior(CInt(locLinha)).campo17 = LocMovimentoSeq(CInt(locLinha)).campo17
                            ArrayAnterior(CInt(locLinha)).campo18 = LocMovimentoSeq(CInt(locLinha)).campo18
                            ArrayAnterior(CInt(locLinha)).campo19 = LocMovimentoSeq(CInt(locLinha)).campo19
                            ArrayAnterior(CInt(locLinha)).campo20 = LocMovimentoSeq(CInt(locLinha)).campo20
                            ArrayAnterior(CInt(locLinha)).campo21 = LocMovimentoSeq(CInt(locLinha)).campo21
                            ArrayAnterior(CInt(locLinha)).campo22 = LocMovimentoSeq(CInt(locLinha)).campo22
                            ArrayAnterior(CInt(locLinha)).campo23 = LocMovimentoSeq(CInt(locLinha)).campo23
                            ArrayAnterior(CInt(locLinha)).campo24 = LocMovimentoSeq(CInt(locLinha)).campo24
                            ArrayAnterior(CInt(locLinha)).campo25 = LocMovimentoSeq(CInt(locLinha)).campo25
                            ArrayAnterior(CInt(locLinha)).campo26 = LocMovimentoSeq(CInt(locLinha)).campo26
                            ArrayAnterior(CInt(locLinha)).campo27 = LocMovimentoSeq(CInt(locLinha)).campo27
                            ArrayAnterior(CInt(locLinha)).campo28 = LocMovimentoSeq(CInt(locLinha)).campo28
                            ArrayAnterior(CInt(locLinha)).campo29 = LocMovimentoSeq(CInt(locLinha)).campo29
                            ArrayAnterior(CInt(locLinha)).campo30 = LocMovimentoSeq(CInt(locLinha)).campo30
                            ArrayAnterior(CInt(locLinha)).campo31 = LocMovimentoSeq(CInt(locLinha)).campo31

                            locSQLINT.MoveNext()
                        Loop
                    Else

                        ' No movement covers the period for this employee, so one default row is
                        ' created with a fresh Guid, from the current values of the entry
                        ' controls.
                        locLinha += 1
                        ReDim Preserve LocMovimentoSeq(UBound6(LocMovimentoSeq, 1) + 1)
                        ReDim Preserve ArrayAnterior(UBound6(ArrayAnterior, 1) + 1)
                        LocMovimentoSeq(CInt(locLinha)).Uid = System.Guid.NewGuid()
                        LocMovimentoSeq(CInt(locLinha)).campo1 = Format6(locFuncionario("cdMatricula").Value, "######-#", 0, 0)
                        LocMovimentoSeq(CInt(locLinha)).campo2 = locFuncionario("Sqcontrato").Value
                        ' The entry controls are read through the ISUControl interface to get
                        ' their Text.
                        LocMovimentoSeq(CInt(locLinha)).campo3 = CType(Me.mskcdSit, SUControls.ISUControl).Text
                        LocMovimentoSeq(CInt(locLinha)).campo4 = ""
                        LocMovimentoSeq(CInt(locLinha)).campo5 = ""
                        LocMovimentoSeq(CInt(locLinha)).campo6 = ""
                        LocMovimentoSeq(CInt(locLinha)).campo7 = CType(Me.mskCargo, SUControls.ISUControl).Text
                        ' The band sequence fields are reset to "0", so no band values carry over
                        ' from the previous employee.
                        locNrSequenciaFaixa = "0"
                        LocNrSequenciaLimite = "0"
                        LocMovimentoSeq(CInt(locLinha)).campo8 = ProcuraFuncao(CType(Me.mskCargo, SUControls.ISUControl).Text)
                        LocMovimentoSeq(CInt(locLinha)).campo9 = "0"
                        LocMovimentoSeq(CInt(locLinha)).campo10 = ""
                        LocMovimentoSeq(CInt(locLinha)).campo11 = CType(Me.mskLocal, SUControls.ISUControl).Text
                        LocMovimentoSeq(CInt(locLinha)).campo12 = BuscaInformacaoFuncionario(locFuncionario("cdMatricula").Value, locFuncionario("Sqcontrato").Value, "cdLocalCCheque")
                        LocMovimentoSeq(CInt(locLinha)).campo13 = "0"
                        ' Only the first character of the payment combo text is stored; a text
                        ' starting with "X" stores "X".
                        LocMovimentoSeq(CInt(locLinha)).campo14 = Mid(CType(Me.cboPagamento, SUControls.ISUControl).Text, 1, 1)
                        LocMovimentoSeq(CInt(locLinha)).campo15 = CType(Me.mskMotivoSal, SUControls.ISUControl).Text
                        LocMovimentoSeq(CInt(locLinha)).campo16 = ""
                        LocMovimentoSeq(CInt(locLinha)).campo17 = ""
                        LocMovimentoSeq(CInt(locLinha)).campo18 = ""
                        LocMovimentoSeq(CInt(locLinha)).campo19 = ""
                        ' The default row spans exactly the selected period, from dtDe to dtAte.
                        LocMovimentoSeq(CInt(locLinha)).campo20 = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                        LocMovimentoSeq(CInt(locLinha)).campo21 = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
                        LocMovimentoSeq(CInt(locLinha)).campo22 = ""
                        ' Default rows are marked for evaluation ("S") and not restricted to the
                        ' service-time base ("N").
                        LocMovimentoSeq(CInt(locLinha)).campo23 = "S"
                        LocMovimentoSeq(CInt(locLinha)).campo24 = "N"
                        LocMovimentoSeq(CInt(locLinha)).campo25 = ""
                        ' The vacation type comes from the employee's own record. campo27 to
                        ' campo31 are not set in this branch, so they keep the values the new
                        ' element started with.
                        LocMovimentoSeq(CInt(locLinha)).campo26 = BuscaInformacaoFuncionario(locFuncionario("cdMatricula").Value, locFuncionario("Sqcontrato").Value, "cdTipoFerias")
                        ' The default row is also copied into ArrayAnterior at the same index,
                        ' keeping the arrays aligned.
                        ArrayAnterior(CInt(locLinha)).Uid = LocMovimentoSeq(CInt(locLinha)).Uid
                        ArrayAnterior(CInt(locLinha)).campo1 = LocMovimentoSeq(CInt(locLinha)).campo1
                        ArrayAnterior(CInt(locLinha)).campo2 = LocMovimentoSeq(CInt(locLinha)).campo2
                        ArrayAnterior(CInt(locLinha)).campo3 = LocMovimentoSeq(CInt(locLinha)).campo3
                        ArrayAnterior(CInt(locLinha)).campo4 = LocMovimentoSeq(CInt(locLinha)).campo4
                        ArrayAnterior(CInt(locLinha)).campo5 = LocMovimentoSeq(CInt(locLinha)).campo5
                        ArrayAnterior(CInt(locLinha)).campo6 = LocMovimentoSeq(CInt(locLinha)).campo6
                        ArrayAnterior(CInt(locLinha)).campo7 = LocMovimentoSeq(CInt(locLinha)).campo7
                        ArrayAnterior(CInt(locLinha)).campo8 = LocMovimentoSeq(CInt(locLinha)).campo8
                        ArrayAnterior(CInt(locLinha)).campo9 = LocMovimentoSeq(CInt(locLinha)).campo9
                        ArrayAnterior(CInt(locLinha)).campo10 = LocMovimentoSeq(CInt(locLinha)).campo10
                        ArrayAnterior(CInt(locLinha)).campo11 = LocMovimentoSeq(CInt(locLinha)).campo11
                        ArrayAnterior(CInt(locLinha)).campo12 = LocMovimentoSeq(CInt(locLinha)).campo12
                        ArrayAnterior(CInt(locLinha)).campo13 = LocMovimentoSeq(CInt(locLinha)).campo13
                        ArrayAnterior(CInt(locLinha)).campo14 = LocMovimentoSeq(CInt(locLinha)).campo14
                        ArrayAnterior(CInt(locLinha)).campo15 = LocMovimentoSeq(CInt(locLinha)).campo15
                        ArrayAnterior(CInt(locLinha)).campo16 = LocMovimentoSeq(CInt(locLinha)).campo16
                        ArrayAnterior(CInt(locLinha)).campo17 = LocMovimentoSeq(CInt(locLinha)).campo17
                        ArrayAnterior(CInt(locLinha)).campo18 = LocMovimentoSeq(CInt(locLinha)).campo18
                        ArrayAnterior(CInt(locLinha)).campo19 = LocMovimentoSeq(CInt(locLinha)).campo19
                        ArrayAnterior(CInt(locLinha)).campo20 = LocMovimentoSeq(CInt(locLinha)).campo20
                        ArrayAnterior(CInt(locLinha)).campo21 = LocMovimentoSeq(CInt(locLinha)).campo21
                        ArrayAnterior(CInt(locLinha)).campo22 = LocMovimentoSeq(CInt(locLinha)).campo22
                        ArrayAnterior(CInt(locLinha)).campo23 = LocMovimentoSeq(CInt(locLinha)).campo23
                        ArrayAnterior(CInt(locLinha)).campo24 = LocMovimentoSeq(CInt(locLinha)).campo24
                        ArrayAnterior(CInt(locLinha)).campo25 = LocMovimentoSeq(CInt(locLinha)).campo25
                        ArrayAnterior(CInt(locLinha)).campo26 = LocMovimentoSeq(CInt(locLinha)).campo26
                        ArrayAnterior(CInt(locLinha)).campo27 = LocMovimentoSeq(CInt(locLinha)).campo27
                        ArrayAnterior(CInt(locLinha)).campo28 = LocMovimentoSeq(CInt(locLinha)).campo28
                        ArrayAnterior(CInt(locLinha)).campo29 = LocMovimentoSeq(CInt(locLinha)).campo29
                        ArrayAnterior(CInt(locLinha)).campo30 = LocMovimentoSeq(CInt(locLinha)).campo30
                        ArrayAnterior(CInt(locLinha)).campo31 = LocMovimentoSeq(CInt(locLinha)).campo31
                    End If
                End If
                ' Moves to the next selected employee; rows for all employees accumulate in the
                ' same arrays.
                locFuncionario.MoveNext()
            Loop

            ' The employee snapshot is closed before the blank input row is appended.
            locFuncionario.Close()

            'Linha nova vazia
            IncluiNovaLinhaSeq()

            ' An upper bound above 0 means at least one real row exists beyond the unused slot 0,
            ' so the grid is positioned on its last line.
            If UBound6(LocMovimentoSeq, 1) > 0 Then
                supTGPosicionaUltimaLinha(trgMovimentoSeleciona)
            End If

            ' Drops the work table only when this call created one under a generated name.
            If locTabWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(locTabWork)
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault


            ' Ends the normal path here, so execution does not fall into the cancel cleanup below.
            Exit Sub

' Reached only through GoTo after the user confirmed cancellation.
Sai:
            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' Closes the employee snapshot and clears the form, so no partly built list stays on
            ' screen.
            locFuncionario.Close()
            supLimpaForm(MyBase.Form)

        End If
    End Sub

End Class
