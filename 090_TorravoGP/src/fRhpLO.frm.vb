' Fills a work table with one pension-fund contribution row per employee contract, or one summed
' row per fund inscription, ready for printing. processaFuncionariosImpressaoSYSALIA selects the
' employees, empties locTabelaImprime and steps through snpFuncionario, calling
' processaImpressaoFuncionariosSYSALIA for the current record. That method reads the latest
' HistoricoFundoPrevidencia row into the form-level snpHistorico, and the loop closes it after
' each call. The two methods share state only through form fields: the open recordsets, the values
' read after BuscaValores and the cancel flag. RetornaVersao separately reads the version number
' through the LocDataBaseEmpresa connection.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports VBLibrary
Imports SUControls
Imports GP.Comum
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Partial Friend Class frmSysaliaMovimento

    Inherits frmBase

    ''' <summary>
    ''' Selection criteria read by both SQL builders: reference date, organogram, cession and
    ''' function filters, ordering and cargo break options.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona
    Dim snpHistorico As DAORecordset
    ''' <summary>
    ''' Work-database table that receives the print rows; every row is deleted at the start of each
    ''' run.
    ''' </summary>
    Dim locTabelaImprime As String
    ''' <summary>
    ''' Count of leading cdLotacao characters kept, both in the ORDER BY and in the inserted rows; 0
    ''' or less keeps the full code.
    ''' </summary>
    Dim locTamanhoMascara As Short
    ''' <summary>
    ''' Checked once per employee; when True the loop jumps straight to processoInterrompido.
    ''' </summary>
    Dim locCancelaProcesso As Boolean
    ''' <summary>
    ''' locvlBaseEmpresa and locvlContribuicao are read right after BuscaValores; a row is written
    ''' only when one of them is positive.
    ''' </summary>
    Dim locvlBaseEmpresa As Double
    Dim locvlContribuicao As Double
    ''' <summary>
    ''' Fund code that every HistoricoFundoPrevidencia query is filtered by.
    ''' </summary>
    Dim LocFundoPrevidencia As Short
    ''' <summary>
    ''' Connection pair used here only by RetornaVersao, unlike the glb connections used by the
    ''' print methods.
    ''' </summary>
    Dim LocDataBaseEmpresa As DAODatabase
    Dim LocDataBaseEmpresaODBC As DAODatabase
    Dim snpFuncionario As DAORecordset
    Dim snpLotacao As DAORecordset
    Dim snpWork As DAORecordset
    Dim locSituacao As String
    Dim locValorEmpresa As Double
    Dim locValorFuncionario As Double
    Dim locPercentual As Double
    Dim locContador As Short
    Dim locNivelCabecalho As Short
    ''' <summary>
    ''' Either "Funcionario" or the name of a temporary employee table built for this run.
    ''' </summary>
    Dim locTabelaWork As String

    ''' <summary>
    ''' Builds and runs the employee query, shows a progress bar and processes one employee contract
    ''' per record until EOF or cancellation.
    ''' </summary>
    Private Sub processaFuncionariosImpressaoSYSALIA()

        locTabelaWork = "Funcionario"
        ' The plain Funcionario table is used only when the selected month equals the reference
        ' month and neither the cession nor the function filter is on; otherwise a temporary table
        ' is built.
        If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' Timer6 gives seconds since midnight, so 34567.8 formats as "034568" and the table
            ' becomes "Work034568".
            locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If
        glbSQL = "Select Pessoa.*,"
        glbSQL = glbSQL & "Funcionario.*, Funcionario.cdCargo as cargo, "
        glbSQL = glbSQL & " CdCargo, Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao "
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, VinculoEmpregaticio "
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " and VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
        ' Only employees whose employment link has tpINSS E, T or 2 are listed.
        glbSQL = glbSQL & " and (tpINSS = 'E' Or tpINSS = 'T' or tpINSS = '2')"
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
        ' funSQLSelecao appends further WHERE criteria from the selection, given the work table
        ' name.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        glbSQL = glbSQL & " ORDER BY "
        ' Cargo goes before the lotação key or after it, depending on which sequence flag is set.
        ' For example, inSeqCargoLotacao gives "Funcionario.CdCargo,Lotacao.cdLotacao, left(...),
        ' " followed by the name or registration terms.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
            glbSQL = glbSQL & "Funcionario.CdCargo,"
        End If
        'Nivel quebra
        If locNivelCabecalho > 0 Then
            ' Orders by the full lotação code and also by its first locTamanhoMascara characters,
            ' the prefix used when rows are grouped.
            glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & locTamanhoMascara & "), "
        End If
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
            glbSQL = glbSQL & "Funcionario.CdCargo,"
        End If
        ' The final terms carry no trailing comma, which closes the comma-ended fragments added
        ' above. "A" orders by name first; anything else orders by registration and contract.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato"
        Else
            glbSQL = glbSQL & " Funcionario.cdmatricula, Funcionario.SqContrato "
        End If
        ' Rewrites the finished statement so it reads the temporary table instead of Funcionario.
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForward, glbPlataforma, snpFuncionario) Then
            ' EOF on the first read means no employee matched, so the method warns and exits
            ' before the progress panel is shown.
            If snpFuncionario.EOF Then
                Call supSMsgBox("Não existem dados para impressão.", vbExclamation)
                Exit Sub
            End If
            pnlAviso.FloodPercent = 0
            locContador = 0
            pnlAviso.FloodShowPct = True
            pnlAviso.FloodType = FLOOD_TYPE_LTOR
            pnlAviso.Visible = True
            cmdCancelaProcesso.Visible = True
            pnlAviso.FloodColor = Color.Blue
            pnlAviso.ForeColor = Color.Blue
            pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)
            'Apaga o conteudo da tabela 
            glbSQL = "DELETE from " & locTabelaImprime
            If supCreateRecordset(glbSQL, dbFailOnError, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.trExecute, glbPlataforma) Then

            End If

            ' Share of the bar per employee; with 40 records each adds 2.5, so the 10th shows 25.
            ' The guard avoids dividing by zero.
            If snpFuncionario.RecordCount > 0 Then
                locPercentual = 100 / snpFuncionario.RecordCount
            End If
            locCancelaProcesso = False
            Do While Not snpFuncionario.EOF
                locContador = locContador + 1
                If locCancelaProcesso Then GoTo processoInterrompido
                pnlAviso.FloodPercent = (locContador * locPercentual)
                ' Once past half the records, the text takes the panel's background colour
                ' &H80FFFF.
                If locContador > (snpFuncionario.RecordCount / 2) Then
                    pnlAviso.ForeColor = VB6Support.FromOleColor6(&H80FFFF)
                End If
                ' Yields to the message loop so a click on cmdCancelaProcesso can be handled
                ' between employees.
                VB6Methods.DoEvents6()
                Call processaImpressaoFuncionariosSYSALIA()
                ' snpHistorico is opened inside processaImpressaoFuncionariosSYSALIA and closed
                ' here, once per employee.
                snpHistorico.Close()
                snpFuncionario.MoveNext()
            Loop
            snpFuncionario.Close()
        End If
