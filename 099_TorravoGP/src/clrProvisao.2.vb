' Runs a provision update over a filtered set of employee contracts and, separately, looks up a
' quoted history text by code. AtualizaProvisaoFerias first opens the company setup, then builds
' one employee query from fixed joins, optional exclusions and the shared selection criteria,
' sometimes against a temporary work table. It then loads formula codes, constants and per-type
' settings arrays into class fields, and only after that calls GravaProvisaoFerias once per
' employee row. Every lookup reuses glbSQL and the implicit glbSnapShot, so each snapshot is
' closed before the next query opens one.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SUControls
Imports GP.Comum
Imports System.Drawing.Printing
Imports System.Drawing.Printing.PrinterSettings
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods


Partial Public Class clrProvisao
    Inherits SUControlador

    ' **********************************************************************************************************
    ' Constantes de Calculo
    ' Declaração das constantes
    ' **********************************************************************************************************


    ' **********************************************************************************************************
    ' Declaração das Formulas que sao Utilizadas neste Programa
    ' **********************************************************************************************************

    ' **********************************************************************************************************
    ' Atualização das Provisões
    ' **********************************************************************************************************

    Private Sub AtualizaProvisaoFerias()

        ' Defaults to the live Funcionario table; it is replaced by a work-table name only when
        ' the selection needs one, and that name decides the substitution and the final drop.
        Dim wNomeTabelaTemp As String = ""
        Dim pInd As Integer

        ' Clears the cancel flag so a cancel from an earlier run does not stop this one.
        glbRelatorioCancelado = False

        ' A cross join of five setup tables, so it returns no rows if any one of them is empty.
        glbSQL = "SELECT * FROM Empresa, InstalacaoGeral, InstalacaoFolha, " & _
                    "Instalacao13Salario, InstalacaoRescisao"

        ' snpInstalacaoGeral stays open for the whole run and is closed only at the end.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpInstalacaoGeral) Then Exit Sub

        If snpInstalacaoGeral.EOF Then
            FilePrintLine6(1, "Falta Instalação Geral (Empresa, Folha ou 13º Salário)")
            Exit Sub
        End If

        wNomeTabelaTemp = "Funcionario"

        ' A work table is built when the selection end month differs from the reference month, or
        ' when the cession or function filters are on.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or _
                dadosSelecaoFuncionario.inCedencia Or _
                dadosSelecaoFuncionario.inFuncao Then
            ' Format with "000000" rounds the Timer6 value to six digits, so for example 4523.7
            ' gives the name Work004524.
            wNomeTabelaTemp = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(wNomeTabelaTemp, dadosSelecaoFuncionario, False, False, False)
        End If

        ' The trailing comma leads into the correlated subquery that adds the dtFimCedencia
        ' column.
        glbSQL = "Select cdMatricula, sqContrato, dtAdmissao, dtRescisao, dtTransfDestino, inServicoDestino, " & _
                    "dtTransfOrigem, inServicoOrigem, Funcionario.cdVinculoEmpregaticio, " & _
                    "tpPagamento, cdTipoFerias, tpFGTS, pcSat, tpINSS, cdFilial, cdEscalaTrabalho, tpRegimeContrato,"

        ' Returns the latest cession end date among cessions that overlap the screen period, as an
        ' Access date literal in mm/dd/yyyy form.
        glbSQL = glbSQL & " (Select max(dtFim) from HistoricoCedencia"
        glbSQL = glbSQL & " Where HistoricoCedencia.CdMatricula = Funcionario.CdMatricula"
        glbSQL = glbSQL & " and HistoricoCedencia.sqContrato = Funcionario.sqContrato"
        ' The four alternatives cover every overlap: the cession starts inside the period, ends
        ' inside it, is open-ended and started by the period end, or spans the whole period.
        glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between  #" & Format6(Me.mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & _
            "# and #" & Format6(Me.mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between  #" & Format6(Me.mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & _
            "# and #" & Format6(Me.mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <=  #" & Format6(Me.mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >=  #" & Format6(Me.mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & _
            "# and HistoricoCedencia.DtInicio <= #" & Format6(Me.mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#))) as dtFimCedencia "


        ' This flag is passed as the last argument of GravaProvisaoFerias for each row.
        glbSQL = glbSQL & " , Escala.inAjusteFev30Dias "

        ' The comma joins are inner joins through the WHERE below, so an employee with no matching
        ' VinculoEmpregaticio or Escala row is not processed.
        glbSQL = glbSQL & " from Funcionario, VinculoEmpregaticio "
        glbSQL = glbSQL & " , Escala "
        glbSQL = glbSQL & "   where VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
        glbSQL = glbSQL & "   AND Escala.cdescala = Funcionario.cdEscalaTrabalho"

        ' Only when locExcluiProvisão is 0 are employees limited to InFerias = 'S'.
        If locExcluiProvisão = 0 Then
            glbSQL = glbSQL & "   and InFerias = 'S'"
        End If

        ' The two exclusions below apply only to a single-month run with filtering option "T" when
        ' not every employee is selected.
        If Not locSelecionaTodos And CBool(dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T") Then
            If Format6(mskDtDe.FormattedText, "mm/yyyy", 0, 0) = Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0) Then
                'não gera provisão se possui ferias calculada e ainda não completou o período concessivo
                glbSQL = glbSQL & "  AND not exists(SELECT PeriodoAquisicaoProvisao.cdMatricula from PeriodoAquisicaoProvisao"
                glbSQL = glbSQL & "                 WHERE PeriodoAquisicaoProvisao.cdMatricula = Funcionario.cdMatricula"
                glbSQL = glbSQL & "                   AND PeriodoAquisicaoProvisao.sqContrato = Funcionario.sqContrato"
                ' First exclusion: skips contracts that already have a provision row dated at the
                ' start of the period.
                glbSQL = glbSQL & "                   AND PeriodoAquisicaoProvisao.dtProvisao = #" & Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"

                ' Second exclusion: skips contracts that have an acquisition period whose
                ' concession ended before the first day of the end month, while that acquisition
                ' period ends after that day.
                glbSQL = glbSQL & " and not exists(SELECT TOP 1 PeriodoAquisicao.cdMatricula FROM PeriodoAquisicao, PeriodoConcessao"
                glbSQL = glbSQL & " WHERE PeriodoAquisicao.cdMatricula = Funcionario.cdMatricula"
                glbSQL = glbSQL & "   AND PeriodoAquisicao.sqContrato = Funcionario.sqContrato"

                glbSQL = glbSQL & "   AND PeriodoConcessao.cdMatricula = Funcionario.cdMatricula"
                glbSQL = glbSQL & "   AND PeriodoConcessao.sqContrato = Funcionario.sqContrato"
                glbSQL = glbSQL & "   AND PeriodoAquisicao.dtInicioPeriodo = PeriodoConcessao.dtInicioPeriodo"
                glbSQL = glbSQL & "   AND PeriodoAquisicao.nrPeriodo = PeriodoConcessao.nrPeriodo"
                ' Prefixing "01/" to the month/year of the end field gives the first day of that
                ' month, which is then written in mm/dd/yyyy form.
                glbSQL = glbSQL & "   AND PeriodoConcessao.dtFimConcessao < #" & Format6("01/" & Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   AND dtFimPeriodo > #" & Format6("01/" & Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                ' The period counts as fully taken only when no balance is left and the entitled
                ' days equal the calculated vacation days plus the calculated bonus days.
                glbSQL = glbSQL & "   AND nrDiasSaldoFeriasPeriodo = 0 and NrDiasFeriasDireito = (NrDiasFeriasCalculadas + NrDiasAbonoCalculadas))"
            End If
        End If

        ' Appends the common selection criteria, which are written against the table name in
        ' wNomeTabelaTemp.
        glbSQL = glbSQL & modSELECAO.funSQLSelecao(wNomeTabelaTemp, dadosSelecaoFuncionario)

        If wNomeTabelaTemp <> "Funcionario" Then
            ' Rewrites the assembled SQL so it refers to the work table instead of Funcionario.
            glbSQL = subTabWorkFuncionarioSubstituicao(wNomeTabelaTemp, glbSQL)
        End If

        ' RecordCount of this recordset is shown in the progress label as the total.
        If Not supCreateRecordset(glbSQL, (TipoExecSQL.Padrao), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, sncFuncionario) Then Exit Sub

        If supAmbienteDesktop() Then
            CType(Me.pnlExecucao, VB6Label).Caption = " Excluindo... "
        End If


        '****************************************************************************************************
        '* Obter a codigo da Formula de Dias de Direito
        '****************************************************************************************************
        glbSQL = "Select * from Verba where cdVerba = 3019"

        ' Without a recordset argument the result lands in glbSnapShot; if the verba is missing,
        ' LocFormula3019 keeps whatever value it already held.
        If Not supCreateRecordset(glbSQL, (TipoExecSQL.Padrao), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then LocFormula3019 = glbSnapShot("CdFormula").Value

        glbSnapShot.Close()


        '****************************************************************************************************
        '* Obter a codigo da Formula de Terço de Ferias
        '****************************************************************************************************
        glbSQL = "Select * from Verba where cdVerba = 1991"

        ' Same pattern as the formula lookup above; this one fills LocFormula1991.
        If Not supCreateRecordset(glbSQL, (TipoExecSQL.Padrao), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then LocFormula1991 = glbSnapShot("CdFormula").Value

        glbSnapShot.Close()



        '****************************************************************************************************
        '* Obter a codigo da Formula de Media de Terço de Ferias
        '****************************************************************************************************
        glbSQL = "Select * from Verba where cdVerba = 1992"

        ' Same pattern again; this one fills LocFormula1992.
        If Not supCreateRecordset(glbSQL, (TipoExecSQL.Padrao), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then LocFormula1992 = glbSnapShot("CdFormula").Value

        glbSnapShot.Close()


        '****************************************************************************************************
        '* Obtendo as Funcoes Utilizadas no Programa
        '****************************************************************************************************
        glbSQL = "Select * from ConstanteCalculo where CdConstante = 1010"

        ' Reads calculation constant 1010 into LocConst1010; if the row is missing, the earlier
        ' value is kept.
        If Not supCreateRecordset(glbSQL, (TipoExecSQL.Padrao), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then LocConst1010 = glbSnapShot("VlConstante").Value

        glbSnapShot.Close()

        '****************************************************************************************************
        '* Obtendo as Funcoes Utilizadas no Programa
        '****************************************************************************************************
        glbSQL = "Select * from ConstanteCalculo where CdConstante = 1011"

        ' Reads calculation constant 1011 into LocConst1011 in the same way.
        If Not supCreateRecordset(glbSQL, (TipoExecSQL.Padrao), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then LocConst1011 = glbSnapShot("VlConstante").Value

        glbSnapShot.Close()

        glbSQL = "Select * from InstalacaoFerias order by cdTipoFerias Desc"

        ' Sorting by descending type code makes the first row carry the highest cdTipoFerias,
        ' which sizes the arrays below.
        If Not supCreateRecordset(glbSQL, (TipoExecSQL.Padrao), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            ' ReDim to the highest code gives indexes 0 through that code, so every type code is a
            ' valid index; for example, codes 1, 2 and 5 give six slots, with 0, 3 and 4 left at
            ' their defaults. ReDim without Preserve also discards earlier contents.
            ReDim LocvlPercTercoFerias(glbSnapShot("cdTipoFerias").Value)
            ReDim LocvlPercTercoMedia(glbSnapShot("cdTipoFerias").Value)
            ReDim LocqtMesesAquisicao(glbSnapShot("cdTipoFerias").Value)
            ReDim LocinPgtoMediaFerias(glbSnapShot("cdTipoFerias").Value)
            ReDim LoccdTipoMediaFerAber(glbSnapShot("cdTipoFerias").Value)
            ReDim LoccdTipoMediaFerFech(glbSnapShot("cdTipoFerias").Value)
            ReDim LocNrDiasFeriasDireitoInst(glbSnapShot("cdTipoFerias").Value)
            ReDim LocNR_DIASMESESTATUTARIO(glbSnapShot("cdTipoFerias").Value)
            ReDim LocNR_DIASMESCELETISTA(glbSnapShot("cdTipoFerias").Value)
        End If

        glbSnapShot.Close()

        glbSQL = "Select * from InstalacaoFerias"

        If Not supCreateRecordset(glbSQL, (TipoExecSQL.Padrao), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWork) Then Exit Sub

        ' Fills each array slot at its own cdTipoFerias index, one row per vacation type.
        While Not snpWork.EOF

            LocvlPercTercoFerias(snpWork("cdTipoFerias").Value) = snpWork("VlPercTercoFerias").Value
            LocvlPercTercoMedia(snpWork("cdTipoFerias").Value) = snpWork("vlPercTercoMedia").Value
            LocqtMesesAquisicao(snpWork("cdTipoFerias").Value) = snpWork("qtMesesAquisicao").Value
            LocinPgtoMediaFerias(snpWork("cdTipoFerias").Value) = snpWork("inPgtoMediaFerias").Value
            LoccdTipoMediaFerAber(snpWork("cdTipoFerias").Value) = snpWork("cdTipoMediaPerAberto").Value
            LoccdTipoMediaFerFech(snpWork("cdTipoFerias").Value) = snpWork("cdTipoMediaPerFechado").Value
            ' The entitled-days value is worked out once per type here, before the employee loop
            ' starts.
            LocNrDiasFeriasDireitoInst(snpWork("cdTipoFerias").Value) = VerificaDiasFeriasDireito(snpWork("cdTipoFerias").Value, 0, 0, 0)
            LocNR_DIASMESESTATUTARIO(snpWork("cdTipoFerias").Value) = snpWork("NR_DIASMESESTATUTARIO").Value
            LocNR_DIASMESCELETISTA(snpWork("cdTipoFerias").Value) = snpWork("NR_DIASMESCELETISTA").Value

            snpWork.MoveNext()
        End While

        snpWork.Close()

        ' Lets pending UI events run, so a cancel request can set glbRelatorioCancelado before the
        ' loop starts.
        DoEvents6()

        If Not glbRelatorioCancelado Then

            While Not sncFuncionario.EOF

                ' Existing provision rows are removed only when LocdtInicioProvisao falls in the
                ' start month; the DELETE removes every PeriodoAquisicaoProvisao row of the
                ' contract, not only that month's.
                If Format6(LocdtInicioProvisao, "mm/yyyy", 0, 0) = Format6("01/" & mskDtDe.FormattedText, "mm/yyyy", 0, 0) Then

                    glbSQL = "Delete * from PeriodoAquisicaoProvisao"
                    glbSQL = glbSQL & " where cdMatricula = " & sncFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "   and sqContrato = " & sncFuncionario("sqContrato").Value


                    If Not supCreateRecordset(glbSQL, (TipoExecSQL.Padrao), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Local, glbPlataforma) Then Exit Sub
                End If

                ' ====================================================================================================
                ' Contabiliza o número de registro lidos da tabela de Funcionarios
                ' ====================================================================================================

                pInd = pInd + 1

                ' Checked once per employee; leaving the loop still runs the cleanup below.
                DoEvents6()

                If glbRelatorioCancelado Then
                    Exit While
                End If

                ' ====================================================================================================
                ' Atualização Visual do Processamento. Mostra o Empregado em Processamento
                ' ====================================================================================================

                If supAmbienteDesktop() Then
                    ' pInd counts the rows read so far, so the label reads, for example, "Seq. 3
                    ' de 40".
                    CType(Me.pnlExecucao, VB6Label).Caption = " Processando... " & _
                                                "Matr. = " & sncFuncionario("cdMatricula").Value & _
                                                "/" & sncFuncionario("sqContrato").Value & _
                                                " Seq. " & pInd & " de " & sncFuncionario.RecordCount
                End If

                ' A rescission in the start month sets calculation type 1 with the rescission
                ' date; any other case sets type 9 with an empty date.
                If Format6(sncFuncionario("dtRescisao").Value, "YYYYMM", 0, 0) = Format6(mskDtDe.FormattedText, "YYYYMM", 0, 0) Then
                    GlcTipoCalculo = 1
                    glcDtRescisao = sncFuncionario("dtRescisao").Value
                Else
                    GlcTipoCalculo = 9
                    glcDtRescisao = ""
                End If

                ' Start and end are passed as the first day of their months, built the same way as
                ' in the query.
                GravaProvisaoFerias(sncFuncionario("cdMatricula").Value, _
                               sncFuncionario("sqContrato").Value, _
                              "01/" & Me.mskDtDe.FormattedText, _
                               "01/" & Me.mskdtAte.FormattedText, False, _
                               sncFuncionario("InAjusteFev30Dias").Value)

                sncFuncionario.MoveNext()
            End While

        End If

        ' Both recordsets opened at the start are closed here once the loop has ended.
        sncFuncionario.Close()
        snpInstalacaoGeral.Close()

        If wNomeTabelaTemp <> "Funcionario" Then
            ' The drop runs only when a work table was created for this run.
            glbSQL = "Drop Table " & wNomeTabelaTemp
            supCreateRecordset(glbSQL, TipoExecSQL.Tabela_Banco_Dados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                         TipoRecordset.Local, glbPlataforma)
        End If

    End Sub

    '/**
    '* Rotina de Busca de Historico Padrao
    '*/


    Private Function BuscaHistorico(ByVal PCodigo) As String

        ' Default result is a double-quoted single space, returned both when the query fails and
        ' when no row is found.
        BuscaHistorico = """" & " " & """"

        'Montando o SQL
        glbSQL = "select * from VariavelTabelaCampo where cdVariavelTipo = 4"
        glbSQL = glbSQL & " and nrVariavelCampo = 3 "
        ' PCodigo is concatenated unquoted, so the code is compared as a number.
        glbSQL = glbSQL & " and cdTabelaCampo = " & PCodigo

        If Not supCreateRecordset(glbSQL, (TipoExecSQL.Padrao), _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        TipoRecordset.Somente_Leitura, glbPlataforma) Then Exit Function

        ' Wraps the description in double quotes; for example, a dsTabelaCampo of ABC is returned
        ' as "ABC" including the quote characters.
        If Not glbSnapShot.EOF Then BuscaHistorico = """" & glbSnapShot("dsTabelaCampo").Value & """"

        'Fechando o SnapShot
        glbSnapShot.Close()

    End Function


End Class
