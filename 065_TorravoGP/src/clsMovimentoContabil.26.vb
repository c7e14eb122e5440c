' Fills accounting-level columns of the work table named by locTabelaWorkFicha, for the period in
' locAnoExercicio and locMesExercicio, with set-based UPDATE statements built in the shared glbSQL
' string. One routine reads the level-5 launch-structure entries marked 'Sim' and, for each
' expense type, copies a cdDespesa from organogram level 8 with local zero. The other copies
' campoNivel5, campoNivel16, campoNivel6 and cdLocalContabil from the row a retention points to,
' for event 9222. Each statement runs through supCreateRecordset, and the routine stops at the
' first one that reports failure.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GP
Imports SULibrary

Imports GP.Dominio

Partial Public Class clsMovimentoContabil


    ''' <summary>
    ''' Fills the level column for each configured expense type from the organogram lotação whose
    ''' last digits match the row's economic category, showing progress in PMsg and checking
    ''' locInterrompe between types.
    ''' </summary>
    Private Sub Parte4_AtualizaCampo5OrçamentoImportado_LocalGeralZero(ByVal PMsg As Object)

        Dim RTipo4 As VBLibrary.DAORecordset

        'LOCAL GERAL ZERO PARA OS TIPOS GRUPO 4

        glbSQL = "Select ICEstruturaLancamento.dsNivelEstruturaLancamento, ICEstruturaLancamento.cdNivelEstruturaLancamento, cdTpRegistro "
        glbSQL = glbSQL & "   from ICEstruturaLancamento, ICEstruturaLancamentoRegistro"
        glbSQL = glbSQL & "   where ICEstruturaLancamento.nrAnoExercicio =" & locAnoExercicio
        glbSQL = glbSQL & "   and ICEstruturaLancamento.nrMesExercicio =" & locMesExercicio
        glbSQL = glbSQL & "   and ICEstruturaLancamento.cdNivelEstruturaLancamento = 5"
        glbSQL = glbSQL & "   and ICEstruturaLancamentoRegistro.nrAnoExercicio =" & locAnoExercicio
        glbSQL = glbSQL & "   and ICEstruturaLancamentoRegistro.nrMesExercicio =" & locMesExercicio
        glbSQL = glbSQL & "   and ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = ICEstruturaLancamento.cdNivelEstruturaLancamento"
        glbSQL = glbSQL & "   and ICEstruturaLancamentoRegistro.dsConteudo = 'Sim'"

        ' If the read fails, the routine ends with no column changed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RTipo4) Then Exit Sub

        Do While Not RTipo4.EOF

            locnmCampo = "CampoNivel" & RTipo4("cdNivelEstruturaLancamento").Value
            PMsg.Text = "Inf. de Lançamento " & RTipo4("dsNivelEstruturaLancamento").Value
            PMsg.Refresh()
            ' DoEvents lets the label repaint and other UI events run, which is how locInterrompe
            ' can become nonzero while the loop is running.
            VBLibrary.VB6Methods.DoEvents6()

            ' A nonzero locInterrompe ends the routine here, and the expense types not yet visited
            ' stay unfilled.
            If locInterrompe <> 0 Then Exit Sub

            glbSQL = "update " & locTabelaWorkFicha
            'o campo do nivel precisa ser dinamico conforme tenha sido configurado
            glbSQL = glbSQL & " set campoNivel" & RTipo4("cdNivelEstruturaLancamento").Value & " = "
            glbSQL = glbSQL & " (Select top 1 cdDespesa from ICLotacaoOrganograma"
            ' The source organogram comes from the cdOrganogramaContabil field of
            ' locContainerICTipo, so that container must already be loaded before this runs.
            glbSQL = glbSQL & "  where cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
            glbSQL = glbSQL & "   and nrNivel = 8"
            glbSQL = glbSQL & "   and nrAnoExercicio =" & locAnoExercicio
            glbSQL = glbSQL & "   and nrMesExercicio =" & locMesExercicio
            glbSQL = glbSQL & "   and  ICLotacaoOrganograma.cdLocalContabil  = 0 "
            ' Only the trailing locTamanhoMascaraCategoriaEcon characters of cdLotacao are
            ' compared: with a length of 6, a cdLotacao of '000319011' is matched as '319011'
            ' against cdCategoriaEconomica.
            glbSQL = glbSQL & "   and right(cdLotacao, " & locTamanhoMascaraCategoriaEcon & ")= " & locTabelaWorkFicha & ".cdCategoriaEconomica)"

            glbSQL = glbSQL & "  where cdTipoDespesa ='" & RTipo4("cdTpRegistro").Value & "'"
            ' Only blank or null columns are written, so values set by earlier steps are kept; a
            ' row with no matching lotação gets NULL from the subquery.
            glbSQL = glbSQL & " and ( campoNivel" & RTipo4("cdNivelEstruturaLancamento").Value & " = ' ' OR campoNivel" & RTipo4("cdNivelEstruturaLancamento").Value & " IS NULL  )"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub

            RTipo4.MoveNext()

        Loop
        RTipo4.Close()

    End Sub

    ''' <summary>
    ''' Copies level and local values onto rows tied to event 9222, taking them from the work-table
    ''' row that the retention fields point to, in five UPDATEs that stop at the first failure.
    ''' </summary>
    Private Sub Parte4_1_AtualizaCampo5_9222(ByVal PMsg As Object)

        'sempre pega o valor do outro
        glbSQL = "Update " & locTabelaWorkFicha

        ' separa ficha do parente
        glbSQL = glbSQL & " set campoNivel5 = "
        ' Self-join: the alias W is the referenced row, found by verba, expense type, matrícula
        ' and contract stored in the retention columns of the row being updated.
        glbSQL = glbSQL & " (SELECT top 1 campoNivel5 FROM " & locTabelaWorkFicha & " As W"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " W.cdVerba = " & locTabelaWorkFicha & ".cdVerbaRetencao "
        glbSQL = glbSQL & " And W.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao "
        glbSQL = glbSQL & " aND W.cdMatricula = " & locTabelaWorkFicha & ".cdMatriculaRetencao"
        glbSQL = glbSQL & " And W.sqContrato = " & locTabelaWorkFicha & ".sqContratoRetencao  )"
        glbSQL = glbSQL & " Where " & locTabelaWorkFicha & ".cdVerbaRetencao > 0"
        glbSQL = glbSQL & " And " & locTabelaWorkFicha & ".cdmatricularetencao > 0"
        ' cdTipoDespesa is compared as text, so '3' through '9' pass, while '10' does not because
        ' '1' sorts before '2'.
        glbSQL = glbSQL & "   and cdTipoDespesa >  '2'"
        glbSQL = glbSQL & "   and ( (campoNivel5 is null Or campoNivel5 = ' ' ) "
        glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdEventoRetencao  = 9222)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub

        glbSQL = "Update " & locTabelaWorkFicha

        'procura no propio empregado , senão pega no servidor.
        glbSQL = glbSQL & " set campoNivel16 = "
        ' W may match either the retention's matrícula and contract or the row's own, so a row
        ' whose retention has matrícula 0 can still take the value from its own employee.
        glbSQL = glbSQL & " (SELECT top 1 campoNivel16 FROM " & locTabelaWorkFicha & " As W"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " W.cdVerba = " & locTabelaWorkFicha & ".cdVerbaRetencao "
        glbSQL = glbSQL & " And W.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao "
        glbSQL = glbSQL & " AND  ( ( W.cdMatricula = " & locTabelaWorkFicha & ".cdMatriculaRetencao"
        glbSQL = glbSQL & "          And W.sqContrato = " & locTabelaWorkFicha & ".sqContratoRetencao  )  "
        glbSQL = glbSQL & "      OR   ( W.cdMatricula = " & locTabelaWorkFicha & ".cdMatricula"
        glbSQL = glbSQL & "             And W.sqContrato = " & locTabelaWorkFicha & ".sqContrato  )  "
        glbSQL = glbSQL & "       )"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " Where " & locTabelaWorkFicha & ".cdVerbaRetencao > 0"
        ' This statement covers only retention matrícula 0; the next one runs the same copy for
        ' nonzero matrículas, so together they reach every row with a null campoNivel16.
        glbSQL = glbSQL & " And " & locTabelaWorkFicha & ".cdmatricularetencao = 0"
        glbSQL = glbSQL & "   and cdTipoDespesa >  '2'"
        glbSQL = glbSQL & "   and ( campoNivel16 is null  "
        glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdEventoRetencao  = 9222)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub

        glbSQL = "Update " & locTabelaWorkFicha

        'procura no propio empregado , senão pega no servidor.
        glbSQL = glbSQL & " set campoNivel16 = "
        glbSQL = glbSQL & " (SELECT top 1 campoNivel16 FROM " & locTabelaWorkFicha & " As W"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " W.cdVerba = " & locTabelaWorkFicha & ".cdVerbaRetencao "
        glbSQL = glbSQL & " And W.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao "
        glbSQL = glbSQL & " AND  ( ( W.cdMatricula = " & locTabelaWorkFicha & ".cdMatriculaRetencao"
        glbSQL = glbSQL & "          And W.sqContrato = " & locTabelaWorkFicha & ".sqContratoRetencao  )  "
        glbSQL = glbSQL & "      OR   ( W.cdMatricula = " & locTabelaWorkFicha & ".cdMatricula"
        glbSQL = glbSQL & "             And W.sqContrato = " & locTabelaWorkFicha & ".sqContrato  )  "
        glbSQL = glbSQL & "       )"
        glbSQL = glbSQL & " )"

        glbSQL = glbSQL & " Where " & locTabelaWorkFicha & ".cdVerbaRetencao > 0"
        glbSQL = glbSQL & " And " & locTabelaWorkFicha & ".cdmatricularetencao <> 0"
        glbSQL = glbSQL & "   and cdTipoDespesa >  '2'"
        glbSQL = glbSQL & "   and ( campoNivel16 is null  "
        glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdEventoRetencao  = 9222)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub

        glbSQL = "Update " & locTabelaWorkFicha

        'procura no propio empregado , senão pega no servidor.
        glbSQL = glbSQL & " set cdLocalContabil = "
        ' No null or blank check here, so cdLocalContabil is overwritten on every qualifying row,
        ' and set to NULL when no referenced row is found.
        glbSQL = glbSQL & " (SELECT top 1 cdLocalContabil FROM " & locTabelaWorkFicha & " As W"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " W.cdVerba = " & locTabelaWorkFicha & ".cdVerbaRetencao "
        glbSQL = glbSQL & " And W.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao "
        glbSQL = glbSQL & " AND  ( ( W.cdMatricula = " & locTabelaWorkFicha & ".cdMatriculaRetencao"
        glbSQL = glbSQL & "          And W.sqContrato = " & locTabelaWorkFicha & ".sqContratoRetencao  )  "
        glbSQL = glbSQL & "      OR   ( W.cdMatricula = " & locTabelaWorkFicha & ".cdMatricula"
        glbSQL = glbSQL & "             And W.sqContrato = " & locTabelaWorkFicha & ".sqContrato  )  "
        glbSQL = glbSQL & "       )"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " Where " & locTabelaWorkFicha & ".cdVerbaRetencao > 0"
        glbSQL = glbSQL & " And " & locTabelaWorkFicha & ".cdmatricularetencao <> 0"
        glbSQL = glbSQL & "   and cdTipoDespesa >  '2'"
        glbSQL = glbSQL & "   and ( " & locTabelaWorkFicha & ".cdEventoRetencao  = 9222)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub

        ' campoNivel6 is filled only for retention matrícula 0, and only where it is still null.
        glbSQL = "Update " & locTabelaWorkFicha

        'procura no propio empregado , senão pega no servidor.
        glbSQL = glbSQL & " set campoNivel6 = "
        glbSQL = glbSQL & " (SELECT top 1 campoNivel6 FROM " & locTabelaWorkFicha & " As W"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " W.cdVerba = " & locTabelaWorkFicha & ".cdVerbaRetencao "
        glbSQL = glbSQL & " And W.cdTipoDespesa = " & locTabelaWorkFicha & ".cdTipoDespesaRetencao "
        glbSQL = glbSQL & " AND  ( ( W.cdMatricula = " & locTabelaWorkFicha & ".cdMatriculaRetencao"
        glbSQL = glbSQL & "          And W.sqContrato = " & locTabelaWorkFicha & ".sqContratoRetencao  )  "
        glbSQL = glbSQL & "      OR   ( W.cdMatricula = " & locTabelaWorkFicha & ".cdMatricula"
        glbSQL = glbSQL & "             And W.sqContrato = " & locTabelaWorkFicha & ".sqContrato  )  "
        glbSQL = glbSQL & "       )"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " Where " & locTabelaWorkFicha & ".cdVerbaRetencao > 0"
        glbSQL = glbSQL & " And " & locTabelaWorkFicha & ".cdmatricularetencao = 0"
        glbSQL = glbSQL & "   and cdTipoDespesa >  '2'"
        glbSQL = glbSQL & "   and ( campoNivel6 is null  "
        glbSQL = glbSQL & "   and " & locTabelaWorkFicha & ".cdEventoRetencao  = 9222)"
        ' A failure here needs no early exit handling, because it is the last statement.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub

    End Sub


End Class
