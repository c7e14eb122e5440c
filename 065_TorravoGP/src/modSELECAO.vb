' Builds per-user temporary lists of employee contracts for payroll selection, and gives callers
' an SQL condition that limits their queries to those lists. funSQLSelecao reads the options of a
' Seleciona object, fills TMPSELECAOMATRICULA for the current glbCdUsuario/glbNrUsuario and
' returns an ' And exists(...)' clause over that table. Its organogram option above 100 joins
' TMPSELECAOMATRICULAQUEBRA, so GERATMPSELECAOMATRICULAQUEBRA has to fill that table first for the
' same user and period. The user pair keys every temporary table, so each builder first deletes
' that user's old rows; the LIB_UsuarioLocal routines then remove contracts outside the user's
' permitted locations and indicator values. Work tables get random 'Work...' names from
' GeraNomeTabelaTemporaria, and queries run without an output recordset are read from the shared
' glbSnapShot, which is closed before the next such query.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports System.Windows.Forms

''' <summary>
''' Holds only module-level routines. They exchange data through shared globals such as glbSnapShot,
''' glbParametro, glbItemSelect, glbArrayFiltro and the user codes, so the order of calls matters.
''' </summary>
Module modSELECAO
    ''' <summary>
    ''' Chooses the builder by break organogram code. Codes above 999 use the indicator-based
    ''' builders: the per-competence one when parPorCompetencia is set, the plain one otherwise. Any
    ''' lower code uses the level-mask builder. Example: 1002 with parPorCompetencia False runs
    ''' GERATMPSELECAOMATRICULAQUEBRA_1000, and 150 runs GERATMPSELECAOMATRICULAQUEBRA_100 whatever
    ''' the flag.
    ''' </summary>
    Sub GERATMPSELECAOMATRICULAQUEBRA(parTabela As String, parOrganogramaQuebra As Short, dadosSelecaoFuncionario As Seleciona, Optional parPorCompetencia As Boolean = False)
        If parOrganogramaQuebra > 999 Then
            If parPorCompetencia Then
                GERATMPSELECAOMATRICULAQUEBRA_1000PorCompetencia(parTabela, parOrganogramaQuebra, dadosSelecaoFuncionario)
            Else
                GERATMPSELECAOMATRICULAQUEBRA_1000(parTabela, parOrganogramaQuebra, dadosSelecaoFuncionario)
            End If
        Else
            GERATMPSELECAOMATRICULAQUEBRA_100(parTabela, parOrganogramaQuebra, dadosSelecaoFuncionario)
        End If

        ' Permission pruning runs after whichever builder was chosen: first on
        ' TMPSELECAOMATRICULA, then on TMPSELECAOMATRICULAQUEBRA. Neither call touches
        ' TMPSELECAOMATRICULAQUEBRACOMPETENCIA, which is the table the per-competence builder
        ' fills.
        LIB_UsuarioLocal_Delete_TMPSELECAOMATRICULA(dadosSelecaoFuncionario)
        LIB_UsuarioLocal_Delete_TMPSELECAOMATRICULA_QUEBRA(dadosSelecaoFuncionario)
    End Sub

    ''' <summary>
    ''' Organograma Quebra maior que 100 e menor que 1000</summary>
    Sub GERATMPSELECAOMATRICULAQUEBRA_100(PTabela As String, POrganogramaQuebra As Short, dadosSelecaoFuncionario As Seleciona)
        '****GERA TABELA ORGANOGRAMA QUEBRA *****
        Dim TMPSQL As String
        ' Fills TMPSELECAOMATRICULAQUEBRA one row per employee. The break code is made by joining
        ' the masked values of the columns configured in Nivel for this organogram, in Nivel
        ' order, and it is stored as cdLotacaoQuebra. funSQLSelecao later matches that code with
        ' Like 'prefix%'. NumRegistro counts processed employees for the progress window.
        Dim NumRegistro As Integer
        Dim rsSelecao As DAORecordset
        Dim txLotacao As String = ""
        Dim matmp1 As String = ""
        Dim matmp2 As String = ""
        Dim vFiltroDtDe As String = ""
        Dim vFiltroDtAte As String = ""

        ' Period start is the first day of dtDe's month when dtDe holds a date; otherwise it is
        ' glbDtRef with its own day kept. The value is a dd/mm/yyyy string and is reformatted to
        ' mm/dd/yyyy wherever it goes into SQL between # signs.
        vFiltroDtDe = If(IsDate6(dadosSelecaoFuncionario.dtDe), "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), Format6(glbDtRef, "dd/mm/yyyy", 0, 0))

        ' Period end is also the first day of dtAte's month. Queries that need the month's last
        ' day derive it later with DateAdd6.
        vFiltroDtAte = If(IsDate6(dadosSelecaoFuncionario.dtAte), "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), Format6(glbDtRef, "dd/mm/yyyy", 0, 0))

        ' Finds the deepest break level among Nivel rows that point to another organogram. Only
        ' rows at that level survive the next query, together with the plain rows.
        TMPSQL = "Select  max(cdNivelQuebra) as MaiorNivel from Nivel"
        TMPSQL = TMPSQL & " where cdOrganograma =" & CStr(POrganogramaQuebra)
        TMPSQL = TMPSQL & " and cdOrganogramaQuebra > 0"
        ' A failed query exits before any table is created or cleared.
        If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoDynaset, glbPlataforma) Then Exit Sub
        Dim MaiorNivel As Short
        If Not glbSnapShot.EOF Then
            ' A null MAX (no row with cdOrganogramaQuebra > 0) or an empty result leaves
            ' MaiorNivel at 0. The next WHERE then reduces to cdNivelQuebra = 0 or
            ' cdOrganogramaQuebra = 0, so no break row is read.
            MaiorNivel = IIf(IsNull(glbSnapShot("MaiorNivel").Value), 0, glbSnapShot("MaiorNivel").Value)
        End If
        ' glbSnapShot is shared by every query run without an explicit output recordset, so it
        ' must be closed before the next one reuses it.
        glbSnapShot.Close()
        TMPSQL = "Select * from Nivel"
        TMPSQL = TMPSQL & " where cdOrganograma =" & CStr(POrganogramaQuebra)
        ' Ordering by cdNivel fixes the order in which pieces are joined into each employee's
        ' break code. Changing it changes every stored code.
        TMPSQL = TMPSQL & "   and (cdNivelQuebra = 0 or (cdNivelQuebra =" & CStr(MaiorNivel) & " and cdOrganogramaQuebra > 0) or cdOrganogramaQuebra = 0)"
        TMPSQL = TMPSQL & " order by cdNivel,cdOrganogramaQuebra,cdNivelQuebra"

        ' The Nivel rows are read through snpWork, the same cursor variable that later holds the
        ' employee rows.
        If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoDynaset, glbPlataforma, snpWork) Then Exit Sub
        Dim vMatrizNomeCampos() As String
        Dim vMatrizMascara() As String
        Dim MNivelIndicador() As Short
        Dim MIndicador() As Short
        Dim MNivelIntegracao() As Short
        ' Starts at the principal organogram. A break row in the loop below replaces it, and the
        ' final value decides whether Lotacao is joined to the employee query.
        Dim nCdOrganograma As Short = glbcdOrganogramaPrincipal

        ' Each array starts at upper bound 0 and slot 0 is never filled. Entries start at index 1,
        ' so UBound equals the entry count and every loop below runs from 1.
        ReDim vMatrizNomeCampos(0)
        ReDim vMatrizMascara(0)
        ReDim MNivelIndicador(0)
        ReDim MIndicador(0)
        ReDim MNivelIntegracao(0)

        Dim vIncrementador As Short

        ' Classifies each configured column. A break row supplies mask and organogram. A row with
        ' an indicator level is sorted by whether the indicator must be generated. Other rows are
        ' plain columns.
        Do While Not snpWork.EOF
            ' vMatrizNomeCampos, vMatrizMascara and MNivelIntegracao grow by one for every Nivel
            ' row, so one index means the same configured column in all three. MIndicador and
            ' MNivelIndicador grow only for indicator rows and are not aligned with them.
            ReDim Preserve vMatrizNomeCampos(UBound(vMatrizNomeCampos) + 1)
            ReDim Preserve vMatrizMascara(UBound(vMatrizMascara) + 1)
            ReDim Preserve MNivelIntegracao(UBound(MNivelIntegracao) + 1)
            ' The column name is the text of nmCampos before its first '@'; for example
            ' 'cdLotacao@abc' gives 'cdLotacao'. The code relies on an '@' being present.
            vMatrizNomeCampos(UBound(vMatrizNomeCampos)) = Mid$(snpWork("nmCampos").Value, 1, InStr(snpWork("nmCampos").Value, "@") - 1)

            vMatrizMascara(UBound(vMatrizMascara)) = snpWork("dsMascara").Value

            ' A row that has both a break level and another organogram supplies the break itself.
            ' Its mask is cut to MaiorNivel levels by supRetornaNNiveisMascara, and its
            ' cdOrganogramaQuebra replaces the principal organogram in nCdOrganograma.
            If snpWork("cdNivelQuebra").Value > 0 And snpWork("cdOrganogramaQuebra").Value > 0 Then
                vMatrizMascara(UBound(vMatrizMascara)) = supRetornaNNiveisMascara(snpWork("dsMascara").Value, MaiorNivel)
                nCdOrganograma = snpWork("cdOrganogramaQuebra").Value
                vIncrementador = snpWork("cdNivelQuebra").Value
            Else
                ' Records the indicator code at this column's index. The NRSEQUENCIA branch later
                ' filters the indicator recordset by this value. Break rows leave their slot at 0.
                MNivelIntegracao(UBound(MNivelIntegracao)) = snpWork("cdNivelQuebra").Value
                If snpWork("cdNivelQuebra").Value > 0 Then
                    TMPSQL = "Select * from IndicadorFuncionalInstalacao"
                    TMPSQL = TMPSQL & " where cdIndicador =" & snpWork("cdNivelQuebra").Value
                    ' Indicators that have an IndicadorFuncionalInstalacao row go to MIndicador,
                    ' and their values are generated by GeraMovimentoIndicador. The others go to
                    ' MNivelIndicador and are copied as stored in IndicadorFuncionalFuncionario. A
                    ' failed lookup jumps to Saída.
                    If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoDynaset, glbPlataforma) Then GoTo Saída
                    If Not glbSnapShot.EOF Then
                        ReDim Preserve MIndicador(UBound(MIndicador) + 1)
                        MIndicador(UBound(MIndicador)) = snpWork("cdNivelQuebra").Value
                    Else
                        ReDim Preserve MNivelIndicador(UBound(MNivelIndicador) + 1)
                        MNivelIndicador(UBound(MNivelIndicador)) = snpWork("cdNivelQuebra").Value
                    End If
                    glbSnapShot.Close()
                End If
            End If
            snpWork.MoveNext()
        Loop
        ' The Nivel cursor is closed here because snpWork is reassigned to the employee cursor
        ' further down.
        snpWork.Close()
        Dim cdIndicadorFuncionalFuncionario As String = ""
        ' Names the table that gathers per-employee indicator values for every indicator column.
        ' It is created only when at least one such column exists.
        Dim nmTabelaFuncionarioIndicador As String = GeraNomeTabelaTemporaria("Indicador")
        If UBound(MNivelIndicador) > 0 Or UBound(MIndicador) > 0 Then
            ' 'Top 1 ... where cdMatricula = -1' copies the column layout of
            ' IndicadorFuncionalFuncionario into a new table while taking no employee rows. This
            ' lets the later 'Select *' inserts line up column for column.
            TMPSQL = "Select Top 1 * into " & nmTabelaFuncionarioIndicador & " from IndicadorFuncionalFuncionario WITH(NOLOCK) where cdMatricula = -1"
            If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then GoTo Saída
        End If

        ' vIncrementador is reused as the loop counter, so the value stored from a break row in
        ' the Nivel loop is overwritten here.
        For vIncrementador = 1 To UBound(MIndicador)
            cdIndicadorFuncionalFuncionario = GeraNomeTabelaTemporaria("Indicador" & CStr(vIncrementador))
            ' GeraMovimentoIndicador fills a fresh work table for one indicator from PTabela. A
            ' True return jumps to Saída and skips every later step, including clearing and
            ' filling TMPSELECAOMATRICULAQUEBRA.
            If GeraMovimentoIndicador("", cdIndicadorFuncionalFuncionario, PTabela, MIndicador(vIncrementador), False, "", "") Then GoTo Saída
            DoEvents6()
            TMPSQL = "Insert Into " & nmTabelaFuncionarioIndicador
            TMPSQL = TMPSQL & " Select * from " & cdIndicadorFuncionalFuncionario
            TMPSQL = TMPSQL & " where cdIndicador = " & MIndicador(vIncrementador)
            ' Appends only this indicator's rows, then drops the per-indicator table. A failed
            ' drop ends this loop but not the routine.
            If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then GoTo Saída
            TMPSQL = "Drop Table " & cdIndicadorFuncionalFuncionario
            If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit For
        Next

        ' Indicators without an installation entry are copied with their stored values, one insert
        ' per indicator.
        For vIncrementador = 1 To UBound(MNivelIndicador)
            TMPSQL = "Insert Into " & nmTabelaFuncionarioIndicador
            TMPSQL = TMPSQL & " Select * from IndicadorFuncionalFuncionario"
            TMPSQL = TMPSQL & " where cdIndicador = " & MNivelIndicador(vIncrementador)
            If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then GoTo Saída
        Next
        ' Every later step on the combined table uses the same test: the update, the recordset
        ' open, its close and the final drop. So they all run only when the table was created.
        If UBound(MNivelIndicador) > 0 Or UBound(MIndicador) > 0 Then
            ' Replaces each row's sequence and indicator with the history entry in force on the
            ' period end. The entry must start on or before that date and end on or after it, and
            ' a null dtFim counts as still open. When several entries qualify, the one with the
            ' latest dtInicio wins.
            TMPSQL = " Update " & nmTabelaFuncionarioIndicador
            TMPSQL = TMPSQL & "   SET nrSequencia = H.nrSequencia, cdIndicador = H.cdIndicador"
            TMPSQL = TMPSQL & "  FROM HistoricoIndicadorFuncional H"
            TMPSQL = TMPSQL & " Where H.cdMatricula = " & nmTabelaFuncionarioIndicador & ".cdMatricula"
            TMPSQL = TMPSQL & "   AND H.sqContrato = " & nmTabelaFuncionarioIndicador & ".sqContrato"
            TMPSQL = TMPSQL & "   AND H.cdIndicador = " & nmTabelaFuncionarioIndicador & ".cdIndicador "
            ' The end date is reformatted to mm/dd/yyyy inside # delimiters, the same form used
            ' for every date literal in this module's # syntax.
            TMPSQL = TMPSQL & "   AND H.dtInicio <= #" & Format6(vFiltroDtAte, "mm/dd/yyyy", 0, 0) & "# AND COALESCE(H.dtFim,'12/31/2999') >= #" & Format6(vFiltroDtAte, "mm/dd/yyyy", 0, 0) & "#"
            TMPSQL = TMPSQL & " And H.dtInicio = (Select MAX(dtInicio) From HistoricoIndicadorFuncional H2"
            TMPSQL = TMPSQL & "                       Where H2.cdMatricula = " & nmTabelaFuncionarioIndicador & ".cdMatricula"
            TMPSQL = TMPSQL & "                         And H2.sqContrato = " & nmTabelaFuncionarioIndicador & ".sqContrato"
            TMPSQL = TMPSQL & "                         And H2.cdIndicador = " & nmTabelaFuncionarioIndicador & ".cdIndicador"
            TMPSQL = TMPSQL & "                         And H2.dtInicio <= #" & Format6(vFiltroDtAte, "mm/dd/yyyy", 0, 0) & "# AND COALESCE(H2.dtFim,'12/31/2999') >= #" & Format6(vFiltroDtAte, "mm/dd/yyyy", 0, 0) & "#"
            TMPSQL = TMPSQL & "                   )"

            If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then GoTo Saída
        End If
        If UBound(MNivelIndicador) > 0 Or UBound(MIndicador) > 0 Then
            TMPSQL = "Select * from " & nmTabelaFuncionarioIndicador
            TMPSQL = TMPSQL & " order by cdMatricula, SqContrato , CdPessoa ,cdIndicador, nrSequencia"
            ' Orders by contract, indicator and nrSequencia, so after filtering MoveLast lands on
            ' the highest sequence. If the open fails, the routine resets the mouse pointer and
            ' leaves before TMPSELECAOMATRICULAQUEBRA is cleared.
            If Not supCreateRecordset(TMPSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.rsTipoTable, glbPlataforma, rsSelecao) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        '*****************************
        '*BUSCA TODOS OS FUNCIONÁRIOS*
        '***************************** 
        TMPSQL = "Delete * from TMPSELECAOMATRICULAQUEBRA"
        TMPSQL = TMPSQL & " where cdUsuario =" & CStr(glbCdUsuario)
        TMPSQL = TMPSQL & " and nrUsuario =" & CStr(glbNrUsuario)
        ' Clears only this user's rows (glbCdUsuario, glbNrUsuario). Other sessions' rows in the
        ' shared table stay.
        If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Sub

        ' PTabela is the employee source passed by the caller; its column names are read directly
        ' below, so it must expose the columns named in Nivel.
        TMPSQL = "Select * from " & PTabela
        ' Lotacao is joined only when nCdOrganograma is nonzero. With 0, the CDLOCALCONTABIL
        ' branch looks the lotação up per employee instead.
        If nCdOrganograma > 0 Then
            TMPSQL = TMPSQL & ",Lotacao"
        End If
        ' With inIncluiDemitidos 'N', an employee stays if there is no rescission date or the
        ' rescission falls on or after the period start. In both cases admission must be on or
        ' before the last day of the end month.
        If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
            TMPSQL = TMPSQL & " WHERE ((" & PTabela & ".dtCalcRescisao is null) " & " OR (" & PTabela & ".dtCalcRescisao >= #" & Format6(vFiltroDtDe, "mm/dd/yyyy", 0, 0) & "# ))"
            ' Adding one month to the first of the end month and stepping back one day gives that
            ' month's last day. A 30-day month gives day 30, and February of a leap year gives day
            ' 29.
            TMPSQL = TMPSQL & " AND (" & PTabela & ".dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, vFiltroDtAte)), "mm/dd/yyyy", 0, 0) & "# )"
        Else
            TMPSQL = TMPSQL & " WHERE (" & PTabela & ".dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, vFiltroDtAte)), "mm/dd/yyyy", 0, 0) & "# )"
        End If
        If nCdOrganograma > 0 Then
            TMPSQL = TMPSQL & " AND cdOrganograma =" & CStr(POrganogramaQuebra)
            ' inConsideraLocalCCheque matches the lotação through the employee's cheque location
            ' instead of the work location.
            If dadosSelecaoFuncionario.inConsideraLocalCCheque Then
                TMPSQL = TMPSQL & " AND Lotacao.cdLocal = " & PTabela & ".cdLocalCCheque"
            Else
                TMPSQL = TMPSQL & " AND Lotacao.cdLocal = " & PTabela & ".cdLocal"
            End If
        End If
        ' The employee rows land in glbSnapShot.
        If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoDynaset, glbPlataforma) Then Exit Sub

        ' Opens the progress window that the loop updates and that InstanciaProgressoDestroi
        ' closes after the last batch.
        InstanciaProgressoCria("", 0, False, "Aguarde... ", "Gerando", " Lotação", " Organograma Quebra", False)

        ' The employee cursor is cloned into snpWork and glbSnapShot is closed. The per-column
        ' lookups below run their own queries through glbSnapShot and would otherwise replace the
        ' cursor being walked.
        snpWork = glbSnapShot.Clone()
        glbSnapShot.Close()

        ' glbParametro is reset for each employee, so every inserted code holds only that
        ' employee's pieces.
        Do While Not snpWork.EOF
            NumRegistro = NumRegistro + 1
            DoEvents6()
            glbParametro = ""
            ' Appends each configured column's formatted value in Nivel order. The resulting
            ' string is the employee's break code.
            For vIncrementador = 1 To UBound(vMatrizNomeCampos)
                matmp1 = UCase$(vMatrizNomeCampos(vIncrementador))
                ' Bank and branch columns resolve to the current-account fields when
                ' InPagamentoLiquido is 'B' or 'D', and to the cheque fields when it is 'C'. Any
                ' other value keeps the plain column name.
                If matmp1 = "NRBANCO" Then
                    If (snpWork("InPagamentoLiquido").Value = "B" Or snpWork("InPagamentoLiquido").Value = "D") Then
                        matmp1 = "NRBANCOCONTACORRENTE"
                    ElseIf snpWork("InPagamentoLiquido").Value = "C" Then
                        matmp1 = "NRBANCOCHEQUE"
                    End If
                ElseIf matmp1 = "NRAGENCIA" Then
                    If (snpWork("InPagamentoLiquido").Value = "B" Or snpWork("InPagamentoLiquido").Value = "D") Then
                        matmp1 = "NRAGENCIACONTACORRENTE"
                    ElseIf snpWork("InPagamentoLiquido").Value = "C" Then
                        matmp1 = "NRAGENCIACHEQUE"
                    End If
                End If
                ' Without a break organogram Lotacao is not joined, so cdLocalContabil is fetched
                ' per employee from the Lotacao row for its cdlocal. If no row is found, this
                ' piece is left out of the code.
                If matmp1 = "CDLOCALCONTABIL" And nCdOrganograma = 0 Then
                    'Busca a lotação para montar o filtro
                    TMPSQL = "Select * from Lotacao"
                    TMPSQL = TMPSQL & " where cdOrganograma =" & CStr(POrganogramaQuebra)
                    TMPSQL = TMPSQL & "   and cdLocal = " & snpWork("cdlocal").Value
                    If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoDynaset, glbPlataforma) Then GoTo Saída
                    If Not glbSnapShot.EOF Then
                        glbParametro = glbParametro & CStr(Format6(glbSnapShot(matmp1).Value, funTrocaMascara(vMatrizMascara(vIncrementador)), 0, 0))
                    End If
                    glbSnapShot.Close()
                ElseIf matmp1 = "CDLOTACAO" Then
                    matmp1 = supEditaMascara(snpWork(matmp1).Value, vMatrizMascara(vIncrementador))
                    matmp1 = supTiraMascara(matmp1, matmp2)
                    glbParametro = glbParametro & matmp1

                ElseIf matmp1 = "CDFUNCAOCARGO" Then
                    ' An empty function code is replaced by six underscores before funTrocaString
                    ' applies the mask, so the piece still occupies its position in the code.
                    glbItemSelect = Trim(Format6(snpWork(matmp1).Value, vMatrizMascara(vIncrementador), 0, 0))
                    If Trim$(glbItemSelect & "") = "" Then glbItemSelect = "______"
                    glbItemSelect = funTrocaString(glbItemSelect, vMatrizMascara(vIncrementador))
                    glbParametro = glbParametro & glbItemSelect
                ElseIf matmp1 = "NRSEQUENCIA" Then
                    ' Sequence columns read the indicator recordset only when one was built.
                    ' Otherwise they add nothing to the code.
                    If UBound(MNivelIndicador) > 0 Or UBound(MIndicador) > 0 Then
                        ' The DAO Filter applies to the recordset opened from rsSelecao next. The
                        ' indicator is taken from MNivelIntegracao at this column's index.
                        rsSelecao.Filter = "cdMatricula =" & snpWork("cdMatricula").Value & " and sqContrato =" & snpWork("sqContrato").Value & " and cdIndicador =" & MNivelIntegracao(vIncrementador)
                        glbSnapShot = rsSelecao.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                        If Not glbSnapShot.EOF Then
                            ' Because rsSelecao is ordered by nrSequencia, the last filtered row
                            ' holds the highest sequence. When no row matches, the text 'Sem
                            ' Movto' goes into the code instead.
                            glbSnapShot.MoveFirst()
                            glbSnapShot.MoveLast(0)
                            glbParametro = glbParametro & CStr(Format6(glbSnapShot(matmp1).Value, funTrocaMascara(vMatrizMascara(vIncrementador)), 0, 0))
                        Else
                            glbParametro = glbParametro & "Sem Movto"
                        End If
                        glbSnapShot.Close()
                    End If
                Else
                    ' Every other column is read under its own name and formatted with the mask
                    ' converted by funTrocaMascara.
                    glbItemSelect = Format6(snpWork(matmp1).Value, funTrocaMascara(vMatrizMascara(vIncrementador)), 0, 0)
                    glbParametro = glbParametro & glbItemSelect
                End If
            Next
            ' The progress text shows 'n de total', using this loop's counter and the cursor's
            ' RecordCount.
            InstanciaProgressoAtualiza("Aguarde... ",
                                                "Gerando Lotação Org.Quebra ",
                                                CStr(NumRegistro) & " de " & CStr(snpWork.RecordCount),
                                                "",
                                                0)
            ' cdLotacaoQuebra receives the trimmed code in single quotes. Matricula and contract
            ' are written unquoted from the cursor.
            TMPSQL = "INSERT INTO TMPSELECAOMATRICULAQUEBRA (cdMatriculaTMP,sqContratoTMP,cdUsuario,nrUsuario, cdLotacaoQuebra )"
            TMPSQL = TMPSQL & " VALUES (" & snpWork("cdMatricula").Value & ", " & snpWork("sqContrato").Value & ", " & glbCdUsuario & ", " & glbNrUsuario & ", '" & Trim(glbParametro) & "')"
            ' Inserts are batched as ';'-separated statements. Once the buffer passes 30000
            ' characters it is executed, and the new buffer starts with the current statement,
            ' which was not in the batch just sent. A failed batch is not reported and its rows
            ' are lost.
            If Len(txLotacao) > 30000 Then
                If Not supCreateRecordset(txLotacao, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then
                End If
                txLotacao = TMPSQL & "; "
            Else
                txLotacao = txLotacao & TMPSQL & "; "
            End If

            snpWork.MoveNext()
        Loop
        ' Runs the last partial batch. An empty buffer means the employee query returned no rows.
        If txLotacao <> "" Then
            If Not supCreateRecordset(txLotacao, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then GoTo Saída
        End If
        ' Closes the progress window, the indicator recordset when one was opened and the employee
        ' cursor, then drops the combined indicator table when it exists.
        InstanciaProgressoDestroi()
        If UBound(MNivelIndicador) > 0 Or UBound(MIndicador) > 0 Then
            rsSelecao.Close()
        End If
        snpWork.Close()
        If UBound(MNivelIndicador) > 0 Or UBound(MIndicador) > 0 Then
            TMPSQL = "Drop Table " & nmTabelaFuncionarioIndicador
            If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then GoTo Saída
        End If
Saída:
    End Sub

    ''' <summary>
    ''' Organograma Quebra maior que 1000</summary>
    Sub GERATMPSELECAOMATRICULAQUEBRA_1000(parTabela As String, parOrganogramaQuebra As Short, dadosSelecaoFuncionario As Seleciona)

        '****GERA TABELA ORGANOGRAMA QUEBRA *****
        Dim TMPSQL As String = ""
        ' Fills TMPSELECAOMATRICULAQUEBRA with a single INSERT ... SELECT instead of a row loop.
        ' Each contract gets the lotação at the organogram's deepest level whose
        ' sqIndicadorFuncional equals the contract's sequence for the organogram's functional
        ' indicator. Every step runs only when the previous query succeeded, and a contract with
        ' no matching history or lotação gets no row.
        Dim MaiorNivel As Short, IndicadorFuncional As Short
        Dim rsSelecao As DAORecordset
        Dim vFiltroDtDe As String = ""
        Dim vFiltroDtAte As String = ""

        vFiltroDtDe = If(IsDate6(dadosSelecaoFuncionario.dtDe), "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), Format6(glbDtRef, "dd/mm/yyyy", 0, 0))
        vFiltroDtAte = If(IsDate6(dadosSelecaoFuncionario.dtAte), "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), Format6(glbDtRef, "dd/mm/yyyy", 0, 0))

        ' Finds the deepest level of the organogram; only lotações at that level are joined.
        TMPSQL = "Select  Max(cdNivel) as MaiorNivel from Nivel"
        TMPSQL = TMPSQL & " where cdOrganograma =" & CStr(parOrganogramaQuebra)
        ' Uses the explicit rsSelecao, so glbSnapShot is not touched by this routine.
        If supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoDynaset, glbPlataforma, rsSelecao) = True Then
            If Not rsSelecao.EOF Then
                MaiorNivel = IIf(IsNull(rsSelecao("MaiorNivel").Value), 0, rsSelecao("MaiorNivel").Value)
            End If
            rsSelecao.Close()
            ' Reads the functional indicator whose sequence identifies the lotação. A null or
            ' missing value gives 0.
            TMPSQL = "Select  cdIndicadorFuncional From Organograma"
            TMPSQL = TMPSQL & " Where cdOrganograma =" & CStr(parOrganogramaQuebra)
            If supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoDynaset, glbPlataforma, rsSelecao) = True Then
                If Not rsSelecao.EOF Then
                    IndicadorFuncional = IIf(IsNull(rsSelecao("cdIndicadorFuncional").Value), 0, rsSelecao("cdIndicadorFuncional").Value)
                End If
                rsSelecao.Close()

                ' Clears only this user's rows before the insert.
                TMPSQL = "Delete * from TMPSELECAOMATRICULAQUEBRA"
                TMPSQL = TMPSQL & " where cdUsuario =" & CStr(glbCdUsuario)
                TMPSQL = TMPSQL & " and nrUsuario =" & CStr(glbNrUsuario)
                If (supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) = True) Then
                    ' The INSERT has no column list, so the selected columns must match the
                    ' table's column order: contract, contract sequence, user, user number,
                    ' lotação code.
                    TMPSQL = "INSERT INTO TMPSELECAOMATRICULAQUEBRA"
                    TMPSQL = TMPSQL & " Select F.cdMatricula, F.SqContrato, " & CStr(glbCdUsuario) & " as cdUsuario, " & CStr(glbNrUsuario) & " as nrUsuario, L.cdLotacao as cdLotacaoQuebra"
                    TMPSQL = TMPSQL & " From " & parTabela & " F"
                    ' Takes the history entry with the latest dtInicio on or before the last day
                    ' of the end month, for this contract and indicator. Its dtFim is not
                    ' consulted.
                    TMPSQL = TMPSQL & " Inner Join HISTORICOINDICADORFUNCIONAL I ON (I.cdMatricula = F.cdMatricula And I.SqContrato = F.SqContrato And I.cdIndicador = " & IndicadorFuncional
                    TMPSQL = TMPSQL & "                                             And I.dtInicio = (SELECT MAX(dtInicio) "
                    TMPSQL = TMPSQL & "                                                                 FROM HISTORICOINDICADORFUNCIONAL AS HF"
                    TMPSQL = TMPSQL & "                                                                WHERE HF.dtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, vFiltroDtAte)), "mm/dd/yyyy", 0, 0) & "#"
                    TMPSQL = TMPSQL & "                                                                  AND HF.cdmatricula = F.cdmatricula"
                    TMPSQL = TMPSQL & "                                                                  AND HF.SqContrato = F.SqContrato"
                    TMPSQL = TMPSQL & "                                                                  AND HF.cdIndicador = " & IndicadorFuncional & "))"
                    ' The lotação must sit at MaiorNivel of the same organogram and carry the
                    ' history entry's nrSequencia.
                    TMPSQL = TMPSQL & " Inner Join LOTACAO L ON (L.NrNivel = " & MaiorNivel & " And L.sqIndicadorFuncional = I.nrSequencia"
                    TMPSQL = TMPSQL & " and L.cdOrganograma = " & CStr(parOrganogramaQuebra) & ")"
                    ' Applies the same dismissal and admission rules as the row-by-row builder, on
                    ' the alias F.
                    If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
                        TMPSQL = TMPSQL & " WHERE ((F.dtCalcRescisao is null) "
                        TMPSQL = TMPSQL & " OR (F.dtCalcRescisao >= #" & Format6(vFiltroDtDe, "mm/dd/yyyy", 0, 0) & "# ))"
                        TMPSQL = TMPSQL & " AND (F.dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, vFiltroDtAte)), "mm/dd/yyyy", 0, 0) & "# )"
                    Else
                        TMPSQL = TMPSQL & " WHERE (F.dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, vFiltroDtAte)), "mm/dd/yyyy", 0, 0) & "# )"
                    End If
                    If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores one row per contract and payroll competence in TMPSELECAOMATRICULAQUEBRACOMPETENCIA.
    ''' A contract whose lotação changed inside the period therefore appears once for each
    ''' competence, with the lotação of that competence. It reads the same deepest level and
    ''' functional indicator as GERATMPSELECAOMATRICULAQUEBRA_1000.
    ''' </summary>
    Sub GERATMPSELECAOMATRICULAQUEBRA_1000PorCompetencia(parTabela As String, parOrganogramaQuebra As Short, dadosSelecaoFuncionario As Seleciona)

        '****GERA TABELA ORGANOGRAMA QUEBRA *****
        Dim TMPSQL As String
        Dim MaiorNivel As Short, IndicadorFuncional As Short
        Dim rsSelecao As DAORecordset

        ' Uses the same first-of-month rules as the other builders, with glbDtRef as the fallback.
        Dim vFiltroDtDe As String = If(IsDate6(dadosSelecaoFuncionario.dtDe), "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), Format6(glbDtRef, "dd/mm/yyyy", 0, 0))
        Dim vFiltroDtAte As String = If(IsDate6(dadosSelecaoFuncionario.dtAte), "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), Format6(glbDtRef, "dd/mm/yyyy", 0, 0))

        ' The queries are built with String.Format placeholders; the multi-line literals keep
        ' their line breaks and indentation in the SQL text, which the database treats as
        ' whitespace.
        TMPSQL = String.Format("Select  Max(cdNivel) as MaiorNivel from Nivel
                   where cdOrganograma = {0}",
                               CStr(parOrganogramaQuebra))

        funCreateRecordsetEx(TMPSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoDynaset, glbPlataforma, rsSelecao)

        ' rsSelecao is read directly after the call. A MAX over no rows is null and becomes 0.
        If Not rsSelecao.EOF Then
            MaiorNivel = IIf(IsNull(rsSelecao("MaiorNivel").Value), 0, rsSelecao("MaiorNivel").Value)
        End If
        rsSelecao.Close()

        TMPSQL = String.Format("Select  cdIndicadorFuncional From Organograma
                   Where cdOrganograma = {0}",
                               CStr(parOrganogramaQuebra))

        funCreateRecordsetEx(TMPSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoDynaset, glbPlataforma, rsSelecao)

        If Not rsSelecao.EOF Then
            IndicadorFuncional = IIf(IsNull(rsSelecao("cdIndicadorFuncional").Value), 0, rsSelecao("cdIndicadorFuncional").Value)
        End If
        rsSelecao.Close()

        ' Removes this user's earlier competence rows before the insert.
        TMPSQL = String.Format("Delete * from TMPSELECAOMATRICULAQUEBRACOMPETENCIA
                   where cdUsuario = {0}
                     and nrUsuario = {1}",
                               CStr(glbCdUsuario),
                               CStr(glbNrUsuario))

        funCreateRecordsetEx(TMPSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma)

        ' Expands each contract by its FICHAFINANCEIRAHEADER competences between the first day of
        ' the start month and the first day of the end month. For each competence, the history
        ' entry used is the one with the highest nrSequencia among entries covering that date
        ' (open when dtFim is null). The lotação is the deepest-level one carrying that sequence,
        ' and DISTINCT collapses duplicate rows produced by the joins.
        TMPSQL = String.Format("INSERT INTO TMPSELECAOMATRICULAQUEBRACOMPETENCIA
                   Select DISTINCT 
                        F.cdMatricula, 
                        F.SqContrato, 
                        {0} as cdUsuario, 
                        {1} as nrUsuario, 
                        FF.dtCompetencia, 
                        L.cdLotacao as cdLotacaoQuebra
                   From {2} F
                     Inner Join FICHAFINANCEIRAHEADER FF ON F.cdMatricula = FF.cdMatricula 
                                                        AND F.sqContrato = FF.sqContrato 
                                                        AND FF.dtCompetencia BETWEEN #{3}# AND #{4}#                                                        
                     Inner Join HISTORICOINDICADORFUNCIONAL I ON I.cdMatricula = F.cdMatricula 
                                                  AND I.SqContrato = F.SqContrato 
                                                  AND I.cdIndicador = {5}
                                                  AND (I.nrSequencia = (SELECT MAX(X.nrSequencia)
								                                        FROM HISTORICOINDICADORFUNCIONAL X
    											                        WHERE X.cdMatricula = I.cdMatricula
													                      AND X.sqContrato = I.sqContrato
													                      AND X.cdIndicador = I.cdIndicador
													                      AND FF.dtCompetencia >= X.dtInicio AND (FF.dtCompetencia <= X.dtFim OR X.dtFim IS NULL)))
                     Inner Join LOTACAO L ON L.NrNivel = {6} 
                                         AND L.sqIndicadorFuncional = I.nrSequencia
                                         AND L.cdOrganograma = {7}",
                               glbCdUsuario,
                               glbNrUsuario,
                               parTabela,
                               Format6(vFiltroDtDe, "mm/dd/yyyy", 0, 0),
                               Format6(vFiltroDtAte, "mm/dd/yyyy", 0, 0),
                               IndicadorFuncional,
                               MaiorNivel,
                               parOrganogramaQuebra)


        ' The WHERE comes after the joins and limits the contracts themselves. Without dismissed
        ' employees, a rescission must be null or on or after the start; admission must be on or
        ' before the end month's last day.
        If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
            TMPSQL &= String.Format(" WHERE ((F.dtCalcRescisao is null) 
                            OR (F.dtCalcRescisao >= #{0}#))
                           AND (F.dtAdmissao <= #{1}#)",
                               Format6(vFiltroDtDe, "mm/dd/yyyy", 0, 0),
                               Format6(DateAdd6("d", -1, DateAdd6("m", 1, vFiltroDtAte)), "mm/dd/yyyy", 0, 0))
        Else
            TMPSQL &= String.Format(" WHERE (F.dtAdmissao <= #{0}#)",
                                        Format6(DateAdd6("d", -1, DateAdd6("m", 1, vFiltroDtAte)), "mm/dd/yyyy", 0, 0))
        End If

        funExecutaSQLEx(TMPSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Turns a SELECT into an insert of the current user's contracts. Everything before the first
    ''' 'FROM' (found case-insensitively) is replaced by the user codes and PTabela's cdMatricula
    ''' and sqContrato. Example: 'Select X.a FROM X WHERE X.b = 1' with PTabela 'X' becomes 'INSERT
    ''' INTO T Select u as cdUsuario, n as nrUsuario, X.cdMatricula, X.sqContrato FROM X WHERE X.b =
    ''' 1'.
    ''' </summary>
    Sub IncluiTmpSelecaoMatricula(PTabelaTmp As String, PTabela As String, PSQLAux As String)
        Dim TMPSQL As String
        TMPSQL = "INSERT INTO " & PTabelaTmp
        TMPSQL = TMPSQL & " Select " & CStr(glbCdUsuario) & " as cdUsuario, " & CStr(glbNrUsuario) & " as nrUsuario, " & PTabela & ".cdMatricula, " & PTabela & ".sqContrato "
        ' The text passed in must contain FROM. The target table must accept the four values in
        ' this order, since no column list is given.
        TMPSQL = TMPSQL & Mid(PSQLAux, InStr(UCase(PSQLAux), "FROM"))
        supExecutaSQL(TMPSQL, 0, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Builds a work table name as 'Work' + prefix + a random number padded to six digits + suffix.
    ''' Example: prefix 'Tab', suffix '51' and a draw of 42 give 'WorkTab00004251'. funSQLSelecao
    ''' relies on the 'Work' start to tell generated tables from the live one before dropping.
    ''' </summary>
    Function GeraNomeTabelaTemporaria(Optional prefixo As String = "", Optional sufixo As String = "")
        Dim aleatorio As Random
        aleatorio = New Random()
        ' Random.Next excludes its upper bound, so the number runs from 000000 to 999998. A new
        ' Random is created on every call.
        Dim NmTabelaTemporaria = String.Format("Work{0}{1:000000}{2}", prefixo, aleatorio.Next(0, 999999), sufixo)
        Return NmTabelaTemporaria
    End Function

    ''' <summary>
    ''' Fills TMPSELECAOMATRICULA for the current user and returns an ' And exists(...)' clause
    ''' tying PTabela rows to it, for the caller to append to a WHERE. Each filter option first
    ''' collects contracts in the work table nmTabelaSelecao, which is then intersected with the
    ''' common admission, dismissal and situation conditions. In except mode the result is inverted
    ''' against the full population. Option 'T' with no user restriction or filter skips the table
    ''' and returns the bare condition list.
    ''' </summary>
    Function funSQLSelecao(PTabela As String, dadosSelecaoFuncionario As Seleciona) As String
        Dim TMPSQL As String
        Dim inQtdeIndicadorFuncionalFuncionario As Short
        Dim intQtdeSelecaoLotacao As Short
        Dim nCdOrganograma As Short
        Dim txSelecao As String = String.Empty
        Dim strSituacaoFuncional As String = String.Empty
        Dim dtInicio As String = String.Empty
        Dim dtTermino As String = String.Empty
        Dim nmTabelaSelecao As String = String.Empty
        Dim SQLAux As String = String.Empty
        Dim cdIndicadorFuncionalFuncionario As String = String.Empty
        Dim txRotinaSQL As String = String.Empty
        Dim inMesCalculoAberto As Short
        ' flAchou marks that an option branch ran. It makes the final insert intersect with
        ' nmTabelaSelecao and drop that table afterwards.
        Dim flAchou As Short
        ' Copy of inSelecionaExceto. The value -1 means except mode, where the final list is every
        ' eligible contract minus the selected ones.
        Dim inOpcaoCriaTabela As Short
        Dim incrementador As Short
        ' Becomes -1 when escala dates apply. Period bounds then come from TabelaEscala's
        ' dtPontoDe and dtPontoAte for the employee's escala, not from calendar months.
        Dim inDataPonto As Short

        '------------------------------------
        'Recupera código organograma principal
        '------------------------------------
        TMPSQL = "Select * from ICTipo"
        ' Looks up the accounting organogram in ICTipo for dtDe's exercise year. If the query
        ' fails, the function exits before any value is assigned, so the caller receives Nothing.
        TMPSQL = TMPSQL & " where cdOrganogramaContabil =" & CStr(dadosSelecaoFuncionario.cdOrganograma)
        If IsDate6(dadosSelecaoFuncionario.dtDe) Then TMPSQL = TMPSQL & "   and nrAnoExercicio =" & CStr(Year(dadosSelecaoFuncionario.dtDe))
        If IsDate6(dadosSelecaoFuncionario.dtDe) Then TMPSQL = TMPSQL & "   and nrAnoExercicio =" & CStr(Year(dadosSelecaoFuncionario.dtDe))
        TMPSQL = TMPSQL & "   and cdTipoIntegracao = 1"
        If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoDynaset, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            nCdOrganograma = CShort(glbSnapShot("cdOrganogramaContabil").Value)
        End If
        glbSnapShot.Close()

        ' Except mode also turns off the whole-period lotação match just below, for the rest of
        ' this call.
        inOpcaoCriaTabela = dadosSelecaoFuncionario.inSelecionaExceto

        If dadosSelecaoFuncionario.inSelecionaExceto = -1 And dadosSelecaoFuncionario.inConsideraLotacaoTodoPeriodo = True Then
            dadosSelecaoFuncionario.inConsideraLotacaoTodoPeriodo = False
        End If

        ' Both work tables carry the user codes in their suffix, next to the random number.
        nmTabelaSelecao = GeraNomeTabelaTemporaria("Tab", String.Format("{0}{1}", glbCdUsuario, glbNrUsuario))
        cdIndicadorFuncionalFuncionario = GeraNomeTabelaTemporaria("Func", String.Format("{0}{1}", glbCdUsuario, glbNrUsuario))

        'Se o campo DtDe estiver vazio, assume o mês de referência
        If IsDate6(dadosSelecaoFuncionario.dtDe) Then
            ' Uses the same first-of-month rule as the break builders; the fallback keeps
            ' glbDtRef's own day.
            dtInicio = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
        Else
            dtInicio = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
        End If

        'Se o campo DtAte estiver vazio, assume o mês de referência
        If IsDate6(dadosSelecaoFuncionario.dtAte) Then
            ' dtTermino is the first day of the end month. Every test that needs the month's last
            ' day derives it with DateAdd6.
            dtTermino = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        Else
            dtTermino = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
        End If

        TMPSQL = "Select * from Escala "
        TMPSQL = TMPSQL & " where inDataPonto = -1"
        If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoDynaset, glbPlataforma) Then Exit Function
        ' A single Escala row with inDataPonto = -1 switches the whole selection to escala dates.
        If Not glbSnapShot.EOF Then inDataPonto = -1
        glbSnapShot.Close()

        If inDataPonto Then
            ' Builds the escala calendar for the start month, and also for the end month when the
            ' two months differ.
            Calendario_A0_MatrizEscala(dtInicio, 0)
            ' 'yyyy/mm' strings compare in calendar order because the year comes first and both
            ' parts are zero-padded.
            If Format6(dtInicio, "yyyy/mm", 0, 0) <> Format6(dtTermino, "yyyy/mm", 0, 0) Then Calendario_A0_MatrizEscala(dtTermino, 0)
        End If
        flAchou = False
        ' Joins the checked situations 1 to 3 with trailing commas, using '-1,' when none is
        ' checked, and then removes the last character. With 1 and 3 checked this gives '1,3';
        ' with none it gives '-1'.
        If dadosSelecaoFuncionario.inSituacaoFuncional(1) Then strSituacaoFuncional = "1,"
        If dadosSelecaoFuncionario.inSituacaoFuncional(2) Then strSituacaoFuncional = strSituacaoFuncional & "2,"
        If dadosSelecaoFuncionario.inSituacaoFuncional(3) Then strSituacaoFuncional = strSituacaoFuncional & "3,"
        If strSituacaoFuncional = "" Then strSituacaoFuncional = "-1,"
        strSituacaoFuncional = Mid$(strSituacaoFuncional, 1, Len(strSituacaoFuncional) - 1)

        ' Clears this user's previous selection. Every path below refills the table or returns
        ' before using it.
        txSelecao = "Delete from TMPSELECAOMATRICULA"
        txSelecao = txSelecao & " where cdUsuario = " & CStr(glbCdUsuario)
        txSelecao = txSelecao & " And nrUsuario = " & CStr(glbNrUsuario)
        ' A failure of this delete is ignored.
        If Not supCreateRecordset(txSelecao, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then
        End If
        txSelecao = ""

        ' glbArrayFiltro is emptied when no saved filter is chosen, and reloaded through
        ' CarregaFiltro when AtualizaFiltro is 3 or 4. Otherwise the entries already loaded are
        ' reused.
        If dadosSelecaoFuncionario.cdFiltro = 0 Then
            ReDim glbArrayFiltro(0)
        ElseIf dadosSelecaoFuncionario.AtualizaFiltro = 3 Or dadosSelecaoFuncionario.AtualizaFiltro = 4 Then
            ReDim glbArrayFiltro(0)
            CarregaFiltro(dadosSelecaoFuncionario.cdFiltro)
        End If

        'passar uma rotina de seleção de filtro para um arquivo temporário
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And (LIB_UsuarioLocal() Or LIB_UsuarioIndicadorFuncional(glbCdUsuario) Or UBound(glbArrayFiltro) > 0) Then
            txSelecao = "Select " & PTabela & ".CdMatricula, " & PTabela & ".SqContrato "
            txSelecao = txSelecao & " FROM " & PTabela
            TMPSQL = txSelecao
            TMPSQL = TMPSQL & " where cdMatricula > 0 "
        Else

            ' Collects the conditions shared by every option as ' And ...' pieces for a WHERE.
            ' They depend on inIncluiDemitidos, inDemitidosMes and the escala mode.
            If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
                txSelecao = txSelecao & " And ((" & PTabela & ".dtCalcRescisao Is null) "
                ' With inDemitidosMes, dismissals on or after the first day of the start month
                ' stay. Without it, only dismissals after the start month's last day stay, so that
                ' month's own dismissals drop out. In escala mode the cut uses dtPontoDe of the
                ' start month or dtPontoAte of the end month.
                If dadosSelecaoFuncionario.inDemitidosMes Then
                    If inDataPonto = 0 Then
                        txSelecao = txSelecao & " Or (" & PTabela & ".dtCalcRescisao >= #" & Format6(dtInicio, "mm/dd/yyyy", 0, 0) & "# ))"
                    Else
                        txSelecao = txSelecao & " Or exists(Select cdEscala from TabelaEscala"
                        txSelecao = txSelecao & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                        txSelecao = txSelecao & "   And  dtCalculo = #" & Format6(dtInicio, "mm/dd/yyyy", 0, 0) & "#"
                        txSelecao = txSelecao & "   And  " & PTabela & ".dtCalcRescisao >=  dtPontoDe))"
                    End If
                Else
                    If inDataPonto = 0 Then
                        txSelecao = txSelecao & " Or (" & PTabela & ".dtCalcRescisao > #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtInicio)), "mm/dd/yyyy", 0, 0) & "# ))"
                    Else
                        txSelecao = txSelecao & " Or exists(Select cdEscala from TabelaEscala"
                        txSelecao = txSelecao & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                        txSelecao = txSelecao & "   And  dtCalculo = #" & Format6(dtTermino, "mm/dd/yyyy", 0, 0) & "#"
                        txSelecao = txSelecao & "   And  " & PTabela & ".dtCalcRescisao > dtPontoAte))"
                    End If
                End If

                ' Admission must fall on or before the end month's last day, or on or before
                ' dtPontoAte of the end month in escala mode.
                If inDataPonto = 0 Then
                    txSelecao = txSelecao & " And (" & PTabela & ".dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtTermino)), "mm/dd/yyyy", 0, 0) & "# )"
                Else
                    txSelecao = txSelecao & " And exists(Select cdEscala from TabelaEscala"
                    txSelecao = txSelecao & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                    txSelecao = txSelecao & "   And  dtCalculo = #" & Format6(dtTermino, "mm/dd/yyyy", 0, 0) & "#"
                    txSelecao = txSelecao & "   And  " & PTabela & ".dtAdmissao <= dtPontoAte)"
                End If
            Else
                If inDataPonto = 0 Then
                    txSelecao = txSelecao & " And (" & PTabela & ".dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtTermino)), "mm/dd/yyyy", 0, 0) & "# )"
                Else
                    txSelecao = txSelecao & " And exists(Select cdEscala from TabelaEscala"
                    txSelecao = txSelecao & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                    txSelecao = txSelecao & "   And  dtCalculo = #" & Format6(dtTermino, "mm/dd/yyyy", 0, 0) & "#"
                    txSelecao = txSelecao & "   And  " & PTabela & ".dtAdmissao <= dtPontoAte)"
                End If
            End If
            ' Situation 4 is added as an OR on inPensaoJudicial inside the same parentheses, so a
            ' pensão judicial contract passes whatever its situation code.
            txSelecao = txSelecao & " And (" & PTabela & ".inSituacaoFuncional In (" & strSituacaoFuncional & ")"
            'Situação funcional 4 = demitidos pensão judicial , faz parte do grupo de demitidos
            If dadosSelecaoFuncionario.inSituacaoFuncional(4) Then txSelecao = txSelecao & " Or " & PTabela & ".inPensaoJudicial = -1"
            txSelecao = txSelecao & ")"

            ' Option 'T' without restrictions returns the condition list itself, which starts with
            ' ' And', and fills no table.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                funSQLSelecao = txSelecao
                Exit Function
            Else
                ' Except mode copies TMPSELECAOMATRICULA's layout into
                ' cdIndicadorFuncionalFuncionario and fills it with every contract meeting the
                ' common conditions. The selected contracts are removed from this population at
                ' the end.
                If inOpcaoCriaTabela = -1 Then
                    SQLAux = "Select * into " & cdIndicadorFuncionalFuncionario & " from TMPSELECAOMATRICULA With(NOLOCK) where cdMatricula = -1"
                    If Not supCreateRecordset(SQLAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Function
                    SQLAux = "INSERT INTO " & cdIndicadorFuncionalFuncionario
                    SQLAux = SQLAux & " Select " & CStr(glbCdUsuario) & " As cdUsuario, " & CStr(glbNrUsuario) & " As nrUsuario, " & PTabela & ".cdMatricula, " & PTabela & ".sqContrato "
                    SQLAux = SQLAux & " from " & PTabela
                    SQLAux = SQLAux & " With(NOLOCK) where cdMatricula > 0"
                    SQLAux = SQLAux & txSelecao
                    If Not supCreateRecordset(SQLAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Function
                End If
            End If

            ' Drops any table left with this name, ignoring failure, then creates it empty with
            ' TMPSELECAOMATRICULA's layout.
            TMPSQL = "Drop Table " & nmTabelaSelecao
            If Not supCreateRecordset(TMPSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then
            End If

            ' glbPlataforma 3 uses the CREATE TABLE ... AS form; other platforms use SELECT ...
            ' INTO.
            If glbPlataforma = 3 Then
                TMPSQL = "Create Table " & nmTabelaSelecao & " As Select * from TMPSELECAOMATRICULA"
            Else
                TMPSQL = "Select * into " & nmTabelaSelecao & " from TMPSELECAOMATRICULA"
            End If
            TMPSQL = TMPSQL & " where cdMatricula = -1"
            If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Function

            ' txSelecao is reset to a bare 'SELECT ... FROM PTabela', which each option extends
            ' with its own joins and WHERE.
            txSelecao = "Select " & PTabela & ".CdMatricula, " & PTabela & ".SqContrato "
            txSelecao = txSelecao & " FROM " & PTabela

            Dim nmTabelaIndicador As String
            Dim cdIndicadorFuncionalFuncionarioX As String

            cdIndicadorFuncionalFuncionarioX = ""
            nmTabelaIndicador = ""

            '*****************************************************
            '** Argumento dadosSelecaoFuncionario.inOpcaoFiltragem
            'T = Todos
            'O = Organograma
            'M = Matrícula
            'E = Cedidos
            'I = Indicador Funcional
            'F = Filial
            '*****************************************************
            'Filtro Geral - Demais Opções
            Select Case dadosSelecaoFuncionario.inOpcaoFiltragem.Value
                ' Option 'O' selects by the lotação prefixes in SelecaoLotacao.
                Case "O" 'Organograma
                    flAchou = True
                    ' With inBloqueiaOrganogramaQuebra, lotações are matched in
                    ' ICLotacaoOrganograma at level 7, for the year and month of dtTermino,
                    ' reached through the employee's cdLocal in ICLocalContabil.
                    If dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = True Then
                        txSelecao = txSelecao & ", ICLotacaoOrganograma, ICLocalContabil WHERE " & PTabela & ".cdLocal = ICLocalContabil.cdLocal "
                        txSelecao = txSelecao & " And ICLotacaoOrganograma.nrNivel = 7"
                        txSelecao = txSelecao & " And ICLotacaoOrganograma.cdLocalContabil = ICLocalContabil.cdLocalContabil"
                        txSelecao = txSelecao & " And ICLotacaoOrganograma.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
                        txSelecao = txSelecao & " And ICLotacaoOrganograma.nrAnoExercicio =" & CStr(Year(Format6(dtTermino, "dd/mm/yyyy", 0, 0)))
                        txSelecao = txSelecao & " And ICLotacaoOrganograma.nrMesExercicio =" & CStr(Month(Format6(dtTermino, "dd/mm/yyyy", 0, 0)))
                        txSelecao = txSelecao & " And ICLocalContabil.nrAnoExercicio =" & CStr(Year(Format6(dtTermino, "dd/mm/yyyy", 0, 0)))
                        txSelecao = txSelecao & " And ICLocalContabil.nrMesExercicio =" & CStr(Month(Format6(dtTermino, "dd/mm/yyyy", 0, 0)))
                        ' Treats each chosen lotação as a prefix. The Like "code%" tests are ORed
                        ' inside one parenthesis opened on the first entry, with quotes doubled by
                        ' supDuplicaAspas.
                        For intQtdeSelecaoLotacao = 1 To UBound(dadosSelecaoFuncionario.SelecaoLotacao)
                            If intQtdeSelecaoLotacao = 1 Then
                                txSelecao = txSelecao & " And ("
                            Else
                                txSelecao = txSelecao & " Or "
                            End If
                            txSelecao = txSelecao & "ICLotacaoOrganograma.cdLotacao Like " & Chr(34) & supDuplicaAspas(Trim$(dadosSelecaoFuncionario.SelecaoLotacao(intQtdeSelecaoLotacao))) & "%" & Chr(34)
                        Next
                        txSelecao = txSelecao & ")"
                        TMPSQL = txSelecao
                    Else
                        'Bug 67221 - Na filtragem por Organograma Quebra > 100, descartou os demitidos e
                        'o inDemitidosMes
                        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                            ' Organogram codes above 100 use the codes stored in
                            ' TMPSELECAOMATRICULAQUEBRA for this user. That table must already
                            ' hold rows built for the same user and period.
                            txSelecao = txSelecao & ", TMPSELECAOMATRICULAQUEBRA WHERE " & PTabela & ".cdMatricula = TMPSELECAOMATRICULAQUEBRA.cdMatriculaTMP "
                            txSelecao = txSelecao & " And " & PTabela & ".sqContrato = TMPSELECAOMATRICULAQUEBRA.sqContratoTMP "
                            txSelecao = txSelecao & " And cdUsuario =" & CStr(glbCdUsuario)
                            txSelecao = txSelecao & " And nrUsuario =" & CStr(glbNrUsuario)
                        Else
                            ' For codes up to 100, the lotação is found in Lotacao through the
                            ' work location, or the cheque location when inConsideraLocalCCheque
                            ' is set, within the chosen organogram.
                            If dadosSelecaoFuncionario.inConsideraLocalCCheque Then
                                txSelecao = txSelecao & ", Lotacao WHERE " & PTabela & ".cdLocalCCheque = Lotacao.cdLocal "
                            Else
                                txSelecao = txSelecao & ", Lotacao WHERE " & PTabela & ".cdLocal = Lotacao.cdLocal "
                            End If
                            'BUG 64261 - Férias coletivas: a inclusão de funcionários respeita o organograma informado.
                            TMPSQL = ""
                            txSelecao = txSelecao & " And Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
                        End If
                        For intQtdeSelecaoLotacao = 1 To UBound(dadosSelecaoFuncionario.SelecaoLotacao)
                            If intQtdeSelecaoLotacao = 1 Then
                                txSelecao = txSelecao & " And ("
                            Else
                                txSelecao = txSelecao & " Or "
                            End If
                            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                                txSelecao = txSelecao & "TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra Like " & Chr(34) & supDuplicaAspas(Trim$(dadosSelecaoFuncionario.SelecaoLotacao(intQtdeSelecaoLotacao))) & "%" & Chr(34)
                            Else
                                'Tratamento para ver se o cdLotacao existirá alguma FFH com aquele cód. se não existir, vai tentar achar alguma lotação onde já foi válido alguma vez.
                                If dadosSelecaoFuncionario.inConsideraLotacaoTodoPeriodo = False Then
                                    txSelecao = txSelecao & "Lotacao.cdLotacao Like " & Chr(34) & supDuplicaAspas(Trim$(dadosSelecaoFuncionario.SelecaoLotacao(intQtdeSelecaoLotacao))) & "%" & Chr(34)
                                Else
                                    ' With inConsideraLotacaoTodoPeriodo, a contract also matches
                                    ' when any payroll header between dtInicio and dtTermino has a
                                    ' work location that belongs to a matching lotação of the
                                    ' organogram, ignoring cdLocal 0.
                                    txSelecao = txSelecao & " (Lotacao.cdLotacao Like " & Chr(34) & supDuplicaAspas(Trim$(dadosSelecaoFuncionario.SelecaoLotacao(intQtdeSelecaoLotacao))) & "%" & Chr(34)
                                    txSelecao = txSelecao & "     Or EXISTS (Select 1 FROM FichaFinanceiraHeader FH"
                                    txSelecao = txSelecao & "                 Where FH.cdMatricula = " & PTabela & ".cdMatricula"
                                    txSelecao = txSelecao & "                   And FH.sqContrato = " & PTabela & ".sqContrato"
                                    txSelecao = txSelecao & "                   And FH.dtCompetencia BETWEEN #" & Format6(dtInicio, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(dtTermino, "mm/dd/yyyy", 0, 0) & "#"
                                    txSelecao = txSelecao & "                   And FH.cdLocalTrabalho In (Select L2.cdLocal FROM LOTACAO L2 WHERE L2.cdlotacao Like " & Chr(34) & supDuplicaAspas(Trim$(dadosSelecaoFuncionario.SelecaoLotacao(intQtdeSelecaoLotacao))) & "%" & Chr(34) & " And L2.cdorganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma) & " And L2.cdLocal <> 0)))"
                                End If
                            End If
                        Next
                        txSelecao = txSelecao & ")"
                        TMPSQL = txSelecao
                    End If
                    ' Converts the assembled SELECT into inserts of the matching contracts into
                    ' nmTabelaSelecao.
                    IncluiTmpSelecaoMatricula(nmTabelaSelecao, PTabela, TMPSQL)
                ' Option 'M' takes the contracts listed in SelecaoMatricula one by one.
                Case "M"  'Matrícula
                    flAchou = True
                    ' The chosen contracts go straight into TMPSELECAOMATRICULA. Because this
                    ' branch adds no rows to nmTabelaSelecao, the later insert that requires a
                    ' match there adds nothing, and these contracts are not tested against the
                    ' common conditions.
                    For intQtdeSelecaoLotacao = 1 To UBound(dadosSelecaoFuncionario.SelecaoMatricula)
                        TMPSQL = "INSERT INTO TMPSELECAOMATRICULA (cdUsuario,nrUsuario,cdMatricula,sqContrato)"
                        TMPSQL = TMPSQL & " VALUES(" & CStr(glbCdUsuario)
                        TMPSQL = TMPSQL & "," & CStr(glbNrUsuario)
                        TMPSQL = TMPSQL & ", " & dadosSelecaoFuncionario.SelecaoMatricula(intQtdeSelecaoLotacao).cdMatricula
                        TMPSQL = TMPSQL & ", " & dadosSelecaoFuncionario.SelecaoMatricula(intQtdeSelecaoLotacao).Sqcontrato & ")"
                        If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Function
                    Next
                ' Option 'E' selects contracts with a HistoricoCedencia entry meeting the entity,
                ' payer, direction and period rules.
                Case "E"  'Cedidos
                    flAchou = True
                    TMPSQL = "Select " & PTabela & ".cdMatricula," & PTabela & ".sqContrato"
                    TMPSQL = TMPSQL & " from HistoricoCedencia, " & PTabela
                    TMPSQL = TMPSQL & " where "
                    ' Builds the entity condition. A first entry of '0' means every entity
                    ' (cdEntidade > 0) and ends the list. Other entries form an IN list, which
                    ' stops at a later entry whose Val is 0.
                    For intQtdeSelecaoLotacao = 1 To UBound(dadosSelecaoFuncionario.SelecaoEntidade)
                        'Se Todas - não deve entrar mais em looping
                        If Val(dadosSelecaoFuncionario.SelecaoEntidade(intQtdeSelecaoLotacao)) = 0 And intQtdeSelecaoLotacao > 1 Then Exit For
                        If dadosSelecaoFuncionario.SelecaoEntidade(intQtdeSelecaoLotacao) = "0" Then
                            TMPSQL = TMPSQL & " (HistoricoCedencia.cdEntidade > 0 "
                            Exit For
                        Else
                            If intQtdeSelecaoLotacao = 1 Then
                                TMPSQL = TMPSQL & " HistoricoCedencia.cdEntidade In ("
                            End If
                            TMPSQL = TMPSQL & Val(dadosSelecaoFuncionario.SelecaoEntidade(intQtdeSelecaoLotacao)) & ","
                        End If
                    Next
                    ' Drops the last character and closes the parenthesis. '... In (3,7,' becomes
                    ' '... In (3,7) ', and ' (HistoricoCedencia.cdEntidade > 0 ' loses its
                    ' trailing space before ') '.
                    TMPSQL = Mid$(TMPSQL, 1, Len(TMPSQL) - 1) & ") "
                    ' inMesCalculoAberto is reused as a flag that the payer condition is already
                    ' open, so the entity-payment test is joined to it with Or.
                    If dadosSelecaoFuncionario.inPagtoEmpresa Then
                        TMPSQL = TMPSQL & " And (inPagamento = 0"
                        inMesCalculoAberto = -1
                    End If
                    If dadosSelecaoFuncionario.inPagtoEntidade Then
                        If inMesCalculoAberto Then
                            TMPSQL = TMPSQL & " Or "
                        Else
                            TMPSQL = TMPSQL & " And ("
                        End If
                        TMPSQL = TMPSQL & " inPagamento = 1"
                    End If
                    TMPSQL = TMPSQL & ")"
                    ' inTipoMovimentacao 1 selects inCedido = 1; any other value selects inCedido
                    ' = 0.
                    If dadosSelecaoFuncionario.inTipoMovimentacao = 1 Then
                        TMPSQL = TMPSQL & " And inCedido = 1"
                    Else
                        TMPSQL = TMPSQL & " And inCedido = 0"
                    End If
                    ' Joins the cession history to the employee source by contract.
                    TMPSQL = TMPSQL & " And " & PTabela & ".cdMatricula = HistoricoCedencia.cdMatricula"
                    TMPSQL = TMPSQL & " And " & PTabela & ".sqContrato = HistoricoCedencia.sqContrato"

                    If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
                        TMPSQL = TMPSQL & " And "
                        TMPSQL = TMPSQL & " ((" & PTabela & ".dtCalcRescisao Is null) "
                        If dadosSelecaoFuncionario.inDemitidosMes Then
                            If inDataPonto = 0 Then
                                TMPSQL = TMPSQL & " Or (" & PTabela & ".dtCalcRescisao >= #" & Format6(dtInicio, "mm/dd/yyyy", 0, 0) & "# ))"
                            Else
                                TMPSQL = TMPSQL & " Or exists(Select cdEscala from TabelaEscala"
                                TMPSQL = TMPSQL & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                                TMPSQL = TMPSQL & "   And  dtCalculo = #" & Format6(dtInicio, "mm/dd/yyyy", 0, 0) & "#"
                                TMPSQL = TMPSQL & "   And  " & PTabela & ".dtCalcRescisao >=  dtPontoDe))"
                            End If
                        Else
                            If inDataPonto = 0 Then
                                TMPSQL = TMPSQL & " Or (" & PTabela & ".dtCalcRescisao > #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtInicio)), "mm/dd/yyyy", 0, 0) & "# ))"
                            Else
                                TMPSQL = TMPSQL & " Or exists(Select cdEscala from TabelaEscala"
                                TMPSQL = TMPSQL & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                                TMPSQL = TMPSQL & "   And  dtCalculo = #" & Format6(dtTermino, "mm/dd/yyyy", 0, 0) & "#"
                                TMPSQL = TMPSQL & "   And  " & PTabela & ".dtCalcRescisao > dtPontoAte))"
                            End If
                        End If
                    End If
                    If inDataPonto = 0 Then
                        TMPSQL = TMPSQL & " And (" & PTabela & ".dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtTermino)), "mm/dd/yyyy", 0, 0) & "# )"
                    Else
                        TMPSQL = TMPSQL & " And exists(Select cdEscala from TabelaEscala"
                        TMPSQL = TMPSQL & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                        TMPSQL = TMPSQL & "   And  dtCalculo = #" & Format6(dtTermino, "mm/dd/yyyy", 0, 0) & "#"
                        TMPSQL = TMPSQL & "   And  " & PTabela & ".dtAdmissao <= dtPontoAte)"
                    End If

                    ' Keeps cessions overlapping the span from dtInicio to the end month's last
                    ' day: those starting inside it, ending inside it, still open and started by
                    ' its end, or covering it. In escala mode the bounds are dtPontoDe and
                    ' dtPontoAte of the end month.
                    If inDataPonto = 0 Then
                        TMPSQL = TMPSQL & " And ((HistoricoCedencia.DtInicio Between #" & Format6(dtInicio, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtTermino)), "mm/dd/yyyy", 0, 0) & "#)"
                        TMPSQL = TMPSQL & "   Or (HistoricoCedencia.DtFim Between #" & Format6(dtInicio, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtTermino)), "mm/dd/yyyy", 0, 0) & "#)"
                        TMPSQL = TMPSQL & "   Or (HistoricoCedencia.DtFim Is null And HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtTermino)), "mm/dd/yyyy", 0, 0) & "#)"
                        TMPSQL = TMPSQL & "   Or (HistoricoCedencia.DtFim >= #" & Format6(dtInicio, "mm/dd/yyyy", 0, 0) & "# And HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtTermino)), "mm/dd/yyyy", 0, 0) & "#))"
                    Else
                        TMPSQL = TMPSQL & " And exists(Select cdEscala from TabelaEscala"
                        TMPSQL = TMPSQL & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                        TMPSQL = TMPSQL & "   And  dtCalculo = #" & Format6(dtTermino, "mm/dd/yyyy", 0, 0) & "#"
                        TMPSQL = TMPSQL & "   And ((HistoricoCedencia.DtInicio Between TabelaEscala. dtPontoDe And TabelaEscala.dtPontoAte)"
                        TMPSQL = TMPSQL & "   Or (HistoricoCedencia.DtFim Between TabelaEscala. dtPontoDe And TabelaEscala.dtPontoAte)"
                        TMPSQL = TMPSQL & "   Or (HistoricoCedencia.DtFim Is null And HistoricoCedencia.DtInicio <= TabelaEscala.dtPontoAte)"
                        TMPSQL = TMPSQL & "   Or (HistoricoCedencia.DtFim >= TabelaEscala. dtPontoDe And HistoricoCedencia.DtInicio <= TabelaEscala.dtPontoAte)))"
                    End If
                    txSelecao = TMPSQL
                    IncluiTmpSelecaoMatricula(nmTabelaSelecao, PTabela, txSelecao)

                ' Option 'I' selects by functional indicator, or by entity type when cdFilial is
                ' nonzero.
                Case "I"  'Indicador Funcional
                    flAchou = True
                    TMPSQL = "Select " & PTabela & ".cdMatricula," & PTabela & ".sqContrato"
                    txSelecao = txSelecao & " WHERE "
                    ' cdFilial 0 matches by indicator and sequence. Any other value matches by the
                    ' entity codes in SelecaoEntidade.
                    If dadosSelecaoFuncionario.cdFilial = 0 Then
                        nmTabelaIndicador = "IndicadorFuncionalFuncionario"

                        'Se o período é menor que o mês de referência, cria uma tabela temporária com o histórico de indicadores
                        'pois se a tabela "real" estiver compartilhada não é possível fazer as alterações.
                        If Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                            inQtdeIndicadorFuncionalFuncionario = inQtdeIndicadorFuncionalFuncionario + 1
                            nmTabelaIndicador = GeraNomeTabelaTemporaria("IndicadorX" & CStr(inQtdeIndicadorFuncionalFuncionario))
                        End If

                        ' For a past month, builds a layout-only copy of the history columns and
                        ' fills it with values regenerated by GeraMovimentoIndicador for the whole
                        ' dtAte month. Only rows of the chosen indicator (nrNivelOrganograma) are
                        ' kept, and the intermediate table is dropped.
                        If nmTabelaIndicador <> "IndicadorFuncionalFuncionario" Then
                            TMPSQL = "Select Top 1 cdMatricula,sqContrato,CdPessoa,cdIndicador,nrSequencia into " & nmTabelaIndicador & " from HistoricoIndicadorFuncional With(NOLOCK) where cdMatricula = -1"
                            If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Function

                            cdIndicadorFuncionalFuncionarioX = GeraNomeTabelaTemporaria("IndicadorY")

                            ' A True return from GeraMovimentoIndicador ends the function before
                            ' any row is inserted.
                            If GeraMovimentoIndicador("", cdIndicadorFuncionalFuncionarioX, "Funcionario", dadosSelecaoFuncionario.nrNivelOrganograma, True, "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)))) Then Exit Function
                            TMPSQL = "Insert Into " & nmTabelaIndicador & " Select * from " & cdIndicadorFuncionalFuncionarioX & " where cdIndicador = " & CStr(dadosSelecaoFuncionario.nrNivelOrganograma)
                            If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Function
                            TMPSQL = "Drop Table " & cdIndicadorFuncionalFuncionarioX
                            If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Function

                        End If

                        ' Matches contracts that have the indicator with any chosen sequence. Each
                        ' entry adds ' nrSequencia = n Or ', and the last four characters are then
                        ' cut. Sequences 2 and 5 give ' nrSequencia = 2 Or  nrSequencia = 5'.
                        txSelecao = txSelecao & " (exists(Select cdIndicador from " & nmTabelaIndicador
                        txSelecao = txSelecao & " WHERE " & nmTabelaIndicador & ".cdMatricula =" & PTabela & ".cdMatricula"
                        txSelecao = txSelecao & " And " & nmTabelaIndicador & ".sqContrato =" & PTabela & ".sqContrato"
                        txSelecao = txSelecao & " And cdIndicador =" & CStr(dadosSelecaoFuncionario.nrNivelOrganograma)
                        txSelecao = txSelecao & " And ("
                        Dim tmpQtdeIndicadorFuncionario As Short
                        tmpQtdeIndicadorFuncionario = UBound(dadosSelecaoFuncionario.SelecaoLotacao)
                        For intQtdeSelecaoLotacao = 1 To tmpQtdeIndicadorFuncionario
                            txSelecao = txSelecao & " nrSequencia = " & CStr(Val(dadosSelecaoFuncionario.SelecaoLotacao(intQtdeSelecaoLotacao))) & " Or "
                        Next
                        txSelecao = Mid$(txSelecao, 1, Len(txSelecao) - 4)
                        txSelecao = txSelecao & ")"
                        txSelecao = txSelecao & ")"
                        ' inTipoSelecao '1' also admits contracts with no value for the indicator,
                        ' except when the indicator is 1005.
                        If dadosSelecaoFuncionario.inTipoSelecao.Value = "1" And dadosSelecaoFuncionario.nrNivelOrganograma <> 1005 Then
                            txSelecao = txSelecao & " Or Not exists(Select cdIndicador from " & nmTabelaIndicador
                            txSelecao = txSelecao & " WHERE " & nmTabelaIndicador & ".cdMatricula =" & PTabela & ".cdMatricula"
                            txSelecao = txSelecao & " And " & nmTabelaIndicador & ".sqContrato =" & PTabela & ".sqContrato"
                            txSelecao = txSelecao & " And cdIndicador =" & CStr(dadosSelecaoFuncionario.nrNivelOrganograma) & ")"
                        End If
                    Else
                        ' Each entity type maps to one column of the employee source, or to an
                        ' exists on Lotacao for type 4.
                        Select Case dadosSelecaoFuncionario.cdFilial
                            Case 1 'Vinculo Empregaticio
                                ' Each entity code runs its own insert with a one-value IN list.
                                ' Val turns text without a leading number into 0.
                                txSelecao = txSelecao & " cdVinculoEmpregaticio In("
                                For intQtdeSelecaoLotacao = 1 To UBound(dadosSelecaoFuncionario.SelecaoEntidade)
                                    glbParametro = CStr(Val(TrataNulo(dadosSelecaoFuncionario.SelecaoEntidade(intQtdeSelecaoLotacao), "V")))
                                    TMPSQL = txSelecao & glbParametro & ")"
                                    IncluiTmpSelecaoMatricula(nmTabelaSelecao, PTabela, TMPSQL)
                                Next
                                ' Jumps past the shared insert below, since the loop has already
                                ' filled nmTabelaSelecao.
                                GoTo INCLUI
                            Case 2 'Cargo emprego
                                txSelecao = txSelecao & " cdTipoCargoEmprego In("
                                For intQtdeSelecaoLotacao = 1 To UBound(dadosSelecaoFuncionario.SelecaoEntidade)
                                    glbParametro = CStr(Val(TrataNulo(dadosSelecaoFuncionario.SelecaoEntidade(intQtdeSelecaoLotacao), "V")))
                                    TMPSQL = txSelecao & glbParametro & ")"
                                    IncluiTmpSelecaoMatricula(nmTabelaSelecao, PTabela, TMPSQL)
                                Next
                                GoTo INCLUI
                            Case 3 'Local de Trabalho
                                txSelecao = txSelecao & " cdLocal In("
                                For intQtdeSelecaoLotacao = 1 To UBound(dadosSelecaoFuncionario.SelecaoEntidade)
                                    glbParametro = CStr(Val(TrataNulo(dadosSelecaoFuncionario.SelecaoEntidade(intQtdeSelecaoLotacao), "V")))
                                    TMPSQL = txSelecao & glbParametro & ")"
                                    IncluiTmpSelecaoMatricula(nmTabelaSelecao, PTabela, TMPSQL)
                                Next
                                GoTo INCLUI
                            Case 4 'Centro Custo contábil
                                ' Takes the accounting organogram from the default TipoIntegracao
                                ' row, falling back to glbcdOrganogramaPrincipal.
                                TMPSQL = "Select cdOrganogramaContabil from TipoIntegracao"
                                TMPSQL = TMPSQL & " where inIntegracaoPadrao = -1"
                                If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoDynaset, glbPlataforma) Then Exit Function
                                glbParametro = CStr(glbcdOrganogramaPrincipal)
                                If Not glbSnapShot.EOF Then
                                    glbParametro = glbSnapShot("cdOrganogramaContabil").Value
                                End If
                                glbSnapShot.Close()
                                ' A contract matches when its cdLocal has a Lotacao row in that
                                ' organogram whose cdLocalContabil is the chosen code.
                                txSelecao = txSelecao & " exists(Select Lotacao.cdLocal from Lotacao"
                                txSelecao = txSelecao & " where cdOrganograma =" & Val(glbParametro)
                                txSelecao = txSelecao & " And " & PTabela & ".cdLocal = Lotacao.cdLocal"
                                txSelecao = txSelecao & " And Lotacao.cdLocalContabil In("
                                For intQtdeSelecaoLotacao = 1 To UBound(dadosSelecaoFuncionario.SelecaoEntidade)
                                    glbParametro = CStr(Val(TrataNulo(dadosSelecaoFuncionario.SelecaoEntidade(intQtdeSelecaoLotacao), "V")))
                                    TMPSQL = txSelecao & glbParametro & "))"
                                    IncluiTmpSelecaoMatricula(nmTabelaSelecao, PTabela, TMPSQL)
                                Next
                                GoTo INCLUI
                            Case 5 'Cargo
                                txSelecao = txSelecao & " cdCargo In("
                                For intQtdeSelecaoLotacao = 1 To UBound(dadosSelecaoFuncionario.SelecaoEntidade)
                                    glbParametro = CStr(Val(TrataNulo(dadosSelecaoFuncionario.SelecaoEntidade(intQtdeSelecaoLotacao), "V")))
                                    TMPSQL = txSelecao & glbParametro & ")"
                                    IncluiTmpSelecaoMatricula(nmTabelaSelecao, PTabela, TMPSQL)
                                Next
                                GoTo INCLUI
                            Case 6 'Posto de Trabalho
                                txSelecao = txSelecao & " cdLocal In("
                                For intQtdeSelecaoLotacao = 1 To UBound(dadosSelecaoFuncionario.SelecaoEntidade)
                                    glbParametro = CStr(Val(TrataNulo(dadosSelecaoFuncionario.SelecaoEntidade(intQtdeSelecaoLotacao), "V")))
                                    TMPSQL = txSelecao & glbParametro & ")"
                                    IncluiTmpSelecaoMatricula(nmTabelaSelecao, PTabela, TMPSQL)
                                Next
                                GoTo INCLUI
                            Case 7 'Condição de Contrato
                                txSelecao = txSelecao & " cdSituacaoContrato In("
                                For intQtdeSelecaoLotacao = 1 To UBound(dadosSelecaoFuncionario.SelecaoEntidade)
                                    glbParametro = CStr(Val(TrataNulo(dadosSelecaoFuncionario.SelecaoEntidade(intQtdeSelecaoLotacao), "V")))
                                    TMPSQL = txSelecao & glbParametro & ")"
                                    IncluiTmpSelecaoMatricula(nmTabelaSelecao, PTabela, TMPSQL)
                                Next
                                GoTo INCLUI
                            ' Any other cdFilial inserts nothing. flAchou is already set, so the
                            ' final insert finds no matching contract.
                            Case Else
                                GoTo INCLUI
                        End Select
                    End If
                    ' Closes the parenthesis opened before exists and inserts the matching
                    ' contracts.
                    txSelecao = txSelecao & ") "
                    TMPSQL = txSelecao
                    IncluiTmpSelecaoMatricula(nmTabelaSelecao, PTabela, TMPSQL)
                    txSelecao = txSelecao & ") "
INCLUI:
            End Select

            ' Drops only a generated 'Work...' indicator table; the live
            ' IndicadorFuncionalFuncionario keeps its name and is left alone.
            If nmTabelaIndicador.StartsWith("Work") Then
                SQLAux = String.Format("Drop Table {0}", nmTabelaIndicador)
                If Not supCreateRecordset(SQLAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Function
            End If

            ' Starts the final SELECT. Everything after its FROM becomes the body of the insert
            ' into TMPSELECAOMATRICULA.
            TMPSQL = "Select " & PTabela & ".cdMatricula," & PTabela & ".sqContrato"
            TMPSQL = TMPSQL & " from " & PTabela
            TMPSQL = TMPSQL & " WHERE cdMatricula > 0 "

            ' Incluidos filtros para Vinculo e Cargos e Lotação
            Dim MLISTAVINCULO1 As String
            MLISTAVINCULO1 = ""
            Dim MLISTACARGO1 As String
            MLISTACARGO1 = ""

            ' ORs the chosen vínculos by code. MLISTAVINCULO1 gathers the same codes, taken from
            ' the first four characters, for an extra match on payroll headers with tpRegistro 1
            ' inside the period.
            If UBound(dadosSelecaoFuncionario.SelecaoVinculo) > 0 Then
                MLISTAVINCULO1 = ""
                TMPSQL = TMPSQL & " And "
                For intQtdeSelecaoLotacao = 1 To UBound(dadosSelecaoFuncionario.SelecaoVinculo)
                    If intQtdeSelecaoLotacao = 1 Then
                        TMPSQL = TMPSQL & " ("
                    Else
                        TMPSQL = TMPSQL & " Or "
                        MLISTAVINCULO1 = MLISTAVINCULO1 & ", "
                    End If
                    TMPSQL = TMPSQL & PTabela & ".cdVinculoEmpregaticio = " & CStr(Val(Trim$(dadosSelecaoFuncionario.SelecaoVinculo(intQtdeSelecaoLotacao))))
                    MLISTAVINCULO1 = MLISTAVINCULO1 & CStr(Val(Trim(Mid$(dadosSelecaoFuncionario.SelecaoVinculo(intQtdeSelecaoLotacao), 1, 4))))
                Next
                'Bug 62095 - Na rotina de cálculo trocar vinculo, o registro não está sendo considerado na seleção da folha. 
                TMPSQL = TMPSQL & " Or EXISTS(Select 1 FROM FichaFinanceiraHeader FH" &
                                  " WHERE FH.tpRegistro = 1" &
                                  " And FH.cdMatricula = " & PTabela & ".cdMatricula" &
                                  " And FH.sqContrato = " & PTabela & ".SqContrato" &
                                  " And FH.cdVinculoEmpregaticio In (" & MLISTAVINCULO1 & ")" &
                                  " And FH.dtCompetencia BETWEEN #" & Format6(dtInicio, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(dtTermino, "mm/dd/yyyy", 0, 0) & "#)"
                TMPSQL = TMPSQL & ") "
            End If

            ' Cargo entries are ORed in a group, optionally widened by a match on payroll headers.
            If UBound(dadosSelecaoFuncionario.SelecaoCargo) > 0 Then
                MLISTACARGO1 = ""
                TMPSQL = TMPSQL & " And ("
                For intQtdeSelecaoLotacao = 1 To UBound(dadosSelecaoFuncionario.SelecaoCargo)
                    If intQtdeSelecaoLotacao = 1 Then
                        TMPSQL = TMPSQL & " ("
                    Else
                        TMPSQL = TMPSQL & " Or "
                        MLISTACARGO1 = MLISTACARGO1 & ", "
                    End If
                    ' Each entry holds a cargo code in its first four characters, optionally
                    ' followed by '@' and a function code in characters 6 to 11; 'Todas' there
                    ' means any function. '0012@ABC123' gives cdCargo = 0012 And cdFuncaoCargo =
                    ' "ABC123".
                    If InStr(dadosSelecaoFuncionario.SelecaoCargo(intQtdeSelecaoLotacao), "@") <> 0 Then
                        TMPSQL = TMPSQL & " ("
                    End If
                    TMPSQL = TMPSQL & PTabela & ".cdCargo = " & Trim$(Mid$(dadosSelecaoFuncionario.SelecaoCargo(intQtdeSelecaoLotacao), 1, 4))
                    If InStr(dadosSelecaoFuncionario.SelecaoCargo(intQtdeSelecaoLotacao), "@") > 0 And Mid$(dadosSelecaoFuncionario.SelecaoCargo(intQtdeSelecaoLotacao), 6, 6) <> "Todas" Then
                        TMPSQL = TMPSQL & " And " & PTabela & ".cdFuncaoCargo = """ & supDuplicaAspas(Trim$(Mid$(dadosSelecaoFuncionario.SelecaoCargo(intQtdeSelecaoLotacao), 6, 6))) & """)"
                    Else
                        TMPSQL = TMPSQL & ") "
                    End If
                    MLISTACARGO1 = MLISTACARGO1 & Trim(Mid$(dadosSelecaoFuncionario.SelecaoCargo(intQtdeSelecaoLotacao), 1, 4))
                Next
                TMPSQL = TMPSQL & ") "

                ' Bug 62095 - Na rotina de cálculo trocar vinculo, o registro não está sendo considerado na seleção da folha - Verificação se existe histórico da FF
                If dadosSelecaoFuncionario.inFuncao = 1 Then
                    TMPSQL = TMPSQL & " Or EXISTS(Select 1 FROM FichaFinanceiraHeader FH" &
                                      " WHERE FH.cdMatricula = " & PTabela & ".cdMatricula" &
                                      " And FH.sqContrato = " & PTabela & ".SqContrato" &
                                      " And FH.cdCargo In (" & MLISTACARGO1 & ")" &
                                      " And FH.dtCompetencia BETWEEN #" & Format6(dtInicio, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(dtTermino, "mm/dd/yyyy", 0, 0) & "#)"

                    dadosSelecaoFuncionario.inFuncao = 0
                End If

                TMPSQL = TMPSQL & ")"
            End If

            ' Turns cargo groups into a subquery on Cargo. Blank codes are skipped and the
            ' trailing comma is removed.
            If UBound(dadosSelecaoFuncionario.SelecaoCargoGrupo) > 0 Then
                glbParametro = ""
                TMPSQL = TMPSQL & " And "
                For intQtdeSelecaoLotacao = 1 To UBound(dadosSelecaoFuncionario.SelecaoCargoGrupo)
                    If Trim$(Mid(dadosSelecaoFuncionario.SelecaoCargoGrupo(intQtdeSelecaoLotacao), 1, 4)) <> "" Then
                        glbParametro = glbParametro & Mid(dadosSelecaoFuncionario.SelecaoCargoGrupo(intQtdeSelecaoLotacao), 1, 4) & ","
                    End If
                Next
                TMPSQL = TMPSQL & " cdCargo In(Select cdCargo from Cargo"
                TMPSQL = TMPSQL & "   where cdCargoGrupo In(" & Mid(glbParametro, 1, Len(glbParametro) - 1) & ")"
                TMPSQL = TMPSQL & ") "
            End If
        End If

        ' Adds the common conditions on every path that reaches here, including option 'T' with
        ' restrictions. They mirror those built into txSelecao above.
        If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
            TMPSQL = TMPSQL & " And ((" & PTabela & ".dtCalcRescisao Is null) "
            If dadosSelecaoFuncionario.inDemitidosMes Then
                If inDataPonto = 0 Then
                    TMPSQL = TMPSQL & " Or (" & PTabela & ".dtCalcRescisao >= #" & Format6(dtInicio, "mm/dd/yyyy", 0, 0) & "# ))"
                Else
                    TMPSQL = TMPSQL & " Or exists(Select cdEscala from TabelaEscala"
                    TMPSQL = TMPSQL & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                    TMPSQL = TMPSQL & "   And  dtCalculo = #" & Format6(dtInicio, "mm/dd/yyyy", 0, 0) & "#"
                    TMPSQL = TMPSQL & "   And  " & PTabela & ".dtCalcRescisao >=  dtPontoDe))"
                End If
            Else
                If inDataPonto = 0 Then
                    TMPSQL = TMPSQL & " Or (" & PTabela & ".dtCalcRescisao > #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtInicio)), "mm/dd/yyyy", 0, 0) & "# ))"
                Else
                    TMPSQL = TMPSQL & " Or exists(Select cdEscala from TabelaEscala"
                    TMPSQL = TMPSQL & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                    TMPSQL = TMPSQL & "   And  dtCalculo = #" & Format6(dtTermino, "mm/dd/yyyy", 0, 0) & "#"
                    TMPSQL = TMPSQL & "   And  " & PTabela & ".dtCalcRescisao > dtPontoAte))"
                End If
            End If
        End If

        ' In escala mode admission is checked against dtPontoAte of the end month's TabelaEscala
        ' row.
        If inDataPonto = 0 Then
            TMPSQL = TMPSQL & " And (" & PTabela & ".dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtTermino)), "mm/dd/yyyy", 0, 0) & "# )"
        Else
            TMPSQL = TMPSQL & " And exists(Select cdEscala from TabelaEscala"
            TMPSQL = TMPSQL & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
            TMPSQL = TMPSQL & "   And  dtCalculo = #" & Format6(dtTermino, "mm/dd/yyyy", 0, 0) & "#"
            TMPSQL = TMPSQL & "   And  " & PTabela & ".dtAdmissao <= dtPontoAte)"
        End If

        ' The situation test has no table prefix, so it applies to whichever joined table exposes
        ' inSituacaoFuncional.
        TMPSQL = TMPSQL & " And (inSituacaoFuncional In (" & strSituacaoFuncional & ")"
        If dadosSelecaoFuncionario.inSituacaoFuncional(4) Then TMPSQL = TMPSQL & " Or " & PTabela & ".inPensaoJudicial = -1"
        TMPSQL = TMPSQL & ")"

        ' Intersects with the contracts collected in nmTabelaSelecao for this user.
        If flAchou Then
            'Filtra todos os registros selecionados anteriormente
            TMPSQL = TMPSQL & " And Exists (Select cdMatricula,sqContrato from " & nmTabelaSelecao
            TMPSQL = TMPSQL & " WHERE " & nmTabelaSelecao & ".cdUsuario = " & CStr(glbCdUsuario)
            TMPSQL = TMPSQL & " And " & nmTabelaSelecao & ".nrUsuario = " & CStr(glbNrUsuario)
            TMPSQL = TMPSQL & " And " & nmTabelaSelecao & ".cdMatricula = " & PTabela & ".cdMatricula"
            TMPSQL = TMPSQL & " And " & nmTabelaSelecao & ".sqContrato = " & PTabela & ".sqContrato)"
        End If

        ' Reuses everything from TMPSQL's first FROM as the body of the insert.
        txRotinaSQL = "INSERT INTO TMPSELECAOMATRICULA"
        txRotinaSQL = txRotinaSQL & " Select " & CStr(glbCdUsuario) & " As cdUsuario, " & CStr(glbNrUsuario) & " As nrUsuario, " & PTabela & ".cdMatricula, " & PTabela & ".sqContrato "
        txRotinaSQL = txRotinaSQL & Mid$(TMPSQL, InStr(UCase(TMPSQL), "FROM"))

        If Not supCreateRecordset(txRotinaSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Function

        ' The work table exists only where an option branch created it, so it is dropped only
        ' under flAchou.
        If flAchou Then
            TMPSQL = "Drop Table " & nmTabelaSelecao
            If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Function
        End If

        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
            ' In except mode, removes the selected contracts from the population, replaces this
            ' user's rows with what remains and drops the population table. Population {A,B,C}
            ' with selection {B} leaves {A,C}.
            If inOpcaoCriaTabela = -1 Then
                TMPSQL = "Delete * from " & cdIndicadorFuncionalFuncionario
                TMPSQL = TMPSQL & " where  exists ("
                TMPSQL = TMPSQL & " Select cdMatricula FROM TMPSELECAOMATRICULA"
                TMPSQL = TMPSQL & " WHERE TMPSELECAOMATRICULA.cdUsuario = " & CStr(glbCdUsuario)
                TMPSQL = TMPSQL & " And TMPSELECAOMATRICULA.nrUsuario = " & CStr(glbNrUsuario)
                TMPSQL = TMPSQL & " And TMPSELECAOMATRICULA.cdMatricula = " & cdIndicadorFuncionalFuncionario & ".cdMatricula"
                TMPSQL = TMPSQL & " And TMPSELECAOMATRICULA.sqContrato = " & cdIndicadorFuncionalFuncionario & ".sqContrato)"
                If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Function
                TMPSQL = "Delete from TMPSELECAOMATRICULA"
                TMPSQL = TMPSQL & " where cdUsuario = " & CStr(glbCdUsuario)
                TMPSQL = TMPSQL & " And nrUsuario = " & CStr(glbNrUsuario)
                If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Function
                TMPSQL = "INSERT INTO TMPSELECAOMATRICULA"
                TMPSQL = TMPSQL & " Select " & CStr(glbCdUsuario) & " As cdUsuario, " & CStr(glbNrUsuario) & " As nrUsuario, " & cdIndicadorFuncionalFuncionario & ".cdMatricula, " & cdIndicadorFuncionalFuncionario & ".sqContrato "
                TMPSQL = TMPSQL & " from " & cdIndicadorFuncionalFuncionario
                If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Function
                TMPSQL = "Drop Table " & cdIndicadorFuncionalFuncionario
                If Not supCreateRecordset(TMPSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then Exit Function
            End If
        End If
        ' The returned clause ties PTabela rows to this user's TMPSELECAOMATRICULA rows. It begins
        ' with ' And ' because the caller appends it to an existing WHERE.
        txSelecao = " And "
        txSelecao = txSelecao & " exists ("
        txSelecao = txSelecao & " Select cdMatricula FROM TMPSELECAOMATRICULA"
        txSelecao = txSelecao & " WHERE TMPSELECAOMATRICULA.cdUsuario = " & CStr(glbCdUsuario)
        txSelecao = txSelecao & " And TMPSELECAOMATRICULA.nrUsuario = " & CStr(glbNrUsuario)
        txSelecao = txSelecao & " And TMPSELECAOMATRICULA.cdMatricula = " & PTabela & ".cdMatricula"
        txSelecao = txSelecao & " And TMPSELECAOMATRICULA.sqContrato = " & PTabela & ".sqContrato)"

        ' The result is assigned before the filter step, so the early Exit Function below still
        ' returns it.
        funSQLSelecao = txSelecao

        Dim cdTabelaFiltroIndicador As String = ""
        ' cdTabelaFiltroIndicador first serves as a flag. It stays 'S' only when no entry targets
        ' a table other than Funcionario, Pessoa or none, and no entry has one of the listed
        ' campo1 codes. It is later reused to hold the delete statement.
        If UBound(glbArrayFiltro) > 0 Then
            cdTabelaFiltroIndicador = "S"
            GlbNmTabelaWorkIndicadorFuncional = ""
            For incrementador = 1 To UBound(glbArrayFiltro)
                If glbArrayFiltro(incrementador).campo10 <> "Funcionario" And
                   glbArrayFiltro(incrementador).campo10 <> "Pessoa" And
                   glbArrayFiltro(incrementador).campo10 <> "" Then

                    cdTabelaFiltroIndicador = ""
                    Exit For
                End If

                ' The campo1 codes listed here force the general filter path whatever table they
                ' target.
                Select Case Val(glbArrayFiltro(incrementador).campo1)
                    Case 178, 179, 180, 351, 378, 379, 380, 381, 382
                        cdTabelaFiltroIndicador = ""
                        Exit For
                End Select

            Next
            ' HabilitaGeraTabelaIndicadorFuncionalFiltroGerador is called for dtTermino before
            ' either filter path runs.
            HabilitaGeraTabelaIndicadorFuncionalFiltroGerador(dtTermino, 0)

            If cdTabelaFiltroIndicador = "S" Then
                ' Turns simple filters into one delete of this user's rows whose contract fails
                ' the expression built over Funcionario joined to Pessoa. Each entry adds
                ' table.column, its operator and its value, followed by the connector named in
                ' campo6. The leading '1=1' gives the first entry something to join to with And.
                cdTabelaFiltroIndicador = "Delete From TMPSELECAOMATRICULA"
                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " Where cdUsuario = " & CStr(glbCdUsuario)
                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " And nrUsuario = " & CStr(glbNrUsuario)
                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " And cdMatricula Not In"
                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " (Select cdMatricula from Funcionario, Pessoa"
                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " where Funcionario.cdPessoa = Pessoa.cdPessoa"
                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " And (TMPSELECAOMATRICULA.cdMatricula = Funcionario.cdMatricula"
                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " And TMPSELECAOMATRICULA.sqContrato = Funcionario.sqContrato) And ("
                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " 1=1 "
                For incrementador = 1 To UBound(glbArrayFiltro)
                    If glbArrayFiltro(incrementador).campo10 = "Funcionario" Or glbArrayFiltro(incrementador).campo10 = "Pessoa" Then

                        ' ' And ' is added only before entry 1. Every later entry relies on the
                        ' connector written after the previous one.
                        If incrementador = 1 Then
                            cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " And "
                        End If
                        Select Case glbArrayFiltro(incrementador).campo12
                            Case "N"
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & glbArrayFiltro(incrementador).campo10 & "." & glbArrayFiltro(incrementador).campo11 & " " & glbArrayFiltro(incrementador).campo4
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " " & glbArrayFiltro(incrementador).campo5
                            Case "A"
                                If InStr(glbArrayFiltro(incrementador).campo5, "*") > 0 Then
                                    cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & glbArrayFiltro(incrementador).campo10 & "." & glbArrayFiltro(incrementador).campo11
                                    ' Text values are double-quoted with quotes doubled, and '='
                                    ' becomes Like. Both branches produce the same text whether or
                                    ' not the value contains '*'.
                                    cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & If(Trim(glbArrayFiltro(incrementador).campo4) = "=", " Like ", " " & glbArrayFiltro(incrementador).campo4 & " ")
                                    cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & """" & supDuplicaAspas(glbArrayFiltro(incrementador).campo5) & """"
                                Else
                                    cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & glbArrayFiltro(incrementador).campo10 & "." & glbArrayFiltro(incrementador).campo11
                                    cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & If(Trim(glbArrayFiltro(incrementador).campo4) = "=", " Like ", " " & glbArrayFiltro(incrementador).campo4 & " ")
                                    cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & """" & supDuplicaAspas(glbArrayFiltro(incrementador).campo5) & """"
                                End If
                            Case "D"
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & glbArrayFiltro(incrementador).campo10 & "." & glbArrayFiltro(incrementador).campo11 & " " & glbArrayFiltro(incrementador).campo4
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " #" & Format6(glbArrayFiltro(incrementador).campo5, "mm/dd/yyyy", 0, 0) & "#"
                            Case Else
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & glbArrayFiltro(incrementador).campo10 & "." & glbArrayFiltro(incrementador).campo11 & " " & glbArrayFiltro(incrementador).campo4
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " " & glbArrayFiltro(incrementador).campo5
                        End Select
                        ' Maps connectors: 'e' to And, 'ou' to Or, forms with '(' open a group,
                        ' forms with ')' close one, and the 'fim' forms end the expression.
                        Select Case glbArrayFiltro(incrementador).campo6
                            Case "e"
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " And "
                            Case "ou"
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " Or "
                            Case "e ("
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " And ("
                            Case "ou ("
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & " Or ("
                            Case ") e"
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & ") And "
                            Case ") ou"
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & ") Or "
                            Case "fim"
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & "  "
                            Case ") fim"
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & ")"
                            Case ")) fim"
                                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & ") )"
                        End Select
                    End If
                Next
                ' Closes the group opened after '1=1' and the Not In subquery.
                cdTabelaFiltroIndicador = cdTabelaFiltroIndicador & "))"

                ' For any other source table, subTabWorkFuncionarioSubstituicao rewrites the
                ' statement's table names.
                If PTabela <> "Funcionario" Then cdTabelaFiltroIndicador = subTabWorkFuncionarioSubstituicao(PTabela, cdTabelaFiltroIndicador)

                If Not supCreateRecordset(cdTabelaFiltroIndicador, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsTipoSnapShot, glbPlataforma) Then
                End If
            Else
                ' Other filters go through AplicaFiltroSelecao. glcDataCalculo is cleared for that
                ' call and restored afterwards, and the Exit Function that follows skips the
                ' permission pruning at the end.
                glbRelatorioCancelado = False
                Dim nmGlbDataCalculo As String = glcDataCalculo
                glcDataCalculo = "" 'Bug 66964 - Buscar somente matrículas ativas do filtro geral, desconsiderando a glcDataCalculo inserida no filtro individual
                AplicaFiltroSelecao(dtTermino, dadosSelecaoFuncionario)
                glcDataCalculo = nmGlbDataCalculo
                Exit Function
            End If
        End If

        ' Removes contracts the user may not see. It runs after the except-mode rebuild and the
        ' simple filter delete.
        LIB_UsuarioLocal_Delete_TMPSELECAOMATRICULA(dadosSelecaoFuncionario)

    End Function

    ''' <summary>
    ''' Prunes TMPSELECAOMATRICULA by the current user's permissions. First by location when
    ''' LIB_UsuarioLocal is true; then, for each distinct indicator assigned in
    ''' USUARIO_INDICADOR_FUNCIONAL, only contracts holding an allowed sequence of it are kept.
    ''' Passes run one after another, so a contract must pass every assigned indicator to stay.
    ''' </summary>
    Sub LIB_UsuarioLocal_Delete_TMPSELECAOMATRICULA(dadosSelecaoFuncionario As Seleciona)

        Dim rsSelect As DAORecordset

        ' The location delete comes from RecuperarConsultaParaDeletarFuncionariosNaoAutoriados. If
        ' it fails, the routine ends before the indicator passes.
        If LIB_UsuarioLocal() Then

            If Not supExecutaSQL(RecuperarConsultaParaDeletarFuncionariosNaoAutoriados(False, dadosSelecaoFuncionario), 0, glbDatabaseEmpresaODBC) Then Exit Sub
        End If

        ' Users without indicator restrictions stop after the location step.
        If Not LIB_UsuarioIndicadorFuncional(glbCdUsuario) Then Exit Sub

        ' Lists each indicator assigned to the user once.
        If Not supConsultaSQL("Select DISTINCT CD_INDICADOR FROM USUARIO_INDICADOR_FUNCIONAL WHERE CD_USUARIO = " & CStr(glbCdUsuario), 0, glbDatabaseEmpresaODBC, rsSelect) Then Exit Sub

        ' Each pass narrows what the previous pass left.
        Do While Not rsSelect.EOF
            ' Deletes rows whose cdMatricula is missing from the contracts that hold an allowed
            ' (indicator, sequence) pair for this user and indicator. A failing delete ends the
            ' loop, and the recordset is still closed.
            If Not supExecutaSQL("DELETE FROM TMPSELECAOMATRICULA " &
                             " WHERE cdMatricula Not In ( " &
                             "       Select TMPSELECAOMATRICULA.cdMatricula FROM TMPSELECAOMATRICULA " &
                             " LEFT JOIN INDICADORFUNCIONALFUNCIONARIO IFF On (IFF.cdMatricula = TMPSELECAOMATRICULA.cdMatricula " &
                             "                                             And IFF.SqContrato = TMPSELECAOMATRICULA.SqContrato) " &
                             " INNER JOIN USUARIO_INDICADOR_FUNCIONAL UIF On (UIF.CD_INDICADOR = IFF.cdIndicador " &
                             "                                            And UIF.NR_SEQUENCIA = IFF.nrSequencia " &
                             "                                            And UIF.CD_USUARIO = " & glbCdUsuario &
                             "                                            And UIF.CD_INDICADOR = " & rsSelect("CD_INDICADOR").Value & ")" &
                             ")", 0, glbDatabaseEmpresaODBC) Then Exit Do
            rsSelect.MoveNext()
        Loop

        rsSelect.Close()

    End Sub

    ''' <summary>
    ''' Applies the same pruning to TMPSELECAOMATRICULAQUEBRA, whose contract columns are
    ''' cdMatriculaTMP and SqContratoTMP.
    ''' </summary>
    Private Sub LIB_UsuarioLocal_Delete_TMPSELECAOMATRICULA_QUEBRA(dadosSelecaoFuncionario As Seleciona)
        Dim rsSelect As DAORecordset

        If LIB_UsuarioLocal() Then
            If Not supExecutaSQL(RecuperarConsultaParaDeletarFuncionariosNaoAutoriados(True, dadosSelecaoFuncionario), 0, glbDatabaseEmpresaODBC) Then Exit Sub
        End If

        If Not LIB_UsuarioIndicadorFuncional(glbCdUsuario) Then Exit Sub

        If Not supConsultaSQL("Select DISTINCT CD_INDICADOR FROM USUARIO_INDICADOR_FUNCIONAL WHERE CD_USUARIO = " & CStr(glbCdUsuario), 0, glbDatabaseEmpresaODBC, rsSelect) Then Exit Sub
        Do While Not rsSelect.EOF
            ' Same per-indicator delete as in LIB_UsuarioLocal_Delete_TMPSELECAOMATRICULA, written
            ' against the break table's columns.
            If Not supExecutaSQL("DELETE FROM TMPSELECAOMATRICULAQUEBRA " &
                             " WHERE cdMatriculaTMP Not In ( " &
                             "       Select TMPSELECAOMATRICULAQUEBRA.cdMatriculaTMP FROM TMPSELECAOMATRICULAQUEBRA " &
                             " LEFT JOIN INDICADORFUNCIONALFUNCIONARIO IFF On (IFF.cdMatricula = TMPSELECAOMATRICULAQUEBRA.cdMatriculaTMP " &
                             "                                             And IFF.SqContrato = TMPSELECAOMATRICULAQUEBRA.SqContratoTMP) " &
                             " INNER JOIN USUARIO_INDICADOR_FUNCIONAL UIF On (UIF.CD_INDICADOR = IFF.cdIndicador " &
                             "                                            And UIF.NR_SEQUENCIA = IFF.nrSequencia " &
                             "                                            And UIF.CD_USUARIO = " & glbCdUsuario &
                             "                                            And UIF.CD_INDICADOR = " & rsSelect("CD_INDICADOR").Value & ")" &
                             ")", 0, glbDatabaseEmpresaODBC) Then Exit Do
            rsSelect.MoveNext()
        Loop

        rsSelect.Close()
    End Sub

    ''' <summary>
    ''' Builds the location-permission delete for either temporary table. This user's rows are
    ''' removed unless a payroll header for the contract in the period has a work location listed in
    ''' USUARIOLOCAL for the user.
    ''' </summary>
    Private Function RecuperarConsultaParaDeletarFuncionariosNaoAutoriados(isQuebra As Boolean,
                                                                          dadosSelecaoFuncionario As Seleciona) As String

        Dim sql As String
        Dim campoCDMATRICULA As String
        Dim campoSCONTRATO As String

        'verificar processo
        If isQuebra Then
            ' isQuebra picks the break table and its TMP-suffixed contract columns; otherwise the
            ' plain selection table is used.
            sql = "DELETE FROM TMPSELECAOMATRICULAQUEBRA "
            campoCDMATRICULA = "TMPSELECAOMATRICULAQUEBRA.CDMATRICULATMP"
            campoSCONTRATO = "TMPSELECAOMATRICULAQUEBRA.SQCONTRATOTMP"
        Else
            sql = "DELETE From TMPSELECAOMATRICULA "
            campoCDMATRICULA = "TMPSELECAOMATRICULA.CDMATRICULA"
            campoSCONTRATO = "TMPSELECAOMATRICULA.SQCONTRATO"
        End If

        Dim dtInicio As String = ""
        Dim dtTermino As String = ""

        ' Without a Seleciona object or with a blank dtDe, the competence must equal glbDtRef.
        ' When dtDe is a date, the start is the first day of its month, and if dtAte is also a
        ' date the test becomes BETWEEN the first days of both months.
        If dadosSelecaoFuncionario Is Nothing OrElse dadosSelecaoFuncionario.dtDe = "" Then
            dtInicio = Format6(glbDtRef, "mm/dd/yyyy", 0, 0)
        ElseIf IsDate(dadosSelecaoFuncionario.dtDe) Then
            dtInicio = Format6("01/" & Format6(dadosSelecaoFuncionario.dtDe, "MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0).ToString

            If IsDate(dadosSelecaoFuncionario.dtAte) Then dtTermino = Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0).ToString
        End If

        ' Limits the delete to this user's rows.
        sql = sql & " Where cdUsuario = " & CStr(glbCdUsuario) &
                    " And nrUsuario = " & CStr(glbNrUsuario)

        ' The Not EXISTS keeps a row only when at least one matching header is found.
        sql = sql & " And Not EXISTS ("
        sql = sql & "                    Select 1 FROM FICHAFINANCEIRAHEADER FFH"
        sql = sql & "                inner join LOCAL L "
        sql = sql & "                        On (L.cdLocal = FFH.cdLocalTrabalho)"
        sql = sql & "                INNER JOIN USUARIOLOCAL UL On ("
        sql = sql & "                UL.cdLocal = "
        ' A deactivated location with cdLocalDestino > 0 is checked through its destination.
        ' Permission on the destination therefore covers headers recorded under the old location.
        sql = sql & "                    Case When Not L.dtDesativacaoLocal Is NULL And L.cdLocalDestino > 0 Then l.cdlocaldestino"
        sql = sql & "                    Else FFH.cdLocalTrabalho End"
        sql = sql & "                    And UL.cdUsuario = " & CStr(glbCdUsuario)
        sql = sql & "                   )"

        sql = sql & "                    WHERE  " & campoCDMATRICULA & " = fFH.cdmatricula And " & campoSCONTRATO & " = ffh.sqcontrato "
        ' With both dates the clause reads "ffh.dtCompetencia BETWEEN 'start' AND 'end')"; with
        ' only a start it reads "ffh.dtCompetencia = 'start' )". Dates here are quoted with
        ' apostrophes in mm/dd/yyyy form, not wrapped in # signs.
        sql = sql & String.Format("                      And ffh.dtCompetencia {0} '{1}' {2})",
                                       If(String.IsNullOrEmpty(dtTermino), "=", "BETWEEN"),
                                       dtInicio,
                                       If(String.IsNullOrEmpty(dtTermino), String.Empty, String.Format(" AND '{0}'", dtTermino)))

        ' Returns the statement unexecuted; both pruning routines run it through supExecutaSQL.
        Return sql
    End Function

End Module
