' Rolls month-keyed payroll parameter rows forward into later months: monthly economic indicator
' quotes, the INSS and IR tables with their IR brackets, and the health-plan operator tables (plan
' values, verb settings, age bands, percentage bands and company participation bands).
' ViradaMensal_Processo_12 works through shared state it does not declare: glbDtRef is the base
' month, glbSQL is the single statement buffer rebuilt before every call, and snpWork2 and
' glbSnapShot are the secondary cursors. Every table follows one pattern: open a SELECT for a
' source month through supCreateRecordset, then build an INSERT per row with the date shifted by
' DateAdd6 and run it through the same routine. Some copies fall back to an UPDATE when the insert
' is reported as failed, and the participation bands are checked for existing rows first. Section
' 12 writes to glbDataBase, section 13 to glbDataBaseEmpresa, and the sections run strictly in the
' order written.
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.GP.modComum
Imports GP.DAO
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.GP.AcessoDados.ESocial
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.eSocial.Model.Evento.Periodico
Imports GARMETIX.eSocial.Model.Evento.NaoPeriodico
Imports GARMETIX.eSocial.Model.Enum
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmDataFolha
    Inherits frmBase

    ''' <summary>
    ''' Returns True once every section has been walked; each Exit Function leaves the Boolean
    ''' default False, and that is the only failure the caller sees, because the outcome of
    ''' individual INSERT and UPDATE statements never changes the return value.
    ''' </summary>
    Private Function ViradaMensal_Processo_12() As Boolean
        ' Outer cursor, reopened for each source table in turn; in section 13 it stays open on
        ' OperadoraPlanoMes while snpWork2 is reused for the other operator tables, so it can be
        ' walked again for the two-month copy.
        Dim rdoTab As VBLibrary.DAORecordset

        Dim RelPronto As Boolean


        RelPronto = False


        '=========================================================================
        '=========================================================================
        '========================================================================= 
        '12 - INDICADORES
        InstanciaProgressoAtualiza("", "Indicadores", "Copia Indicador Econômico", "IR, INSS para próximo mês", 0)
        DoEvents6()

        'IndicadorEconomico 
        glbSQL = "SELECT * FROM IndicadorEconomico WHERE tpIndicador = 'M'"
        ' Only indicators with tpIndicador 'M' are rolled. If this SELECT fails the whole quote
        ' block is skipped and processing goes on to INSS, whereas a failure of the inner quote
        ' SELECT below ends the function.
        If supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Pessoa, glbPlataforma, rdoTab) Then
            ' One pass per indicator; snpWork2 is opened and closed once per indicator inside this
            ' loop.
            Do While Not rdoTab.EOF
                ' Fetches the quotes of this indicator dated exactly glbDtRef; dates are written
                ' as Jet literals between # signs in month/day/year order, and the same formatting
                ' is used for every date in this routine.
                glbSQL = "SELECT * FROM Cotacao WHERE cdIndicador = " & rdoTab("cdIndicador").Value
                glbSQL = glbSQL & " AND dtCotacao = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
                ' A failure here returns False at once, so INSS, IR and all operator tables are
                ' left uncopied for this run.
                If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Pessoa, glbPlataforma, snpWork2) Then Exit Function
                Do While Not snpWork2.EOF
                    ' Each quote is copied with its date one month later and the same value and
                    ' cdMotivo; a quote in month 3 of glbDtRef is written again for month 4.
                    glbSQL = "INSERT INTO Cotacao (cdIndicador,dtCotacao,vlCotacao,cdMotivo) "
                    ' cdIndicador is placed unquoted into the statement, so the column has to hold
                    ' a numeric code for the INSERT to parse.
                    glbSQL = glbSQL & "VALUES (" & rdoTab("cdIndicador").Value & ","
                    glbSQL = glbSQL & "#" & Format6(DateAdd6("m", 1, snpWork2("dtCotacao").Value), "mm/dd/yyyy") & "#,"
                    ' Whatever supConverteNumeroFormatoAmericano returns is placed straight into
                    ' the comma-separated VALUES list, so it must not itself contain a comma or
                    ' the columns would shift.
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork2("VlCotacao").Value) & ","
                    glbSQL = glbSQL & snpWork2("CdMotivo").Value & ")"
                    ' Write calls pass 128 and no recordset; the result is negated into RelPronto
                    ' and the loop moves on whether or not the insert went through.
                    RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.Indicador, glbPlataforma)
                    snpWork2.MoveNext()
                Loop
                If Not snpWork2.EOF Then
                    snpWork2.MoveFirst()
                End If
                ' This pass builds the same quotes dated two months after the original, so a month
                ' 3 quote would be written for month 5.
                Do While Not snpWork2.EOF
                    glbSQL = "INSERT INTO Cotacao (cdIndicador,dtCotacao,vlCotacao,cdMotivo) "
                    glbSQL = glbSQL & "VALUES (" & rdoTab("cdIndicador").Value & ","
                    glbSQL = glbSQL & "#" & Format6(DateAdd6("m", 2, snpWork2("dtCotacao").Value), "mm/dd/yyyy") & "#,"
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork2("VlCotacao").Value) & ","
                    glbSQL = glbSQL & snpWork2("CdMotivo").Value & ")"
                    RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.Indicador, glbPlataforma)
                    snpWork2.MoveNext()
                Loop
                snpWork2.Close()
                rdoTab.MoveNext()
            Loop
            rdoTab.Close()
        End If

        'TABELA DE INSS
        glbSQL = "SELECT * FROM INSS WHERE DtReferencia = #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy") & "# ORDER BY sqIntervalo"
        ' The INSS source is the table already dated one month after glbDtRef, ordered by
        ' sqIntervalo; with glbDtRef in month 3, the month 4 bands are read and written again as
        ' month 5 bands.
        If supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Pessoa, glbPlataforma, rdoTab) Then
            Do While Not rdoTab.EOF
                glbSQL = "INSERT INTO INSS ("
                glbSQL = glbSQL & "dtReferencia, "
                glbSQL = glbSQL & "sqIntervalo, "
                glbSQL = glbSQL & "vlFinalIntervalo, "
                glbSQL = glbSQL & "pcEmpregado, "
                glbSQL = glbSQL & "pcIR) VALUES ("
                ' The new date is derived from the row's own DtReferencia, not from glbDtRef,
                ' which is why the target is two months past the base month.
                glbSQL = glbSQL & "#" & Format6(DateAdd6("m", 1, rdoTab("DtReferencia").Value), "mm/dd/yyyy") & "#,"
                ' sqIntervalo, the band limit and both percentages are copied unchanged, so the
                ' new month's band sequence mirrors the source one.
                glbSQL = glbSQL & rdoTab("sqIntervalo").Value & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rdoTab("VlFinalIntervalo").Value) & ","
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rdoTab("pcEmpregado").Value) & ","
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rdoTab("pcIR").Value) & ")"
                RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.Indicador, glbPlataforma)
                rdoTab.MoveNext()
            Loop
            If Not rdoTab.EOF Then
                rdoTab.MoveFirst()
            End If
            Do While Not rdoTab.EOF
                glbSQL = "INSERT INTO INSS ("
                glbSQL = glbSQL & "dtReferencia, "
                glbSQL = glbSQL & "sqIntervalo, "
                glbSQL = glbSQL & "vlFinalIntervalo, "
                glbSQL = glbSQL & "pcEmpregado, "
                glbSQL = glbSQL & "pcIR) VALUES ("
                glbSQL = glbSQL & "#" & Format6(DateAdd6("m", 1, rdoTab("DtReferencia").Value), "mm/dd/yyyy") & "#,"
                glbSQL = glbSQL & rdoTab("sqIntervalo").Value & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rdoTab("VlFinalIntervalo").Value) & ","
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rdoTab("pcEmpregado").Value) & ","
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rdoTab("pcIR").Value) & ")"
                RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.Indicador, glbPlataforma)
                rdoTab.MoveNext()
            Loop
            rdoTab.Close()
        End If

        '*****************************************************************************
        '*****************************************************************************
        '*****************************************************************************
        '*****************************************************************************
        '********************************************************* TABELA IR 
        glbSQL = "SELECT * FROM IR WHERE "
        glbSQL = glbSQL & " dtReferencia = #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " ORDER by cdTabelaIR, dtReferencia"

        ' IR headers dated one month after glbDtRef are read, ordered by cdTabelaIR; each header
        ' and its brackets are written again for the month after that.
        If supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Pessoa, glbPlataforma, rdoTab) Then
            Do While Not rdoTab.EOF
                ' The header insert runs before its brackets are read, but the bracket copy does
                ' not depend on its result: brackets are copied even when the header insert is
                ' reported as failed.
                glbSQL = "INSERT INTO IR (dtReferencia,cdTabelaIR,vlPiso,vlDependente,"
                glbSQL = glbSQL & "nrLimiteDependente,vDeducaoEstatutario65) Values ("
                glbSQL = glbSQL & "#" & Format6(DateAdd6("m", 1, rdoTab("DtReferencia").Value), "mm/dd/yyyy") & "#,"
                glbSQL = glbSQL & rdoTab("cdTabelaIR").Value & ","
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rdoTab("VlPiso").Value) & ","
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rdoTab("vlDependente").Value) & ","
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rdoTab("nrLimiteDependente").Value) & ","
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rdoTab("VDeducaoEstatutario65").Value) & ")"
                RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.Indicador, glbPlataforma)

                ' Brackets are looked up with the header's unshifted DtReferencia and the same
                ' cdTabelaIR, then reinserted with the shifted date, so each IR table keeps its
                ' own bracket list in the new month.
                glbSQL = "SELECT * FROM IntervaloIR WHERE "
                glbSQL = glbSQL & " dtReferencia = #" & Format6(rdoTab("DtReferencia").Value, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " AND cdTabelaIR = " & rdoTab("cdTabelaIR").Value
                glbSQL = glbSQL & " ORDER by cdTabelaIR, dtReferencia, sqIntervalo"
                ' If this bracket SELECT fails only this table's brackets are skipped and the loop
                ' continues with the next IR header, unlike the quote block, which exits the
                ' function.
                If supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Pessoa, glbPlataforma, snpWork2) Then
                    Do While Not snpWork2.EOF
                        glbSQL = "INSERT INTO IntervaloIR (DtReferencia,SqIntervalo,cdTabelaIR,"
                        glbSQL = glbSQL & "VlFinalIntervalo,PcIntervalo,VlDeduzir) VALUES ("
                        ' The bracket date is taken from the header row in rdoTab rather than from
                        ' snpWork2; both hold the same date because the SELECT filtered on it.
                        glbSQL = glbSQL & "#" & Format6(DateAdd6("m", 1, rdoTab("DtReferencia").Value), "mm/dd/yyyy") & "#,"
                        glbSQL = glbSQL & snpWork2("sqIntervalo").Value & ","
                        glbSQL = glbSQL & snpWork2("cdTabelaIR").Value & ","
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork2("VlFinalIntervalo").Value) & ","
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork2("PcIntervalo").Value) & ","
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork2("VlDeduzir").Value) & ")"
                        RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.Indicador, glbPlataforma)
                        snpWork2.MoveNext()
                    Loop
                    snpWork2.Close()
                End If
                rdoTab.MoveNext()
            Loop
            If Not rdoTab.EOF Then
                rdoTab.MoveFirst()
            End If
            Do While Not rdoTab.EOF
                glbSQL = "INSERT INTO IR (dtReferencia,cdTabelaIR,vlPiso,vlDependente,"
                glbSQL = glbSQL & "nrLimiteDependente,vDeducaoEstatutario65) VALUES ("
                glbSQL = glbSQL & "#" & Format6(DateAdd6("m", 1, rdoTab("DtReferencia").Value), "mm/dd/yyyy") & "#,"
                glbSQL = glbSQL & rdoTab("cdTabelaIR").Value & ","
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rdoTab("VlPiso").Value) & ","
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rdoTab("vlDependente").Value) & ","
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rdoTab("nrLimiteDependente").Value) & ","
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rdoTab("VDeducaoEstatutario65").Value) & ")"
                RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.Indicador, glbPlataforma)

                glbSQL = "SELECT * FROM IntervaloIR WHERE "
                glbSQL = glbSQL & " dtReferencia = #" & Format6(rdoTab("DtReferencia").Value, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " AND cdTabelaIR = " & rdoTab("cdTabelaIR").Value
                glbSQL = glbSQL & " ORDER by cdTabelaIR, dtReferencia, sqIntervalo"
                If supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Pessoa, glbPlataforma, snpWork2) Then
                    Do While Not snpWork2.EOF
                        glbSQL = "INSERT INTO IntervaloIR (DtReferencia,SqIntervalo,cdTabelaIR,"
                        glbSQL = glbSQL & "VlFinalIntervalo,PcIntervalo,VlDeduzir) VALUES ("
                        glbSQL = glbSQL & "#" & Format6(DateAdd6("m", 1, rdoTab("DtReferencia").Value), "mm/dd/yyyy") & "#,"
                        glbSQL = glbSQL & snpWork2("sqIntervalo").Value & ","
                        glbSQL = glbSQL & snpWork2("cdTabelaIR").Value & ","
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork2("VlFinalIntervalo").Value) & ","
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork2("PcIntervalo").Value) & ","
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork2("VlDeduzir").Value) & ")"
                        RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.Indicador, glbPlataforma)
                        snpWork2.MoveNext()
                    Loop
                    snpWork2.Close()
                End If
                rdoTab.MoveNext()
            Loop
            rdoTab.Close()
        End If


        '=========================================================================
        '=========================================================================
        '=========================================================================
        '13 - OPERADORA PLANO MES
        glbSQL = "SELECT  * from OperadoraPlanoMes "
        ' Section 13 reads and writes the company database (glbDataBaseEmpresa) instead of
        ' glbDataBase.
        glbSQL = glbSQL & " WHERE OperadoraPlanoMes.dtMesAno = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
        ' Everything from here to the end of the function sits inside this If, so when the
        ' OperadoraPlanoMes SELECT fails none of the operator tables are copied and the function
        ' still returns True.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessoa, glbPlataforma, rdoTab) Then
            ' One row per operator and plan for the month in glbDtRef; vlInscricao and vlSOS are
            ' carried one month forward with the same codes.
            Do While Not rdoTab.EOF
                glbSQL = "INSERT INTO OperadoraPlanoMes ("
                glbSQL = glbSQL & "cdOperadora,"
                glbSQL = glbSQL & "cdPlano,"
                glbSQL = glbSQL & "dtMesAno,"
                glbSQL = glbSQL & "vlInscricao ,"
                glbSQL = glbSQL & "vlSOS "
                glbSQL = glbSQL & " )"
                glbSQL = glbSQL & " VALUES ("
                ' Codes go through Val, which keeps only the leading numeric part of a text value,
                ' so "12abc" would be written as 12 and a non-numeric code as 0.
                glbSQL = glbSQL & Val(rdoTab("cdOperadora").Value)
                glbSQL = glbSQL & ", " & Val(rdoTab("cdPlano").Value)
                glbSQL = glbSQL & ",#" & Format6(DateAdd6("m", 1, rdoTab("dtMesAno").Value), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rdoTab("vlInscricao").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rdoTab("vlSOS").Value)
                glbSQL = glbSQL & ")"
                RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Indicador, glbPlataforma)
                rdoTab.MoveNext()
            Loop

            ' snpWork2 is reused for each operator table in turn and is reassigned by every SELECT
            ' in this section.
            glbSQL = "SELECT * "
            glbSQL = glbSQL & " FROM OperadoraConvenioVerba"
            glbSQL = glbSQL & " WHERE dtMesAno = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
            ' A failed SELECT on this or any later operator table returns False immediately,
            ' skipping the remaining tables and all of the two-month copies.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessoa, glbPlataforma, snpWork2) Then Exit Function
            Do While Not snpWork2.EOF
                glbSQL = "INSERT INTO OperadoraConvenioVerba ("
                glbSQL = glbSQL & "cdOperadora, "
                glbSQL = glbSQL & "dtMesAno, "
                glbSQL = glbSQL & "cdVerbaEmpresa, "
                glbSQL = glbSQL & "cdVerbaBaseFuncionario, "
                glbSQL = glbSQL & "cdVerbaDifBaseFuncionario, "
                glbSQL = glbSQL & "cdVerbaBaseFaixaPart,"
                glbSQL = glbSQL & "inMensalidadeValor  ,"
                glbSQL = glbSQL & "inAdicionalPercConjuge ,"
                glbSQL = glbSQL & "inDefineLimitesMensalidade ,"
                glbSQL = glbSQL & "cdVerbaInscricaoFuncionario, "
                glbSQL = glbSQL & "inDefineDeAteNumeroDep,"
                glbSQL = glbSQL & "inMensalidadeRescisaoIntegral,"
                glbSQL = glbSQL & "nrDiasMensalidadeRescIntegral,"
                glbSQL = glbSQL & "inDescontaMensalidadeRescisao )"
                glbSQL = glbSQL & " VALUES ("
                ' Every verb column is cast with Val, so each is written as a bare number.
                glbSQL = glbSQL & Val(snpWork2("cdOperadora").Value)
                ' The column list has no cdPlano, so verb settings are copied per operator and
                ' month only, one month after the source.
                glbSQL = glbSQL & ",#" & Format6(DateAdd6("m", 1, snpWork2("dtMesAno").Value), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & "," & Val(snpWork2("cdVerbaEmpresa").Value)
                glbSQL = glbSQL & "," & Val(snpWork2("cdVerbaBaseFuncionario").Value)
                glbSQL = glbSQL & "," & Val(snpWork2("cdVerbaDifBaseFuncionario").Value)
                glbSQL = glbSQL & "," & Val(snpWork2("cdVerbaBaseFaixaPart").Value)
                glbSQL = glbSQL & "," & Val(snpWork2("inMensalidadeValor").Value)
                glbSQL = glbSQL & "," & Val(snpWork2("inAdicionalPercConjuge").Value)
                glbSQL = glbSQL & "," & Val(snpWork2("inDefineLimitesMensalidade").Value)
                glbSQL = glbSQL & "," & Val(snpWork2("cdVerbaInscricaoFuncionario").Value)
                ' inDefineDeAteNumeroDep is the only column here tested for null; a null becomes a
                ' literal 0, while every other column goes straight through Val.
                If IsNull(snpWork2("inDefineDeAteNumeroDep").Value) Then
                    glbSQL = glbSQL & ",0 "
                Else
                    glbSQL = glbSQL & "," & Val(snpWork2("inDefineDeAteNumeroDep").Value)
                End If
                glbSQL = glbSQL & "," & Val(snpWork2("inMensalidadeRescisaoIntegral").Value)
                glbSQL = glbSQL & "," & Val(snpWork2("nrDiasMensalidadeRescIntegral").Value)
                glbSQL = glbSQL & "," & Val(snpWork2("inDescontaMensalidadeRescisao").Value)
                glbSQL = glbSQL & ")"
                ' No UPDATE fallback here: if the insert is reported as failed, nothing else is
                ' tried for that verb row.
                RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Indicador, glbPlataforma)
                snpWork2.MoveNext()
            Loop

            'Tabela OperadoraPlanoFaixas
            glbSQL = "SELECT * "
            glbSQL = glbSQL & " FROM OperadoraPlanoFaixas"
            glbSQL = glbSQL & " WHERE dtMesAno = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessoa, glbPlataforma, snpWork2) Then Exit Function
            ' Age bands of glbDtRef are copied one month ahead, with an update fallback per row.
            Do While Not snpWork2.EOF
                glbSQL = "INSERT INTO OperadoraPlanoFaixas ("
                glbSQL = glbSQL & "cdOperadora,"
                glbSQL = glbSQL & "cdPlano,"
                glbSQL = glbSQL & "dtMesAno,"
                glbSQL = glbSQL & "nrFaixaEtariaDe ,"
                glbSQL = glbSQL & "nrFaixaEtariaAte ,"
                glbSQL = glbSQL & "vlMensalidade ,"
                glbSQL = glbSQL & "vlpercINSS )"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & Val(snpWork2("cdOperadora").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("cdPlano").Value)
                glbSQL = glbSQL & ", #" & Format6(DateAdd6("m", 1, snpWork2("dtMesAno").Value), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & ", " & Val(snpWork2("nrFaixaEtariaDe").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("nrFaixaEtariaAte").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlMensalidade").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlPercINSS").Value)
                glbSQL = glbSQL & ")"
                ' When the insert is reported as failed, the row for the new month is updated
                ' instead, keyed by operator, plan, shifted dtMesAno and nrFaixaEtariaDe; only
                ' vlMensalidade and vlpercINSS are overwritten, so nrFaixaEtariaAte keeps whatever
                ' the target row already had.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Indicador, glbPlataforma) Then
                    glbSQL = "UPDATE OperadoraPlanoFaixas SET "
                    glbSQL = glbSQL & " vlMensalidade  = " & supConverteNumeroFormatoAmericano(snpWork2("vlMensalidade").Value)
                    glbSQL = glbSQL & ", vlpercINSS = " & supConverteNumeroFormatoAmericano(snpWork2("vlPercINSS").Value)
                    glbSQL = glbSQL & " WHERE cdOperadora = " & Val(snpWork2("cdOperadora").Value)
                    glbSQL = glbSQL & " AND cdPlano = " & Val(snpWork2("cdPlano").Value)
                    ' The WHERE must apply the same one-month shift as the insert; without it the
                    ' update would overwrite the source month instead of the target.
                    glbSQL = glbSQL & " AND dtMesAno = #" & Format6(DateAdd6("m", 1, snpWork2("dtMesAno").Value), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " AND nrFaixaEtariaDe = " & Val(snpWork2("nrFaixaEtariaDe").Value)
                    RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Indicador, glbPlataforma)
                End If
                snpWork2.MoveNext()
            Loop

            'Tabela OperadoraPlanoPercentual
            glbSQL = "SELECT * "
            glbSQL = glbSQL & " FROM OperadoraPlanoPercentual"
            glbSQL = glbSQL & " WHERE dtMesAno = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessoa, glbPlataforma, snpWork2) Then Exit Function
            ' Percentage bands follow the same insert-then-update pattern as the age bands.
            Do While Not snpWork2.EOF
                glbSQL = "INSERT INTO OperadoraPlanoPercentual ("
                glbSQL = glbSQL & "cdOperadora,"
                glbSQL = glbSQL & "cdPlano,"
                glbSQL = glbSQL & "dtMesAno,"
                glbSQL = glbSQL & "nrFaixaDe ,"
                glbSQL = glbSQL & "nrFaixaAte ,"
                glbSQL = glbSQL & "vlMensalidade ,"
                glbSQL = glbSQL & "vlConjuge ,"
                glbSQL = glbSQL & "vlMinimo ,"
                glbSQL = glbSQL & "vlMaximo ,"
                glbSQL = glbSQL & "vlParticipacaoEmpresa )"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & Val(snpWork2("cdOperadora").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("cdPlano").Value)
                glbSQL = glbSQL & ",#" & Format6(DateAdd6("m", 1, snpWork2("dtMesAno").Value), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & ", " & Val(snpWork2("nrFaixaDe").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("nrFaixaAte").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlMensalidade").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlConjuge").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlMinimo").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlMaximo").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlParticipacaoEmpresa").Value)
                glbSQL = glbSQL & ")"
                ' The fallback is keyed by operator, plan, shifted dtMesAno and nrFaixaDe;
                ' nrFaixaAte is neither a key nor updated, so it keeps its existing value in the
                ' target row.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Indicador, glbPlataforma) Then
                    glbSQL = "UPDATE OperadoraPlanoPercentual SET "
                    glbSQL = glbSQL & " vlMensalidade  = " & supConverteNumeroFormatoAmericano(snpWork2("vlMensalidade").Value)
                    glbSQL = glbSQL & ", vlConjuge = " & supConverteNumeroFormatoAmericano(snpWork2("vlConjuge").Value)
                    glbSQL = glbSQL & ", vlMinimo = " & supConverteNumeroFormatoAmericano(snpWork2("vlMinimo").Value)
                    glbSQL = glbSQL & ", vlMaximo = " & supConverteNumeroFormatoAmericano(snpWork2("vlMaximo").Value)
                    glbSQL = glbSQL & ", vlParticipacaoEmpresa = " & supConverteNumeroFormatoAmericano(snpWork2("vlParticipacaoEmpresa").Value)
                    glbSQL = glbSQL & " WHERE cdOperadora = " & Val(snpWork2("cdOperadora").Value)
                    glbSQL = glbSQL & " AND cdPlano = " & Val(snpWork2("cdPlano").Value)
                    glbSQL = glbSQL & " AND dtMesAno = #" & Format6(DateAdd6("m", 1, snpWork2("dtMesAno").Value), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " AND nrFaixaDe = " & Val(snpWork2("nrFaixaDe").Value)
                    RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Indicador, glbPlataforma)
                End If
                snpWork2.MoveNext()
            Loop

            'Tabela de FaixaParticipacaoEmpresaFaixa
            'Tratamento incluso para inclusão automática para próximo mês
            glbSQL = "SELECT * "
            ' Unlike the tables above, each participation band is checked before inserting, so
            ' running the rollover again does not add a second copy of a band already present in
            ' the next month.
            glbSQL = glbSQL & " FROM FaixaParticipacaoEmpresaFaixa "
            glbSQL = glbSQL & "WHERE dtMesAno = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessoa, glbPlataforma, snpWork2) Then Exit Function
            Do While Not snpWork2.EOF
                'Verifica se valores já existentes para a virada de mês
                glbSQL = "SELECT * FROM FaixaParticipacaoEmpresaFaixa "
                ' The existence key is cdOperadora, cdPlano, the shifted dtMesAno, vlDe,
                ' cdEstruturaSalarial, cdGrupoFaixaSalarial and nrSequenciaFaixa; vlAte and the
                ' value columns are not part of it.
                glbSQL = glbSQL & "WHERE cdOperadora = " & Val(snpWork2("cdOperadora").Value)
                glbSQL = glbSQL & "  AND cdPlano = " & CShort(snpWork2("cdPlano").Value)
                glbSQL = glbSQL & "  AND dtMesAno = #" & Format6(DateAdd6("m", 1, snpWork2("dtMesAno").Value), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & "  AND vlDe = " & supConverteNumeroFormatoAmericano(snpWork2("vlDe").Value)
                glbSQL = glbSQL & "  AND cdEstruturaSalarial = " & supConverteNumeroFormatoAmericano(snpWork2("cdEstruturaSalarial").Value)
                glbSQL = glbSQL & "  AND cdGrupoFaixaSalarial = " & supConverteNumeroFormatoAmericano(snpWork2("cdGrupoFaixaSalarial").Value)
                glbSQL = glbSQL & "  AND nrSequenciaFaixa = " & supConverteNumeroFormatoAmericano(snpWork2("nrSequenciaFaixa").Value)
                ' This check passes no recordset argument; its rows are read through glbSnapShot
                ' on the next line, and a failure here ends the function with False.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessoa, glbPlataforma) Then Exit Function
                'Se valores já existentes, não copia
                If glbSnapShot.EOF Then
                    ' Reached only when the check found no matching row; the UPDATE below then
                    ' runs only if this insert is reported as failed.
                    glbSQL = "INSERT INTO FaixaParticipacaoEmpresaFaixa ("
                    glbSQL = glbSQL & "cdOperadora,"
                    glbSQL = glbSQL & "cdPlano,"
                    glbSQL = glbSQL & "dtMesAno,"
                    glbSQL = glbSQL & "vlDe ,"
                    glbSQL = glbSQL & "vlAte ,"
                    glbSQL = glbSQL & "vlValor ,"
                    glbSQL = glbSQL & "vlValorDependente ,"
                    glbSQL = glbSQL & "cdEstruturaSalarial ,"
                    glbSQL = glbSQL & "cdGrupoFaixaSalarial ,"
                    glbSQL = glbSQL & "nrSequenciaFaixa ,"
                    glbSQL = glbSQL & " nrSequenciaFaixaLimite,"
                    glbSQL = glbSQL & " inDefineDeAteNumeroDep,"
                    glbSQL = glbSQL & " inDefineParticipacaoSequenciaFaixaSalarial)"
                    glbSQL = glbSQL & " VALUES ("
                    glbSQL = glbSQL & Val(snpWork2("cdOperadora").Value)
                    ' CShort raises an exception for a null value or one outside -32768 to 32767;
                    ' there is no handler in this routine, so such a row stops the rollover and
                    ' the exception goes to the caller.
                    glbSQL = glbSQL & ", " & CShort(snpWork2("cdPlano").Value)
                    glbSQL = glbSQL & ",#" & Format6(DateAdd6("m", 1, snpWork2("dtMesAno").Value), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlDe").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlAte").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlValor").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlValorDependente").Value)
                    glbSQL = glbSQL & ", " & CShort(snpWork2("cdEstruturaSalarial").Value)
                    glbSQL = glbSQL & ", " & CShort(snpWork2("cdGrupoFaixaSalarial").Value)
                    glbSQL = glbSQL & ", " & CShort(snpWork2("nrSequenciaFaixa").Value)
                    glbSQL = glbSQL & ", " & CShort(snpWork2("nrSequenciaFaixaLimite").Value)
                    glbSQL = glbSQL & ", " & CShort(snpWork2("inDefineDeAteNumeroDep").Value)
                    glbSQL = glbSQL & ", " & CShort(snpWork2("inDefineParticipacaoSequenciaFaixaSalarial").Value)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Indicador, glbPlataforma) Then
                        ' The fallback overwrites the value columns and the three flags but leaves
                        ' vlAte; its WHERE uses the same seven key columns as the existence check,
                        ' with the codes cast by CShort instead of
                        ' supConverteNumeroFormatoAmericano.
                        glbSQL = "UPDATE FaixaParticipacaoEmpresaFaixa SET "
                        glbSQL = glbSQL & " vlValor  = " & supConverteNumeroFormatoAmericano(snpWork2("vlValor").Value)
                        glbSQL = glbSQL & " , vlValorDependente = " & supConverteNumeroFormatoAmericano(snpWork2("vlValorDependente").Value)
                        glbSQL = glbSQL & " ,   nrSequenciaFaixaLimite = " & CShort(snpWork2("nrSequenciaFaixaLimite").Value)
                        glbSQL = glbSQL & " , inDefineDeAteNumeroDep = " & CShort(snpWork2("inDefineDeAteNumeroDep").Value)
                        glbSQL = glbSQL & " , inDefineParticipacaoSequenciaFaixaSalarial = " & CShort(snpWork2("inDefineParticipacaoSequenciaFaixaSalarial").Value)
                        glbSQL = glbSQL & " WHERE cdOperadora = " & Val(snpWork2("cdOperadora").Value)
                        glbSQL = glbSQL & " AND cdPlano = " & CShort(snpWork2("cdPlano").Value)
                        glbSQL = glbSQL & " AND dtMesAno = #" & Format6(DateAdd6("m", 1, snpWork2("dtMesAno").Value), "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & " AND vlDe = " & supConverteNumeroFormatoAmericano(snpWork2("vlDe").Value)
                        glbSQL = glbSQL & " AND cdEstruturaSalarial = " & CShort(snpWork2("cdEstruturaSalarial").Value)
                        glbSQL = glbSQL & " AND nrSequenciaFaixa = " & CShort(snpWork2("nrSequenciaFaixa").Value)
                        glbSQL = glbSQL & " AND cdGrupoFaixaSalarial = " & CShort(snpWork2("cdGrupoFaixaSalarial").Value)
                        RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Indicador, glbPlataforma)
                    End If
                End If
                ' glbSnapShot is closed for every source row, whether or not a copy was made,
                ' before the next check reopens it.
                glbSnapShot.Close()
                snpWork2.MoveNext()
            Loop
            ' snpWork2 is closed here, but rdoTab is still open on OperadoraPlanoMes for the
            ' two-month pass below.
            snpWork2.Close()

            '=========================================================================
            '=========================================================================
            '=========================================================================
            If Not rdoTab.EOF Then
                rdoTab.MoveFirst()
            End If
            ' This block and the ones after it copy the glbDtRef month two months forward, so a
            ' month 3 plan is also written for month 5 and the month after next is prepared too.
            Do While Not rdoTab.EOF
                glbSQL = "INSERT INTO OperadoraPlanoMes ("
                glbSQL = glbSQL & "cdOperadora,"
                glbSQL = glbSQL & "cdPlano,"
                glbSQL = glbSQL & "dtMesAno,"
                glbSQL = glbSQL & "vlInscricao ,"
                glbSQL = glbSQL & "vlSOS "
                glbSQL = glbSQL & " )"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & Val(rdoTab("cdOperadora").Value)
                glbSQL = glbSQL & ", " & Val(rdoTab("cdPlano").Value)
                glbSQL = glbSQL & ",#" & Format6(DateAdd6("m", 2, rdoTab("dtMesAno").Value), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rdoTab("vlInscricao").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rdoTab("vlSOS").Value)
                glbSQL = glbSQL & ")"
                RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Indicador, glbPlataforma)
                rdoTab.MoveNext()
            Loop

            'Tabela OperadoraConvenioVerba
            'Tratamento incluso para inclusão automática para próximo mês
            glbSQL = "SELECT * "
            glbSQL = glbSQL & " FROM OperadoraConvenioVerba"
            glbSQL = glbSQL & " WHERE dtMesAno = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
            ' OperadoraConvenioVerba is read again from glbDtRef rather than from anything written
            ' above; each row is inserted with dtMesAno plus two, with the same null handling for
            ' inDefineDeAteNumeroDep.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessoa, glbPlataforma, snpWork2) Then Exit Function
            Do While Not snpWork2.EOF
                glbSQL = "INSERT INTO OperadoraConvenioVerba ("
                glbSQL = glbSQL & "cdOperadora, "
                glbSQL = glbSQL & "dtMesAno, "
                glbSQL = glbSQL & "cdVerbaEmpresa, "
                glbSQL = glbSQL & "cdVerbaBaseFuncionario, "
                glbSQL = glbSQL & "cdVerbaDifBaseFuncionario, "
                glbSQL = glbSQL & "cdVerbaBaseFaixaPart,"
                glbSQL = glbSQL & "inMensalidadeValor  ,"
                glbSQL = glbSQL & "inAdicionalPercConjuge ,"
                glbSQL = glbSQL & "inDefineLimitesMensalidade ,"
                glbSQL = glbSQL & "cdVerbaInscricaoFuncionario,"
                glbSQL = glbSQL & "inDefineDeAteNumeroDep,"
                glbSQL = glbSQL & "inMensalidadeRescisaoIntegral,"
                glbSQL = glbSQL & "nrDiasMensalidadeRescIntegral,"
                glbSQL = glbSQL & "inDescontaMensalidadeRescisao )"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & Val(snpWork2("cdOperadora").Value)
                glbSQL = glbSQL & ",#" & Format6(DateAdd6("m", 2, snpWork2("dtMesAno").Value), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & ", " & Val(snpWork2("cdVerbaEmpresa").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("cdVerbaBaseFuncionario").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("cdVerbaDifBaseFuncionario").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("cdVerbaBaseFaixaPart").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("inMensalidadeValor").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("inAdicionalPercConjuge").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("inDefineLimitesMensalidade").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("cdVerbaInscricaoFuncionario").Value)
                If IsNull(snpWork2("inDefineDeAteNumeroDep").Value) Then
                    glbSQL = glbSQL & ",0 "
                Else
                    glbSQL = glbSQL & "," & Val(snpWork2("inDefineDeAteNumeroDep").Value)
                End If
                glbSQL = glbSQL & "," & Val(snpWork2("inMensalidadeRescisaoIntegral").Value)
                glbSQL = glbSQL & "," & Val(snpWork2("nrDiasMensalidadeRescIntegral").Value)
                glbSQL = glbSQL & "," & Val(snpWork2("inDescontaMensalidadeRescisao").Value)
                glbSQL = glbSQL & ")"
                RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Indicador, glbPlataforma)
                snpWork2.MoveNext()
            Loop


            'Tabela OperadoraPlanoFaixas
            'Tratamento incluso para inclusão automática para próximo mês
            glbSQL = "SELECT * "
            glbSQL = glbSQL & " FROM OperadoraPlanoFaixas"
            glbSQL = glbSQL & " WHERE dtMesAno = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessoa, glbPlataforma, snpWork2) Then Exit Function
            ' Age bands of glbDtRef are written again two months ahead.
            Do While Not snpWork2.EOF
                glbSQL = "INSERT INTO OperadoraPlanoFaixas ("
                glbSQL = glbSQL & "cdOperadora,"
                glbSQL = glbSQL & "cdPlano,"
                glbSQL = glbSQL & "dtMesAno,"
                glbSQL = glbSQL & "nrFaixaEtariaDe ,"
                glbSQL = glbSQL & "nrFaixaEtariaAte ,"
                glbSQL = glbSQL & "vlMensalidade ,"
                glbSQL = glbSQL & "vlpercINSS )"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & Val(snpWork2("cdOperadora").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("cdPlano").Value)
                glbSQL = glbSQL & ",#" & Format6(DateAdd6("m", 2, snpWork2("dtMesAno").Value), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & ", " & Val(snpWork2("nrFaixaEtariaDe").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("nrFaixaEtariaAte").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlMensalidade").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlPercINSS").Value)
                glbSQL = glbSQL & ")"
                ' The two-month copies of age bands and percentage bands have no UPDATE fallback,
                ' so a failed insert leaves any row already present for that month unchanged.
                RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Indicador, glbPlataforma)
                snpWork2.MoveNext()
            Loop

            'Tabela OperadoraPlanoPercentual
            'Tratamento incluso para inclusão automática para próximo mês
            glbSQL = "SELECT * "
            glbSQL = glbSQL & " FROM OperadoraPlanoPercentual"
            glbSQL = glbSQL & " WHERE dtMesAno = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessoa, glbPlataforma, snpWork2) Then Exit Function
            ' Percentage bands of glbDtRef are written two months ahead, with the same columns as
            ' the one-month copy.
            Do While Not snpWork2.EOF
                glbSQL = "INSERT INTO OperadoraPlanoPercentual ("
                glbSQL = glbSQL & "cdOperadora,"
                glbSQL = glbSQL & "cdPlano,"
                glbSQL = glbSQL & "dtMesAno,"
                glbSQL = glbSQL & "nrFaixaDe ,"
                glbSQL = glbSQL & "nrFaixaAte ,"
                glbSQL = glbSQL & "vlMensalidade ,"
                glbSQL = glbSQL & "vlConjuge ,"
                glbSQL = glbSQL & "vlMinimo ,"
                glbSQL = glbSQL & "vlMaximo ,"
                glbSQL = glbSQL & "vlParticipacaoEmpresa )"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & Val(snpWork2("cdOperadora").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("cdPlano").Value)
                glbSQL = glbSQL & ",#" & Format6(DateAdd6("m", 2, snpWork2("dtMesAno").Value), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & ", " & Val(snpWork2("nrFaixaDe").Value)
                glbSQL = glbSQL & ", " & Val(snpWork2("nrFaixaAte").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlMensalidade").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlConjuge").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlMinimo").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlMaximo").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork2("vlParticipacaoEmpresa").Value)
                glbSQL = glbSQL & ")"
                RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Indicador, glbPlataforma)

                snpWork2.MoveNext()
            Loop

            'Tabela de FaixaParticipacaoEmpresaFaixa
            'Tratamento incluso para inclusão automática para próximo mês
            glbSQL = "SELECT * "
            glbSQL = glbSQL & " FROM FaixaParticipacaoEmpresaFaixa "
            glbSQL = glbSQL & "WHERE dtMesAno = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessoa, glbPlataforma, snpWork2) Then Exit Function
            ' For the two-month pass of participation bands the copied values do not come from
            ' snpWork2: for each row of glbDtRef, the matching rows already present one month
            ' later are fetched and those are copied.
            Do While Not snpWork2.EOF
                'Verifica se valores já existentes para o próximo mês
                glbSQL = "SELECT * FROM FaixaParticipacaoEmpresaFaixa "
                ' The check looks one month ahead (DateAdd6 with 1) with the same seven-column key
                ' as the first pass, so it finds the rows that pass targets rather than testing
                ' whether a two-month copy already exists.
                glbSQL = glbSQL & "WHERE cdOperadora = " & Val(snpWork2("cdOperadora").Value)
                glbSQL = glbSQL & "  AND cdPlano = " & CShort(snpWork2("cdPlano").Value)
                glbSQL = glbSQL & "  AND dtMesAno = #" & Format6(DateAdd6("m", 1, snpWork2("dtMesAno").Value), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & "  AND vlDe = " & supConverteNumeroFormatoAmericano(snpWork2("vlDe").Value)
                glbSQL = glbSQL & "  AND cdEstruturaSalarial = " & supConverteNumeroFormatoAmericano(snpWork2("cdEstruturaSalarial").Value)
                glbSQL = glbSQL & "  AND cdGrupoFaixaSalarial = " & supConverteNumeroFormatoAmericano(snpWork2("cdGrupoFaixaSalarial").Value)
                glbSQL = glbSQL & "  AND nrSequenciaFaixa = " & supConverteNumeroFormatoAmericano(snpWork2("nrSequenciaFaixa").Value)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessoa, glbPlataforma) Then Exit Function
                ' Every row the check finds is copied, and when none is found nothing is written
                ' for that source row; this pass therefore depends on rows already present in the
                ' following month, such as those written by the first pass.
                Do While Not glbSnapShot.EOF
                    glbSQL = "INSERT INTO FaixaParticipacaoEmpresaFaixa ("
                    glbSQL = glbSQL & "cdOperadora,"
                    glbSQL = glbSQL & "cdPlano,"
                    glbSQL = glbSQL & "dtMesAno,"
                    glbSQL = glbSQL & "vlDe ,"
                    glbSQL = glbSQL & "vlAte ,"
                    glbSQL = glbSQL & "vlValor ,"
                    glbSQL = glbSQL & "vlValorDependente ,"
                    glbSQL = glbSQL & "cdEstruturaSalarial ,"
                    glbSQL = glbSQL & "cdGrupoFaixaSalarial ,"
                    glbSQL = glbSQL & "nrSequenciaFaixa ,"
                    glbSQL = glbSQL & " nrSequenciaFaixaLimite,"
                    glbSQL = glbSQL & " inDefineDeAteNumeroDep,"
                    glbSQL = glbSQL & " inDefineParticipacaoSequenciaFaixaSalarial)"
                    glbSQL = glbSQL & " VALUES ("
                    ' Every value in this insert, including the date shifted by DateAdd6, is taken
                    ' from the glbSnapShot row, so that row's contents, not the source row in
                    ' snpWork2, are what get written.
                    glbSQL = glbSQL & Val(glbSnapShot("cdOperadora").Value)
                    glbSQL = glbSQL & ", " & CShort(glbSnapShot("cdPlano").Value)
                    glbSQL = glbSQL & ",#" & Format6(DateAdd6("m", 2, glbSnapShot("dtMesAno").Value), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("vlDe").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("vlAte").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("vlValor").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("vlValorDependente").Value)
                    glbSQL = glbSQL & ", " & CShort(glbSnapShot("cdEstruturaSalarial").Value)
                    glbSQL = glbSQL & ", " & CShort(glbSnapShot("cdGrupoFaixaSalarial").Value)
                    glbSQL = glbSQL & ", " & CShort(glbSnapShot("nrSequenciaFaixa").Value)
                    glbSQL = glbSQL & ", " & CShort(glbSnapShot("nrSequenciaFaixaLimite").Value)
                    glbSQL = glbSQL & ", " & CShort(glbSnapShot("inDefineDeAteNumeroDep").Value)
                    glbSQL = glbSQL & ", " & CShort(glbSnapShot("inDefineParticipacaoSequenciaFaixaSalarial").Value)
                    glbSQL = glbSQL & ")"
                    RelPronto = Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Indicador, glbPlataforma)
                    glbSnapShot.MoveNext()
                Loop
                ' Closed once per source row, as in the first pass, before snpWork2 advances and
                ' the next check reopens glbSnapShot.
                glbSnapShot.Close()
                snpWork2.MoveNext()
            Loop
            snpWork2.Close()
        End If
        ' Reached when no inner SELECT failed, and also when a top-level SELECT failed, since
        ' those only skip their own block; only the inner SELECTs give False.
        Return True
    End Function
End Class
