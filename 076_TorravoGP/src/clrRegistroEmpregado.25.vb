' Writes the follow-on history records for an employee contract: SEFIP data, thirteenth salary,
' salary, contract, cargo, legal document, vínculo, INSS and pension funds, lotação, agente
' nocivo, grupo funcional and bank details. Most sections run only when a form frame is enabled or
' when a field differs from the value kept at load time (the glf…Ant and glf…Aux fields). Before
' choosing an include, alter, close or exclude action, each section usually looks up the existing
' history row for the effective month. Every write goes through glfHistorico.Servico as a
' pipe-delimited "type|action|params" command, and some calls also pass a Scripting.Dictionary of
' named fields. PGravouOk starts True and becomes False, or 2 for date-range warnings, at the
' first failing step, which returns at once and leaves every later section unwritten.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrRegistroEmpregado
    Inherits SUControlador

    ''' <summary>
    ''' PGravouOk is a ByRef Object, so it can return True, False or the number 2. The sections run
    ''' in a fixed order, and in most of them a failed query or service call exits immediately. The
    ''' effective month used by most lookups follows one rule: when the admission month is later
    ''' than the reference month glbDtRef, it is the first day of the admission month; otherwise it
    ''' is glbDtRef itself.
    ''' </summary>
    Private Sub GravaOutrosDados(ByRef PGravouOk As Object)

        ' Each history table read below gets its own recordset, filled through the out argument of
        ' supCreateRecordset. The vínculo section instead reuses the shared snpWork for its second
        ' query.
        Dim snpWorkAgenteNocivo As DAORecordset = Nothing
        Dim snpWorkGrupoFuncional As DAORecordset = Nothing
        Dim snpWorkCargo As DAORecordset = Nothing
        Dim snpWorkVinculo As DAORecordset = Nothing
        Dim snpWorkBancario As DAORecordset = Nothing
        Dim snpWorkVaga As DAORecordset = Nothing
        ' Holds the audit message sent to supLogAtualizacao. It is built only inside the Frame4
        ' block.
        Dim W_iMensagem As String = ""
        ' Late-bound dictionary, created fresh for each Servico call that takes named fields and
        ' set to Nothing after a successful call.
        Dim dct1 As Object = Nothing

        '### Alteração do cargo no contrato
        PGravouOk = True
        ' The matricula "999999" skips AtualizaSefip; every other matricula must pass it.
        ' glfRetorno is a shared flag that AtualizaSefip and Grava13Salario fill by reference, and
        ' it is read right after each call.
        If mskCdMatricula.Text <> "999999" Then
            AtualizaSefip(glfRetorno)
            If Not glfRetorno Then
                PGravouOk = False
                Exit Sub
            End If
        End If

        '### 13º Salario
        Grava13Salario(glfRetorno)
        ' Thirteenth-salary failure stops the save before any history below is written, whatever
        ' the frames allow.
        If Not glfRetorno Then
            PGravouOk = False
            Exit Sub
        End If

        '#### Grava LOG ######
        Dim locDtHisSala As String = "", locDtValidadeSalario As String = ""
        ' Frame4 gates the whole cargo, salary, contract and legal-document block, including the
        ' audit log. When the frame is disabled, none of these histories is touched.
        If Frame4.Enabled Then
            ' With glfLogOperacao set, an alteration message is logged, detailed or short
            ' depending on what changed. Without it, an inclusion message built from the current
            ' form values is logged.
            If glfLogOperacao Then
                ' Compares each on-screen field with its value captured when the record was
                ' loaded; any single difference produces the detailed message. CShort throws on
                ' empty or non-numeric cargo and faixa text, while Val turns such text into 0.
                If CShort(mskCdCargo.Text) <> glfCdCargoAux Or
                   Val(msknrNivelCargo.Text) <> glfNrNivelCargoAnt Or
                   Val(mskcdEstruturaSalarial.Text) <> glfcdEstruturaFSant Or
                   Val(mskcdGrupoFaixaSalarial.Text) <> glfcdGrupoFSant Or
                   CShort(mskCdFaixaSal.Text) <> glfCdFxaCargoAnt Or
                   Val(mskCdFaixaSalLimite.Text) <> glfCdFaixaLimiteAnt Or
                   glfTpPagamento <> cboTpPagamento.ListIndex Then


                    ' The detailed message records the earlier values (glfCdCargoAux,
                    ' glfNrNivelCargoAnt and so on), not the new ones, so the log keeps what was
                    ' replaced.
                    W_iMensagem = "ALT FUNCIONARIO - Matricula:" & glfcdMatricula
                    W_iMensagem = W_iMensagem & " ;Contrato:" & mskSqContrato.Text
                    W_iMensagem = W_iMensagem & " ;Cargo:" & glfCdCargoAux
                    W_iMensagem = W_iMensagem & " ;Nível Cargo:" & glfNrNivelCargoAnt
                    W_iMensagem = W_iMensagem & " ;Faixa Salarial:" & glfCdFxaCargoAnt
                    W_iMensagem = W_iMensagem & " ;Faixa Limite:" & glfCdFaixaLimiteAnt
                    ' glfTpPagamento is used as an index into the combo list, so it must lie
                    ' within the combo's item range for List to return the earlier payment type
                    ' text.
                    W_iMensagem = W_iMensagem & " ;Tipo de Pagamento :" & cboTpPagamento.List(glfTpPagamento)
                    supLogAtualizacao(sbbButtonBar.Menu, W_iMensagem)

                Else
                    ' When none of the compared fields changed, only the matricula and the
                    ' contract are logged.
                    W_iMensagem = "ALT FUNCIONARIO - Matricula:" & glfcdMatricula
                    W_iMensagem = W_iMensagem & " ;Contrato:" & mskSqContrato.Text
                    supLogAtualizacao(sbbButtonBar.Menu, W_iMensagem)
                End If

            Else
                ' Inclusion logs the cargo and faixa as typed, but the faixa limit from
                ' glfCdFaixaLimiteAnt.
                W_iMensagem = "INC FUNCIONARIO - Matricula:" & glfcdMatricula
                W_iMensagem = W_iMensagem & " ;Contrato:" & mskSqContrato.Text
                W_iMensagem = W_iMensagem & " ;Cargo:" & mskCdCargo.Text
                W_iMensagem = W_iMensagem & " ;Faixa Salarial:" & mskCdFaixaSal.Text
                W_iMensagem = W_iMensagem & " ;Faixa Limite:" & glfCdFaixaLimiteAnt
                supLogAtualizacao(sbbButtonBar.Menu, W_iMensagem)
            End If
            '#### Grava LOG ######

            locSql = String.Format(" WHERE cdMatricula = {0}" & vbNewLine & _
                                   "                          AND sqContrato  = {1}" & vbNewLine & _
                                   "                          AND dtHistorico < #{2}#", _
                                   glfcdMatricula, Val(mskSqContrato.Text), Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "mm/dd/yyyy"))
            ' The WHERE clause selects salary history dated before the first day of the admission
            ' month. The inner Format6 reduces the admission date to mm/yyyy, and the outer one
            ' rebuilds day 01 in mm/dd/yyyy, the order Jet reads inside # literals. For example,
            ' an admission on day 17 of month 03 gives the filter dtHistorico < #03/01/yyyy#.
            GeraHistoricoSalarialLOG(locSql, 14)


            ' Tratamento p/ quando a possa admissão sofreu alterações de alíquotas
            '             - A data de alteração da alíquot será a primeira emissão do contratar pos a cópia do contrato
            '             - A data de Alteração do contrato deverá a praxe
            If Format6(glfdtCopiaContrato, "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then
                ' When the contract copy date falls in the reference month, salary history starts
                ' at glbDtRef; otherwise it starts at the admission date as typed.
                glfHistorico.DataInicioHistorico = glbDtRef
            Else
                glfHistorico.DataInicioHistorico = mskDtAdmissao.Text
            End If

            ' The same month test sets the exclusion flag in the copy month. In any other month it
            ' gives the salary history the start "NULO" and puts the first day of the admission
            ' month, in dd/mm/yyyy, into locString.
            If Format6(glfdtCopiaContrato, "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then
                glfExclusaoHistoricoSalarial = True
            Else
                glfHistorico.DataInicioHistorico = "NULO"
                locString = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")
            End If
            ' The salary command then ends with two zero fields, giving
            ' "type|Incluir_Alterar_Funcional|date|0|0".
            locString = locString + "|0|0"
            ' A False return from the salary service stops the save with PGravouOk False.
            If glfHistorico.Servico(CShort(enuTipoHistorico.Salario) & "|" & _
                        CShort(enuH_ServicoClasseHistorico.Incluir_Alterar_Funcional) & "|" & locString) = False Then
                PGravouOk = False
                Exit Sub
            End If

            ' glfDataHistorico defaults to the admission date. It is replaced by the cargo history
            ' start field only when that field holds a valid date, so blank or invalid text keeps
            ' the admission date.
            glfDataHistorico = mskDtAdmissao.Text
            If mskInicioHistoricoCargo.Text <> "" Then
                If IsDate6(mskInicioHistoricoCargo.Text) Then
                    glfDataHistorico = mskInicioHistoricoCargo.Text
                End If
            End If

            ' Overwrites the start date chosen above, this time comparing yyyymm strings. In the
            ' copy month the start is glbDtRef; in any other month it is the first day of the
            ' admission month. The contract and cargo services below see this value.
            If Format6(glfdtCopiaContrato, "yyyymm") = Format6(glbDtRef, "yyyymm") Then
                glfHistorico.DataInicioHistorico = glbDtRef
            Else
                glfHistorico.DataInicioHistorico = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")
            End If

            ' The main contract row is written only when the admission or the reintegration falls
            ' in the reference month. In other months the contract table is left as it is.
            If Format6(mskDtAdmissao.Text, "yyyymm") = Format6(glbDtRef, "yyyymm") Or Format6(glfDtReintegracao, "yyyymm") = Format6(glbDtRef, "yyyymm") Then
                locString = ""
                ' Builds the contract record as positional pipe-separated fields, so adding or
                ' removing a field shifts every field after it. Val gives 0 for empty code fields,
                ' and the function code text is passed unchanged.
                locString = locString & "0|" & Val(mskCdCargo.Text) & "|" & txtcdFuncaoCargo.Text & "|" & Val(msknrNivelCargo.Text) & "|"
                locString = locString & "0|" & Val(mskCdFilial.Text) & "|" & Val(mskCdLocal.Text) & "|"
                locString = locString & Val(mskcdLocalCCheque.Text) & "|" & Val(mskcdEstruturaSalarial.Text) & "|" & Val(mskcdGrupoFaixaSalarial.Text) & "|"
                locString = locString + CStr(Val(mskCdFaixaSal.Text)) & "|"
                ' Payment type combo index 0 to 3 maps to M, D, H and T. Any other index,
                ' including -1 when nothing is selected, writes a single space.
                If cboTpPagamento.ListIndex = 0 Then
                    locString = locString + "M"
                ElseIf cboTpPagamento.ListIndex = 1 Then
                    locString = locString + "D"
                ElseIf cboTpPagamento.ListIndex = 2 Then
                    locString = locString + "H"
                ElseIf cboTpPagamento.ListIndex = 3 Then
                    locString = locString + "T"
                Else
                    locString = locString + " "
                End If
                locString = locString + "|-1|-1|"
                ' The faixa start date is formatted DD/MM/YYYY, and the literal NULO and -1 values
                ' occupy fixed positions between it and the change-reason code.
                locString = locString + Format6(mskInicioHistoricoFaixa.Text, "DD/MM/YYYY") & "|" & "NULO|-1|-1|" & "NULO|NULO|" & Val(mskCdMotivoAlteracao.Text) & "|"
                '### Além dos campos acima serem nulos ...não são necessarios.
                locString = locString + CStr(Val(mskCdVinculoEmpregaticio.Text)) & "|" & CStr(Val(mskcdGrupoFuncional.Text)) & "|" & _
                CStr(glfBancos(4).campo2) & "|" & CStr(glfBancos(5).campo2) & "|" & CStr(glfBancos(6).campo2) & "|"
                ' glfBancos entries 4 to 8 supply, in order, the same five values that the bank
                ' history dictionary at the end calls NrBancoCC, NrAgenciaCC, NrContaCorrente,
                ' DgContaCorrente and TpContaCC.
                locString = locString + CStr(glfBancos(7).campo2) & "|" & CStr(glfBancos(8).campo2) & "|"
                ' The record ends with two zeros and the agente nocivo code; an empty agente field
                ' becomes 0 through Val.
                locString = locString & "0|0|" & Val(mskcdAgenteNocivo.Text)
                ' The contract row is sent to the Tabela_Principal action. A False return stops
                ' the save.
                If glfHistorico.Servico(CShort(enuTipoHistorico.Contrato) & "|" & _
                                        CShort(enuH_ServicoClasseHistorico.Tabela_Principal) & "|" & locString) = False Then
                    PGravouOk = False
                    Exit Sub
                End If
            End If

            ' The cargo service is called with only type and action, after the contract step and
            ' before the cargo history rows are handled.
            If glfHistorico.Servico(CShort(enuTipoHistorico.cargo) & "|" & CShort(enuH_ServicoClasseHistorico.Incluir_Alterar_Funcional)) = False Then
                PGravouOk = False
                Exit Sub
            End If

            ' Recomputes glfDataHistorico with the same rule as before the contract block. The
            ' cargo paths below therefore use the admission date unless a valid cargo history
            ' start date was typed.
            glfDataHistorico = mskDtAdmissao.Text
            If mskInicioHistoricoCargo.Text <> "" Then
                If IsDate6(mskInicioHistoricoCargo.Text) Then
                    glfDataHistorico = mskInicioHistoricoCargo.Text
                End If
            End If
            'Grava Histórico do Sub-Cargo
            txtcdFuncaoCargo.Text = TrataNulo(txtcdFuncaoCargo.Text, "S")
            ' A change in cargo, level or function sends the cargo history through the dated path
            ' at the effective month; otherwise only the row at glfDataHistorico is handled. Trim
            ' on both sides keeps padding from counting as a change, and TrataNulo is applied to
            ' the function field first.
            If CDbl(mskCdCargo.Text) <> glfCdCargoAux Or _
               Val(msknrNivelCargo.Text) <> glfNrNivelCargoAnt Or Trim(txtcdFuncaoCargo.Text) <> Trim(glfCdFuncaoCargo) Then

                locSql = "Select * from HistoricoCargo"
                locSql = locSql & " where cdMatricula =" & glfcdMatricula
                locSql = locSql & " and sqContrato =" & Val(mskSqContrato.Text)
                ' yyyy/mm strings compare correctly as text because the year comes first and both
                ' parts are zero-padded. For example, month 03 sorts after month 02 of the same
                ' year, and every month of a later year sorts after every month of an earlier one.
                If Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                    locSql = locSql & " and DtHistorico = #" & Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "mm/dd/yyyy") & "#"
                Else
                    locSql = locSql & " and DtHistorico = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
                End If

                ' A failed query stops the save with PGravouOk False.
                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWorkCargo) Then
                    PGravouOk = False
                    Exit Sub
                End If

                ' No cargo row exists at the effective month, so a new one is included dated at
                ' that month, with the same date given to DataInicioHistorico.
                If snpWorkCargo.EOF Then
                    If Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                        locDtHisSala = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")
                        glfHistorico.DataInicioHistorico = locDtHisSala
                    Else
                        locDtHisSala = Format6(glbDtRef, "dd/mm/yyyy")
                        glfHistorico.DataInicioHistorico = locDtHisSala
                    End If

                    ' The validity date comes from the admission copy field when it holds a date;
                    ' otherwise it comes from glfDataHistorico.
                    If IsDate6(mskdtAdmissaoCopia.Text) Then
                        locDtValidadeSalario = Format6(mskdtAdmissaoCopia.Text, "dd/mm/yyyy")
                    Else
                        locDtValidadeSalario = Format6(glfDataHistorico, "dd/mm/yyyy")
                    End If

                    ' vbTextCompare makes the key lookups case-insensitive, so "CdCargo" and
                    ' "cdcargo" name the same entry.
                    dct1 = CreateObject6("Scripting.Dictionary")
                    dct1.CompareMode = vbTextCompare

                    ' Every Servico call in this method that passes a dictionary uses
                    ' "propriedades" as the third token of its command.
                    locString = "propriedades"
                    dct1.Item("nrServico") = enuTipoHistorico.cargo
                    dct1.Item("Acao") = enuH_ServicoClasseHistorico.Incluir_no_Mes

                    ' dtHistorico is set only on the inclusion dictionaries; the Excluir_Historico
                    ' dictionaries carry dtValidade alone.
                    dct1.Item("dtHistorico") = locDtHisSala
                    dct1.Item("dtValidade") = locDtValidadeSalario
                    dct1.Item("CdMotivo") = Val(mskCdMotivoAlteracao.Text)
                    dct1.Item("CdCargo") = mskCdCargo.Text
                    dct1.Item("nrNivelCargo") = Val(msknrNivelCargo.Text)
                    dct1.Item("CdFuncaoCargo") = TrataNulo(txtcdFuncaoCargo.Text, "S")
                    ' Every cargo dictionary built here that sets sqVaga sets it to 0, including
                    ' the one filled from the latest cargo row below.
                    dct1.Item("sqVaga") = 0
                    dct1.Item("cdAgenteNocivo") = Val(mskcdAgenteNocivo.Text)
                    If glfHistorico.Servico(CShort(enuTipoHistorico.cargo) & "|" & _
                                        CShort(enuH_ServicoClasseHistorico.Incluir_no_Mes) & "|" & locString, dct1) = False Then
                        PGravouOk = False
                        Exit Sub
                    End If
                    dct1 = Nothing
                Else

                    ' A row already exists at the effective month. The start date becomes
                    ' glfDataHistorico, and Excluir_Historico is sent with the new cargo data and
                    ' glfDataHistorico as the validity date.
                    glfHistorico.DataInicioHistorico = glfDataHistorico

                    dct1 = CreateObject6("Scripting.Dictionary")
                    dct1.CompareMode = vbTextCompare

                    locString = "propriedades"
                    dct1.Item("nrServico") = enuTipoHistorico.cargo
                    dct1.Item("Acao") = enuH_ServicoClasseHistorico.Excluir_Historico

                    dct1.Item("dtValidade") = Format6(glfDataHistorico, "dd/mm/yyyy")
                    dct1.Item("CdMotivo") = Val(mskCdMotivoAlteracao.Text)
                    dct1.Item("CdCargo") = mskCdCargo.Text
                    dct1.Item("nrNivelCargo") = Val(msknrNivelCargo.Text)
                    dct1.Item("CdFuncaoCargo") = TrataNulo(txtcdFuncaoCargo.Text, "S")
                    dct1.Item("sqVaga") = 0
                    dct1.Item("cdAgenteNocivo") = Val(mskcdAgenteNocivo.Text)
                    If glfHistorico.Servico(CShort(enuTipoHistorico.cargo) & "|" & _
                                        CShort(enuH_ServicoClasseHistorico.Excluir_Historico) & "|" & locString, dct1) = False Then
                        PGravouOk = False
                        Exit Sub
                    End If
                    dct1 = Nothing
                End If
                ' The recordset is closed only after a successful path; every failure exit above
                ' returns while it is still open.
                snpWorkCargo.Close()
            Else
                ' When cargo, level and function are unchanged, the lookup targets the row dated
                ' exactly glfDataHistorico, formatted mm/dd/yyyy for the Jet literal.
                locSql = String.Format("SELECT * " & vbNewLine & _
                                       "                             FROM HistoricoCargo" & vbNewLine & _
                                       "                            WHERE cdMatricula = {0}" & vbNewLine & _
                                       "                              AND sqContrato  = {1}" & vbNewLine & _
                                       "                              AND DtHistorico = #{2}#", _
                                       glfcdMatricula, Val(mskSqContrato.Text), Format6(glfDataHistorico, "mm/dd/yyyy"))


                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWorkCargo) Then
                    PGravouOk = False
                    Exit Sub
                End If

                ' No row exists at that date, so a cargo row is included with both history and
                ' validity set to the first day of the admission month.
                If snpWorkCargo.EOF Then
                    glfHistorico.DataInicioHistorico = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")

                    dct1 = CreateObject6("Scripting.Dictionary")
                    dct1.CompareMode = vbTextCompare

                    locString = "propriedades"
                    dct1.Item("nrServico") = enuTipoHistorico.cargo
                    dct1.Item("Acao") = enuH_ServicoClasseHistorico.Incluir_no_Mes
                    dct1.Item("dtHistorico") = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")
                    dct1.Item("dtValidade") = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")
                    dct1.Item("CdMotivo") = Val(mskCdMotivoAlteracao.Text)
                    dct1.Item("CdCargo") = mskCdCargo.Text
                    dct1.Item("nrNivelCargo") = Val(msknrNivelCargo.Text)
                    dct1.Item("CdFuncaoCargo") = TrataNulo(txtcdFuncaoCargo.Text, "S")
                    dct1.Item("sqVaga") = 0
                    dct1.Item("cdAgenteNocivo") = Val(mskcdAgenteNocivo.Text)
                    If glfHistorico.Servico(CShort(enuTipoHistorico.cargo) & "|" & _
                                            CShort(enuH_ServicoClasseHistorico.Incluir_no_Mes) & "|" & locString, dct1) = False Then
                        PGravouOk = False
                        Exit Sub
                    End If
                    dct1 = Nothing

                Else
                    ' The row exists, so the same Excluir_Historico call as in the change path is
                    ' sent, with glfDataHistorico as the validity date.
                    dct1 = CreateObject6("Scripting.Dictionary")
                    dct1.CompareMode = vbTextCompare

                    locString = "propriedades"
                    dct1.Item("nrServico") = enuTipoHistorico.cargo
                    dct1.Item("Acao") = enuH_ServicoClasseHistorico.Excluir_Historico

                    dct1.Item("dtValidade") = Format6(glfDataHistorico, "dd/mm/yyyy")
                    dct1.Item("CdMotivo") = Val(mskCdMotivoAlteracao.Text)
                    dct1.Item("CdCargo") = mskCdCargo.Text
                    dct1.Item("nrNivelCargo") = Val(msknrNivelCargo.Text)
                    dct1.Item("CdFuncaoCargo") = TrataNulo(txtcdFuncaoCargo.Text, "S")
                    dct1.Item("sqVaga") = 0
                    dct1.Item("cdAgenteNocivo") = Val(mskcdAgenteNocivo.Text)
                    If glfHistorico.Servico(CShort(enuTipoHistorico.cargo) & "|" & _
                                            CShort(enuH_ServicoClasseHistorico.Excluir_Historico) & "|" & locString, dct1) = False Then
                        PGravouOk = False
                        Exit Sub
                    End If
                    dct1 = Nothing
                End If
                snpWorkCargo.Close()
            End If

            '# Grava Histórico de Arquivo de Movimentação Sub cargo
            locSql = String.Format("SELECT *" & vbNewLine & _
                                   "                         FROM HistoricoCargo" & vbNewLine & _
                                   "                        WHERE cdMatricula = {0}" & vbNewLine & _
                                   "                          AND sqContrato  = {1}", _
                                   glfcdMatricula, Val(mskSqContrato.Text))
            ' Selects the cargo row at the effective month, after the steps above have run, and
            ' passes it to GravaHistoricoCargoFuncaoLOG with mode 1 when a row is found.
            If Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                locSql = locSql & " and DtHistorico = #" & Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "mm/dd/yyyy") & "#"
            Else
                locSql = locSql & " and DtHistorico = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
            End If

            If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWorkCargo) Then
                ' When this query fails, control jumps to erro, which ends the method without
                ' changing PGravouOk.
                GoTo erro
            End If

            If snpWorkCargo.EOF = False Then
                GravaHistoricoCargoFuncaoLOG(snpWorkCargo, 1)
            End If

            ' Runs only when the vacancy on screen differs from the loaded glfSqVaga.
            If glfSqVaga <> Val(msksqVaga.Text) Then

                ' Rows are ordered newest first, so the first row read is the latest history for
                ' the cargo code now on screen.
                locSql = String.Format("SELECT * " & vbNewLine & _
                                       "                             FROM HistoricoCargo" & vbNewLine & _
                                       "                            WHERE cdMatricula = {0}" & vbNewLine & _
                                       "                              And sqContrato  = {1}" & vbNewLine & _
                                       "                              AND cdCargo     = {2}" & vbNewLine & _
                                       "                         ORDER BY dtHistorico DESC", _
                                       glfcdMatricula, Val(mskSqContrato.Text), Val(mskCdCargo.Text))

                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWorkVaga) Then
                    PGravouOk = False
                    Exit Sub
                End If

                ' When the cargo has no history for this contract, no call is made and the
                ' recordset is simply closed.
                If snpWorkVaga.EOF = False Then

                    dct1 = CreateObject6("Scripting.Dictionary")
                    dct1.CompareMode = vbTextCompare

                    locString = "propriedades"
                    dct1.Item("nrServico") = enuTipoHistorico.cargo
                    dct1.Item("Acao") = enuH_ServicoClasseHistorico.Excluir_Historico

                    ' Every field comes from that latest row rather than from the form, with
                    ' sqVaga forced to 0. On failure, the recordset is closed before returning.
                    dct1.Item("dtValidade") = Format6(snpWorkVaga("dtHistorico").Value, "dd/mm/yyyy")
                    dct1.Item("CdMotivo") = snpWorkVaga("CdMotivoAlteracao").Value
                    dct1.Item("CdCargo") = snpWorkVaga("cdCargo").Value
                    dct1.Item("nrNivelCargo") = snpWorkVaga("nrNivelCargo").Value
                    dct1.Item("CdFuncaoCargo") = snpWorkVaga("cdFuncaoCargo").Value
                    dct1.Item("sqVaga") = 0
                    dct1.Item("cdAgenteNocivo") = snpWorkVaga("cdAgenteNocivo").Value
                    If glfHistorico.Servico(CShort(enuTipoHistorico.cargo) & "|" & _
                                            CShort(enuH_ServicoClasseHistorico.Excluir_Historico) & "|" & locString, dct1) = False Then
                        PGravouOk = False
                        snpWorkVaga.Close()
                        Exit Sub
                    End If
                    dct1 = Nothing

                End If
                snpWorkVaga.Close()
            End If
            ' Joins movement and legal document on type, year and number for movement type 3,
            ' newest DtInicioValidade first; only the first row is used. This call passes no out
            ' recordset, and the result is read from glbSnapShot.
            locSql = String.Format("SELECT MovimentoAtoLegal.cdAtoPessoal, DocumentoLegal.CdTipoDocumentoLegal, " & vbNewLine & _
                                   "                              DocumentoLegal.DtAnoDocumentoLegal, DocumentoLegal.NrDocumentoLegal " & vbNewLine & _
                                   "                         FROM MovimentoAtoLegal, DocumentoLegal" & vbNewLine & _
                                   "                        WHERE cdMatricula        = {0}" & vbNewLine & _
                                   "                          AND sqContrato         = {1}" & vbNewLine & _
                                   "                          AND cdTipoMovimentoAto = 3" & vbNewLine & _
                                   "                          AND DocumentoLegal.CdTipoDocumentoLegal = MovimentoAtoLegal.CdTipoDocumentoLegal" & vbNewLine & _
                                   "                          AND DocumentoLegal.DtAnoDocumentoLegal  = MovimentoAtoLegal.DtAnoDocumentoLegal" & vbNewLine & _
                                   "                          AND DocumentoLegal.NrDocumentoLegal     = MovimentoAtoLegal.NrDocumentoLegal" & vbNewLine & _
                                   "                     ORDER BY DtInicioValidade DESC", _
                                   glfcdMatricula, Val(mskSqContrato.Text))
            If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma) Then
                PGravouOk = False
                Exit Sub
            End If

            dct1 = CreateObject6("Scripting.Dictionary")
            dct1.CompareMode = vbTextCompare

            locString = "propriedades"
            dct1.Item("nrServico") = enuTipoHistorico.cargo
            dct1.Item("Acao") = enuH_ServicoClasseHistorico.Atualizar_Documento_Legal
            ' Cargo, concurso number and inscription are sent whether or not a legal document was
            ' found.
            dct1.Item("CdCargo") = Val(mskCdCargo.Text)
            dct1.Item("nrConcurso") = Val(txtnrConcurso.Text)
            dct1.Item("nrInscricaoConcurso") = TrataNulo(txtnrInscricaoConcurso.Text, "S")

            ' With no matching document, all four document fields are sent as 0.
            If glbSnapShot.EOF = False Then
                dct1.Item("cdAtoPessoal") = glbSnapShot("cdAtoPessoal").Value
                dct1.Item("CdTipoDocumentoLegal") = glbSnapShot("cdTipoDocumentoLegal").Value
                dct1.Item("DtAnoDocumentoLegal") = glbSnapShot("dtAnoDocumentoLegal").Value
                dct1.Item("NrDocumentoLegal") = glbSnapShot("nrDocumentoLegal").Value
            Else
                dct1.Item("cdAtoPessoal") = 0
                dct1.Item("CdTipoDocumentoLegal") = 0
                dct1.Item("DtAnoDocumentoLegal") = 0
                dct1.Item("NrDocumentoLegal") = 0
            End If

            ' The Atualizar_Documento_Legal call is the last step of the Frame4 block. A False
            ' return stops the save.
            If glfHistorico.Servico(CShort(enuTipoHistorico.cargo) & "|" & _
                                   CShort(enuH_ServicoClasseHistorico.Atualizar_Documento_Legal) & "|" & locString, dct1) = False Then
                PGravouOk = False
                Exit Sub
            End If
            dct1 = Nothing

        End If
        '###### Histórico de Previdência e Fundos

        If Frame3.Enabled = True Then

            ' Grava Histórico de Vínculo
            If Format6(glfdtCopiaContrato, "yyyy/mm") <> Format6(glbDtRef, "yyyy/mm") Then
                ' Outside the copy-contract month, a changed vínculo goes through the dated
                ' history. An unchanged vínculo only gets a history created when the contract has
                ' none.
                If Val(mskCdVinculoEmpregaticio.Text) <> glfcdVinculoAux Then

                    ' Looks for a vínculo row starting exactly at the effective month.
                    locSql = String.Format("SELECT *" & vbNewLine & _
                                           "                                 FROM HistoricoVinculo " & vbNewLine & _
                                           "                                WHERE cdMatricula = {0}" & vbNewLine & _
                                           "                                  AND sqContrato  = {1}", _
                                           glfcdMatricula, Val(mskSqContrato.Text))

                    If Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                        locSql = locSql & " AND dtInicio = #" & Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "mm/dd/yyyy") & "#"
                    Else
                        locSql = locSql & " AND dtInicio = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
                    End If

                    If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWorkVinculo) Then
                        PGravouOk = False
                        Exit Sub
                    End If

                    ' Also loads rows starting before the effective month into snpWork, newest
                    ' first. That recordset is only closed afterwards.
                    locSql = String.Format("SELECT * " & vbNewLine & _
                                           "                                 FROM HistoricoVinculo" & vbNewLine & _
                                           "                                WHERE cdMatricula = {0}" & vbNewLine & _
                                           "                                  AND sqContrato  = {1}", _
                                           glfcdMatricula, Val(mskSqContrato.Text))

                    If Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                        locSql = locSql & " AND dtInicio < #" & Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "mm/dd/yyyy") & "#"
                    Else
                        locSql = locSql & " AND dtInicio < #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
                    End If

                    locSql = locSql & " ORDER BY dtInicio DESC"
                    If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWork) Then
                        PGravouOk = False
                        Exit Sub
                    End If

                    ' No row at the effective month: the start is the first day of the admission
                    ' month when admission is later than the reference month or the previous
                    ' vínculo was 0; otherwise it is glbDtRef. The previous vínculo is removed
                    ' before the new code is included, in that order.
                    If snpWorkVinculo.EOF = True Then

                        If Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Or glfcdVinculoAux = 0 Then

                            glfHistorico.DataInicioHistorico = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")
                        Else
                            glfHistorico.DataInicioHistorico = Format6(glbDtRef, "dd/mm/yyyy")
                        End If

                        If glfHistorico.Servico(CShort(enuTipoHistorico.Vinculo) & "|" & CShort(enuH_ServicoClasseHistorico.Exluir_vinculo_Anterior)) = False Then
                            PGravouOk = False
                            Exit Sub
                        End If

                        If glfHistorico.Servico(CShort(enuTipoHistorico.Vinculo) & "|" & CShort(enuH_ServicoClasseHistorico.Incluir_no_Mes) & "|" & _
                                                Val(mskCdVinculoEmpregaticio.Text)) = False Then
                            PGravouOk = False
                            Exit Sub
                        End If
                    Else

                        ' A row already starts at the effective month. Its dtInicio becomes the
                        ' start date, and DESLIGAR_FUNCIONARIO receives the new code and glbDtRef.
                        glfHistorico.DataInicioHistorico = snpWorkVinculo("dtInicio").Value

                        If glfHistorico.Servico(CShort(enuTipoHistorico.Vinculo) & "|" & CShort(enuH_ServicoClasseHistorico.DESLIGAR_FUNCIONARIO) & "|" & _
                                                 Val(mskCdVinculoEmpregaticio.Text) & "|" & glbDtRef) = False Then

                            PGravouOk = False
                            Exit Sub
                        End If
                    End If
                    ' Both vínculo recordsets are closed only when neither service call failed.
                    snpWorkVinculo.Close()
                    snpWork.Close()
                Else
                    ' Unchanged vínculo: any existing history row for the contract is enough. Only
                    ' a contract with none gets one, starting on the admission date itself rather
                    ' than day 01.
                    locSql = String.Format("SELECT * " & vbNewLine & _
                                           "                                 FROM HistoricoVinculo" & vbNewLine & _
                                           "                                WHERE cdMatricula = {0}" & vbNewLine & _
                                           "                                  AND sqContrato  = {1}", _
                                           glfcdMatricula, Val(mskSqContrato.Text))

                    If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWorkVinculo) Then
                        PGravouOk = False
                        Exit Sub
                    End If

                    If snpWorkVinculo.EOF = True Then
                        glfHistorico.DataInicioHistorico = Format6(mskDtAdmissao.Text, "dd/mm/yyyy")
                        If glfHistorico.Servico(CShort(enuTipoHistorico.Vinculo) & "|" & CShort(enuH_ServicoClasseHistorico.Incluir_no_Mes) & "|" & _
                                                Val(mskCdVinculoEmpregaticio.Text)) = False Then
                            PGravouOk = False
                            Exit Sub
                        End If
                    End If
                    snpWorkVinculo.Close()
                End If
            Else
                ' In the copy-contract month, only an existing row at the effective month is acted
                ' on, through DESLIGAR_FUNCIONARIO with the current code. When no such row exists,
                ' nothing is written.
                locSql = String.Format("SELECT * " & vbNewLine & _
                                       "                             FROM HistoricoVinculo" & vbNewLine & _
                                       "                            WHERE cdMatricula = {0}" & vbNewLine & _
                                       "                              AND sqContrato  = {1}", _
                                       glfcdMatricula, Val(mskSqContrato.Text))

                If Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                    locSql = locSql & " AND dtInicio = #" & Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "mm/dd/yyyy") & "#"
                Else
                    locSql = locSql & " AND dtInicio = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
                End If
                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWorkVinculo) Then
                    PGravouOk = False
                    Exit Sub
                End If
                If snpWorkVinculo.EOF = False Then
                    glfHistorico.DataInicioHistorico = snpWorkVinculo("dtInicio").Value
                    If glfHistorico.Servico(CShort(enuTipoHistorico.Vinculo) & "|" & CShort(enuH_ServicoClasseHistorico.DESLIGAR_FUNCIONARIO) & "|" & _
                                            Val(mskCdVinculoEmpregaticio.Text) & "|" & glbDtRef) = False Then
                        PGravouOk = False
                        Exit Sub
                    End If
                End If
                snpWorkVinculo.Close()
            End If

            'Grava histórico de contribuicao sindical e assistencial
            If glfInContribuiINSS <> chkinContribuiINSS.Value And snpFuncionario.EOF = False Then
                ' Runs when the contribution checkbox differs from the loaded flag and the
                ' employee recordset has a current row. A previous value of -1 passes glbDtRef as
                ' the date; any other value passes an empty string. A False return sets PGravouOk
                ' to False, but the method carries on with the later sections.
                If glfInContribuiINSS = -1 Then
                    If Not GravaHistoricoFundoPrevidencia(0, 0, glbDtRef) Then
                        PGravouOk = False
                    End If
                Else
                    If Not GravaHistoricoFundoPrevidencia(0, 0, "") Then
                        PGravouOk = False
                    End If
                End If
            End If

            ' The pension fund section runs when the employee was marked as contributing or when
            ' the fund control is enabled.
            If glfinContribuiFundoPrev Or trgFundoPrevidencia.Enabled Then

                ' The shared start date is cleared before the existing funds are closed, so a date
                ' set by an earlier section is not left in place for this call.
                glfHistorico.DataInicioHistorico = ""

                ' Passes the reference date and the same day one month earlier. For example,
                ' DateAdd6 with "m" and -1 turns a reference on the first of month 05 into the
                ' first of month 04, and a January reference into December of the previous year.
                locString = Format6(glbDtRef, "mm/dd/yyyy") & "|" & Format6(DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy")

                If glfHistorico.Servico(CShort(enuTipoHistorico.FUNDO_PREVIDENCIA) & "|" & _
                                        CShort(enuH_ServicoClasseHistorico.DESLIGAR_FUNDOS_DE_PREVIDENCIA) & "|" & chkExibeHistFundos.Value & "|" & locString) = False Then
                    PGravouOk = False
                    Exit Sub
                End If

                ' Walks entries 1 to UBound6 of glfFundoPrevidencia, so entry 0 is never read.
                ' Entries whose campo4 is blank are skipped.
                For glfContador = 1 To UBound6(glfFundoPrevidencia, 1)
                    If Trim(glfFundoPrevidencia(glfContador).campo4) <> "" Then

                        ' A valid admission copy date sets the fund start to the first day of its
                        ' month. Otherwise "01/" is prefixed to campo4, so campo4 must hold a
                        ' month and year.
                        If IsDate6(mskdtAdmissaoCopia.Text) Then
                            glfHistorico.DataInicioHistorico = Format6("01/" & Format6(mskdtAdmissaoCopia.Text, "mm/yyyy"), "dd/mm/yyyy")
                        Else
                            glfHistorico.DataInicioHistorico = Format6("01/" & glfFundoPrevidencia(glfContador).campo4, "dd/mm/yyyy")
                        End If
                        locString = ""
                        ' campo5 is read the same way, as an end month. When "01/" plus campo5 is
                        ' not a date, the end is sent as NULO, and the command then carries
                        ' end|campo1|Val(campo3).
                        If IsDate6("01/" & glfFundoPrevidencia(glfContador).campo5) Then
                            locString = Format6("01/" & glfFundoPrevidencia(glfContador).campo5, "dd/mm/yyyy") & "|"
                        Else
                            locString = "NULO|"
                        End If
                        locString = locString & glfFundoPrevidencia(glfContador).campo1 & "|" & Val(glfFundoPrevidencia(glfContador).campo3)

                        If glfHistorico.Servico(CShort(enuTipoHistorico.FUNDO_PREVIDENCIA) & "|" & CShort(enuH_ServicoClasseHistorico.Incluir_no_Mes) & "|" & locString) = False Then
                            PGravouOk = False
                            Exit Sub
                        End If
                    End If
                Next
                ' Ultima_Operacao is called after all the per-fund inclusions. Its failure jumps
                ' to erro.
                If glfHistorico.Servico(CShort(enuTipoHistorico.FUNDO_PREVIDENCIA) & "|" & CShort(enuH_ServicoClasseHistorico.Ultima_Operacao)) = False Then
                    GoTo erro
                End If

                ' Self-join that finds rows of the same contract and fund that overlap a different
                ' period: HP1 starts no later than HP2 ends, and HP1 is open-ended or ends no
                ' earlier than HP2 starts. For example, one row running from day 01 of month 01 to
                ' day 30 of month 06 and another from day 01 of month 06 to day 31 of month 12
                ' match each other. An HP2 with a null dtFim never matches, because a comparison
                ' with NULL is not true in SQL.
                If Not supCreateRecordset(String.Format("SELECT * " & vbNewLine & _
                                                        "                             FROM HistoricoFundoPrevidencia HP1" & vbNewLine & _
                                                        "                            WHERE HP1.cdMatricula = {0}" & vbNewLine & _
                                                        "                              And HP1.sqContrato  = {1}" & vbNewLine & _
                                                        "                              And EXISTS ( " & vbNewLine & _
                                                        "                                            SELECT * " & vbNewLine & _
                                                        "                                              FROM HistoricoFundoPrevidencia HP2" & vbNewLine & _
                                                        "                                             WHERE HP1.cdMatricula        = HP2.cdMatricula" & vbNewLine & _
                                                        "                                               AND HP1.sqContrato         = HP2.sqContrato" & vbNewLine & _
                                                        "                                               AND HP1.cdFundoPrevidencia = HP2.cdFundoPrevidencia" & vbNewLine & _
                                                        "                                               AND (" & vbNewLine & _
                                                        "                                                      HP1.dtFim                   <> HP2.dtFim " & vbNewLine & _
                                                        "                                                      OR HP1.dtInicio             <> HP2.dtInicio " & vbNewLine & _
                                                        "                                                      OR HP1.nrInscricaoFundoPrev <> HP2.nrInscricaoFundoPrev" & vbNewLine & _
                                                        "                                                   )" & vbNewLine & _
                                                        "                                               AND (HP1.dtInicio <= HP2.dtFim)" & vbNewLine & _
                                                        "                                               AND (" & vbNewLine & _
                                                        "                                                      HP1.dtFim    >= HP2.dtInicio " & vbNewLine & _
                                                        "                                                      OR HP1.dtFim IS NULL" & vbNewLine & _
                                                        "                                                   )" & vbNewLine & _
                                                        "                                         )", _
                                                        glfcdMatricula, Val(mskSqContrato.Text)), _
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma) Then
                    PGravouOk = False
                    Exit Sub
                End If

                ' Any overlap shows a warning and returns with PGravouOk set to 2, a value
                ' distinct from True and False. The inverted-interval check that follows is then
                ' skipped.
                If glbSnapShot.EOF = False Then
                    supSMsgBox("Verifique os intervalos de Datas de Previdência. Data de Início menor que Data de Fim Anterior.", vbOKOnly + vbExclamation)
                    PGravouOk = 2
                    Exit Sub
                End If


                ' Finds rows whose start is after their own end. Rows with a null dtFim are not
                ' returned, since the comparison with NULL is not true.
                If Not supCreateRecordset(String.Format("SELECT * " & vbNewLine & _
                                                        "                              FROM HistoricoFundoPrevidencia HP1" & vbNewLine & _
                                                        "                             WHERE HP1.cdMatricula = {0}" & vbNewLine & _
                                                        "                               AND HP1.sqContrato  = {1}" & vbNewLine & _
                                                        "                               AND HP1.dtInicio    > HP1.dtFim", _
                                                        glfcdMatricula, Val(mskSqContrato.Text)), _
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma) Then
                    PGravouOk = False
                    Exit Sub
                End If

                ' An inverted interval gives the same warning result of 2.
                If glbSnapShot.EOF = False Then
                    supSMsgBox("Verifique os intervalos de datas de Previdência. Data de Início menor que Data de Fim ou início incorreto.", vbOKOnly + vbExclamation)
                    PGravouOk = 2
                    Exit Sub
                End If
            End If
        End If

        '#### Movimentacao Lotação Localidade / Tipo de Lotação

        If Frame5.Enabled = True Then
            'Grava histórico de lotacao se não existir

            If Format6(glfdtCopiaContrato, "yyyy/mm") <> Format6(glbDtRef, "yyyy/mm") Then
                ' CShort on the local text throws on blank or non-numeric input. A changed local
                ' with admission before the reference month writes an 'L' transfer dated glbDtRef
                ' unless one already exists on that date. An admission in or after the reference
                ' month writes nothing here.
                If CShort(mskCdLocal.Text) <> glfcdLocalAux Then
                    If Format6(mskDtAdmissao.Text, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") Then
                        locSql = String.Format("SELECT * " & vbNewLine & _
                                               "                                     FROM HistoricoLotacao " & vbNewLine & _
                                               "                                    WHERE cdMatricula     = {0}" & vbNewLine & _
                                               "                                      AND sqContrato      = {1}" & vbNewLine & _
                                               "                                      AND DtTransferencia = #{2}#" & vbNewLine & _
                                               "                                      AND TpTransferencia = 'L'", _
                                               glfcdMatricula, Val(mskSqContrato.Text), Format6(glbDtRef, "mm/dd/yyyy"))
                        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWork) Then
                            PGravouOk = False
                            Exit Sub
                        End If
                        ' The transfer is written only when no 'L' row exists on glbDtRef, so
                        ' saving twice in the same month does not duplicate it.
                        If snpWork.EOF = True Then
                            glfHistorico.DataInicioHistorico = Format6(glbDtRef, "dd/mm/yyyy")

                            locString = ""
                            ' The 'L' transfer carries the company code and the previous local
                            ' glfcdLocalAux, and ends with O and the agente nocivo code.
                            locString = locString & "L|0|0|0|"
                            locString = locString + "0|" & glbCdEmpresa & "|" & "0|"
                            locString = locString + CStr(glfcdLocalAux) & "|O|" & Val(mskcdAgenteNocivo.Text)
                            If glfHistorico.Servico(CShort(enuTipoHistorico.Lotacao) & "|" & _
                                                    CShort(enuH_ServicoClasseHistorico.Transferir) & "|" & locString) = False Then
                                PGravouOk = False
                                Exit Sub
                            End If
                        End If
                        snpWork.Close()
                    End If
                End If

                '#### Histórico de Lotação Filial
                If CShort(mskCdFilial.Text) <> glfCdFilialAux And glfCdFilialAux > 0 And Format6(mskDtAdmissao.Text, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Then
                    If Format6(mskDtAdmissao.Text, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") Then

                        locSql = String.Format("SELECT * " & vbNewLine & _
                                               "                                     FROM HistoricoLotacao" & vbNewLine & _
                                               "                                    WHERE cdMatricula     = {0}" & vbNewLine & _
                                               "                                      AND sqContrato      = {1}" & vbNewLine & _
                                               "                                      AND DtTransferencia = #{2}#" & vbNewLine & _
                                               "                                      AND TpTransferencia = 'F'", _
                                               glfcdMatricula, Val(mskSqContrato.Text), Format6(glbDtRef, "mm/dd/yyyy"))
                        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWork) Then
                            PGravouOk = False
                            Exit Sub
                        End If
                        If snpWork.EOF = True Then
                            glfHistorico.DataInicioHistorico = Format6(glbDtRef, "dd/mm/yyyy")
                            locString = ""
                            ' Filial transfers also carry the transfer admission and dismissal
                            ' type codes, the previous filial and the previous local.
                            locString = locString & "F|0|0|" + CStr(glfCdTipoAdmissaoTrFi) & "|"
                            locString = locString + CStr(glfcdTipoDesligamentoTrFi) & "|" & CStr(glbCdEmpresa) & "|" & CStr(glfCdFilialAux) & "|"
                            locString = locString + CStr(glfcdLocalAux) & "|O|" & Val(mskcdAgenteNocivo.Text)

                            If glfHistorico.Servico(CShort(enuTipoHistorico.Lotacao) & "|" & _
                                                    CShort(enuH_ServicoClasseHistorico.Transferir) & "|" & locString) = False Then
                                PGravouOk = False
                                Exit Sub
                            End If
                        End If
                        snpWork.Close()
                    End If
                End If


                ' Reads back transfers on glbDtRef: 'L' when the local changed, 'F' otherwise. The
                ' first row, taken from glbSnapShot, goes to GravaHistoricoLotacaoLOG with mode 1.
                locSql = String.Format("SELECT * " & vbNewLine & _
                                       "                             FROM HistoricoLotacao " & vbNewLine & _
                                       "                            WHERE cdMatricula     = {0}" & vbNewLine & _
                                       "                              AND sqContrato      = {1}" & vbNewLine & _
                                       "                              AND DtTransferencia = #{2}#", _
                                       glfcdMatricula, Val(mskSqContrato.Text), Format6(glbDtRef, "mm/dd/yyyy"))

                If CShort(mskCdLocal.Text) <> glfcdLocalAux Then
                    locSql = locSql & " and TpTransferencia = 'L'"
                Else
                    locSql = locSql & " and TpTransferencia = 'F'"
                End If
                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma) Then
                    ' When this query fails, control jumps to erro.
                    GoTo erro
                End If

                If glbSnapShot.EOF = False Then
                    GravaHistoricoLotacaoLOG(glbSnapShot, 1)
                End If
            End If
        End If
        '#######  Histórico de Agente Nocivo
        If Frame6.Enabled = True Then
            ' The agente nocivo code differs from its loaded value, so the row at the effective
            ' month decides the action.
            If Val(mskcdAgenteNocivo.Text) <> glfCdAgenteNocivoAnt Then
                locSql = String.Format("SELECT * " & vbNewLine & _
                                       "                             FROM HistoricoAgenteNocivo" & vbNewLine & _
                                       "                            WHERE cdMatricula = {0}" & vbNewLine & _
                                       "                              AND sqContrato  = {1}", _
                                       glfcdMatricula, Val(mskSqContrato.Text))
                If Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                    locSql = locSql & " and DtHistorico = #" & Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "mm/dd/yyyy") & "#"
                Else
                    locSql = locSql & " and DtHistorico = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
                End If
                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWorkAgenteNocivo) Then
                    PGravouOk = False
                    Exit Sub
                End If
                ' No row that month: the new code is included, dated at the effective month.
                If snpWorkAgenteNocivo.EOF = True Then
                    If Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                        glfHistorico.DataInicioHistorico = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")
                    Else
                        glfHistorico.DataInicioHistorico = Format6(glbDtRef, "dd/mm/yyyy")
                    End If
                    If glfHistorico.Servico(CShort(enuTipoHistorico.AgenteNocivo) & "|" & CShort(enuH_ServicoClasseHistorico.Incluir_no_Mes) & "|" & _
                                            Val(mskcdAgenteNocivo.Text)) = False Then
                        PGravouOk = False
                        Exit Sub
                    End If
                Else
                    ' The row exists and the new code is positive, so Alterar_Dados is sent. The
                    ' start date is empty in the copy-contract month and otherwise follows the
                    ' effective-month rule.
                    If Val(mskcdAgenteNocivo.Text) > 0 Then
                        If Format6(glfdtCopiaContrato, "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then
                            glfHistorico.DataInicioHistorico = ""
                        ElseIf Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                            glfHistorico.DataInicioHistorico = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")
                        Else
                            glfHistorico.DataInicioHistorico = Format6(glbDtRef, "dd/mm/yyyy")
                        End If

                        If glfHistorico.Servico(CShort(enuTipoHistorico.AgenteNocivo) & "|" & CShort(enuH_ServicoClasseHistorico.Alterar_Dados) & "|" & _
                                                Val(mskcdAgenteNocivo.Text)) = False Then
                            PGravouOk = False
                            Exit Sub
                        End If
                    Else
                        ' The new code is 0, so the same start-date rules apply, but the action is
                        ' Atualizar_Data_Validade and no code is passed.
                        If Format6(glfdtCopiaContrato, "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then
                            glfHistorico.DataInicioHistorico = ""
                        ElseIf Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                            glfHistorico.DataInicioHistorico = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")
                        Else
                            glfHistorico.DataInicioHistorico = Format6(glbDtRef, "dd/mm/yyyy")
                        End If
                        If glfHistorico.Servico(CShort(enuTipoHistorico.AgenteNocivo) & "|" & CShort(enuH_ServicoClasseHistorico.Atualizar_Data_Validade)) = False Then
                            PGravouOk = False
                            Exit Sub
                        End If
                    End If
                End If
                snpWorkAgenteNocivo.Close()
            Else
                ' Unchanged positive code: history is created from the admission month only when
                ' the contract has none. A zero code writes nothing.
                If Val(mskcdAgenteNocivo.Text) > 0 Then
                    locSql = String.Format("SELECT * " & vbNewLine & _
                                           "                                 FROM HistoricoAgenteNocivo " & vbNewLine & _
                                           "                                WHERE cdMatricula = {0}" & vbNewLine & _
                                           "                                  AND sqContrato  = {1}", _
                                           glfcdMatricula, Val(mskSqContrato.Text))
                    If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWorkAgenteNocivo) Then
                        PGravouOk = False
                        Exit Sub
                    End If
                    If snpWorkAgenteNocivo.EOF = True Then
                        glfHistorico.DataInicioHistorico = Format6(Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy"))
                        If glfHistorico.Servico(CShort(enuTipoHistorico.AgenteNocivo) & "|" & CShort(enuH_ServicoClasseHistorico.Incluir_no_Mes) & "|" & _
                                                Val(mskcdAgenteNocivo.Text)) = False Then
                            PGravouOk = False
                            Exit Sub
                        End If
                    End If
                    snpWorkAgenteNocivo.Close()
                End If
            End If
        End If

        '##### Histórico de Grupo Funcional
        If Val(mskcdGrupoFuncional.Text) <> glfCdGrupoFuncionalAnt Then
            ' Grupo funcional follows the agente nocivo pattern, but it runs for every save with
            ' no frame gate and has no copy-contract case.
            locSql = String.Format("SELECT * " & vbNewLine & _
                                   "                         FROM HistoricoGrupoFuncional" & vbNewLine & _
                                   "                        WHERE cdMatricula = {0}" & vbNewLine & _
                                   "                          AND sqContrato  = {1}", _
                                   glfcdMatricula, Val(mskSqContrato.Text))
            If Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                locSql = locSql & " and DtHistorico = #" & Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "mm/dd/yyyy") & "#"
            Else
                locSql = locSql & " and DtHistorico = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
            End If
            If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWorkGrupoFuncional) Then
                PGravouOk = False
                Exit Sub
            End If
            ' No row at the effective month: the new group is included, dated at that month.
            If snpWorkGrupoFuncional.EOF = True Then
                If Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                    glfHistorico.DataInicioHistorico = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")
                Else
                    glfHistorico.DataInicioHistorico = Format6(glbDtRef, "dd/mm/yyyy")
                End If
                If glfHistorico.Servico(CShort(enuTipoHistorico.GrupoFuncional) & "|" & CShort(enuH_ServicoClasseHistorico.Incluir_no_Mes) & "|" & _
                                        Val(mskcdGrupoFuncional.Text)) = False Then
                    PGravouOk = False
                    Exit Sub
                End If
            Else
                ' A positive new group alters the existing row. A zero group calls
                ' Atualizar_Data_Validade instead. Both use the effective-month start date.
                If Val(mskcdGrupoFuncional.Text) > 0 Then
                    If Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                        glfHistorico.DataInicioHistorico = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")
                    Else
                        glfHistorico.DataInicioHistorico = Format6(glbDtRef, "dd/mm/yyyy")
                    End If

                    If glfHistorico.Servico(CShort(enuTipoHistorico.GrupoFuncional) & "|" & CShort(enuH_ServicoClasseHistorico.Alterar_Dados) & "|" & _
                                            Val(mskcdGrupoFuncional.Text)) = False Then
                        PGravouOk = False
                        Exit Sub
                    End If
                Else
                    If Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                        glfHistorico.DataInicioHistorico = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")
                    Else
                        glfHistorico.DataInicioHistorico = Format6(glbDtRef, "dd/mm/yyyy")
                    End If

                    If glfHistorico.Servico(CShort(enuTipoHistorico.GrupoFuncional) & "|" & CShort(enuH_ServicoClasseHistorico.Atualizar_Data_Validade)) = False Then
                        PGravouOk = False
                        Exit Sub
                    End If
                End If
            End If
            snpWorkGrupoFuncional.Close()
        Else
            ' An unchanged positive group with no history at all gets one, starting at the first
            ' day of the admission month.
            If Val(mskcdGrupoFuncional.Text) > 0 Then
                locSql = String.Format("SELECT * " & vbNewLine & _
                                       "                             FROM HistoricoGrupoFuncional " & vbNewLine & _
                                       "                            WHERE cdMatricula = {0}" & vbNewLine & _
                                       "                              AND sqContrato  = {1}", _
                                       glfcdMatricula, Val(mskSqContrato.Text))
                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWorkGrupoFuncional) Then
                    PGravouOk = False
                    Exit Sub
                End If
                If snpWorkGrupoFuncional.EOF = True Then
                    glfHistorico.DataInicioHistorico = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")

                    If glfHistorico.Servico(CShort(enuTipoHistorico.GrupoFuncional) & "|" & CShort(enuH_ServicoClasseHistorico.Incluir_no_Mes) & "|" & _
                                            Val(mskcdGrupoFuncional.Text)) = False Then
                        PGravouOk = False
                        Exit Sub
                    End If
                End If
                snpWorkGrupoFuncional.Close()
            End If
        End If

        '##### Histórico de Pagto Previdencia - Bancario
        ' Benificiarios
        locSql = String.Format("SELECT * " & vbNewLine & _
                               "                     FROM HistoricoBancario " & vbNewLine & _
                               "                    WHERE cdBeneficiario = 0 " & vbNewLine & _
                               "                      AND cdMatricula    = {0}" & vbNewLine & _
                               "                      AND sqContrato     = {1}", _
                               glfcdMatricula, Val(mskSqContrato.Text))
        ' And binds tighter than Or, so this reads A Or (B And C): the admission month is after
        ' the reference month, or admission is before the inclusion month while the reference
        ' month has reached the inclusion month. For example, with admission in month 02,
        ' inclusion in 05 and reference in 06 of the same year, B and C hold and the bank row is
        ' dated at the first day of the admission month. With reference in 04, C fails and
        ' glbDtRef is used. The chosen date sets both the SQL filter and the start date.
        If Format6(mskDtAdmissao.Text, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Or Format6(mskDtAdmissao.Text, "yyyy/mm") < Format6(mskDtInclusao.FormattedText, "yyyy/mm") And Format6(glbDtRef, "yyyy/mm") >= Format6(mskDtInclusao.FormattedText, "yyyy/mm") Then
            locSql = locSql & " and DtHistorico = #" & Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "mm/dd/yyyy") & "#"
            glfHistorico.DataInicioHistorico = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy"), "dd/mm/yyyy")
        Else
            locSql = locSql & " and DtHistorico = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
            glfHistorico.DataInicioHistorico = Format6(glbDtRef, "dd/mm/yyyy")
        End If
        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Movido, glbPlataforma, snpWorkBancario) Then
            PGravouOk = False
            Exit Sub
        End If
        ' Matricula and contract sequence are assigned on glfHistorico here, just before the bank
        ' call. CShort throws on a blank contract field.
        glfHistorico.matricula = glfcdMatricula
        glfHistorico.Seq_Contrato = CShort(mskSqContrato.Text)

        ' The bank dictionary is built once; only the Acao value differs between the include and
        ' alter branches.
        dct1 = CreateObject6("Scripting.Dictionary")
        dct1.CompareMode = vbTextCompare

        locString = "propriedades"
        dct1.Item("nrServico") = enuTipoHistorico.Bancario

        ' With no bank row at the chosen date, the data are included; with one, they are altered.
        ' Both branches send beneficiary 0 and pension type 0, which matches the cdBeneficiario =
        ' 0 filter of the lookup.
        If snpWorkBancario.EOF = True Then
            dct1.Item("Acao") = enuH_ServicoClasseHistorico.Incluir_no_Mes
            dct1.Item("cdBeneficiario") = 0
            dct1.Item("tpPensao") = 0
            dct1.Item("NrBancoCC") = TrataNulo(glfBancos(4).campo2, "V")
            dct1.Item("NrAgenciaCC") = TrataNulo(glfBancos(5).campo2, "V")
            dct1.Item("NrContaCorrente") = TrataNulo(glfBancos(6).campo2, "S")
            ' A null or blank check digit is stored as a single space instead of an empty string.
            ' Any other digit is trimmed.
            If IsNull(glfBancos(7).campo2) Or Trim(glfBancos(7).campo2) = "" Then
                dct1.Item("DgContaCorrente") = " "
            Else
                dct1.Item("DgContaCorrente") = Trim(TrataNulo(glfBancos(7).campo2, "S"))
            End If
            dct1.Item("TpContaCC") = TrataNulo(glfBancos(8).campo2, "V")
            If glfHistorico.Servico(CShort(enuTipoHistorico.Bancario) & "|" & _
                                    CShort(enuH_ServicoClasseHistorico.Incluir_no_Mes) & "|" & locString, dct1) = False Then
                PGravouOk = False
                Exit Sub
            End If
        Else

            dct1.Item("Acao") = enuH_ServicoClasseHistorico.Alterar_Dados
            dct1.Item("cdBeneficiario") = 0
            dct1.Item("tpPensao") = 0
            dct1.Item("NrBancoCC") = TrataNulo(glfBancos(4).campo2, "V")
            dct1.Item("NrAgenciaCC") = TrataNulo(glfBancos(5).campo2, "V")
            dct1.Item("NrContaCorrente") = TrataNulo(glfBancos(6).campo2, "S")
            If IsNull(glfBancos(7).campo2) Or Trim(glfBancos(7).campo2) = "" Then
                dct1.Item("DgContaCorrente") = " "
            Else
                dct1.Item("DgContaCorrente") = Trim(TrataNulo(glfBancos(7).campo2, "S"))
            End If
            dct1.Item("TpContaCC") = TrataNulo(glfBancos(8).campo2, "V")
            ' The alter call uses the same fields as the include call; only the action differs.
            If glfHistorico.Servico(CShort(enuTipoHistorico.Bancario) & "|" & CShort(enuH_ServicoClasseHistorico.Alterar_Dados) & "|" & locString, dct1) = False Then
                PGravouOk = False
                Exit Sub
            End If
            snpWorkBancario.Close()
        End If

        ' Normal end after every section has run, leaving PGravouOk True unless the INSS step set
        ' it to False.
        Exit Sub
' erro is reached only by GoTo. The label holds no statements, so the method ends with PGravouOk
' at whatever value it had at that moment.
erro:
    End Sub

End Class
