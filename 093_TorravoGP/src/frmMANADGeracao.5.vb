' Builds K050 and K250 text lines for external entities from the work table named by
' LocTabelaEntidade and stores each line as a row of locTabelaWorkManad1 in the company database.
' Both routines assemble a separator-delimited line in locRegistro and copy its leading fields
' into locchave as the row key. Each row then gets inserted with the record type, the worker
' registration, the full text and the competence date taken from dadosSelecaoFuncionario.dtDe.
' Repeated source rows are skipped by comparing each row with the previous one, so the ORDER BY of
' each query decides what counts as a repeat. Both routines switch companies with TrocaEmpresa
' while reading and switch back to glbCdEmpresa at the end.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary
Partial Friend Class frmMANADGeracao
	Inherits frmBase

    ''' <summary>
    ''' Emits one K050 line per entity and distinct payment date, processing each company in
    ''' locEmpresas separately with its own recordset.
    ''' </summary>
    Private Sub geraEntidadeExternaK050()
        Dim snpEntidade As VBLibrary.DAORecordset
        Dim vsCdEntidade As Integer
        Dim vsDtPagamento As String
        Dim vlTotal As Double
        ' These three values keep their contents across companies because they are set only once,
        ' before the company loop.
        vsCdEntidade = 0
        vsDtPagamento = ""
        vlTotal = 0
        ' locEmpresas is walked from index 1, so element 0 is never processed.
        For kEmp = 1 To VB6ArrayMethods.UBound6(locEmpresas, 1)

            'altera a empresa de acordo com o conteúdo do combo
            TrocaEmpresa(locEmpresas(kEmp))
            glbSQL = "SELECT * FROM " & LocTabelaEntidade & " WHERE cdEmpresa = " & locEmpresas(kEmp)


            ' The ordering puts all rows of an entity together with equal payment dates adjacent,
            ' which the duplicate check below depends on.
            glbSQL = glbSQL & " order by cdEntidade, dtPagamento"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpEntidade) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Do While Not snpEntidade.EOF
                ' vlTotal is not reset per company, while RecordCount belongs to the current
                ' company's recordset only.
                vlTotal = vlTotal + 1
                pnlAviso.Caption = "Aguarde...Gerando Reg. K050 - " & vlTotal & " de " & snpEntidade.RecordCount & " Período: " & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
                VB6Methods.DoEvents6()
                ' A new entity clears the remembered date, so its first payment always produces a
                ' line even if the date matches the previous entity's.
                If vsCdEntidade <> snpEntidade("cdEntidade").Value Then
                    vsCdEntidade = snpEntidade("cdEntidade").Value
                    vsDtPagamento = ""
                End If

                ' An equal date on the same entity produces nothing. Only the first row of each
                ' entity/date pair is written.
                If snpEntidade("DtPagamento").Value = vsDtPagamento Then
                Else
                    vsDtPagamento = snpEntidade("DtPagamento").Value
                    locRegistro = "K050" & LocSeparador.Value
                    'CNPJ da estabelecimento ou da sede da empresa {14}
                    locRegistro = locRegistro & VB6Methods.Format6(snpEntidade("nrInscricao").Value, "00000000000000", 0, 0) & LocSeparador.Value
                    locRegistro = locRegistro & VB6Methods.Format6(snpEntidade("DtPagamento").Value, "DDMMYYYY", 0, 0) & LocSeparador.Value

                    ' In grouped mode the company code is padded to four digits and prefixed to
                    ' the registration, so company 7 with registration 123 becomes "0007123". This
                    ' keeps registrations distinct when several companies share one file.
                    If locGeraAgrupado = 1 Then
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresas(kEmp), "0000", 0, 0), "@@@@", 0, 0) & snpEntidade("cdRegistroTrab").Value & LocSeparador.Value
                    Else
                        locRegistro = locRegistro & snpEntidade("cdRegistroTrab").Value & LocSeparador.Value
                    End If


                    'CPF do trabalhador {11}
                    locRegistro = locRegistro & VB6Methods.Format6(snpEntidade("nrCPF").Value, "00000000000", 0, 0) & LocSeparador.Value
                    'Número de Identificação do Trabalhador (NIT) {11}
                    locRegistro = locRegistro & VB6Methods.Format6(snpEntidade("NrNIT").Value, "00000000000", 0, 0) & LocSeparador.Value
                    'código da categoria do trabalhador {02}
                    locRegistro = locRegistro & VB6Methods.Format6(snpEntidade("cdCategoriaTrabalhador").Value, "00", 0, 0) & LocSeparador.Value
                    'NOME DO TRABALHADOR {70}
                    TiraEnter()
                    ' The key is taken before the name is appended. It therefore holds only type,
                    ' CNPJ, payment date, registration, CPF, NIT and category.
                    locchave.Value = locRegistro
                    locRegistro = locRegistro & Trim(snpEntidade("NmEntidade").Value) & LocSeparador.Value

                    'Data de nascimento do trabalhador {08} DT
                    If Not IsNull(snpEntidade("DtNascimento").Value) Then
                        locRegistro = locRegistro & VB6Methods.Format6(snpEntidade("DtNascimento").Value, "DDMMYYYY", 0, 0) & LocSeparador.Value
                    Else
                        ' A null date still writes its separator, so the later fields keep their
                        ' positions.
                        locRegistro = locRegistro & LocSeparador.Value
                    End If
                    'Admissao  OPCIONAL se não tiver data de fim do contrato, tem que informar nesta tela. Na tela de benefícios só deve vir se for diferente, mas neste aqui caso não tenha um contrato ativo, tem que informar o fim e a data de admissão (se alterou na folha) {08} DT
                    '          Se o Trab. não estiver na selação do Documento ficará branco
                    If Not IsNull(snpEntidade("dtAdmissao").Value) Then
                        locRegistro = locRegistro & VB6Methods.Format6(snpEntidade("dtAdmissao").Value, "DDMMYYYY", 0, 0) & LocSeparador.Value
                    Else
                        locRegistro = locRegistro & LocSeparador.Value
                    End If
                    'Data de Rescisão de Contrato de Trabalho - não precisa ser no campo data desligamento (Fim) {08} DT
                    If Not IsNull(snpEntidade("dtDemissao").Value) Then
                        locRegistro = locRegistro & VB6Methods.Format6(snpEntidade("dtDemissao").Value, "DDMMYYYY", 0, 0) & LocSeparador.Value
                    Else
                        locRegistro = locRegistro & LocSeparador.Value
                    End If
                    locRegistro = locRegistro & snpEntidade("indVinculoEmpregaticio").Value & LocSeparador.Value
                    locRegistro = locRegistro & snpEntidade("tpAtoNomeacao").Value & LocSeparador.Value
                    locRegistro = locRegistro & snpEntidade("nrAtoNomeacao").Value & LocSeparador.Value

                    ' The last field gets no trailing separator, and a null date leaves the line
                    ' ending at the separator after nrAtoNomeacao.
                    If Not IsNull(snpEntidade("dtAtoNomeacao").Value) Then
                        locRegistro = locRegistro & VB6Methods.Format6(snpEntidade("dtAtoNomeacao").Value, "DDMMYYYY", 0, 0)
                    Else
                        locRegistro = locRegistro
                    End If
                    TiraEnter()
                    ' Text values are wrapped in double quotes with supDuplicaAspas, numeric
                    ' values go in bare, and cdMatricula gets cdRegistroTrab.
                    glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
                    glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia ) " & " VALUES ( "
                    glbSQL = glbSQL & """" & supDuplicaAspas(locchave.Value) & ""","

                    glbSQL = glbSQL & """" & supDuplicaAspas("K050") & ""","
                    glbSQL = glbSQL & snpEntidade("cdRegistroTrab").Value & ","
                    glbSQL = glbSQL & "0,"
                    glbSQL = glbSQL & """" & supDuplicaAspas(locRegistro) & ""","
                    glbSQL = glbSQL & VB6Methods.Format6(snpEntidade("nrInscricao").Value, "00000000000000", 0, 0) & ","
                    glbSQL = glbSQL & "0,"
                    glbSQL = glbSQL & """" & supDuplicaAspas("Entidade") & ""","
                    ' The competence date is written as a #mm/dd/yyyy# literal, which is the
                    ' Jet/Access date syntax, independent of the locale.
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ")"
                    ' On a failed insert the sub returns at once, before the recordset is closed
                    ' and before TrocaEmpresa(glbCdEmpresa) runs.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                End If
                snpEntidade.MoveNext()
            Loop

            snpEntidade.Close()
        Next

        ' Restores the company that was active before the export loop.
        TrocaEmpresa(glbCdEmpresa)
    End Sub
    ''' <summary>
    ''' Emits K250 lines holding the summed IRRF and INSS bases of each entity, location and payment
    ''' month, reading all companies from one recordset.
    ''' </summary>
    Private Sub geraEntidadeExternaK250()

        Dim snpEntidade As VBLibrary.DAORecordset
        Dim vsCBO As String
        Dim vsCdEntidade As Integer
        Dim vsLocal As Integer
        Dim vsMes As Short
        Dim vlBaseINSS, vlBaseIRRF As Double
        Dim vlCont As Double

        vsCBO = ""
        vsCdEntidade = 0
        vsLocal = 0
        vsMes = 0
        vlCont = 0

        glbSQL = "SELECT * FROM " & LocTabelaEntidade
        ' Rows are ordered only by company and entity, so rows of the same entity, location and
        ' month count as one group only when they happen to be adjacent.
        glbSQL = glbSQL & " order by cdEmpresa, cdEntidade"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpEntidade) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Do While Not snpEntidade.EOF
            ' The company is switched on every row because the recordset mixes companies.
            TrocaEmpresa(snpEntidade("cdEmpresa").Value)
            vlCont = vlCont + 1
            pnlAviso.Caption = "Aguarde...Gerando reg. K250 - " & vlCont & " de " & snpEntidade.RecordCount & " Período: " & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            VB6Methods.DoEvents6()
            ' A row matching the previous line's entity, payment month number and cdlocal is
            ' skipped. The year is not part of the comparison.
            If snpEntidade("cdEntidade").Value = vsCdEntidade And vsMes = Month(snpEntidade("DtPagamento").Value) And vsLocal = snpEntidade("cdlocal").Value Then
            Else
                vlBaseIRRF = 0
                vlBaseINSS = 0
                locRegistro = "K250" & LocSeparador.Value
                locRegistro = locRegistro & VB6Methods.Format6(snpEntidade("nrInscricao").Value, "00000000000000", 0, 0) & LocSeparador.Value
                locRegistro = locRegistro & Trim(snpEntidade("tpFolha").Value) & LocSeparador.Value

                ' Looks up the lotação for the row's location within the organogram chosen in the
                ' selection. When no row exists the value "0" is written.
                glbSQL = "SELECT cdLotacao FROM Lotacao"
                glbSQL = glbSQL & " Where cdLocal = " & snpEntidade("cdlocal").Value
                glbSQL = glbSQL & " AND   cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If Not snpWork.EOF Then
                    vsCBO = snpWork("cdLotacao").Value
                Else
                    vsCBO = "0"
                End If
                snpWork.Close()


                ' Both the lotação and the registration get the four-digit company prefix in
                ' grouped mode, using locEmpresaAtual.
                If locGeraAgrupado = 1 Then
                    locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & Trim(vsCBO) & LocSeparador.Value
                Else
                    locRegistro = locRegistro & Trim(vsCBO) & LocSeparador.Value
                End If
                If locGeraAgrupado = 1 Then
                    locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & snpEntidade("cdRegistroTrab").Value & LocSeparador.Value
                Else
                    locRegistro = locRegistro & snpEntidade("cdRegistroTrab").Value & LocSeparador.Value
                End If

                'Ano e mês de apuração {06}
                locRegistro = locRegistro & VB6Methods.Format6(snpEntidade("DtPagamento").Value, "MMYYYY", 0, 0) & LocSeparador.Value

                locRegistro = locRegistro & VB6Methods.Format6(snpEntidade("DtPagamento").Value, "DDMMYYYY", 0, 0) & LocSeparador.Value

                ' CBO is the cargo group padded to four digits followed by cdCBO padded to two, so
                ' group 2521 and code 5 give "252105".
                locRegistro = locRegistro & VB6Methods.Format6(snpEntidade("cdGrupoCboCargo").Value, "0000", 0, 0) & VB6Methods.Format6(snpEntidade("cdCBO").Value, "00", 0, 0) & LocSeparador.Value
                ' A zero or negative harmful-agent code is written as "01".
                If snpEntidade("cdAgenteNocivo").Value > 0 Then
                    locRegistro = locRegistro & VB6Methods.Format6(snpEntidade("cdAgenteNocivo").Value, "00", 0, 0) & LocSeparador.Value
                Else
                    locRegistro = locRegistro & "01" & LocSeparador.Value
                End If

                TiraEnter()
                ' The key covers every field up to the harmful-agent code, before the cargo
                ' description and the dependents.
                locchave.Value = locRegistro

                locRegistro = locRegistro & Trim(snpEntidade("dsCargo").Value) & LocSeparador.Value

                locRegistro = locRegistro & snpEntidade("nrDependentesIR").Value & LocSeparador.Value
                locRegistro = locRegistro & snpEntidade("nrDependentesSF").Value & LocSeparador.Value

                SULibrary.modSULIB.glbSQL = "SELECT * FROM " & LocTabelaEntidade
                ' Selects every row of the same entity, location and company paid within the
                ' payment's calendar month. The range runs from day 01 to the day UltimoDiaMes
                ' gives for that month and year.
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    Where   (dtPagamento Between #" & VB6Methods.Format6(Month(snpEntidade("DtPagamento").Value), "00", 0, 0) & "/01/" & Year(snpEntidade("DtPagamento").Value) & "# and #" & VB6Methods.Format6(Month(snpEntidade("DtPagamento").Value), "00", 0, 0) & "/" & UltimoDiaMes(Month(snpEntidade("DtPagamento").Value), Year(snpEntidade("DtPagamento").Value)) & "/" & Year(snpEntidade("DtPagamento").Value) & "#)"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And cdEntidade = " & snpEntidade("cdEntidade").Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And cdLocal = " & snpEntidade("cdlocal").Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And cdEmpresa = " & snpEntidade("cdEmpresa").Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " order by cdEntidade"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                ' The totals were zeroed at the start of this group, so each K250 line carries
                ' only the current month's sums.
                Do While Not snpWork.EOF
                    vlBaseIRRF = vlBaseIRRF + snpWork("vlBaseIRRF").Value
                    vlBaseINSS = vlBaseINSS + snpWork("vlBaseINSS").Value
                    snpWork.MoveNext()
                Loop
                'fecha o snapshot
                snpWork.Close()
                ' Formats with two decimals and no thousands separator: 1234.5 becomes "1234.50"
                ' and 0 becomes "0.00". INSS is the last field, so it has no trailing separator.
                locRegistro = locRegistro & VB6Methods.Format6(vlBaseIRRF, "######0.00", 0, 0) & LocSeparador.Value
                locRegistro = locRegistro & VB6Methods.Format6(vlBaseINSS, "######0.00", 0, 0)

                TiraEnter()

                ' LocRegistro_250 keeps a copy of the finished K250 line after this routine moves
                ' on.
                LocRegistro_250 = locRegistro
                glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
                glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia ) " & " VALUES ( "
                glbSQL = glbSQL & """" & supDuplicaAspas(locchave.Value) & ""","

                glbSQL = glbSQL & """" & supDuplicaAspas("K250") & ""","
                glbSQL = glbSQL & snpEntidade("cdRegistroTrab").Value & ","
                glbSQL = glbSQL & "0,"
                glbSQL = glbSQL & """" & supDuplicaAspas(locRegistro) & ""","
                glbSQL = glbSQL & VB6Methods.Format6(snpEntidade("nrInscricao").Value, "00000000000000", 0, 0) & ","
                glbSQL = glbSQL & "0,"
                glbSQL = glbSQL & """" & supDuplicaAspas("Entidade") & ""","
                glbSQL = glbSQL & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ")"
                ' A failed insert returns immediately, without closing snpEntidade or restoring
                ' the original company.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                ' The group keys are updated only after a line is written, because skipped rows
                ' already match these values.
                vsCdEntidade = snpEntidade("cdEntidade").Value
                vsLocal = snpEntidade("cdlocal").Value
                vsMes = Month(snpEntidade("DtPagamento").Value)
            End If
            ' loccancela is checked after each row, so a cancel requested during DoEvents6 ends
            ' the loop while the sub still closes the recordset and restores the company.
            If loccancela Then Exit Do
            snpEntidade.MoveNext()
        Loop

        snpEntidade.Close()

        TrocaEmpresa(glbCdEmpresa)
    End Sub



End Class
