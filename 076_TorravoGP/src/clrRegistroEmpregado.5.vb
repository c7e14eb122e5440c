' Employee registration controller logic: it picks the next registration sheet number, saves the
' contract's contest links and functional indicators, loads the indicator grid, and checks whether
' salary bands exist for the chosen position, structure and level. The save routines delete all
' rows for glfcdMatricula and the contract sequence typed in mskSqContrato, then insert them
' again. IndicadorFuncionalCarga must run before GravaIndicadorFuncional, because it fills
' locArrayIndicadorFuncional and ArrayAnterior side by side with matching indexes, and the save
' loop compares them by position. Each database call goes through supCreateRecordset, and when one
' fails the function returns its preset False or 0.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrRegistroEmpregado

    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Grid that shows locArrayIndicadorFuncional; IndicadorFuncionalCarga clears it and sets its
    ''' row count from the array's upper bound.
    ''' </summary>
    Public WithEvents trgIndicadorFuncional As SUControls.ISUGrid

    ''' <summary>
    ''' Level and salary structure mask fields; possuiGrupoSeqFaixa reads both, and an empty value
    ''' in either makes it return False without querying.
    ''' </summary>
    Public WithEvents msknrNivelCargo As SUControls.ISUMask
    Public WithEvents mskcdEstruturaSalarial As SUControls.ISUMask

    ''' <summary>
    ''' Returns the next registration sheet number, or PFicha unchanged when the company's fill flag
    ''' is nonzero. Otherwise it finds the highest NrFichaRegistro at or above a starting number and
    ''' adds one. The starting number comes from Empresa when InFichaRegistro is "G", and from the
    ''' PFilial row of Filial for any other value. It returns 0 when a query fails or the result
    ''' would exceed ten digits.
    ''' </summary>
    Public Overloads Function GeraNumeroFichaRegistro(ByVal PFilial As Object, ByVal PFicha As Object) As Double

        Dim rsTemp As VBLibrary.DAORecordset = Nothing
        Dim rsTemp1 As VBLibrary.DAORecordset = Nothing

        Dim vlInicialRF As Object 'Numero Inicial da Ficha de Registro
        Dim vlInicialFL As Object 'Numero Inicial da Ficha de Registro da Filial
        Dim vlNovoReg As Object 'Numero da proxima ficha de resistro
        Dim vlInFichaRegistro As Object

        Dim vlSQL As String
        Dim vlInFichaPreenchimento As Short

        vlInicialRF = Nothing : vlInicialFL = Nothing : vlNovoReg = Nothing : vlInFichaRegistro = Nothing
        ' 0 is the result returned by every early Exit Function below.
        GeraNumeroFichaRegistro = 0

        ' Only the first row of Empresa is read; the three settings decide every later branch.
        vlSQL = "SELECT InFichaRegistro,nrRegistroFichaInicial,inFichaRegistroPreenchimento " & vbNewLine & _
                "FROM Empresa"
        'Utilizado para receber valor verdadeiro no campo "inFichaRegistroPreenchimento", pois as duas tabelas são independentes.
        If supCreateRecordset(vlSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then
            vlInFichaRegistro = rsTemp("InFichaRegistro").Value
            vlInicialRF = rsTemp("nrRegistroFichaInicial").Value
            vlInFichaPreenchimento = rsTemp("inFichaRegistroPreenchimento").Value
            rsTemp.Close()
        Else
            Exit Function
        End If

        ' A zero flag selects automatic numbering; any other value returns PFicha at the else
        ' branch.
        If vlInFichaPreenchimento = 0 Then

            ' The branch starting number is needed only outside the "G" mode, so Filial is read
            ' only then.
            If vlInFichaRegistro <> "G" Then
                vlSQL = "SELECT nrFichaRegistroInicial" & vbNewLine & _
                         "FROM Filial " & vbNewLine & _
                        "WHERE CdFilial = " & PFilial
                If supCreateRecordset(vlSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then
                    vlInicialFL = rsTemp("nrFichaRegistroInicial").Value
                    rsTemp.Close()
                Else
                    Exit Function
                End If
            End If

            ' Both queries look for the highest existing number at or above the chosen start, so
            ' numbers below the start do not affect the result.
            If vlInFichaRegistro = "G" Then
                vlSQL = "SELECT MAX(NrFichaRegistro) AS NrProx " & vbNewLine & _
                         "FROM funcionario " & vbNewLine & _
                        "WHERE NrFichaRegistro >= " & vlInicialRF
            Else
                vlSQL = "SELECT MAX(NrFichaRegistro) AS NrProx " & vbNewLine & _
                         "FROM funcionario " & vbNewLine & _
                        "WHERE NrFichaRegistro >= " & vlInicialFL
            End If


            If supCreateRecordset(vlSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp1) Then

                ' If the query returns no row, numbering begins at the chosen starting number
                ' itself rather than start + 1.
                If rsTemp1.EOF Then
                    If vlInFichaRegistro = "G" Then
                        GeraNumeroFichaRegistro = vlInicialRF
                    Else
                        GeraNumeroFichaRegistro = vlInicialFL
                    End If
                    rsTemp1.Close()
                    Exit Function
                End If
                ' Worked example: with a start of 1000 and a highest existing number of 1042, the
                ' result is 1043.
                vlNovoReg = rsTemp1("NrProx").Value + 1
                ' 9999999999 is the largest ten-digit value; beyond it the user is told the limit
                ' was reached and 0 is returned.
                If vlNovoReg > 9999999999.0 Then
                    supSMsgBox("Número máximo da Ficha de Registro foi atingido.", 64)
                    GeraNumeroFichaRegistro = 0
                    rsTemp1.Close()
                Else
                    GeraNumeroFichaRegistro = vlNovoReg
                    rsTemp1.Close()
                End If
            Else
                Exit Function
            End If
        Else
            ' Manual fill mode: the caller's sheet number is passed through without validation.
            GeraNumeroFichaRegistro = PFicha
        End If

    End Function

    ''' <summary>
    ''' Replaces the contest links of the current contract. It deletes every
    ''' CONC_ConcursoFuncionario row for glfcdMatricula and the contract sequence, then inserts one
    ''' row for each locArrayConcurso entry with cdNroAno &gt; 0. It returns True only if all
    ''' statements succeed, and stops at the first failure.
    ''' </summary>
    Private Function GravaConcurso() As Boolean

        Dim vlSQL As String
        Dim index As Short
        GravaConcurso = False

        vlSQL = String.Format("DELETE FROM CONC_ConcursoFuncionario
                                       WHERE cdMatricula = {0}
                                         AND sqContrato  = {1}", glfcdMatricula, Val(mskSqContrato.Text))
        If Not supCreateRecordset(vlSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Function

        ' Iteration starts at 1, so element 0 of the array is never saved.
        For index = 1 To VB6ArrayMethods.UBound6(locArrayConcurso, 1)
            If locArrayConcurso(index).cdNroAno > 0 Then
                ' The VALUES list is left open here; the inclusion date, the position/function id
                ' and the closing parenthesis are appended below.
                vlSQL = String.Format("INSERT INTO CONC_ConcursoFuncionario 
                                (
                                   cdTipoConcurso
                                   ,cdNroAno
                                   ,cdCargo
                                   ,cdInscricao
                                   ,cdMatricula
                                   ,sqContrato
                                   ,dtInclusao
                                   ,ID_CARGOFUNCAO
                                ) 
                          VALUES 
                                (
                                   {0}
                                   ,{1}
                                   ,{2}
                                   ,{3}
                                   ,{4}
                                   ,{5}", locArrayConcurso(index).cdTipoConcurso, locArrayConcurso(index).cdNroAno,
                                          locArrayConcurso(index).cdCargo, locArrayConcurso(index).cdInscricao,
                                          glfcdMatricula, Val(mskSqContrato.Text))

                ' An empty date becomes NULL; otherwise it is written as a #-delimited date
                ' literal in mm/dd/yyyy order.
                If locArrayConcurso(index).dtInclusao <> "" Then
                    vlSQL &= String.Concat(",#", VB6Methods.Format6(locArrayConcurso(index).dtInclusao, "mm/dd/yyyy", 0, 0), "#")
                Else
                    vlSQL &= String.Concat(", NULL")
                End If

                ' Zero or negative ids are stored as NULL, not as a value.
                If locArrayConcurso(index).idCargoFuncao > 0 Then
                    vlSQL &= String.Concat(",", locArrayConcurso(index).idCargoFuncao)
                Else
                    vlSQL &= String.Concat(", NULL")
                End If

                vlSQL &= ")"
                If Not supCreateRecordset(vlSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Function
            End If
        Next
        GravaConcurso = True
    End Function

    ''' <summary>
    ''' Saves the contract's functional indicators and, when PFuncionarioPadrao is 0, records
    ''' history changes. First it replaces the IndicadorFuncionalFuncionario rows with the entries
    ''' whose Sequencia is filled. It then compares each entry with ArrayAnterior at the same index
    ''' and sends pipe-separated commands to glfHistorico.Servico, setting DataInicioHistorico
    ''' before each call. It returns True only after every step succeeds.
    ''' </summary>
    Private Function GravaIndicadorFuncional(ByVal PFuncionarioPadrao As Short) As Boolean

        Dim rsTemp As VBLibrary.DAORecordset = Nothing

        Dim index As Short

        Dim vlSQL As String

        GravaIndicadorFuncional = False

        vlSQL = String.Format("DELETE FROM IndicadorFuncionalFuncionario
                                       WHERE cdMatricula = {0}
                                         AND sqContrato  = {1}", glfcdMatricula, Val(mskSqContrato.Text))
        If Not supCreateRecordset(vlSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Function

        For index = 1 To VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1)
            ' An empty Sequencia means no value was chosen, so no row is inserted; CShort requires
            ' a numeric text within Short range.
            If locArrayIndicadorFuncional(index).Sequencia <> "" Then
                vlSQL = String.Format("INSERT INTO IndicadorFuncionalFuncionario 
                                (
                                    CdPessoa 
                                   ,CdMatricula 
                                   ,SqContrato 
                                   ,cdIndicador 
                                   ,nrSequencia
                                ) 
                           VALUES 
                                (
                                    {0}
                                   ,{1}
                                   ,{2}
                                   ,{3}
                                   ,{4}
                                )", glfcdpessoa, glfcdMatricula, Val(mskSqContrato.Text),
                                    locArrayIndicadorFuncional(index).Indicador, CShort(locArrayIndicadorFuncional(index).Sequencia))
                If Not supCreateRecordset(vlSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Function
            End If
        Next

        ' History is posted, and filter results cleared, only on this path.
        If PFuncionarioPadrao = 0 Then

            For index = 1 To VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1)
                ' Only indicators whose sequence text changed since loading are examined.
                If ArrayAnterior(index).Sequencia <> locArrayIndicadorFuncional(index).Sequencia Then

                    ' The value was removed: the previous sequence was nonzero and the new one is
                    ' zero or empty (Val("") is 0). Example: previous "3", new "" gives 3 and 0,
                    ' so this branch runs.
                    If (Val(ArrayAnterior(index).Sequencia) <> 0) And (Val(locArrayIndicadorFuncional(index).Sequencia) = 0) Then
                        vlSQL = String.Format("SELECT TOP 1 * 
                                 FROM HistoricoIndicadorFuncional
                                WHERE cdMatricula = {0}
                                  AND sqContrato  = {1}
                                  AND cdIndicador = {2}
                            ORDER BY dtInicio DESC", glfcdMatricula, Val(mskSqContrato.Text),
                                ArrayAnterior(index).Indicador)
                        If Not supCreateRecordset(vlSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then
                            Exit Function
                        Else
                            If rsTemp.EOF = False Then
                                locString = ""
                                ' The message holds indicator|sequence|day before glbDtRef, and is
                                ' sent with the start date of the latest history record for this
                                ' indicator.
                                locString = locString & rsTemp("cdIndicador").Value & "|" & rsTemp("nrSequencia").Value & "|" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, glbDtRef), "dd/mm/yyyy", 0, 0)
                                glfHistorico.DataInicioHistorico = VB6Methods.Format6(rsTemp("dtInicio").Value, "dd/mm/yyyy", 0, 0)
                                If Not glfHistorico.Servico(CStr(15) + "|" + CStr(3) + "|" + locString, Nothing) Then
                                    Exit Function
                                Else
                                    glfHistorico.DataInicioHistorico = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                                    ' Sent only after the first call succeeds; it carries glbDtRef
                                    ' as start date and just the indicator code.
                                    If Not glfHistorico.Servico(CStr(15) + "|" + CStr(2) + "|" + CStr(rsTemp("cdIndicador").Value), Nothing) Then Exit Function
                                End If
                            End If
                            rsTemp.Close()
                        End If
                    Else

                        ' Otherwise, look for an open history record (dtFim IS NULL) that starts
                        ' on the reference start date computed just below.
                        vlSQL = String.Format("SELECT * 
                                 FROM HistoricoIndicadorFuncional 
                                WHERE cdMatricula = {0}
                                  AND sqContrato  = {1}
                                  AND cdIndicador = {2}", glfcdMatricula, Val(mskSqContrato.Text), locArrayIndicadorFuncional(index).Indicador)
                        ' If the admission month is later than the glbDtRef month, the start date
                        ' is the first day of the admission month; otherwise it is glbDtRef
                        ' itself.
                        If VB6Methods.Format6(mskDtAdmissao.Text, "yyyyMM", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
                            vlSQL = vlSQL & " AND dtInicio = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(mskDtAdmissao.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                        Else
                            vlSQL = vlSQL & " AND dtInicio = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                        End If
                        vlSQL = vlSQL & " AND dtFim IS NULL"

                        If Not supCreateRecordset(vlSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then
                            Exit Function
                        Else

                            ' An open record already starts on that date, so its sequence is
                            ' reported with the literal NULO and the new sequence, keeping the
                            ' record's own start date.
                            If rsTemp.EOF = False Then
                                locString = ""
                                locString = locString & rsTemp("cdIndicador").Value & "|" & rsTemp("nrSequencia").Value & "|NULO|" & locArrayIndicadorFuncional(index).Sequencia

                                glfHistorico.DataInicioHistorico = VB6Methods.Format6(rsTemp("dtInicio").Value, "dd/mm/yyyy", 0, 0)
                                If Not glfHistorico.Servico(CStr(15) + "|" + CStr(8) + "|" + locString, Nothing) Then
                                    Exit Function
                                End If
                            Else
                                ' No such record: when a new sequence exists,
                                ' pessoa|indicator|sequence is sent with glbDtRef as the start
                                ' date.
                                If locArrayIndicadorFuncional(index).Sequencia <> "" Then
                                    locString = ""
                                    locString = CStr(glfcdpessoa) + "|" + CStr(locArrayIndicadorFuncional(index).Indicador) + "|" + CStr(locArrayIndicadorFuncional(index).Sequencia)
                                    glfHistorico.DataInicioHistorico = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                                    If Not glfHistorico.Servico(CStr(15) + "|" + CStr(1) + "|" + locString, Nothing) Then
                                        Exit Function
                                    End If
                                End If
                            End If
                            rsTemp.Close()

                            ' Second lookup: the most recent record for the indicator that starts
                            ' strictly before glbDtRef.
                            vlSQL = String.Format("SELECT TOP 1 * 
                                 FROM HistoricoIndicadorFuncional
                                WHERE cdMatricula = {0}
                                  AND sqContrato  = {1}
                                  AND cdIndicador = {2}
                                  AND dtInicio    < #{3}#
                             ORDER BY dtInicio DESC", glfcdMatricula, Val(mskSqContrato.Text),
                                locArrayIndicadorFuncional(index).Indicador, VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0))

                            If Not supCreateRecordset(vlSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then
                                Exit Function
                            Else
                                'Caso o indicador funcional seja por exemplo Fiador e a pessoa já possua historicos 
                                If rsTemp.EOF = False Then
                                    ' The latest earlier record already has the new sequence and
                                    ' is open or ended the day before glbDtRef: it is sent with
                                    ' NULO, then a second call follows with glbDtRef, as in the
                                    ' removal branch.
                                    If rsTemp("nrSequencia").Value = locArrayIndicadorFuncional(index).Sequencia Then
                                        If IsNull(rsTemp("dtFim").Value) OrElse rsTemp("dtFim").Value = VB6VariantMethods.DateAdd6("d", -1, glbDtRef) Then
                                            locString = ""
                                            locString = locString & rsTemp("cdIndicador").Value & "|" & rsTemp("nrSequencia").Value & "|" & "NULO"
                                            glfHistorico.DataInicioHistorico = VB6Methods.Format6(rsTemp("dtInicio").Value, "dd/mm/yyyy", 0, 0)
                                            If Not glfHistorico.Servico(CStr(15) + "|" + CStr(3) + "|" + locString, Nothing) Then
                                                Exit Function
                                            Else
                                                glfHistorico.DataInicioHistorico = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                                                If Not glfHistorico.Servico(CStr(15) + "|" + CStr(2) + "|" + CStr(rsTemp("cdIndicador").Value), Nothing) Then Exit Function
                                            End If
                                        End If
                                    ElseIf IsNull(rsTemp("dtFim").Value) OrElse (rsTemp("dtFim").Value = VB6VariantMethods.DateAdd6("d", -1, glbDtRef)) Then
                                        ' Different sequence on an open record, or one ended the
                                        ' day before glbDtRef: one call sends glbDtRef as the
                                        ' third field.
                                        locString = ""
                                        locString = locString & rsTemp("cdIndicador").Value & "|" & rsTemp("nrSequencia").Value & "|" & VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                                        glfHistorico.DataInicioHistorico = VB6Methods.Format6(rsTemp("dtInicio").Value, "dd/mm/yyyy", 0, 0)
                                        If Not glfHistorico.Servico(CStr(15) + "|" + CStr(3) + "|" + locString, Nothing) Then Exit Function
                                    End If
                                End If
                            End If
                        End If
                        rsTemp.Close()
                    End If
                End If
            Next

            ' Runs once after the comparison loop for this matricula and contract; 46 is passed
            ' through as given.
            DeletaFiltroResultadoCod(glfcdMatricula, Val(mskSqContrato.Text), 46)

        End If

        GravaIndicadorFuncional = True
    End Function

    ''' <summary>
    ''' Rebuilds the indicator grid. It reads every indicator joined with its group, ordered by
    ''' group, in-group order and code, and skips any indicator whose first installation row has
    ''' nrtabela &gt; 0. It appends the rest to locArrayIndicadorFuncional with an empty sequence,
    ''' adds each to ArrayAnterior at the same index, then calls IncluiNovaLinhaIndicadorFuncional
    ''' and sizes the grid.
    ''' </summary>
    Private Sub IndicadorFuncionalCarga()

        Dim rsTemp As VBLibrary.DAORecordset = Nothing
        Dim rsTemp1 As VBLibrary.DAORecordset = Nothing

        ' Both arrays restart with only slot 0, which stays a placeholder; real entries begin at
        ' index 1, matching the loops in GravaIndicadorFuncional.
        ReDim locArrayIndicadorFuncional(0)
        ReDim ArrayAnterior(0)

        trgIndicadorFuncional.Clear()

        If Not supCreateRecordset("SELECT indicadorfuncional.*, indicadorfuncionalgrupo.dsGrupoIndicador " & vbNewLine & _
                                   "FROM indicadorfuncional, indicadorfuncionalgrupo " & vbNewLine & _
                                  "WHERE indicadorfuncionalgrupo.cdgrupoindicador = indicadorfuncional.cdgrupoindicador " & vbNewLine & _
                                  "ORDER BY IndicadorFuncional.cdGrupoIndicador, IndicadorFuncional.nrSequenciaGrupo, IndicadorFuncional.cdIndicador", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp1) Then Exit Sub

        Do Until rsTemp1.EOF

            ' One lookup per indicator; if it fails the grid is cleared and loading stops, leaving
            ' the arrays holding only the entries added so far.
            If Not supCreateRecordset(String.Format("SELECT * 
                                                         FROM IndicadorFuncionalInstalacao 
                                                        WHERE IndicadorFuncionalInstalacao.cdIndicador = {0}", rsTemp1("cdIndicador").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then
                trgIndicadorFuncional.Clear()
                Exit Sub
            End If
            ' Only the first installation row is checked; an indicator with no installation row is
            ' shown.
            If rsTemp.EOF = False Then
                'se estiver nesta situação é pq está cadastrado como CliComVinculoEmpregaticio e portanto não deve ser mostrado 
                If rsTemp("nrtabela").Value > 0 Then
                    rsTemp.Close()
                    GoTo Proximo
                End If
            End If
            rsTemp.Close()

            ' Grows by one slot while keeping existing entries; the new entry is always written at
            ' the new upper bound.
            ReDim Preserve locArrayIndicadorFuncional(VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1) + 1)

            locArrayIndicadorFuncional(VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1)).Grupo = rsTemp1("cdgrupoindicador").Value
            locArrayIndicadorFuncional(VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1)).dsGrupo = rsTemp1("dsGrupoIndicador").Value
            locArrayIndicadorFuncional(VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1)).Indicador = rsTemp1("cdIndicador").Value

            'Inclui * no nome do indicador funcional no caso de obrigatoriedade
            If rsTemp1("inObrigatorioFuncionario").Value = True Then
                locArrayIndicadorFuncional(VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1)).dsIndicador = "*" & rsTemp1("dsIndicador").Value
            Else
                locArrayIndicadorFuncional(VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1)).dsIndicador = rsTemp1("dsIndicador").Value
            End If

            locArrayIndicadorFuncional(VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1)).Sequencia = ""
            locArrayIndicadorFuncional(VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1)).dsSequencia = ""
            ' The mandatory flag is stored separately, besides the asterisk added to the
            ' description.
            locArrayIndicadorFuncional(VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1)).inObrigatorio = rsTemp1("inObrigatorioFuncionario").Value

            ' ArrayAnterior grows in step with locArrayIndicadorFuncional, so every indicator has
            ' the same index in both arrays.
            ReDim Preserve ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1) + 1)
            ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1)) = locArrayIndicadorFuncional(VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1))
' Skipped indicators jump here, so neither array grows for them and the indexes stay aligned.
Proximo:

            rsTemp1.MoveNext()
        Loop

        rsTemp1.Close()

        IncluiNovaLinhaIndicadorFuncional()
        ' With slot 0 unused, the upper bound equals the number of entries, which becomes the
        ' grid's row count.
        trgIndicadorFuncional.Rows = VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1)
        trgIndicadorFuncional.Refresh(0)

    End Sub
    '-----------------------------------------------------------------------------
    '	Nome:	possuiGrupoSeqFaixa
    '	Escopo:	Privado
    '	Objetivo:	Verifica se existe o grupo faixa para o cargo e nível de cargo definidos
    '			retorna true se a combinação existe e false se não
    '-----------------------------------------------------------------------------
    Public Function possuiGrupoSeqFaixa() As Boolean

        ' Any runtime error below moves on to the next statement instead of raising, so failures
        ' surface only through the False results.
        On Error Resume Next

        Dim rsTemp As VBLibrary.DAORecordset = Nothing

        ' Without a salary structure or a level no query is run, and the result is False.
        If Trim(mskcdEstruturaSalarial.Text) = "" Or _
            Trim(msknrNivelCargo.Text) = "" Then
            possuiGrupoSeqFaixa = False
            Exit Function
        End If

        ' The position code (mskCdCargo) fills {0} and {3}, the structure {1}, and the level {2}
        ' and {4}; Val turns non-numeric text into 0. Example: position 12, structure 3, level 2
        ' gives cdCargo = 12, cdEstruturaSalarial = 3, nrNivelCargo = 2 in both the outer and
        ' inner query.
        If Not supCreateRecordset(String.Format("SELECT DISTINCT SalarioFaixa.cdGrupoFaixaSalarial, SalarioFaixa.nrSequenciaFaixa, SalarioFaixa.cdFaixaSalarial, 
                                       SalarioFaixa.dsFaixaSalarial, CCUR(SalarioFaixa.vlFaixaSalarial) AS Valor
                         FROM CargoSalarioFaixa, SalarioFaixa 
                        WHERE cdCargo                               = {0}
                          AND CargoSalarioFaixa.cdEstruturaSalarial = {1}
                          AND CargoSalarioFaixa.nrNivelCargo        = {2}
                          AND SalarioFaixa.cdEstruturaSalarial      = CargoSalarioFaixa.cdEstruturaSalarial
                          AND SalarioFaixa.cdGrupoFaixaSalarial     = CargoSalarioFaixa.cdGrupoFaixaSalarial
                          AND SalarioFaixa.nrSequenciaFaixa IN (
                                                                  SELECT nrSequenciaFaixa 
                                                                    FROM CargoSalarioFaixa
                                                                   WHERE cdCargo      = {3}  
                                                                     AND nrNivelCargo = {4}
                                                               )
                     ORDER BY SalarioFaixa.cdFaixaSalarial", Val(mskCdCargo.Text), Val(mskcdEstruturaSalarial.Text), Val(msknrNivelCargo.Text), Val(mskCdCargo.Text), Val(msknrNivelCargo.Text)), _
                                                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then
            possuiGrupoSeqFaixa = False
            Exit Function
        Else
            ' Any returned row is enough for True; the band values selected are not used here.
            If rsTemp.EOF = False Then
                possuiGrupoSeqFaixa = True
            Else
                possuiGrupoSeqFaixa = False
            End If
            rsTemp.Close()
        End If

    End Function

End Class
