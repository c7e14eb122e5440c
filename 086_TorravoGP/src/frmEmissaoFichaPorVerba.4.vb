' Builds a payroll-item report ("Resumo Verbas por Funcionários") for a month range, staging the
' rows in a temporary work table before printing them. Impressao sizes the per-item accumulators
' and builds the period list, then builds an employee work table when needed. It runs one SELECT
' INTO that copies matching FichaFinanceira detail rows joined to their tpRegistro 0 headers into
' LocTabelaWork_FIC. It then rewrites lotação, and optionally cargo and vínculo from tpRegistro 1
' headers, reads the table back in break order with the Lotacao break table, and hands printing to
' ImprimeVerbaFuncionarios, Imprime or Imprime2. All of these share the form-level loc* fields,
' glbSQL and the snp* recordsets, so Impressao must reset that state before it calls them.
#Region "Imports"

Imports System.Math
Imports GP.Dominio
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support
Imports GP.DAO
#End Region

Partial Public Class frmEmissaoFichaPorVerba
    Inherits frmBase

    ''' <summary>
    ''' Any failed query makes the method exit at once, skipping the closing block, and so does the
    ''' ImprimeVerbaFuncionarios path. An empty employee or lotação result jumps to
    ''' FimSemFinalizarRelatorio, which drops the work table and restores the selection. The
    ''' per-item path closes its recordsets and finalizes the report here. The Imprime2 path does
    ''' not do that here.
    ''' </summary>
    Private Sub Impressao()

        ' Holds True (-1) only on the per-item path, which is the only path where this method
        ' closes the recordsets and calls supFinalizaRelatorio at the end.
        Dim salto As Short
        Dim SnapCalculo As DAORecordset
        Dim locSQLAux As String
        Dim LocAno1, locMes1, LocAno2, LocMes2 As Short
        Dim locCompetenciaAte As Object
        ' Name of the per-user selection table that joins the query when the organograma code is
        ' above 100. Above 999 it is switched to the variant that also carries dtCompetencia.
        Dim locSqlBusca As String = "TMPSELECAOMATRICULAQUEBRA"
        Dim locSQLFFS As String
        Dim locSQLFFHS As String

        ' Report table name built from Timer6 minus one second in six digits. For example, a Timer
        ' of 45300.2 gives 45299.2, which formats as "Work045299". The one-second offset keeps it
        ' apart from the employee work table name built later from Timer6 alone.
        LocTabelaWork_FIC = "Work" + Format6(Timer6() - 1, "000000")

        ' Previous-key and running-total fields are shared with the print routines, so they must
        ' start at zero on every run.
        locMatriculaAnt = 0
        locSeqAnt = 0
        locTotalValor = 0
        locIndNivel = 0
        locTotalValorFormadora = 0

        ' The masked text is MM/YYYY. Characters 1-2 give the month and characters 4-7 give the
        ' year.
        LocAno1 = Mid(mskDtDe.FormattedText, 4, 4)
        locMes1 = Mid(mskDtDe.FormattedText, 1, 2)
        LocAno2 = Mid(mskDtAte.FormattedText, 4, 4)
        LocMes2 = Mid(mskDtAte.FormattedText, 1, 2)

        ' A 132-column blank print line, filled by the print routines.
        locLinha = Space(132)

        LoccdMatricula = 0
        locSqcontrato = 0
        locCdMatricula2 = 0
        locsqContrato2 = 0
        loccdVerba = 0
        LocSeq = 0

        LocRegLidos = 0

        locCompetenciaAte = CDate6("01/" & CStr(LocMes2) & "/" & CStr(LocMes2))
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The highest item code sizes locApontadorVerba, so an item code can be used directly as
        ' an index into it.
        glbSQL = "SELECT max(cdVerba) as nroVerbas from Verba"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        ' No target recordset is passed here, so the result is read back through glbSnapShot
        ' below.
        glbSQL = "SELECT max(cdTipoCalculo) as nrTipoCalculo from TipoCalculo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Sub
        End If

        ' The accumulator arrays are sized only when both max queries returned a row.
        If Not snpWork.EOF And Not glbSnapShot.EOF Then
            Redim6(locApontadorVerba, 0, CInt(snpWork("nroVerbas").Value))
            Dim locNrNiveis As Integer
            ' Levels run from 0 to the larger of the page-break and totalization levels, so one
            ' extra slot is reserved.
            If dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao Then
                locNrNiveis = dadosSelecaoFuncionario.nrNivelSaltoPagina + 1
            Else
                locNrNiveis = dadosSelecaoFuncionario.nrNivelTotalizacao + 1
            End If
            ' Months are counted inclusively between the first days of the two months. For
            ' example, month 01 to month 03 of the same year gives DateDiff 2, plus 1, so 3
            ' months.
            Dim nrMesesPeriodo As Integer = DateDiff6("m", "01/" & mskDtDe.FormattedText, "01/" & mskDtAte.FormattedText) + 1
            Dim nrVerbas As Integer = UBound6(locVerbas)
            Dim nrTipoCalculo As Integer = Val(glbSnapShot("nrTipoCalculo").Value)
            ' A four-dimensional accumulator indexed by break level, month of the period, position
            ' of the item in locVerbas, and calculation type.
            Redim6(LocVerbasNivel, 0, locNrNiveis, 0, nrMesesPeriodo, 0, nrVerbas, 0, nrTipoCalculo)
        End If

        snpWork.Close()

        glbSnapShot.Close()

        ' Builds the reverse lookup from item code to its position in locVerbas. If
        ' locVerbas(2).campo1 is "15", then locApontadorVerba(15).cdVerba becomes 2. Blank entries
        ' give Val 0, so they map to slot 0.
        For locContador = 0 To UBound6(locVerbas)
            locApontadorVerba(Val(locVerbas(locContador).campo1)).cdVerba = locContador
        Next locContador

        ' glbParametro walks month by month from the first day of the start month.
        glbParametro = "01/" & mskDtDe.FormattedText

        LocStringPeriodos = ""
        ' Appends one "@yyyymm@" token per month of the range. A three-month range therefore
        ' yields three consecutive tokens in month order.
        For locContador = 1 To DateDiff6("m", "01/" & mskDtDe.FormattedText, "01/" & mskDtAte.FormattedText) + 1
            LocStringPeriodos = LocStringPeriodos & "@" & Format6(glbParametro, "yyyymm") & "@"
            glbParametro = DateAdd6("m", 1, glbParametro)
        Next locContador

        ' Organograma 0 means none was chosen, so the main one returned by
        ' BuscaOrganogramaPrincipal is used.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The header level is the deeper of totalization and page break. That level decides how
        ' long a lotação code prefix is used for ordering and how many break levels are loaded.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        LocTamanhoMascara = 0
        ' LocTamanhoMascara is the length of a lotação code at the header level, as returned by
        ' Monta_Lotacao. It later feeds left(cdLotacao, n) in the ORDER BY, so employees group at
        ' that level. Zero means no lotação grouping.
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        glbBotaoCancela = True

        pnlAviso.Visible = True
        ' Stays True for the whole run and is set back to False in the closing block.
        dadosSelecaoFuncionario.inConsideraLotacaoTodoPeriodo = True

        pnlAviso.Caption = "Aguarde... Gerando Relatório"
        DoEvents6()

        ' By default the queries read the real Funcionario table. A work table replaces it only
        ' when the condition below holds.
        locTabelaWork = "Funcionario"

        ' dtAte may be changed temporarily for the work table build, so its original value is kept
        ' to restore right after.
        Dim locUltimaDataSelecaoAux As String = dadosSelecaoFuncionario.dtAte

        ' With only index 0, UBound6 is 0, which the later checks read as "no vínculo filter held
        ' back". Held-back vínculos occupy index 1 upwards.
        Dim vetorAux(0 To 0) As String

        ' When vínculos are selected and the range spans more than one month, the work table is
        ' built for the first month only. dtAte becomes the last day of dtDe's month (first of the
        ' next month minus one day). The vínculo list is moved into vetorAux and cleared, so it is
        ' applied later against each report row's own cdVinculoEmpregaticio.
        If UBound6(dadosSelecaoFuncionario.SelecaoVinculo) > 0 And Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") Then
            dadosSelecaoFuncionario.dtAte = DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")))
            vetorAux = CloneArray6(dadosSelecaoFuncionario.SelecaoVinculo, False)
            ReDim dadosSelecaoFuncionario.SelecaoVinculo(0 To 0)
        End If

        ' A separate employee work table is needed when the period does not end in the reference
        ' month, or when the cedência or função options are on. Otherwise Funcionario is used as
        ' is.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" + Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' dtAte is restored right after the work table build, so only that build sees the
        ' shortened period.
        dadosSelecaoFuncionario.dtAte = locUltimaDataSelecaoAux

        ' Organograma codes above 999 use the selection table keyed also by competence. Codes from
        ' 101 to 999 use the plain one.
        If dadosSelecaoFuncionario.cdOrganograma > 999 Then
            locSqlBusca = "TMPSELECAOMATRICULAQUEBRACOMPETENCIA"
        End If

        ' The derived table "Tabela" is materialized with SELECT * INTO, which creates
        ' LocTabelaWork_FIC with exactly these columns. Its FROM list lives in glbSQL, and the
        ' conditions are collected separately in locSQLAux.
        glbSQL = "" & Chr(13) & Chr(10)
        glbSQL = glbSQL & "SELECT * INTO " & LocTabelaWork_FIC & " " & Chr(13) & Chr(10)
        glbSQL = glbSQL & "FROM (" + "SELECT" + Chr(13) & Chr(10) + _
        "        FFH.cdMatricula, " + Chr(13) & Chr(10) + _
        "        FFH.sqContrato," + Chr(13) & Chr(10) + _
        "        FFH.cdVinculoEmpregaticio," + Chr(13) & Chr(10) + _
        "        FFH.cdCargo, " + Chr(13) & Chr(10) + _
        "        FFH.dtCompetencia, " + Chr(13) & Chr(10) + _
        "        Pessoa.nmFuncionario, " + Chr(13) & Chr(10) + _
        "        Cargo.dsCargo, " + Chr(13) & Chr(10) + _
        "        FichFin.cdVerba," + Chr(13) & Chr(10) + _
        "        Lotacao.cdLotacao," + Chr(13) & Chr(10) + _
        "        FichFin.vlMensal, " + Chr(13) & Chr(10) + _
        "        FichFin.tpCalculo, " + Chr(13) & Chr(10) + _
        "        FichFin.sqHabilitacao, " + Chr(13) & Chr(10) + _
        "        FichFin.inRetificacao," + Chr(13) & Chr(10) + _
        "        FichFin.vlComplemento, " + Chr(13) & Chr(10) + _
        "        DsAbreviada, " + Chr(13) & Chr(10) + _
        "        TpReferencia, " + Chr(13) & Chr(10) + _
        "        Verba.tpCategoria, " + Chr(13) & Chr(10) + _
        "        Funcionario.dtAdmissao" + Chr(13) & Chr(10) + _
        "        FROM Pessoa," + Chr(13) & Chr(10) + _
        "             Funcionario, " + Chr(13) & Chr(10) + _
        "             Lotacao, " + Chr(13) & Chr(10) + _
        "             Cargo, " + Chr(13) & Chr(10) + _
        "             FichaFinanceira FichFin, " + Chr(13) & Chr(10) + _
        "             Verba, " + Chr(13) & Chr(10) + _
        "             FichaFinanceiraHeader FFH" + Chr(13) & Chr(10)

        ' For organograma codes above 100, the per-user selection table joins the FROM list. It is
        ' linked by matrícula, contract and user further down.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSQLAux = locSQLAux & ", " & locSqlBusca
        End If
        locSQLAux = locSQLAux & " WHERE  Pessoa.CdPessoa = Funcionario.CdPessoa"
        locSQLAux = locSQLAux & " AND    FFH.cdCargo = Cargo.cdCargo"

        ' Unless dismissed employees are wanted, only employees with no rescisão date are kept, or
        ' with one after the cutoff. The cutoff is one day before the same day of the month after
        ' dtDe.
        If Not dadosSelecaoFuncionario.inDemitidosMes Then
            locSQLAux = locSQLAux & " AND (Funcionario.dtRescisao is null" & " OR Funcionario.dtRescisao > #" & Format6(DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)) - 1, "mm/dd/yyyy") & "#) "
        End If

        locSQLAux = locSQLAux & " AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
        ' Fills the per-user selection table before the main query is run against it.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            Call modSELECAO.GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, True)
        End If

        ' Restricts the rows to this user's selection entries (cdUsuario and nrUsuario). Their
        ' lotação comes from cdLotacaoQuebra rather than from the employee's local.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSQLAux = locSQLAux & " AND cdMatriculaTMP = FFH.cdMatricula" & Chr(13) & Chr(10) & _
                            "                            AND sqContratoTMP = FFH.sqContrato" & Chr(13) & Chr(10) & _
                            "                            AND cdUsuario = " & CStr(glbCdUsuario) & "" & _
                            Chr(13) & Chr(10) & "                            AND nrUsuario = " & CStr(glbNrUsuario)
            If dadosSelecaoFuncionario.cdOrganograma > 999 Then
                locSQLAux = locSQLAux & " And FichFin.dtCompetencia = " & locSqlBusca & ".dtCompetencia"
            End If
            locSQLAux = locSQLAux & " And Lotacao.cdLotacao = " & locSqlBusca & ".cdLotacaoQuebra"
        Else
            ' Without a selection table, the standard employee filter from funSQLSelecao applies,
            ' and lotação is matched through the employee's current local.
            locSQLAux = locSQLAux & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            locSQLAux = locSQLAux & " And Funcionario.CdLocal = Lotacao.cdLocal "
        End If

        ' Opens a parenthesized group of detail-row conditions, which is closed by the "vlMensal >
        ' 0)" clause.
        locSQLAux = locSQLAux & " And (FichFin.CdMatricula = FFH.cdMatricula"
        locSQLAux = locSQLAux & " And   FichFin.SqContrato = FFH.sqContrato"
        ' A single month compares for equality. A range uses BETWEEN the first days of the two
        ' months, in #mm/dd/yyyy# literals.
        If mskDtDe.FormattedText = mskDtAte.FormattedText Then
            locSQLAux = locSQLAux & " And FFH.DtCompetencia = #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy") & "#"
        Else
            locSQLAux = locSQLAux & " And FFH.DtCompetencia BETWEEN #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy") & "# And #" & Format6("01/" & mskDtAte.FormattedText, "mm/dd/yyyy") & "#"
        End If
        locSQLAux = locSQLAux & " And FichFin.dtCompetencia = FFH.dtCompetencia"
        ' A calculation type is filtered only when one above zero is typed.
        If Val(mskcdTipoCalculo.Text) > 0 Then
            locSQLAux = locSQLAux & " And TpCalculo = " & Val(mskcdTipoCalculo.Text)
        End If
        ' A specific habilitação sequence is used only when the combo holds a number and the
        ' calculation type is not 3. Otherwise any positive sequence passes.
        If IsNumeric6(cboSqCalculo.Text) And Val(mskcdTipoCalculo.Text) <> 3 Then
            locSQLAux = locSQLAux & " And sqHabilitacao =" & Val(cboSqCalculo.Text)
        Else
            locSQLAux = locSQLAux & " And sqHabilitacao > 0"
        End If

        ' Builds an IN list of the chosen item codes, starting at index 1 and skipping codes that
        ' are not positive. For codes 10 and 25 it ends as " And FichFin.CdVerba in (10,25) " once
        ' the trailing comma is cut. locTemVerba becomes -1 when at least one code was added.
        locTemVerba = 0
        locSqlVerba = " And FichFin.CdVerba in ("
        For locContador = 1 To UBound6(locVerbas)
            If Val(locVerbas(locContador).campo1) > 0 Then
                locSqlVerba = locSqlVerba & Val(locVerbas(locContador).campo1) & ","
                locTemVerba = -1
            End If
        Next locContador
        locSqlVerba = Mid(locSqlVerba, 1, Len6(locSqlVerba) - 1) & ") "
        If locTemVerba Then
            locSQLAux = locSQLAux & locSqlVerba
        Else
            locSQLAux = locSQLAux & " And FichFin.CdVerba > 0"
        End If

        locSQLAux = locSQLAux & " And   Verba.CdVerba = FichFin.CdVerba"
        locSQLAux = locSQLAux & " And vlMensal > 0)"

        locSQLAux = locSQLAux & " And Funcionario.cdMatricula = FFH.cdMatricula"
        locSQLAux = locSQLAux & " And Funcionario.sqContrato = FFH.sqContrato"

        locSQLAux = locSQLAux & " And Funcionario.sqContrato = FFH.sqContrato"
        ' The main pass takes only tpRegistro 0 headers. The função pass below reads tpRegistro 1.
        locSQLAux = locSQLAux & " And FFH.tpRegistro = 0"

        ' When altered data is not wanted, two copies of the condition text are made first, by
        ' renaming the table aliases to the Sistema tables. They are made before the NOT EXISTS
        ' clauses are appended, so the copies do not contain those clauses.
        If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
            locSQLFFS = Replace(locSQLAux, "FichaFinanceira FichFin", "FichaFinanceiraSistema FFS")
            locSQLFFS = Replace(locSQLFFS, "FichFin", "FFS")
            locSQLFFHS = Replace(locSQLAux, "FFH", "FFHS")
            locSQLFFHS = Replace(locSQLFFHS, "FichaFinanceiraHeader", "FichaFinanceiraHeaderSistema")

            ' Drops a detail row when a row with the same key exists in FichaFinanceiraSistema.
            ' The key is matrícula, contract, competence, calculation type, habilitação and item.
            locSQLAux = locSQLAux & " And Not EXISTS(SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema Ficha"
            locSQLAux = locSQLAux & "                WHERE Ficha.cdMatricula = FichFin.cdmatricula And Ficha.sqContrato = FichFin.sqContrato"
            locSQLAux = locSQLAux & "                And Ficha.dtCompetencia = FichFin.dtCompetencia And Ficha.tpCalculo = FichFin.tpCalculo"
            locSQLAux = locSQLAux & "                And Ficha.sqHabilitacao = FichFin.sqHabilitacao And Ficha.cdVerba = FichFin.cdVerba)"
            ' Also drops the row when its header has a FichaFinanceiraHeaderSistema counterpart
            ' with the same key and record type.
            locSQLAux = locSQLAux & " And Not EXISTS(SELECT TOP 1 cdMatricula FROM FichaFinanceiraHeaderSistema FichaFHS"
            locSQLAux = locSQLAux & "                WHERE FichaFHS.cdMatricula = FFH.cdMatricula And FichaFHS.sqContrato = FFH.sqContrato"
            locSQLAux = locSQLAux & "                And FichaFHS.dtCompetencia = FFH.dtCompetencia And FichaFHS.tpRegistro = FFH.tpRegistro)"

            ' UNION, without ALL, also removes duplicate rows between the joined parts.
            locSQLAux = locSQLAux & " UNION "

            locSQLAux = locSQLAux & locSQLFFS

            locSQLAux = locSQLAux & " UNION "

            locSQLAux = locSQLAux & locSQLFFHS
        End If

        glbSQL = glbSQL & locSQLAux
        glbSQL = glbSQL & ") Tabela"

        ' When a work employee table exists, subTabWorkFuncionarioSubstituicao rewrites the SQL to
        ' read it in place of Funcionario.
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        ' Running the SELECT INTO is what creates the report table. The failure path exits without
        ' dropping the work table.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

        ' For organograma codes up to 100, each report row's lotação is recomputed from its own
        ' month's header. It uses the contra-cheque local or the work local, whichever is chosen.
        ' COALESCE keeps the current cdLotacao when the subquery finds nothing.
        If dadosSelecaoFuncionario.cdOrganograma <= 100 Then
            locSQL = "UPDATE " & LocTabelaWork_FIC
            locSQL = locSQL & " SET "
            locSQL = locSQL & " cdLotacao = COALESCE((Select cdLotacao "
            locSQL = locSQL & " FROM FichaFinanceiraHeader FFH, Lotacao "
            locSQL = locSQL & " WHERE FFH.cdMatricula = " & LocTabelaWork_FIC & ".cdMatricula"
            locSQL = locSQL & " And FFH.sqContrato = " & LocTabelaWork_FIC & ".SqContrato"
            locSQL = locSQL & " And FFH.tpRegistro = 0 "
            locSQL = locSQL & " And FFH.dtCompetencia BETWEEN #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy") & "# And #" & Format6("01/" & mskDtAte.FormattedText, "mm/dd/yyyy") & "#"
            locSQL = locSQL & " And FFH.dtCompetencia = " & LocTabelaWork_FIC & ".dtcompetencia "
            locSQL = locSQL & " And Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

            If dadosSelecaoFuncionario.inConsideraLocalCCheque Then
                locSQL = locSQL & " And Lotacao.cdLocal = FFH.cdLocalContraCheque"
            Else
                locSQL = locSQL & " And Lotacao.cdLocal = FFH.cdLocalTrabalho"
            End If

            ' When altered data is not wanted, headers that have a Sistema copy do not supply a
            ' lotação, so the row keeps its current one.
            If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
                locSQL = locSQL & " And Not EXISTS"
                locSQL = locSQL & "    (SELECT TOP 1 cdMatricula FROM FichaFinanceiraHeaderSistema FFHS"
                locSQL = locSQL & "       WHERE (FFHS.cdMatricula = FFH.cdmatricula"
                locSQL = locSQL & "       And FFHS.sqContrato = FFH.sqContrato)"
                locSQL = locSQL & "       And FFHS.tpRegistro = FFH.tpRegistro"
                locSQL = locSQL & "       And FFHS.dtCompetencia = FFH.dtCompetencia"
                locSQL = locSQL & " )"
            End If

            locSQL = locSQL & " ),cdLotacao)"

            ' The result of this update is not checked, so a failure leaves the lotações from the
            ' main query.
            Call supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) ' Atribui nova lotação

        End If

        ' The função option forces the work employee table earlier, so locTabelaWork is never
        ' "Funcionario" in this block and glbSQL is always rebuilt below. This pass reads
        ' tpRegistro 1 headers and overwrites lotação, cargo and vínculo on the matching report
        ' rows.
        If dadosSelecaoFuncionario.inFuncao Then

            ' This query carries its own SELECT and FROM in locSQLAux, so the Sistema alias
            ' replacements below act on a complete statement. cdlocaltrabalho is added to the
            ' columns.
            locSQLAux = " SELECT FFH.cdMatricula , FFH.sqContrato, FFH.cdVinculoEmpregaticio, FFH.cdlocaltrabalho, "
            locSQLAux = locSQLAux & " FFH.cdCargo, FFH.dtCompetencia, Pessoa.nmFuncionario, Cargo.dsCargo, FichFin.cdVerba,"
            locSQLAux = locSQLAux & " Lotacao.cdLotacao, FichFin.vlMensal, FichFin.tpCalculo, FichFin.sqHabilitacao, FichFin.inRetificacao,"
            locSQLAux = locSQLAux & " FichFin.vlComplemento, DsAbreviada, TpReferencia, Verba.tpCategoria, Funcionario.dtAdmissao"
            locSQLAux = locSQLAux & " FROM Pessoa, Funcionario, Lotacao, Cargo, FichaFinanceira FichFin, Verba, FichaFinanceiraHeader FFH "

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                locSQLAux = locSQLAux & ", " & locSqlBusca
            End If

            locSQLAux = locSQLAux & " WHERE  Pessoa.CdPessoa = Funcionario.CdPessoa"
            locSQLAux = locSQLAux & " And    FFH.cdCargo = Cargo.cdCargo"

            If Not dadosSelecaoFuncionario.inDemitidosMes Then
                ' Here the dismissal cutoff is based on dtAte rather than dtDe, so employees
                ' dismissed during the range are still kept.
                locSQLAux = locSQLAux & " And (Funcionario.dtRescisao Is null" & " Or Funcionario.dtRescisao > #" & Format6(DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy") & "#) "
            End If

            locSQLAux = locSQLAux & " And Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                Call modSELECAO.GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, True)
            End If
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                locSQLAux = locSQLAux & " And cdMatriculaTMP = FFH.cdMatricula" & Chr(13) & Chr(10) & _
                                "                                And sqContratoTMP = FFH.sqContrato" & Chr(13) & Chr(10) & _
                                "                                And cdUsuario = " & CStr(glbCdUsuario) & "" & _
                                Chr(13) & Chr(10) & "                                And nrUsuario = " & CStr(glbNrUsuario)
                If dadosSelecaoFuncionario.cdOrganograma > 999 Then
                    locSQLAux = locSQLAux & " And FichFin.dtCompetencia = " & locSqlBusca & ".dtCompetencia"
                End If

                locSQLAux = locSQLAux & " And Lotacao.cdLotacao = " & locSqlBusca & ".cdLotacaoQuebra"
            Else
                locSQLAux = locSQLAux & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
                ' Without a selection table, lotação is matched through the header's contra-cheque
                ' or work local, not the employee's current local.
                If dadosSelecaoFuncionario.inConsideraLocalCCheque Then
                    locSQLAux = locSQLAux & " And Lotacao.cdLocal = FFH.cdLocalContraCheque"
                Else
                    locSQLAux = locSQLAux & " And Lotacao.cdLocal = FFH.cdLocalTrabalho"
                End If
            End If

            locSQLAux = locSQLAux & " And (FichFin.CdMatricula = FFH.cdMatricula"
            locSQLAux = locSQLAux & " And   FichFin.SqContrato = FFH.sqContrato"
            If mskDtDe.FormattedText = mskDtAte.FormattedText Then
                locSQLAux = locSQLAux & " And FFH.DtCompetencia = #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy") & "#"
            Else
                locSQLAux = locSQLAux & " And FFH.DtCompetencia BETWEEN #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy") & "# And #" & Format6("01/" & mskDtAte.FormattedText, "mm/dd/yyyy") & "#"
            End If
            locSQLAux = locSQLAux & " And FichFin.dtCompetencia = FFH.dtCompetencia"
            If Val(mskcdTipoCalculo.Text) > 0 Then
                locSQLAux = locSQLAux & " And TpCalculo = " & Val(mskcdTipoCalculo.Text)
            End If
            If IsNumeric6(cboSqCalculo.Text) And Val(mskcdTipoCalculo.Text) <> 3 Then
                locSQLAux = locSQLAux & " And sqHabilitacao =" & Val(cboSqCalculo.Text)
            Else
                locSQLAux = locSQLAux & " And sqHabilitacao > 0"
            End If

            locTemVerba = 0
            locSqlVerba = " And FichFin.CdVerba in ("
            For locContador = 1 To UBound6(locVerbas)
                If Val(locVerbas(locContador).campo1) > 0 Then
                    locSqlVerba = locSqlVerba & Val(locVerbas(locContador).campo1) & ","
                    locTemVerba = -1
                End If
            Next locContador
            locSqlVerba = Mid(locSqlVerba, 1, Len6(locSqlVerba) - 1) & ") "
            If locTemVerba Then
                locSQLAux = locSQLAux & locSqlVerba
            Else
                locSQLAux = locSQLAux & " And FichFin.CdVerba > 0"
            End If

            locSQLAux = locSQLAux & " And   Verba.CdVerba = FichFin.CdVerba"
            locSQLAux = locSQLAux & " And vlMensal > 0)"

            locSQLAux = locSQLAux & " And Funcionario.cdMatricula = FFH.cdMatricula"
            locSQLAux = locSQLAux & " And Funcionario.sqContrato = FFH.sqContrato"

            locSQLAux = locSQLAux & " And Funcionario.sqContrato = FFH.sqContrato"
            ' Only tpRegistro 1 headers feed this override pass.
            locSQLAux = locSQLAux & " And FFH.tpRegistro = 1"

            If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
                ' The FichFin alias is renamed to FFS after the table name itself, so
                ' "FichaFinanceira FichFin" becomes "FichaFinanceiraSistema FFS". Replacing "FFH"
                ' first turns the header alias into FFHS before the header table name is swapped
                ' for its Sistema version.
                locSQLFFS = Replace(locSQLAux, "FichaFinanceira FichFin", "FichaFinanceiraSistema FFS")
                locSQLFFS = Replace(locSQLFFS, "FichFin", "FFS")
                locSQLFFHS = Replace(locSQLAux, "FFH", "FFHS")
                locSQLFFHS = Replace(locSQLFFHS, "FichaFinanceiraHeader", "FichaFinanceiraHeaderSistema")

                locSQLAux = locSQLAux & " And Not EXISTS(SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema Ficha"
                locSQLAux = locSQLAux & "                WHERE Ficha.cdMatricula = FichFin.cdmatricula And Ficha.sqContrato = FichFin.sqContrato"
                locSQLAux = locSQLAux & "                And Ficha.dtCompetencia = FichFin.dtCompetencia And Ficha.tpCalculo = FichFin.tpCalculo"
                locSQLAux = locSQLAux & "                And Ficha.sqHabilitacao = FichFin.sqHabilitacao And Ficha.cdVerba = FichFin.cdVerba)"
                locSQLAux = locSQLAux & " And Not EXISTS(SELECT TOP 1 cdMatricula FROM FichaFinanceiraHeaderSistema FichaFHS"
                locSQLAux = locSQLAux & "                WHERE FichaFHS.cdMatricula = FFH.cdMatricula And FichaFHS.sqContrato = FFH.sqContrato"
                locSQLAux = locSQLAux & "                And FichaFHS.dtCompetencia = FFH.dtCompetencia And FichaFHS.tpRegistro = FFH.tpRegistro)"

                locSQLAux = locSQLAux & " UNION "

                locSQLAux = locSQLAux & locSQLFFS

                locSQLAux = locSQLAux & " UNION "

                locSQLAux = locSQLAux & locSQLFFHS
            End If

            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSQLAux)
            End If

            ' Opened as a dynaset, because RecordCount is shown in the progress text.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, SnapCalculo) Then
                Exit Sub
            End If

            If Not SnapCalculo.EOF Then

                LocRegLidos = 0
                SnapCalculo.MoveFirst()

                Do While Not SnapCalculo.EOF

                    LocRegLidos = LocRegLidos + 1

                    ' Progress text showing the formatted matrícula, the contract and the count.
                    ' For example, matrícula 123456 with contract 1 on row 3 of 40 shows
                    ' "12345-6/1 => (3 de 40)".
                    pnlAviso.Caption = "Aguarde... Preparando Registro " & Format6(SnapCalculo("cdMatricula").Value, "######-#") & "/" & SnapCalculo("Sqcontrato").Value & " => (" & LocRegLidos & " de " & SnapCalculo.RecordCount & ")"
                    DoEvents6()

                    locMatriculaAnt = SnapCalculo("cdMatricula").Value
                    locSeqAnt = SnapCalculo("Sqcontrato").Value

                    If SnapCalculo("cdMatricula").Value <> locMatriculaAnt Or SnapCalculo("Sqcontrato").Value <> locSeqAnt Then

                        glbSQL = "UPDATE " & locTabelaWork & " SET "
                        glbSQL = glbSQL & locTabelaWork & ".CdLocal = " & SnapCalculo("cdlocaltrabalho").Value
                        glbSQL = glbSQL & " WHERE " & locTabelaWork & ".cdMatricula = " & SnapCalculo("cdMatricula").Value
                        glbSQL = glbSQL & "   And " & locTabelaWork & ".sqContrato = " & SnapCalculo("Sqcontrato").Value
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then ' Troca Local
                            Exit Sub
                        End If
                    End If

                    ' The cargo description is fetched by code, so dsCargo matches the cargo from
                    ' the tpRegistro 1 header.
                    glbItemSelect = BuscaDescricao("Cargo", SnapCalculo("cdCargo").Value, "cdCargo", "dsCArgo", "")

                    ' Overwrites the report rows for the same matrícula, contract and competence,
                    ' so each month takes that month's values. cdLotacao and dsCargo are written
                    ' as double-quoted literals with supDuplicaAspas applied.
                    glbSQL = "UPDATE " & LocTabelaWork_FIC & " SET "
                    glbSQL = glbSQL & LocTabelaWork_FIC & ".CdLotacao = """ & supDuplicaAspas(Trim(SnapCalculo("cdLotacao").Value)) & """"
                    glbSQL = glbSQL & ", " & LocTabelaWork_FIC & ".cdCARGO =  " & SnapCalculo("cdCargo").Value
                    glbSQL = glbSQL & ", " & LocTabelaWork_FIC & ".dsCargo =  """ & supDuplicaAspas(Trim(glbItemSelect)) & """"
                    glbSQL = glbSQL & ", " & LocTabelaWork_FIC & ".cdVinculoEmpregaticio =  " & SnapCalculo("cdVinculoEmpregaticio").Value
                    glbSQL = glbSQL & " WHERE " & LocTabelaWork_FIC & ".cdMatricula = " & SnapCalculo("cdMatricula").Value
                    glbSQL = glbSQL & "   And " & LocTabelaWork_FIC & ".sqContrato = " & SnapCalculo("Sqcontrato").Value
                    glbSQL = glbSQL & "   And " & LocTabelaWork_FIC & ".dtcompetencia = #" & Format6(SnapCalculo("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then ' Atribui nova lotação
                        Exit Sub
                    End If

                    SnapCalculo.MoveNext()
                Loop

            End If

            SnapCalculo.Close()

            ' The notice goes back to the generic message once the override loop ends.
            pnlAviso.Caption = "Aguarde... Gerando Relatório"
            DoEvents6()

        End If

        ' Clears the second key pair before the print routines start comparing keys.
        locCdMatricula2 = 0
        locsqContrato2 = 0

        ' Reads the report table back. For organograma codes above 100 it is joined again to the
        ' selection table, and for codes above 999 also by competence, so only this user's rows
        ' and months come back.
        glbSQL = " SELECT * from " & LocTabelaWork_FIC
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " , " & locSqlBusca & Chr(13) & Chr(10) & _
                           "                       WHERE " & LocTabelaWork_FIC & ".cdmatricula = " & locSqlBusca & ".cdMatriculaTMP" + Chr(13) + Chr(10) + _
                           "                         And " & LocTabelaWork_FIC & ".sqcontrato = " & locSqlBusca & ".sqContratoTMP"

            If dadosSelecaoFuncionario.cdOrganograma > 999 Then
                glbSQL = glbSQL & " And " & LocTabelaWork_FIC & ".dtCompetencia = " & locSqlBusca & ".dtCompetencia"
            End If
        End If

        ' Option "O" adds lotação prefix filters joined by Or. The first one opens the group with
        ' WHERE, or with AND when the join above already added WHERE. Two entries "01" and "0203"
        ' give WHERE (cdLotacao LIKE "01*" Or cdLotacao LIKE "0203*"). The selection-table path
        ' uses '%' instead.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
            For locContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao)
                If locContador = 1 Then
                    If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                        glbSQL = glbSQL & " And ("
                    Else
                        glbSQL = glbSQL & " WHERE ("
                    End If
                Else
                    glbSQL = glbSQL & " Or "
                End If
                If dadosSelecaoFuncionario.inSelecionaExceto Then
                    glbSQL = glbSQL & "cdLotacao <> """ & supDuplicaAspas(Trim(dadosSelecaoFuncionario.SelecaoLotacao(locContador))) & "*"""
                Else
                    If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                        glbSQL = glbSQL & locSqlBusca & ".cdLotacaoQuebra Like '" & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(locContador)), "'", "''") & "%' "
                    Else
                        glbSQL = glbSQL & "cdLotacao LIKE """ & supDuplicaAspas(Trim(dadosSelecaoFuncionario.SelecaoLotacao(locContador))) & "*"""
                    End If
                End If
            Next locContador
            glbSQL = glbSQL & ")"
        End If

        ' Applies the vínculos held back earlier to each report row's cdVinculoEmpregaticio,
        ' looking for an existing WHERE to pick the connector. Vínculos 1 and 3 give "
        ' (cdVinculoEmpregaticio =1 OR cdVinculoEmpregaticio =3)".
        If UBound6(vetorAux) > 0 Then
            If InStr(glbSQL, "WHERE") = 0 Then
                glbSQL = glbSQL & " WHERE "
            Else
                glbSQL = glbSQL & " AND "
            End If
            For locContador = 1 To UBound6(vetorAux)
                If locContador = 1 Then
                    glbSQL = glbSQL & " ("
                Else
                    glbSQL = glbSQL & " OR "
                End If
                If dadosSelecaoFuncionario.inSelecionaExceto Then
                    glbSQL = glbSQL & "cdVinculoEmpregaticio <> " & Val(vetorAux(locContador))
                Else
                    glbSQL = glbSQL & "cdVinculoEmpregaticio =" & Val(vetorAux(locContador))
                End If
            Next locContador
            glbSQL = glbSQL & ")"
        End If

        ' Break order: cargo comes before or after the lotação prefix depending on the sequence
        ' options. Then comes name or matrícula, with matrícula and contract always keeping each
        ' contract's rows together.
        glbSQL = glbSQL & " ORDER BY "
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then glbSQL = glbSQL & "CdCargo,"
        If locNivelCabecalho > 0 Then glbSQL = glbSQL & " left(cdLotacao, " & CStr(LocTamanhoMascara) & "), "
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then glbSQL = glbSQL & "CdCargo,"
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " nmFuncionario, CdMatricula, SqContrato "
        Else
            glbSQL = glbSQL & " CdMatricula, SqContrato "
        End If

        ' Item, competence and retificação are added as minor keys only for the detailed listing.
        ' The item-by-employee classification and the per-item split read the rows differently.
        If cboClassificacao.ListIndex = 1 Or chkQuebrarPorVerba.Value Then
        Else
            glbSQL = glbSQL & ", cdVerba, " & LocTabelaWork_FIC & ".DtCompetencia, InRetificacao  "
        End If

        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(LocTabelaWork_FIC, glbSQL)
        End If

        ' snpFuncionario is the main cursor that the print routines walk.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpFuncionario) Then
            Exit Sub
        End If

        ' An empty result skips printing but still goes through the cleanup block.
        If snpFuncionario.EOF Then
            MsgBox6("Não existem funcionários para impressão.", vbExclamation)
            GoTo FimSemFinalizarRelatorio
        End If

        ' The break-control cursor holds the organograma's lotações, limited to the header level
        ' when one is set, in code order so it can advance alongside the employees.
        glbSQL = "SELECT * from Lotacao WHERE Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & CStr(locNivelCabecalho)
        End If
        glbSQL = glbSQL & " order by Lotacao.CdLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpControleQuebra) Then
            Exit Sub
        End If

        If snpControleQuebra.EOF Then
            Call supSMsgBox("Não existe lotação para classificação.", vbExclamation)
            GoTo FimSemFinalizarRelatorio
        End If

        ' Imprime Verba x Funcionarios
        If cboClassificacao.ListIndex = 1 Then
            Call ImprimeVerbaFuncionarios()
            Exit Sub
        End If

        ' Starts a 179-column report. The <@...@> tokens carry the company name, the title with
        ' the range, the reference month and the column header line.
        If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@><@Resumo Verbas por Funcionários (" & mskDtDe.FormattedText & "-" & mskDtAte.FormattedText & ")@><@" & Format6(glbDtRef, "mm/yyyy") & "@><@Seq.  Matr/Contr Nome" & Space(26) & " Admissão   Cargo                         Data    Calc     R Compl.    Valor@>", Nothing) Then
            GoTo FimSemFinalizarRelatorio
        End If

        ' Level table reset. Slot 0 is the overall "Geral" total, and the table has header level
        ' plus one slots, or two when there is no header level.
        locIndiceVerbaFor = 0

        If locNivelCabecalho > 0 Then
            Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            Redim6(locTabNiveis, 0, 1)
        End If
        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome = "Geral"

        locTabNiveis(0).ValAtu = 0
        locTabNiveis(0).reglidos = 0

        locCdCargoAnterior = 0
        locVlrTotalCargo = 0

        locIndNivel = 0

        ' Primes the level breaks with the first lotação before any employee is printed.
        Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

        ' Primes the cargo break with the first employee's cargo.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
        End If

        ' The per-item split is used only when the option is on and the item grid has more than
        ' one row. Each item then gets its own pass, with the level table and cargo totals reset,
        ' so totals do not carry over from one item to the next.
        If chkQuebrarPorVerba.Value And trgVerbas.RowIndex > 1 Then
            salto = True

            For locContador = 1 To UBound6(locVerbas)

                ' Rewinds the lotação cursor so every item's pass restarts the level breaks from
                ' the first lotação.
                snpControleQuebra.MoveFirst()

                If locNivelCabecalho > 0 Then
                    Redim6(locTabNiveis, 0, locNivelCabecalho)
                Else
                    Redim6(locTabNiveis, 0, 1)
                End If
                locTabNiveis(0).Nivel = 0
                locTabNiveis(0).cdLotacao = ""
                locTabNiveis(0).nome = "Geral"

                locTabNiveis(0).ValAtu = 0
                locTabNiveis(0).reglidos = 0

                locCdCargoAnterior = 0
                locVlrTotalCargo = 0

                locIndNivel = 0

                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                ' Stops at the first blank item entry, so any items listed after a blank are not
                ' printed.
                If locVerbas(locContador).campo1 = "" Then Exit For

                'Monta SQL
                glbSQL = "SELECT * from " & LocTabelaWork_FIC

                ' Only this item's rows are read, ordered by employee, competence, calculation
                ' type, habilitação and retificação, for Imprime to walk.
                glbSQL = glbSQL & " WHERE CdVerba = " & Val(locVerbas(locContador).campo1)

                glbSQL = glbSQL & " ORDER BY "

                glbSQL = glbSQL & " cdVerba, CdMatricula, SqContrato,  "

                glbSQL = glbSQL & " DtCompetencia, tpCalculo, sqHabilitacao, "
                glbSQL = glbSQL & " InRetificacao "

                If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.dbOpenTable, glbPlataforma, snpWork) Then
                    Exit Sub
                End If

                Imprime()

                ' Rewinds the employee cursor for the next item's pass.
                snpFuncionario.MoveFirst()

                ' Chr(12) is a form feed, so each item starts on a new page with its header
                ' printed again.
                supImprimeLinha(Chr6(12), "")

                glbSaltouPagina = True
                locSaltarDePagina = 0

                locImprimeCabecalho = True

            Next locContador

        Else
            salto = False
            ' On this path this method neither closes the recordsets nor finalizes the report.
            Imprime2()
        End If

        If salto Then
            snpControleQuebra.Close()
            snpFuncionario.Close()
            snpWork.Close()
            supFinalizaRelatorio(Nothing)
        End If

' Reached after printing and from the two empty-result jumps. Both need the work table dropped and
' the selection restored.
FimSemFinalizarRelatorio:

        ' The employee work table is dropped only when one was created.
        If locTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        dadosSelecaoFuncionario.inConsideraLotacaoTodoPeriodo = False
        pnlAviso.Visible = False

        ' Volta Vinculo originais
        If UBound6(vetorAux) > 0 Then
            dadosSelecaoFuncionario.SelecaoVinculo = CloneArray6(vetorAux, False)
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