processoInterrompido: 
    End Sub

    ''' <summary>
    ''' Writes the print row for the current snpFuncionario record from its most recent fund history
    ''' row, but only if that row is still in force in the month typed in mskDtMov.
    ''' </summary>
    Private Sub processaImpressaoFuncionariosSYSALIA()

        'imprime apenas o ultimo historico

        glbSQL = CStr("Select * from HistoricoFundoPrevidencia where (cdMatricula = " & snpFuncionario("cdMatricula").Value)
        glbSQL = glbSQL & " and sqContrato = " & snpFuncionario("sqContrato").Value & ")"
        glbSQL = glbSQL & " and cdFundoPrevidencia = " & LocFundoPrevidencia
        glbSQL = glbSQL & " and cdFundoPrevidencia <> 0 "
        ' Sorting by dtInicio descending puts the latest history first; only that first row is
        ' examined.
        glbSQL = glbSQL & " order by dtInicio DESC"


        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForward, glbPlataforma, snpHistorico) Then

            If (Not snpHistorico.EOF) Then
                ' Both sides are formatted as yyyy/mm/dd so a string comparison orders them as
                ' dates. The month in mskDtMov gets "01/" prepended, so a history that ended in
                ' any earlier month is skipped, while a null dtFim counts as open.
                If (IsNull(snpHistorico("dtFim").Value)) OrElse VB6Methods.Format6(snpHistorico("dtFim").Value, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6("01/" & mskDtMov.FormattedText, "yyyy/mm/dd", 0, 0) Then

                    glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & " and cdLocal = " & snpFuncionario("cdlocal").Value

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForward, glbPlataforma, snpLotacao) Then
                        If Not snpLotacao.EOF Then
                            ' With no rescission date, inSituacaoFuncional 2 means Inativo, 3
                            ' means Pensionista and any other value means Ativo. Rescinded
                            ' contracts get their label from ProcuraSituacao.
                            If IsNull(snpFuncionario("dtRescisao").Value) Then
                                If snpFuncionario("inSituacaoFuncional").Value = 2 Then
                                    locSituacao = "Inativo"
                                ElseIf snpFuncionario("inSituacaoFuncional").Value = 3 Then
                                    locSituacao = "Pensionista"
                                Else
                                    locSituacao = "Ativo"
                                End If
                            Else
                                locSituacao = ProcuraSituacao(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, "A")
                            End If
                            ' Values are requested for the first day of the selected month,
                            ' passing the supplementary contract fields and the rescission date.
                            Call BuscaValores(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, snpFuncionario("CdMatriculaSupl").Value, snpFuncionario("sqContratoSupl").Value, "01/" & mskDtMov.FormattedText, snpFuncionario("dtRescisao").Value, snpFuncionario("dtfimMovtoSupl").Value, -1)


                            ' A contract with neither a positive employer value nor a positive
                            ' contribution produces no row.
                            If locvlBaseEmpresa > 0 Or locvlContribuicao > 0 Then

                                locValorEmpresa = locvlBaseEmpresa
                                locValorFuncionario = locvlContribuicao

                                ' With chkSoma ticked, contracts that share a fund inscription
                                ' number are accumulated into one row.
                                If chkSoma.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                    glbSQL = "Select * from " & locTabelaImprime
                                    glbSQL = glbSQL & " Where cdSysalia = " & snpHistorico("nrInscricaoFundoPrev").Value
                                    If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.trForward, glbPlataforma, snpWork) Then
                                        ' An existing row is added to only when the inscription is
                                        ' nonzero; inscription 0 always inserts a new row. Two
                                        ' contracts under one inscription with employer values 100
                                        ' and 50 end as a single row of 150.
                                        If Not snpWork.EOF And snpHistorico("nrInscricaoFundoPrev").Value <> 0 Then
                                            glbSQL = "UPDATE " & locTabelaImprime
                                            ' supConverteNumeroFormatoAmericano writes the sums
                                            ' with a decimal point, as the SQL text needs.
                                            glbSQL = glbSQL & " set vlEmpresa = " & supConverteNumeroFormatoAmericano(snpWork("vlEmpresa").Value + locValorEmpresa)
                                            glbSQL = glbSQL & " ,vlMovimento = " & supConverteNumeroFormatoAmericano(snpWork("vlMovimento").Value + locValorFuncionario)
                                            glbSQL = glbSQL & " Where cdSysalia = " & snpHistorico("nrInscricaoFundoPrev").Value
                                            If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.trExecute, glbPlataforma) Then
                                            End If
                                        Else
                                            glbSQL = "INSERT INTO " & locTabelaImprime & " ("
                                            glbSQL = glbSQL & "cdOrganograma,"
                                            glbSQL = glbSQL & "cdLotacao,"
                                            glbSQL = glbSQL & "cdMatricula,"
                                            glbSQL = glbSQL & "sqContrato,"
                                            glbSQL = glbSQL & "cdCargo,"
                                            glbSQL = glbSQL & "nmFuncionario,"
                                            glbSQL = glbSQL & "nrNivel,"
                                            glbSQL = glbSQL & "cdSysalia,"
                                            glbSQL = glbSQL & "dsSituacao,"
                                            glbSQL = glbSQL & "nrCPF,"
                                            glbSQL = glbSQL & "vlEmpresa,"
                                            glbSQL = glbSQL & "vlMovimento)"
                                            glbSQL = glbSQL & " VALUES ("
                                            glbSQL = glbSQL & snpLotacao("cdOrganograma").Value
                                            If locTamanhoMascara > 0 Then
                                                ' The lotação stored is the same truncated prefix
                                                ' used for ordering, so rows group at the chosen
                                                ' break level.
                                                glbSQL = glbSQL & ", """ & supDuplicaAspas(VB.Left(snpLotacao("cdLotacao").Value, locTamanhoMascara)) & """"
                                            Else
                                                glbSQL = glbSQL & ", """ & supDuplicaAspas(snpLotacao("cdLotacao").Value) & """"
                                            End If
                                            glbSQL = glbSQL & ", " & snpFuncionario("cdMatricula").Value
                                            glbSQL = glbSQL & ", " & snpFuncionario("sqContrato").Value
                                            glbSQL = glbSQL & ", " & snpFuncionario("Cargo").Value
                                            ' supDuplicaAspas doubles embedded quotes because text
                                            ' values are wrapped in double quotes.
                                            glbSQL = glbSQL & ", """ & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & """"
                                            glbSQL = glbSQL & ", " & snpLotacao("nrNivel").Value
                                            glbSQL = glbSQL & ", " & snpHistorico("nrInscricaoFundoPrev").Value
                                            glbSQL = glbSQL & ", """ & supDuplicaAspas(locSituacao) & """"
                                            glbSQL = glbSQL & ", " & snpFuncionario("nrCPF").Value
                                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorEmpresa)
                                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorFuncionario)
                                            glbSQL = glbSQL & ")"
                                            If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.trExecute, glbPlataforma) Then
                                            End If
                                        End If
                                        snpWork.Close()
                                    Else
                                        ' If the lookup in the print table fails, the employee is
                                        ' skipped and the method ends.
                                        GoTo Saida
                                    End If
                                Else
                                    ' Without chkSoma, every qualifying contract gets its own row
                                    ' with the same columns as above.
                                    glbSQL = "INSERT INTO " & locTabelaImprime & " ("
                                    glbSQL = glbSQL & "cdOrganograma,"
                                    glbSQL = glbSQL & "cdLotacao,"
                                    glbSQL = glbSQL & "cdMatricula,"
                                    glbSQL = glbSQL & "sqContrato,"
                                    glbSQL = glbSQL & "cdCargo,"
                                    glbSQL = glbSQL & "nmFuncionario,"
                                    glbSQL = glbSQL & "nrNivel,"
                                    glbSQL = glbSQL & "cdSysalia,"
                                    glbSQL = glbSQL & "dsSituacao,"
                                    glbSQL = glbSQL & "nrCPF,"
                                    glbSQL = glbSQL & "vlEmpresa,"
                                    glbSQL = glbSQL & "vlMovimento)"
                                    glbSQL = glbSQL & " VALUES ("
                                    glbSQL = glbSQL & snpLotacao("cdOrganograma").Value
                                    If locTamanhoMascara > 0 Then
                                        glbSQL = glbSQL & ", """ & supDuplicaAspas(VB.Left(snpLotacao("cdLotacao").Value, locTamanhoMascara)) & """"
                                    Else
                                        glbSQL = glbSQL & ", """ & supDuplicaAspas(snpLotacao("cdLotacao").Value) & """"
                                    End If
                                    glbSQL = glbSQL & ", " & snpFuncionario("cdMatricula").Value
                                    glbSQL = glbSQL & ", " & snpFuncionario("sqContrato").Value
                                    glbSQL = glbSQL & ", " & snpFuncionario("Cargo").Value
                                    glbSQL = glbSQL & ", """ & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & """"
                                    glbSQL = glbSQL & ", " & snpLotacao("nrNivel").Value
                                    glbSQL = glbSQL & ", " & snpHistorico("nrInscricaoFundoPrev").Value
                                    glbSQL = glbSQL & ", """ & supDuplicaAspas(locSituacao) & """"
                                    glbSQL = glbSQL & ", " & snpFuncionario("nrCPF").Value
                                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorEmpresa)
                                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorFuncionario)
                                    glbSQL = glbSQL & ")"
                                    If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.trExecute, glbPlataforma) Then
                                    End If
                                End If
                            End If
                            ' snpLotacao is closed only when the lotação query found a row.
                            snpLotacao.Close()
                        End If
                    End If
                End If
            End If
        End If
Saida: 
    End Sub

    ''' <summary>
    ''' Returns nrVersao from the first VersaoBanco row, or -1 when the query fails or the value is
    ''' null.
    ''' </summary>
    Private Function RetornaVersao() As Integer
        Dim locRec As DAORecordset
        RetornaVersao = -1
        ' With On Error Resume Next, errors are passed over, so the function runs through its
        ' remaining lines.
        On Error Resume Next
        glbSQL = "Select TOP 1 * FROM VersaoBanco"
        If Not supCreateRecordset(glbSQL, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, TipoRecordset.trForward, glbPlataforma, locRec) Then
            ' Resets the mouse pointer before returning -1 on a failed query.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If
        If IsNull(locRec("nrVersao").Value) Then
            RetornaVersao = -1
        Else
            RetornaVersao = locRec("nrVersao").Value
        End If
        locRec.Close()
    End Function

End Class
