' Builds, for the month and year of modComum.glcDataCalculo, the in-memory verba tables that a
' complementary payroll calculation works from. Each historic table is read with that month
' filter, using the shared SQL string modSULIB.glbSQL and the single shared recordset
' modSUSQL.glbSnapShot. arrayVerbaApontador is sized to the largest verba code so that any code
' indexes it directly, giving both the verba's slot in arrayVerbaFicha and its slot in
' arrayVerbaSequencia; almost every later step writes flags through that double lookup. Order
' matters: defaults are written first, then incidence, fund, process-type, proportionality,
' average and retification settings overwrite them in turn, and several steps read flags an
' earlier step set. Any query that fails to open ends the routine at once, leaving the arrays
' partly built and skipping the three loader calls at the end.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' Returns nothing and raises no error of its own when a query fails, so a caller can only see
    ''' an early exit in the state of the module arrays. Every month-filtered query takes Month and
    ''' Year of CDate(glcDataCalculo), so that global must hold a value CDate can convert before
    ''' this runs.
    ''' </summary>
    Public Sub CarregaArrayVerbaFolhaComplementar(ByVal ehCalculoRetroativo As Boolean)
        '********************************************************************************
        '* Finalidade    : Carregar Variaveis, Arrays e outras definicoes p/ o calculo  *
        '********************************************************************************

        '---------------------------------------------------------------------------
        'Variaveis para carga do Grupamento do Sefip p/ funcionarios de
        'diversos organogramas
        Dim locDsMascaraLotacao As String
        ' Stays 0, and the mask stays empty, when no GRPMInstalacao row matches the principal
        ' organogram; both values are copied into every GlbVerbasFundoPrev entry near the end.
        Dim locinQuebraLotacao As Short
        ' Running column index for GlbVerbasFundoPrev; it starts at 1 and grows across all rows
        ' whatever their fund, so column 0 is never filled by this routine.
        Dim locIndiceVerba As Short = 1

        ' Only the row count is used: it becomes the upper bound of arrayDataTipoMedia, so 6 rows
        ' for the month give indices 0 to 6.
        modSULIB.glbSQL = "SELECT COUNT(CDTIPOMEDIA) AS TOTALREGISREGISTROS From TipoMedia_Historico"
        modSULIB.glbSQL = modSULIB.glbSQL & " where nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrAno = " & Year(CDate(modComum.glcDataCalculo))
        ' Every step follows this pattern: build glbSQL, open it into glbSnapShot, read, Close. A
        ' False from supCreateRecordset leaves the whole routine, so every table after that point
        ' keeps whatever size and content earlier code gave it.
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        ReDim arrayDataTipoMedia(CInt(modSUSQL.glbSnapShot("TOTALREGISREGISTROS").Value))
        modSUSQL.glbSnapShot.Close()

        ' The largest afastamento code of the month sizes ArrayMotivoAfastamento so codes index it
        ' directly; a Null maximum, meaning no rows for the month, leaves a single slot 0.
        modSULIB.glbSQL = "Select max(cdAfastamento) as MaiorCodigo from MotivoAfastamento_Historico"
        modSULIB.glbSQL = modSULIB.glbSQL & " where nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrAno = " & Year(CDate(modComum.glcDataCalculo))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        ' When no row comes back at all, the array is not redimensioned and keeps its earlier
        ' size.
        If Not modSUSQL.glbSnapShot.EOF Then
            If modRotinas.IsNull(modSUSQL.glbSnapShot("MaiorCodigo").Value) Then
                ReDim ArrayMotivoAfastamento(0)
            Else
                ReDim ArrayMotivoAfastamento(CInt(modSUSQL.glbSnapShot("MaiorCodigo").Value))
            End If
        End If
        modSUSQL.glbSnapShot.Close()

        ' Only afastamentos linked to a tipo media are read; codes without one keep the default
        ' campo1.
        modSULIB.glbSQL = "SELECT * FROM MotivoAfastamento_Historico Where cdTipoMedia > 0"
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrAno = " & Year(CDate(modComum.glcDataCalculo))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            ' cdTipoMedia is stored as text at the index equal to the afastamento code, which
            ' works only because the previous query sized the array to the largest code.
            ArrayMotivoAfastamento(CInt(modSUSQL.glbSnapShot("cdAfastamento").Value)).campo1 = CStr(modSUSQL.glbSnapShot("cdTipoMedia").Value)
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        ' Same sizing idea for verbas: a largest code of 3370 gives indices 0 to 3370, and each
        ' entry has Apontador and ApontadorVerbaSequencia at 0 until the ficha load below fills
        ' them.
        modSULIB.glbSQL = "Select max(cdVerba) as MaiorVerba from Verba_Historico"
        modSULIB.glbSQL = modSULIB.glbSQL & " where nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrAno = " & Year(CDate(modComum.glcDataCalculo))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        If Not modSUSQL.glbSnapShot.EOF Then
            If modRotinas.IsNull(modSUSQL.glbSnapShot("MaiorVerba").Value) Then
                ReDim modComum.arrayVerbaApontador(0)
            Else
                ' A Null maximum means the month has no verbas, leaving only slot 0.
                ReDim modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("MaiorVerba").Value))
            End If
        End If
        modSUSQL.glbSnapShot.Close()

        'Carrega vetor verba sequencia contendo todas as verbas que serao usadas no calculo em ordem de
        '  calculo, com a formula e o tipo de media de cada verba
        modSULIB.glbSQL = "SELECT Verba_Historico.cdVerba, Verba_Historico.sqCalculo, Verba_Historico.tpReferencia, Verba_Historico.cdFormula AS FormulaVerba, Formula_Historico.*, tipoMedia_Historico.cdtipomedia"
        modSULIB.glbSQL &= " FROM (Verba_Historico LEFT JOIN Formula_Historico ON Verba_Historico.CdFormula = Formula_Historico.CdFormula and Verba_Historico.nrMes = Formula_Historico.nrMes and Verba_Historico.nrAno = Formula_Historico.nrAno ) "
        modSULIB.glbSQL &= " LEFT JOIN tipoMedia_Historico ON Verba_Historico.cdverba=tipoMedia_Historico.cdverbamedia"
        modSULIB.glbSQL &= " and Verba_Historico.nrMes = TipoMedia_Historico.nrMes"
        modSULIB.glbSQL &= " and Verba_Historico.nrAno = TipoMedia_Historico.nrAno"
        modSULIB.glbSQL = modSULIB.glbSQL & " where Verba_Historico.nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and Verba_Historico.nrAno = " & Year(CDate(modComum.glcDataCalculo))
        ' Sorting by sqCalculo and then cdVerba fixes the calculation order; with equal sqCalculo
        ' the lower verba code comes first.
        modSULIB.glbSQL &= " ORDER BY Verba_Historico.sqCalculo, Verba_Historico.cdVerba"
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        ' RecordCount is read after MoveLast, so it counts the full result before it sizes the
        ' array.
        modSUSQL.glbSnapShot.MoveLast(0)
        modSUSQL.glbSnapShot.MoveFirst()
        ' The upper bound equals the row count and filling starts at index 1, so slot 0 of
        ' arrayVerbaSequencia stays empty.
        ReDim modComum.arrayVerbaSequencia(modSUSQL.glbSnapShot.RecordCount)
        modComum.x = 0
        Do While Not modSUSQL.glbSnapShot.EOF
            modComum.x = modComum.x + 1
            modComum.arrayVerbaSequencia(modComum.x).cdVerba = CShort(modSUSQL.glbSnapShot("cdVerba").Value)
            modComum.arrayVerbaSequencia(modComum.x).SqCalculo = CShort(modSUSQL.glbSnapShot("SqCalculo").Value)
            ' A verba with no formula gets a single space rather than text, so the later InStr
            ' searches for VM and VI find nothing in it.
            modComum.arrayVerbaSequencia(modComum.x).dsFormula = CStr(If(modRotinas.IsNull(modSUSQL.glbSnapShot("dsComposicaoFormula").Value), " ", modSUSQL.glbSnapShot("dsComposicaoFormula").Value))
            ' -1 marks an etapa value that is missing, either because the formula row is absent or
            ' because the column holds Null; the three lines below use the same default.
            modComum.arrayVerbaSequencia(modComum.x).nrEtapaBaseCalculo = CShort(If(modRotinas.IsNull(modSUSQL.glbSnapShot("nrEtapaBaseCalculo").Value), -1, modSUSQL.glbSnapShot("nrEtapaBaseCalculo").Value))
            modComum.arrayVerbaSequencia(modComum.x).nrEtapaComplemento = CShort(If(modRotinas.IsNull(modSUSQL.glbSnapShot("nrEtapaComplemento").Value), -1, modSUSQL.glbSnapShot("nrEtapaComplemento").Value))
            modComum.arrayVerbaSequencia(modComum.x).nrEtapaBaseCalculoR = CShort(If(modRotinas.IsNull(modSUSQL.glbSnapShot("nrEtapaBaseCalculoR").Value), -1, modSUSQL.glbSnapShot("nrEtapaBaseCalculoR").Value))
            modComum.arrayVerbaSequencia(modComum.x).nrEtapaComplementoR = CShort(If(modRotinas.IsNull(modSUSQL.glbSnapShot("nrEtapaComplementoR").Value), -1, modSUSQL.glbSnapShot("nrEtapaComplementoR").Value))
            ' The Null default is the text "0", which CShort turns into 0, so tpMedia 0 means no
            ' tipo media names this verba as cdverbamedia in the month.
            modComum.arrayVerbaSequencia(modComum.x).tpMedia = CShort(If(modRotinas.IsNull(modSUSQL.glbSnapShot("cdTipoMedia").Value), "0", modSUSQL.glbSnapShot("cdTipoMedia").Value))
            modComum.arrayVerbaSequencia(modComum.x).tpReferenciaVerba = CStr(modSUSQL.glbSnapShot("TpReferencia").Value)
            ' Taken from the verba's own column, so CdFormula is filled even when the LEFT JOIN
            ' found no formula row.
            modComum.arrayVerbaSequencia(modComum.x).CdFormula = CShort(modSUSQL.glbSnapShot("FormulaVerba").Value)
            ' locMaiorSeq1160ou1110 first holds the sqCalculo of verba 1110, not a verba code.
            ' Example: with 1110 at sequence 50, the value becomes 50 here.
            If modSUSQL.glbSnapShot("cdVerba").Value = 1110 Then
                locMaiorSeq1160ou1110 = CShort(modSUSQL.glbSnapShot("SqCalculo").Value)
            End If
            ' 1160 replaces that sequence number with the code 1160 only when its sqCalculo is
            ' strictly higher. With 1110 at 50 and 1160 at 70 the result is 1160. With 1160 at 40,
            ' the 1160 row is read first and fails this test, and 1110 then sets 50.
            If modSUSQL.glbSnapShot("cdVerba").Value = 1160 And locMaiorSeq1160ou1110 > 0 AndAlso modSUSQL.glbSnapShot("SqCalculo").Value > locMaiorSeq1160ou1110 Then
                locMaiorSeq1160ou1110 = 1160
            End If
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()
        ' Normalizes the variable to a verba code: anything other than 1160, including a sequence
        ' number left by the loop, becomes 1110. Afterwards it names whichever of the two verbas
        ' is calculated last, and 1110 on a tie.
        If locMaiorSeq1160ou1110 <> 1160 Then
            locMaiorSeq1160ou1110 = 1110
        End If

        ' Loads every verba of the month into arrayVerbaFicha. With no ORDER BY, slot numbers
        ' follow the order the database returns and are only reached through arrayVerbaApontador.
        modSULIB.glbSQL = "SELECT Verba_Historico.CdVerba, Verba_Historico.tpCategoria, Verba_Historico.tpReferencia FROM Verba_Historico"
        modSULIB.glbSQL = modSULIB.glbSQL & " where nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrAno = " & Year(CDate(modComum.glcDataCalculo))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        ' As above, the count is taken after MoveLast so it covers every verba of the month.
        modSUSQL.glbSnapShot.MoveLast(0)
        modSUSQL.glbSnapShot.MoveFirst()
        ' Redim6 gives bounds 0 to RecordCount and this loop fills from 1. A verba code whose
        ' Apontador is still 0, because it is absent from this month's Verba_Historico or a code
        ' column holds 0, resolves to slot 0 in every later step.
        VB6ArrayMethods.Redim6(modComum.arrayVerbaFicha, 0, modSUSQL.glbSnapShot.RecordCount)
        modComum.x = 0
        Do While Not modSUSQL.glbSnapShot.EOF
            modComum.x = modComum.x + 1
            modComum.arrayVerbaFicha(modComum.x).cdVerba = CShort(modSUSQL.glbSnapShot("cdVerba").Value)
            modComum.arrayVerbaFicha(modComum.x).TpReferencia.Value = CStr(modSUSQL.glbSnapShot("TpReferencia").Value)
            modComum.arrayVerbaFicha(modComum.x).TpCategoria.Value = CStr(modSUSQL.glbSnapShot("TpCategoria").Value)
            ' Category F verbas start with both recording flags off and every other category with
            ' both on; the incidence, fund and process-type loads below can switch them either
            ' way.
            If modSUSQL.glbSnapShot("TpCategoria").Value = "F" Then
                modComum.arrayVerbaFicha(modComum.x).inGravaFicha.Value = "N"
                modComum.arrayVerbaFicha(modComum.x).inGravaFichaProcesso.Value = "N"
            Else
                modComum.arrayVerbaFicha(modComum.x).inGravaFicha.Value = "S"
                modComum.arrayVerbaFicha(modComum.x).inGravaFichaProcesso.Value = "S"
            End If
            ' Accumulators start at zero and flags at their off value. Text flags use S and N,
            ' numeric flags -1 and 0, and later steps only switch on what their own tables name,
            ' so anything not named keeps these values.
            modComum.arrayVerbaFicha(modComum.x).vlIntegral = 0
            modComum.arrayVerbaFicha(modComum.x).vlMensal = 0
            modComum.arrayVerbaFicha(modComum.x).qtIntegral = 0
            modComum.arrayVerbaFicha(modComum.x).QtMensal = 0
            modComum.arrayVerbaFicha(modComum.x).vlAuxiliar = 0
            modComum.arrayVerbaFicha(modComum.x).vlTemporario = 0
            modComum.arrayVerbaFicha(modComum.x).vlBaseCalculo = 0
            modComum.arrayVerbaFicha(modComum.x).vlComplemento.Value = " "
            ' Five proportionality indicators, all N by default; the tipo calculo 9 load below
            ' replaces them with one character per column.
            modComum.arrayVerbaFicha(modComum.x).inProporcional.Value = "NNNNN"
            modComum.arrayVerbaFicha(modComum.x).inProporcionalOri.Value = "NNNNN"
            modComum.arrayVerbaFicha(modComum.x).tpHabilitacao.Value = " "
            modComum.arrayVerbaFicha(modComum.x).InHabilitadoMovto.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inHabilitadoProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).tpPensao = 0
            modComum.arrayVerbaFicha(modComum.x).cdBeneficiario = 0
            modComum.arrayVerbaFicha(modComum.x).inVerbaPensao = 0
            modComum.arrayVerbaFicha(modComum.x).inVerbaCalendario = 0
            modComum.arrayVerbaFicha(modComum.x).tpHoraCalendario = 0
            ' Starts at -1; both the IncidenciaCalculo load and the formula retification load
            ' further down overwrite it.
            modComum.arrayVerbaFicha(modComum.x).inSomaRetificacao = -1
            modComum.arrayVerbaFicha(modComum.x).inSituacaoNegativo = 0
            modComum.arrayVerbaFicha(modComum.x).inMovtoVarNormal.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inIncidenciaCalculo.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inVerbaDependente.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inTpProcessoFolCompl.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inTpProcessoContabil.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inCriticasMensais.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inTpProcessoMvtoFixo.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inVerbaFerNaoPagaNoRecibo.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inVerbaFerPagaNaConcessao.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inSomaVlTemporario.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inNaoConverteHrsRelogio.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inArredondaVlrMensal.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inAjustarQI_HrsEscala.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inAjustarQM_HrsEscala.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inNaoAjustarQI_QM_SeMvt2100.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inNaoPropAfastMesInicioFim.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inProporcionaDiasFerias.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inIncidenciaSemPagto = 0
            modComum.arrayVerbaFicha(modComum.x).inSomaVlTemporario.Value = "N"
            modComum.arrayVerbaFicha(modComum.x).inSomenteBaseMvto17.Value = "N"
            ' Records this verba's ficha slot, so
            ' arrayVerbaFicha(arrayVerbaApontador(code).Apontador) is the lookup used for the rest
            ' of the routine.
            modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador = modComum.x
            ' Linear search for the first sequence entry with this code. Because
            ' arrayVerbaSequencia is sorted by sqCalculo, a verba listed twice points to its
            ' lower-sequence entry. Y and x are not declared in this routine.
            For Y = 1 To VB6ArrayMethods.UBound6(modComum.arrayVerbaSequencia, 1)
                If modComum.arrayVerbaSequencia(Y).cdVerba = modSUSQL.glbSnapShot("cdVerba").Value Then
                    modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).ApontadorVerbaSequencia = Y
                    Exit For
                End If
            Next
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        ' Walks the installation calendars already held in modESCALA.MatrizInstalacaoCalendario,
        ' using the shared counter modESCALA.i, so that array must be loaded before this routine
        ' runs.
        For modESCALA.i = 1 To VB6ArrayMethods.UBound6(modESCALA.MatrizInstalacaoCalendario, 1)
            If modESCALA.MatrizInstalacaoCalendario(modESCALA.i).cdVerbaHorasDia > 0 Then
                ' Each positive code is flagged as a calendar verba and tagged 1 for
                ' cdVerbaHorasDia, 2 for cdVerbaHorasNot, 3 for cdVerbaHorasExced and 4 for
                ' cdVerbaHorasNotExced. If one code fills several roles, the last assignment, in
                ' this order and across calendars, wins.
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(modESCALA.MatrizInstalacaoCalendario(modESCALA.i).cdVerbaHorasDia).Apontador).inVerbaCalendario = -1
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(modESCALA.MatrizInstalacaoCalendario(modESCALA.i).cdVerbaHorasDia).Apontador).tpHoraCalendario = 1
            End If
            If modESCALA.MatrizInstalacaoCalendario(modESCALA.i).cdVerbaHorasNot > 0 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(modESCALA.MatrizInstalacaoCalendario(modESCALA.i).cdVerbaHorasNot).Apontador).inVerbaCalendario = -1
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(modESCALA.MatrizInstalacaoCalendario(modESCALA.i).cdVerbaHorasNot).Apontador).tpHoraCalendario = 2
            End If
            If modESCALA.MatrizInstalacaoCalendario(modESCALA.i).cdVerbaHorasExced > 0 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(modESCALA.MatrizInstalacaoCalendario(modESCALA.i).cdVerbaHorasExced).Apontador).inVerbaCalendario = -1
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(modESCALA.MatrizInstalacaoCalendario(modESCALA.i).cdVerbaHorasExced).Apontador).tpHoraCalendario = 3
            End If
            If modESCALA.MatrizInstalacaoCalendario(modESCALA.i).cdVerbaHorasNotExced > 0 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(modESCALA.MatrizInstalacaoCalendario(modESCALA.i).cdVerbaHorasNotExced).Apontador).inVerbaCalendario = -1
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(modESCALA.MatrizInstalacaoCalendario(modESCALA.i).cdVerbaHorasNotExced).Apontador).tpHoraCalendario = 4
            End If
        Next

        ' PersonalizacaoVerba has no month filter, so every cdVerba it names must lie within the
        ' bounds of arrayVerbaApontador for the lookup to succeed.
        modSULIB.glbSQL = "SELECT cdpersonalizacao,cdVerba,dsPersonalizacao,tpPersonalizacao FROM PersonalizacaoVerba "
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            ' Rows with code 0 or less are skipped entirely.
            If modSUSQL.glbSnapShot("cdVerba").Value > 0 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inOpcoesVerba(10) = CShort(modSUSQL.glbSnapShot("tpPersonalizacao").Value)
                ' The description is examined only when GlcOpcaoCalculo is 5 and the
                ' personalization type is 6; the INSS or IRRF match runs on the upper-cased text,
                ' so letter case does not matter.
                If GlcOpcaoCalculo = 5 AndAlso modSUSQL.glbSnapShot("tpPersonalizacao").Value = 6 Then
                    If InStr(UCase(modSUSQL.glbSnapShot("dsPersonalizacao").Value), "INSS") > 0 Or InStr(UCase(modSUSQL.glbSnapShot("dsPersonalizacao").Value), "IRRF") > 0 Then
                        ' Verbas 3149, 3150 and 3154 become 99, while any other code of 3000 or
                        ' more keeps 6.
                        If modSUSQL.glbSnapShot("cdVerba").Value = 3149 Or modSUSQL.glbSnapShot("cdVerba").Value = 3150 Or modSUSQL.glbSnapShot("cdVerba").Value = 3154 Then
                            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inOpcoesVerba(10) = 99
                        ElseIf modSUSQL.glbSnapShot("cdVerba").Value < 3000 And modSUSQL.glbSnapShot("cdVerba").Value <> 1042 And modSUSQL.glbSnapShot("cdVerba").Value <> 1039 And modSUSQL.glbSnapShot("cdVerba").Value <> 1474 And modSUSQL.glbSnapShot("cdVerba").Value <> 1475 Then
                            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inOpcoesVerba(10) = 99
                        End If
                    End If
                End If
            End If
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        ' Incidence settings for each verba of the month.
        modSULIB.glbSQL = "SELECT * FROM IncidenciaCalculo_Historico"
        modSULIB.glbSQL = modSULIB.glbSQL & " where nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrAno = " & Year(CDate(modComum.glcDataCalculo))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        ' Cleared here and set to -1 as soon as any row has inValorPessoa True, so after the loop
        ' it tells whether at least one such row exists.
        locinIncidenciaPessoa = 0
        Do While Not modSUSQL.glbSnapShot.EOF
            ' Y is reused as a marker: -1 is kept for ordinary incidences, and the inner Select
            ' sets 0 for the codes it lists.
            Y = -1
            ' Verbas 3125, 3126 and 3162 skip every incidence setting below and only reach the
            ' retification and avos assignments after End Select.
            Select Case modSUSQL.glbSnapShot("cdVerba").Value
                Case 3125, 3126, 3162
                Case Else
                    Select Case modSUSQL.glbSnapShot("cdVerba").Value
                        Case 3123, 3124, 3159, 3205, 3190, 3275, 3286
                            Y = 0
                        Case 3120, 3122, 3121
                            Y = 0
                        Case 3150, 3154, 3149, 3272, 3274, 3273
                            Y = 0
                        Case 3180, 3164, 3181, 3236
                            Y = 0
                        Case 3141, 3142, 3143, 3144, 3145, 3146
                            Y = 0
                        Case 3370
                            Y = 0
                    End Select
                    ' Ordinary incidences are marked S and take both recording flags from the
                    ' row's inGravaFicha.
                    If Y <> 0 Then
                        modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inIncidenciaCalculo.Value = "S"
                        modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inGravaFicha.Value = If(CBool(modSUSQL.glbSnapShot("inGravaFicha").Value), "S", "N")
                        modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inGravaFichaProcesso.Value = If(CBool(modSUSQL.glbSnapShot("inGravaFicha").Value), "S", "N")
                    Else
                        ' The codes listed above are marked E and are always recorded, whatever
                        ' inGravaFicha holds.
                        modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inIncidenciaCalculo.Value = "E"
                        modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inGravaFicha.Value = "S"
                        modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inGravaFichaProcesso.Value = "S"
                    End If
                    ' The seven codes listed get inSomaRetificacao 0 instead of the inRetificacao
                    ' column; a True inRetificacaoMovtoCompl a few lines down still forces -1 for
                    ' any of them.
                    Select Case modSUSQL.glbSnapShot("cdVerba").Value
                        Case 3253, 3051, 3174, 3132, 3056, 3182, 3019
                            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inSomaRetificacao = 0
                        Case Else
                            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inSomaRetificacao = CShort(modSUSQL.glbSnapShot("inRetificacao").Value)
                    End Select
                    ' Stored through CShort, so a True column becomes -1 and False becomes 0.
                    modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inSituacaoNegativo = CShort(modSUSQL.glbSnapShot("inSituacaoNegativo").Value)
                    modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inValorPessoa = CShort(modSUSQL.glbSnapShot("inValorPessoa").Value)
                    ' The test compares the raw column with True, while the field above keeps its
                    ' Short conversion.
                    If modSUSQL.glbSnapShot("inValorPessoa").Value = True Then
                        locinIncidenciaPessoa = -1
                    End If
                    modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).tpValorIncidencia = CShort(modSUSQL.glbSnapShot("tpValor").Value)
                    ' Overrides the inSomaRetificacao chosen just above.
                    If CBool(modSUSQL.glbSnapShot("inRetificacaoMovtoCompl").Value) Then
                        modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inSomaRetificacao = -1
                    End If
            End Select
            ' Applies to every incidence row, including 3125, 3126 and 3162. The value is forced
            ' to -1 when inOpcoesVerba(10) already holds 6 from the personalization load, when
            ' inTpProcessoContabil is S, or for verbas 3242, 3243, 3244 and 3074; otherwise the
            ' column is copied.
            If modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inOpcoesVerba(10) = 6 Or modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inTpProcessoContabil.Value = "S" Or modSUSQL.glbSnapShot("cdVerba").Value = 3242 Or modSUSQL.glbSnapShot("cdVerba").Value = 3243 Or modSUSQL.glbSnapShot("cdVerba").Value = 3244 Or modSUSQL.glbSnapShot("cdVerba").Value = 3074 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inRetificacaoMovtoCompl = -1
            Else
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inRetificacaoMovtoCompl = CShort(modSUSQL.glbSnapShot("inRetificacaoMovtoCompl").Value)
            End If
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inAvosProporcional13 = CShort(modSUSQL.glbSnapShot("inAvosProporcional13").Value)
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        ' Each previdence fund of the month names ten verbas, in the columns from cdVerbaBase13Slr
        ' to cdVerbaDescEmpFolFer.
        modSULIB.glbSQL = "Select * From TipoFundoPrevidencia_Historico "
        modSULIB.glbSQL &= " Where cdFundoPrevidencia > 0"
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrAno = " & Year(CDate(modComum.glcDataCalculo))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            ' All ten verbas are switched off for movement, process, incidence and both recording
            ' flags, overriding whatever the incidence load set. A column holding 0 resolves to
            ' ficha slot 0.
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBase13Slr").Value)).Apontador).InHabilitadoMovto.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBase13Slr").Value)).Apontador).inHabilitadoProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBase13Slr").Value)).Apontador).inIncidenciaCalculo.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBase13Slr").Value)).Apontador).inGravaFicha.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBase13Slr").Value)).Apontador).inGravaFichaProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseEmp13Slr").Value)).Apontador).InHabilitadoMovto.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseEmp13Slr").Value)).Apontador).inHabilitadoProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseEmp13Slr").Value)).Apontador).inIncidenciaCalculo.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseEmp13Slr").Value)).Apontador).inGravaFicha.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseEmp13Slr").Value)).Apontador).inGravaFichaProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDesc13Slr").Value)).Apontador).InHabilitadoMovto.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDesc13Slr").Value)).Apontador).inHabilitadoProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDesc13Slr").Value)).Apontador).inIncidenciaCalculo.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDesc13Slr").Value)).Apontador).inGravaFicha.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDesc13Slr").Value)).Apontador).inGravaFichaProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdverbaDescEmp13Slr").Value)).Apontador).InHabilitadoMovto.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdverbaDescEmp13Slr").Value)).Apontador).inHabilitadoProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdverbaDescEmp13Slr").Value)).Apontador).inIncidenciaCalculo.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdverbaDescEmp13Slr").Value)).Apontador).inGravaFicha.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdverbaDescEmp13Slr").Value)).Apontador).inGravaFichaProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseFerias").Value)).Apontador).InHabilitadoMovto.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseFerias").Value)).Apontador).inHabilitadoProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseFerias").Value)).Apontador).inIncidenciaCalculo.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseFerias").Value)).Apontador).inGravaFicha.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseFerias").Value)).Apontador).inGravaFichaProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescFerias").Value)).Apontador).InHabilitadoMovto.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescFerias").Value)).Apontador).inHabilitadoProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescFerias").Value)).Apontador).inIncidenciaCalculo.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescFerias").Value)).Apontador).inGravaFicha.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescFerias").Value)).Apontador).inGravaFichaProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseFolha").Value)).Apontador).InHabilitadoMovto.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseFolha").Value)).Apontador).inHabilitadoProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseFolha").Value)).Apontador).inIncidenciaCalculo.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseFolha").Value)).Apontador).inGravaFicha.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseFolha").Value)).Apontador).inGravaFichaProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseEmpFolFer").Value)).Apontador).InHabilitadoMovto.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseEmpFolFer").Value)).Apontador).inHabilitadoProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseEmpFolFer").Value)).Apontador).inIncidenciaCalculo.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseEmpFolFer").Value)).Apontador).inGravaFicha.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaBaseEmpFolFer").Value)).Apontador).inGravaFichaProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescFolha").Value)).Apontador).InHabilitadoMovto.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescFolha").Value)).Apontador).inHabilitadoProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescFolha").Value)).Apontador).inIncidenciaCalculo.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescFolha").Value)).Apontador).inGravaFicha.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescFolha").Value)).Apontador).inGravaFichaProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescEmpFolFer").Value)).Apontador).InHabilitadoMovto.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescEmpFolFer").Value)).Apontador).inHabilitadoProcesso.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescEmpFolFer").Value)).Apontador).inIncidenciaCalculo.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescEmpFolFer").Value)).Apontador).inGravaFicha.Value = "N"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDescEmpFolFer").Value)).Apontador).inGravaFichaProcesso.Value = "N"
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        modSULIB.glbSQL = "Select * From TipoProcesso"
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        ' The rows of TipoProcesso are not read; the step only gives LocVerbasTipoProcesso the
        ' same upper bound as arrayVerbaApontador, so it too is indexed by verba code.
        ReDim LocVerbasTipoProcesso(VB6ArrayMethods.UBound6(modComum.arrayVerbaApontador, 1))
        modSUSQL.glbSnapShot.Close()

        ' Process types for every type except 4 come from the historic table of the month. Both
        ' halves of the UNION join Verba_Historico of that month, so only verbas that exist then
        ' are returned.
        modSULIB.glbSQL = "Select VerbaTipoProcesso_Historico.* From VerbaTipoProcesso_Historico "
        modSULIB.glbSQL &= " inner join Verba_Historico on "
        modSULIB.glbSQL &= " Verba_Historico.cdVerba = VerbaTipoProcesso_Historico.cdVerba"
        modSULIB.glbSQL = modSULIB.glbSQL & " and VerbaTipoProcesso_Historico.nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and VerbaTipoProcesso_Historico.nrAno = " & Year(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " where VerbaTipoProcesso_Historico.nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and VerbaTipoProcesso_Historico.nrAno = " & Year(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL &= " and cdTipoProcesso <> 4"
        modSULIB.glbSQL &= " Union"
        ' Type 4 comes from the current VerbaTipoProcesso table, with the calculation month and
        ' year written in as literal columns; UNION also drops duplicate rows.
        modSULIB.glbSQL = modSULIB.glbSQL & " Select VerbaTipoProcesso.cdverba, VerbaTipoProcesso.cdTipoProcesso, " & Month(CDate(modComum.glcDataCalculo)) & " as nrMes, " & Year(CDate(modComum.glcDataCalculo)) & " as nrAno From VerbaTipoProcesso "
        modSULIB.glbSQL &= " inner join Verba_Historico on "
        modSULIB.glbSQL &= " Verba_Historico.cdVerba = VerbaTipoProcesso.cdVerba"
        modSULIB.glbSQL = modSULIB.glbSQL & " and Verba_Historico.nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and Verba_Historico.nrAno = " & Year(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL &= "  where cdtipoprocesso = 4"
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            ' Appends the type as two digits and @ to the verba's string, in the order rows
            ' arrive; types 4 and 17 give 04@17@.
            LocVerbasTipoProcesso(CInt(modSUSQL.glbSnapShot("cdVerba").Value)) &= VB6Methods.Format6(modSUSQL.glbSnapShot("cdTipoProcesso").Value, "00", 0, 0) & "@"
            ' Any verba with a process type is recorded on the ficha, even one the fund step
            ' switched off.
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inGravaFicha.Value = "S"
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inGravaFichaProcesso.Value = "S"
            ' Type 4 marks the verba as part of the complementary payroll and walks its formula
            ' for VM and VI references.
            If modSUSQL.glbSnapShot("cdTipoProcesso").Value = 4 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inTpProcessoFolCompl.Value = "S"
                ' Each VM is read as being followed by a four-character verba code. If that
                ' verba's incidence was marked S, its inOpcoesVerba(10) becomes 6, so this must
                ' come after the incidence load.
                If InStr(modComum.arrayVerbaSequencia(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).ApontadorVerbaSequencia).dsFormula, "VM") > 0 Then
                    modComum.glbParametro = modComum.arrayVerbaSequencia(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).ApontadorVerbaSequencia).dsFormula
                    Do
                        ' Example: for VM3120+VM1000 the first pass reads 3120, the cut leaves
                        ' +VM1000, and the second pass reads 1000 and ends the loop. A code that
                        ' is not four numeric characters makes CInt fail.
                        modComum.glbParametro1 = Mid(modComum.glbParametro, InStr(modComum.glbParametro, "VM") + 2, 4)
                        If modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modComum.glbParametro1)).Apontador).inIncidenciaCalculo.Value = "S" Then
                            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modComum.glbParametro1)).Apontador).inOpcoesVerba(10) = 6
                        End If
                        ' Cutting at the VM position plus 6 skips both marker letters and the four
                        ' code characters, so each reference is read once.
                        modComum.glbParametro = Mid(modComum.glbParametro, InStr(modComum.glbParametro, "VM") + 6)
                    Loop While InStr(modComum.glbParametro, "VM") <> 0
                End If
                ' Same walk for VI references, with the same four-character rule and the same
                ' effect on inOpcoesVerba(10).
                If InStr(modComum.arrayVerbaSequencia(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).ApontadorVerbaSequencia).dsFormula, "VI") > 0 Then
                    modComum.glbParametro = modComum.arrayVerbaSequencia(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).ApontadorVerbaSequencia).dsFormula
                    Do
                        modComum.glbParametro1 = Mid(modComum.glbParametro, InStr(modComum.glbParametro, "VI") + 2, 4)
                        If modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modComum.glbParametro1)).Apontador).inIncidenciaCalculo.Value = "S" Then
                            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modComum.glbParametro1)).Apontador).inOpcoesVerba(10) = 6
                        End If
                        modComum.glbParametro = Mid(modComum.glbParametro, InStr(modComum.glbParametro, "VI") + 6)
                    Loop While InStr(modComum.glbParametro, "VI") <> 0
                End If
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 5 Then
                ' Types 5, 15, 16, 20, 22 to 27, 30 and 38 each switch on one flag of the verba,
                ' whatever the calculation type.
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inTpProcessoContabil.Value = "S"
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 15 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inSomaVlTemporario.Value = "S"
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 16 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inCriticasMensais.Value = "S"
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 17 Then
                ' Type 17 marks the verba as fixed movement.
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inTpProcessoMvtoFixo.Value = "S"
                ' For GlcTipoCalculo 8 to 11, inSomenteBaseMvto17 is forced to N. For other types
                ' it becomes S only when inIncidenciaCalculo is N after the incidence and fund
                ' loads; otherwise it keeps its earlier value.
                If GlcTipoCalculo = 8 Or GlcTipoCalculo = 9 Or GlcTipoCalculo = 10 Or GlcTipoCalculo = 11 Then
                    modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inSomenteBaseMvto17.Value = "N"
                ElseIf modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inIncidenciaCalculo.Value = "N" Then
                    modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inSomenteBaseMvto17.Value = "S"
                End If
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 32 Then
                ' Types 32, 33, 34 and 36 set fixed movement only for certain calculation types:
                ' 32 for type 3, 33 for 5 to 7, 34 for 1 and 2, and 36 for 8.
                If GlcTipoCalculo = 3 Then
                    modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inTpProcessoMvtoFixo.Value = "S"
                End If
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 33 Then
                If GlcTipoCalculo = 5 Or GlcTipoCalculo = 6 Or GlcTipoCalculo = 7 Then
                    modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inTpProcessoMvtoFixo.Value = "S"
                End If
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 34 Then
                If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Then
                    modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inTpProcessoMvtoFixo.Value = "S"
                End If
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 36 Then
                If GlcTipoCalculo = 8 Then
                    modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inTpProcessoMvtoFixo.Value = "S"
                End If
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 20 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inVerbaFerNaoPagaNoRecibo.Value = "S"
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 22 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inNaoConverteHrsRelogio.Value = "S"
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 23 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inArredondaVlrMensal.Value = "S"
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 24 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inAjustarQI_HrsEscala.Value = "S"
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 25 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inAjustarQM_HrsEscala.Value = "S"
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 26 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inNaoAjustarQI_QM_SeMvt2100.Value = "S"
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 27 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inNaoPropAfastMesInicioFim.Value = "S"
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 30 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inProporcionaDiasFerias.Value = "S"
            ElseIf modSUSQL.glbSnapShot("cdTipoProcesso").Value = 38 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inVerbaFerPagaNaConcessao.Value = "S"
            End If
            modSUSQL.glbSnapShot.MoveNext()
        Loop

        ' Verbas named in FaixaTempo_Historico rows with inRetorno D get the same
        ' inNaoConverteHrsRelogio flag as process type 22, so either source switches it on.
        modSULIB.glbSQL = "SELECT cdVerbaFaixa FROM FaixaTempo_Historico Where cdVerbaFaixa > 0 and inRetorno = 'D'"
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrAno = " & Year(CDate(modComum.glcDataCalculo))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaFaixa").Value)).Apontador).inNaoConverteHrsRelogio.Value = "S"
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        ' Dependent verbas are loaded only for GlcTipoCalculo 1, 3 and 9.
        If GlcTipoCalculo = 1 Or GlcTipoCalculo = 3 Or GlcTipoCalculo = 9 Then
            modSULIB.glbSQL = "SELECT * From InstalacaoDependente"
            If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
            Do While Not modSUSQL.glbSnapShot.EOF
                ' For type 3, a row counts only when InPagaNasFerias is S; for 1 and 9, every
                ' InstalacaoDependente row counts.
                If GlcTipoCalculo = 3 Then
                    If modSUSQL.glbSnapShot("InPagaNasFerias").Value = "S" Then
                        modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inVerbaDependente.Value = "S"
                    End If
                Else
                    modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inVerbaDependente.Value = "S"
                End If
                modSUSQL.glbSnapShot.MoveNext()
            Loop
            modSUSQL.glbSnapShot.Close()
        End If

        ' Proportionality rows for tipo calculo 9 are read whatever GlcTipoCalculo holds.
        modSULIB.glbSQL = "SELECT * From VerbaTipoCalculo_Historico Where cdTipoCalculo = 9"
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrAno = " & Year(CDate(modComum.glcDataCalculo))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            ' The five single-character columns are joined in the order inAdmissao, inDemissao,
            ' inAfastamento, inAusencia, inFerias, so S, N, S, N, N yields SNSNN, with position 3
            ' coming from inAfastamento.
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inProporcional.Value = CStr(modSUSQL.glbSnapShot("inAdmissao").Value & modSUSQL.glbSnapShot("inDemissao").Value & modSUSQL.glbSnapShot("inAfastamento").Value & modSUSQL.glbSnapShot("inAusencia").Value & modSUSQL.glbSnapShot("inFerias").Value)
            ' inProporcionalOri keeps the loaded value; verbas with no row here keep the NNNNN
            ' default in both fields.
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inProporcionalOri.Value = modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inProporcional.Value
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        '------------------------------------------------------------------------------------------------'
        'Carga para a Proporcionalizacao dos valores em funcao de afastamento de acordo com os codigos  '
        '  de afastamentos.                                                                            '
        '------------------------------------------------------------------------------------------------'
        modSULIB.glbSQL = "SELECT cdVerba, cdAfastamento, sqIntervalo, IN_PROPORCIONALIZA FROM VERBA_TIPO_CALC_AFAST_HIST "
        ' The competence date is written as a #mm/dd/yyyy# literal, so the match is on the exact
        ' date held in glcDataCalculo, not only its month and year.
        modSULIB.glbSQL = modSULIB.glbSQL & " WHERE DT_COMPETENCIA = #" & VB6Methods.Format6(modComum.glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        modSULIB.glbSQL &= " AND cdTipoCalculo = 9"
        modSULIB.glbSQL &= " ORDER BY cdVerba, cdAfastamento, sqIntervalo"
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            ' Each row appends a token made of a bar, the afastamento padded to four digits, the
            ' interval and the flag, separated by slashes and ended by @. Afastamento 7, interval
            ' 2 and flag S give |0007/2/S@, and the ORDER BY groups a verba's tokens by
            ' afastamento and interval.
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inProporcionalAfastamento &= "|" & VB6Methods.Format6(modSUSQL.glbSnapShot("cdAfastamento").Value, "0000", 0, 0) & "/" & modSUSQL.glbSnapShot("sqIntervalo").Value & "/" & modSUSQL.glbSnapShot("IN_PROPORCIONALIZA").Value & "@"
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        modSULIB.glbSQL = "SELECT cdVerba, cdAusencia, IN_PROPORCIONALIZA FROM VERBA_TIPO_CALC_FALTA_HIST "
        modSULIB.glbSQL = modSULIB.glbSQL & " WHERE DT_COMPETENCIA = #" & VB6Methods.Format6(modComum.glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        modSULIB.glbSQL &= " AND cdTipoCalculo = 9"
        modSULIB.glbSQL &= " ORDER BY cdVerba, cdAusencia"
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            ' Same scheme without an interval: ausencia 12 with flag N appends |0012/N@.
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inProporcionalFalta &= "|" & VB6Methods.Format6(modSUSQL.glbSnapShot("cdAusencia").Value, "0000", 0, 0) & "/" & modSUSQL.glbSnapShot("IN_PROPORCIONALIZA").Value & "@"
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        ' Links between an origin verba and a destination verba for the month.
        modSULIB.glbSQL = "SELECT * FROM VinculoEmpregaticioVerba_Historico"
        modSULIB.glbSQL = modSULIB.glbSQL & " where nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrAno = " & Year(CDate(modComum.glcDataCalculo))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            ' Rows without a destination are skipped.
            If modSUSQL.glbSnapShot("cdverbaDestino").Value > 0 Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdverbaDestino").Value)).Apontador).tpHabilitacao.Value = "V"
                ' The destination is enabled with type V and copies the calendar flag and hour
                ' type of its origin, so this must run after the calendar step above.
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdverbaDestino").Value)).Apontador).inVerbaCalendario = modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdverbaOrigem").Value)).Apontador).inVerbaCalendario
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdverbaDestino").Value)).Apontador).tpHoraCalendario = modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdverbaOrigem").Value)).Apontador).tpHoraCalendario
            End If
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        ' Covers value-referenced verbas (tpReferencia V) whose average row has inRefBaseMedia 3
        ' or 4 and a positive cdVerbaBase.
        modSULIB.glbSQL = "Select * from TipoMediaIncidencia_Historico,Verba_Historico"
        modSULIB.glbSQL &= " where TipoMediaIncidencia_Historico.cdVerba = Verba_Historico.cdVerba"
        modSULIB.glbSQL &= " and (inRefBaseMedia = 3 or inRefBaseMedia = 4)"
        modSULIB.glbSQL &= " and  Verba_Historico.tpReferencia = 'V'"
        modSULIB.glbSQL &= " and cdVerbaBase > 0"
        modSULIB.glbSQL = modSULIB.glbSQL & " and TipoMediaIncidencia_Historico.nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and TipoMediaIncidencia_Historico.nrAno = " & Year(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and Verba_Historico.nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and Verba_Historico.nrAno = " & Year(CDate(modComum.glcDataCalculo))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            ' inOpcoesVerba(3) takes the base verba code; if a verba has several such rows, the
            ' last one read wins.
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inOpcoesVerba(3) = CShort(modSUSQL.glbSnapShot("cdVerbaBase").Value)
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        modSULIB.glbSQL = "Select * from TipoMediaIncidencia_Historico"
        modSULIB.glbSQL &= " where cdTipoMedia in(1,2,3)"
        modSULIB.glbSQL &= " and inConsiderarDiasLancados = 'S'"
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrAno = " & Year(CDate(modComum.glcDataCalculo))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            ' Verbas with tipo media 1, 2 or 3 and inConsiderarDiasLancados S get -1 here.
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inOpcoesVerba(4) = -1
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        ' Three independent settings drawn from every tipo media incidence row of the month.
        modSULIB.glbSQL = "SELECT cdVerba, inMediaMesAfastamento, inMediaMesFerias, inMesInicioPeriodo, inConsMedSalHor, cdTipoMedia FROM TipoMediaIncidencia_Historico "
        modSULIB.glbSQL = modSULIB.glbSQL & " where nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrAno = " & Year(CDate(modComum.glcDataCalculo))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            ' inMediaMesAfastamento is used as a truth value in the test and stored as its Short
            ' conversion in inOpcoesVerba(12).
            If modSUSQL.glbSnapShot("cdVerba").Value > 0 And modSUSQL.glbSnapShot("inMediaMesAfastamento").Value Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inOpcoesVerba(12) = CShort(modSUSQL.glbSnapShot("inMediaMesAfastamento").Value)
            End If
            ' inOpcoesVerba(2) becomes -1 when inMediaMesFerias is S.
            If modSUSQL.glbSnapShot("cdVerba").Value > 0 And modSUSQL.glbSnapShot("inMediaMesFerias").Value = "S" Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inOpcoesVerba(2) = -1
            End If
            If modSUSQL.glbSnapShot("inMesInicioPeriodo").Value <> 1 And modSUSQL.glbSnapShot("inConsMedSalHor").Value Then
                ' Appends a comma and the tipo media in two digits, so tipo media 2 and 5 on the
                ' same verba give ,02,05.
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).dsVerbaMovtotpMedia = modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).dsVerbaMovtotpMedia & "," & Format(modSUSQL.glbSnapShot("cdTipoMedia").Value, "00")
            End If
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        ' locVerbasFundoPrev uses row 1 for cdVerbaDescFolha, row 2 for cdVerbaDescFerias, row 3
        ' for cdVerbaDesc13Slr and row 4 for the fund code; row 0 and column 0 stay empty.
        ReDim locVerbasFundoPrev(4, 0)
        modSULIB.glbSQL = "Select * from TipoFundoPrevidencia_Historico "
        modSULIB.glbSQL &= " where cdTipoPlano = 1"
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and nrAno = " & Year(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL &= " order by cdFundoPrevidencia Desc"
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            ' Funds are columns because ReDim Preserve can only grow the last dimension. The
            ' descending ORDER BY puts the highest fund code in column 1, so funds 3 and 1 land in
            ' columns 1 and 2.
            ReDim Preserve locVerbasFundoPrev(4, VB6ArrayMethods.UBound6(locVerbasFundoPrev, 2) + 1)
            locVerbasFundoPrev(1, VB6ArrayMethods.UBound6(locVerbasFundoPrev, 2)) = CShort(modSUSQL.glbSnapShot("cdVerbaDescFolha").Value)
            locVerbasFundoPrev(2, VB6ArrayMethods.UBound6(locVerbasFundoPrev, 2)) = CShort(modSUSQL.glbSnapShot("cdVerbaDescFerias").Value)
            locVerbasFundoPrev(3, VB6ArrayMethods.UBound6(locVerbasFundoPrev, 2)) = CShort(modSUSQL.glbSnapShot("cdVerbaDesc13Slr").Value)
            locVerbasFundoPrev(4, VB6ArrayMethods.UBound6(locVerbasFundoPrev, 2)) = CShort(modSUSQL.glbSnapShot("cdFundoPrevidencia").Value)
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        ' Indexed by verba code like arrayVerbaApontador. For each verba it collects the linked
        ' VerbaDesprezar codes as four digits and @.
        ReDim locArrayVerbasRetDesprezar(VB6ArrayMethods.UBound6(modComum.arrayVerbaApontador, 1))
        modSULIB.glbSQL = "Select IncidenciaCalculo_Historico.cdVerba as VerbaFormula, IncidenciaCalculoRetDesprezar_Historico.cdVerba as VerbaDesprezar "
        modSULIB.glbSQL &= " from IncidenciaCalculoRetDesprezar_Historico,IncidenciaCalculo_Historico"
        modSULIB.glbSQL &= " where IncidenciaCalculo_Historico.cdIncidencia = IncidenciaCalculoRetDesprezar_Historico.cdIncidencia"
        modSULIB.glbSQL = modSULIB.glbSQL & " and IncidenciaCalculoRetDesprezar_Historico.nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and IncidenciaCalculoRetDesprezar_Historico.nrAno = " & Year(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and IncidenciaCalculo_Historico.nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and IncidenciaCalculo_Historico.nrAno = " & Year(CDate(modComum.glcDataCalculo))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            ' Codes linked through the verba's incidence; the formula link below appends to the
            ' same string, giving results such as 0015@3120@.
            locArrayVerbasRetDesprezar(CInt(modSUSQL.glbSnapShot("VerbaFormula").Value)) &= VB6Methods.Format6(modSUSQL.glbSnapShot("VerbaDesprezar").Value, "0000", 0, 0) & "@"
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        ' This source goes through the verba's cdFormula, so every verba that shares a formula
        ' receives that formula's codes.
        modSULIB.glbSQL = "Select Verba_Historico.cdVerba as VerbaFormula, FormulaRetDesprezar_Historico.cdVerba as VerbaDesprezar from "
        modSULIB.glbSQL &= " FormulaRetDesprezar_Historico,Verba_Historico"
        modSULIB.glbSQL &= " where Verba_Historico.cdFormula = FormulaRetDesprezar_Historico.cdFormula"
        modSULIB.glbSQL = modSULIB.glbSQL & " and FormulaRetDesprezar_Historico.nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and FormulaRetDesprezar_Historico.nrAno = " & Year(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and Verba_Historico.nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and Verba_Historico.nrAno = " & Year(CDate(modComum.glcDataCalculo))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        Do While Not modSUSQL.glbSnapShot.EOF
            locArrayVerbasRetDesprezar(CInt(modSUSQL.glbSnapShot("VerbaFormula").Value)) &= VB6Methods.Format6(modSUSQL.glbSnapShot("VerbaDesprezar").Value, "0000", 0, 0) & "@"
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        '-------------------------------------------------------------'
        'Carrega de acordo com o indicativo as verbas passivas ou nao de
        'retificacao
        '-------------------------------------------------------------'
        modSULIB.glbSQL = "SELECT Verba_Historico.cdVerba, Verba_Historico.sqCalculo, verba_Historico.tpReferencia, verba_Historico.cdFormula AS FormulaVerba, formula_Historico.*, tipoMedia_Historico.cdtipomedia"
        ' Repeats the verba, formula and tipo media join used for arrayVerbaSequencia, this time
        ' to take the retification indicators from the formula columns; when the LEFT JOIN finds
        ' no formula row, they are Null.
        modSULIB.glbSQL &= " FROM (Verba_Historico LEFT JOIN Formula_Historico ON Verba_Historico.CdFormula = Formula_Historico.CdFormula and Verba_Historico.nrMes = Formula_Historico.nrMes and Verba_Historico.nrAno = Formula_Historico.nrAno) "
        modSULIB.glbSQL &= " LEFT JOIN tipoMedia_Historico ON verba_Historico.cdverba=tipomedia_Historico.cdverbamedia and verba_Historico.nrMes=tipomedia_Historico.nrMes and verba_Historico.nrAno=tipomedia_Historico.nrAno "
        modSULIB.glbSQL = modSULIB.glbSQL & " where Verba_Historico.nrMes = " & Month(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL = modSULIB.glbSQL & " and Verba_Historico.nrAno = " & Year(CDate(modComum.glcDataCalculo))
        modSULIB.glbSQL &= " ORDER BY Verba_Historico.sqCalculo, Verba_Historico.cdVerba"
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        modSUSQL.glbSnapShot.MoveLast(0)
        modSUSQL.glbSnapShot.MoveFirst()
        modComum.x = 0
        Do While Not modSUSQL.glbSnapShot.EOF
            modComum.x = modComum.x + 1
            ' Overwrites inSomaRetificacao for every verba of the month, replacing the value from
            ' the incidence load: the formula's inRetificacaoMovto when present, otherwise -1.
            If Not modRotinas.IsNull(modSUSQL.glbSnapShot("inRetificacaoMovto").Value) Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inSomaRetificacao = CShort(modSUSQL.glbSnapShot("inRetificacaoMovto").Value)
            Else
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inSomaRetificacao = -1
            End If
            ' A non-Null inRetificacaoMovtoCompl likewise replaces the incidence value, while a
            ' Null keeps what the incidence load computed.
            If Not modRotinas.IsNull(modSUSQL.glbSnapShot("inRetificacaoMovtoCompl").Value) Then
                modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inRetificacaoMovtoCompl = CShort(modSUSQL.glbSnapShot("inRetificacaoMovtoCompl").Value)
                ' -1 in the formula also forces inSomaRetificacao to -1, even if
                ' inRetificacaoMovto was 0.
                If modSUSQL.glbSnapShot("inRetificacaoMovtoCompl").Value = -1 Then
                    modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerba").Value)).Apontador).inSomaRetificacao = -1
                End If
            End If
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        ' Resets locArrayVerbasFeriasFaltaAfast_FolhaComplementar and GlbVerbasFundoPrev to a
        ' single empty slot before the lotacao and fund loads below.
        ReDim locArrayVerbasFeriasFaltaAfast_FolhaComplementar(0)
        ReDim modGPGPS.GlbVerbasFundoPrev(0, 0)
        locDsMascaraLotacao = ""
        ' Reads the lotacao break indicator and mask for the principal organogram.
        modSULIB.glbSQL = "select * from GRPMInstalacao,Organograma"
        modSULIB.glbSQL = modSULIB.glbSQL & " where cdOrganograma = " & modComum.glbcdOrganogramaPrincipal
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        ' Only the first row is read; any further rows are ignored.
        If Not modSUSQL.glbSnapShot.EOF Then
            locinQuebraLotacao = CShort(modSUSQL.glbSnapShot("inQuebraLotacao").Value)
            locDsMascaraLotacao = CStr(modSUSQL.glbSnapShot("dsMascara").Value)
        End If
        modSUSQL.glbSnapShot.Close()

        ' GRPMVerbas rows of cdTipo 1, 2 and 5, sorted by cdFundo descending.
        modSULIB.glbSQL = "Select * from GRPMVerbas"
        modSULIB.glbSQL = modSULIB.glbSQL & " Where cdTipo in (" & 1 & "," & 2 & "," & 5 & ")"
        modSULIB.glbSQL &= " order by cdFundo Desc"
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        If Not modSUSQL.glbSnapShot.EOF Then
            ' Because of the descending sort, the first row carries the largest fund and sizes the
            ' first dimension; the second dimension is the row count. An empty result leaves the
            ' (0,0) array.
            ReDim modGPGPS.GlbVerbasFundoPrev(CInt(modSUSQL.glbSnapShot("cdFundo").Value), modSUSQL.glbSnapShot.RecordCount)
        End If
        ' Each row is stored at (its fund, running index). Rows for funds 2, 2 and 1 land at
        ' (2,1), (2,2) and (1,3) in an array sized (2,3), so a fund's verbas are the filled
        ' columns of its row.
        Do While Not modSUSQL.glbSnapShot.EOF
            modGPGPS.GlbVerbasFundoPrev(CInt(modSUSQL.glbSnapShot("cdFundo").Value), locIndiceVerba).cdFundoPrevidencia = CShort(modSUSQL.glbSnapShot("cdFundo").Value)
            modGPGPS.GlbVerbasFundoPrev(CInt(modSUSQL.glbSnapShot("cdFundo").Value), locIndiceVerba).cdTipoVerba = CShort(modSUSQL.glbSnapShot("cdTipoVerba").Value)
            modGPGPS.GlbVerbasFundoPrev(CInt(modSUSQL.glbSnapShot("cdFundo").Value), locIndiceVerba).cdVerba = CShort(modSUSQL.glbSnapShot("cdVerba").Value)
            modGPGPS.GlbVerbasFundoPrev(CInt(modSUSQL.glbSnapShot("cdFundo").Value), locIndiceVerba).cdTipo = CShort(modSUSQL.glbSnapShot("cdTipo").Value)
            modGPGPS.GlbVerbasFundoPrev(CInt(modSUSQL.glbSnapShot("cdFundo").Value), locIndiceVerba).inQuebraLotacao = locinQuebraLotacao
            modGPGPS.GlbVerbasFundoPrev(CInt(modSUSQL.glbSnapShot("cdFundo").Value), locIndiceVerba).dsMascaraLotacao = locDsMascaraLotacao
            ' Grows across all rows, not per fund, so no two rows share a column.
            locIndiceVerba = locIndiceVerba + 1
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        ' Health-plan operator verbas for the exact competence date.
        ReDim locVerbasOperadoraPlanoSaude(0)
        modSULIB.glbSQL = "Select * from OperadoraConvenioVerba"
        modSULIB.glbSQL = modSULIB.glbSQL & " where dtMesAno = #" & VB6Methods.Format6(modComum.glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
        ' Slots 1 to the row count are filled and slot 0 stays empty.
        ReDim locVerbasOperadoraPlanoSaude(modSUSQL.glbSnapShot.RecordCount)
        modComum.x = 0
        Do While Not modSUSQL.glbSnapShot.EOF
            modComum.x = modComum.x + 1
            locVerbasOperadoraPlanoSaude(modComum.x).cdOperadora = CShort(modSUSQL.glbSnapShot("cdOperadora").Value)
            locVerbasOperadoraPlanoSaude(modComum.x).cdVerbaBaseFaixaPart = CShort(modSUSQL.glbSnapShot("cdVerbaBaseFaixaPart").Value)
            locVerbasOperadoraPlanoSaude(modComum.x).cdVerbaBaseFuncionario = CShort(modSUSQL.glbSnapShot("cdVerbaBaseFuncionario").Value)
            locVerbasOperadoraPlanoSaude(modComum.x).cdVerbaDifBaseFuncionario = CShort(modSUSQL.glbSnapShot("cdVerbaDifBaseFuncionario").Value)
            locVerbasOperadoraPlanoSaude(modComum.x).cdVerbaEmpresa = CShort(modSUSQL.glbSnapShot("cdVerbaEmpresa").Value)
            locVerbasOperadoraPlanoSaude(modComum.x).cdVerbaInscricaoFuncionario = CShort(modSUSQL.glbSnapShot("cdVerbaInscricaoFuncionario").Value)
            ' Each row's cdVerbaDifBaseFuncionario verba is flagged with inVerbaPlanoSaude -1.
            modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(CInt(modSUSQL.glbSnapShot("cdVerbaDifBaseFuncionario").Value)).Apontador).inVerbaPlanoSaude = -1
            modSUSQL.glbSnapShot.MoveNext()
        Loop
        modSUSQL.glbSnapShot.Close()

        ' These three loaders run only when every query above opened, because any failure leaves
        ' the routine before this point.
        modIncidenciaPessoa.subIdentificaVerbaPagamentoporPessoaFolhaComplementar()
        subSetarContainerCAGEDAposentadoria()
        CarregaVerbasIntervalosAfastamentoRetroativo(modComum.glcDataCalculo)

    End Sub
End Module
