' Validates each cell edited in the trgMovimentoSeleciona grid and, when the value passes, writes
' it into the matching campoN field of that row's LocMovimentoSeq record. The Col index picks a
' Case. Each Case checks the typed value against a lookup helper or a query on a company table. On
' failure it shows a message box and sets Cancel to True. On success it stores the value,
' sometimes with derived fields, and may refresh the grid row. The lookups share the global
' glbSQL, glbSnapShot and glbParametro, so each recordset is closed before the next query. Later
' columns read fields filled by earlier ones (contract campo1/campo2, cargo campo7, structure
' campo16, group campo17, local campo11), so columns are expected to be filled roughly from left
' to right.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrMovimentoFuncao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Grid CellValidate handler. Setting Cancel to True rejects the edit. Because value is ByRef,
    ''' changing it (as column 14 does when it uppercases) changes the caller's variable. Exiting
    ''' early without touching Cancel keeps whatever Cancel value came in.
    ''' </summary>
    Public Sub trgMovimentoSeleciona_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles trgMovimentoSeleciona.CellValidate

        Dim locPesquisa As Short
        Dim locCargo As String = ""
        Dim locLotacao As String = ""
        Dim locCodigoVinculoAntes As Short
        ' Created on every call but only used by the column 27 eSocial category-change check.
        Dim validacaoeSocial As New clseSocialValida

        Try

            ' When supValidaCampo reports the grid cell as not valid here, nothing is checked or
            ' stored and Cancel is left as received.
            If Not (supValidaCampo(trgMovimentoSeleciona)) Then
                Exit Sub
            End If

            ' A row whose campo25 is "Sim" is locked: no column of it is validated or stored. The
            ' check uses the grid's current RowIndex rather than the Row argument.
            If Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo25 = "Sim" Then
                Exit Sub
            End If

            ' Columns with no Case below (for example 6, 8, 22 and 24) fall through with nothing
            ' validated or stored.
            Select Case Col

                Case 1
                    ' A blank or zero registration is accepted on any row before the last index of
                    ' LocMovimentoSeq. For example, with an upper bound of 5, Row 3 is accepted
                    ' here, while Row 5 skips to the refresh below without storing anything.
                    If value = "" Or value = "0" Then
                        If Row < UBound6(LocMovimentoSeq, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        ' Re-entering the same registration exits at once, so the contract and the
                        ' defaults copied below are not overwritten.
                        If Me.LocMovimentoSeq(Row).campo1 = value Then Exit Sub
                        ' Removes the hyphen before a single check digit: "12345-6" has length 7,
                        ' so Mid(1,5) gives "12345", Mid(7,1) gives "6", and the result is
                        ' "123456".
                        If InStr(value, "-") <> 0 Then
                            LoccdMatricula = Mid(value, 1, (Len6(value) - 2)) + Mid(value, Len6(value), 1)
                        Else
                            LoccdMatricula = value
                        End If
                        ' ProcuraPessoa returns a non-empty text when the registration exists. An
                        ' empty result rejects the edit.
                        If ProcuraPessoa(LoccdMatricula) <> "" Then
                            ' glbCdMatricula and GlbDarExitSub are globals used by
                            ' Relacionar_Todos_Contratos_da_Matricula. The row defaults below are
                            ' read from form controls only after this call returns.
                            glbCdMatricula = LoccdMatricula

                            GlbDarExitSub = ""
                            Relacionar_Todos_Contratos_da_Matricula(Me.Form)

                            ' The registration is stored re-masked with the hyphen for display,
                            ' and the contract number defaults to 1.
                            LocMovimentoSeq(Row).campo1 = Format6(value, "######-#", 0, 0)
                            LocMovimentoSeq(Row).campo2 = "1"
                            Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo3 = mskcdSit.Text
                            Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo7 = mskCargo.Text
                            Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo8 = mskCargo.Description
                            Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo11 = mskLocal.Text
                            ' Only the first letter of the payment combo is kept, which matches
                            ' the single-letter codes column 14 accepts (M, D, H, T).
                            Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo14 = Mid(cboPagamento.Text, 1, 1)
                            Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo15 = mskMotivoSal.Text
                            ' Structure, group and both bands are reset to "0" so that columns 16
                            ' to 19 start with no salary band selected.
                            Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo16 = "0" 'cd estrutura
                            Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo17 = "0" 'cd grupo
                            Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo18 = "0" 'faixas
                            Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo19 = "0" 'faixas

                        Else
                            supSMsgBox("Matrícula não cadastrada.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    Me.trgMovimentoSeleciona.Refresh(Me.trgMovimentoSeleciona.RowIndex)

                Case 2
                    ' The contract is checked only when both it and the registration are filled.
                    ' Otherwise the column passes and nothing is stored.
                    If value <> "" And Me.LocMovimentoSeq(Row).campo1 <> "" Then
                        ' The same hyphen removal as column 1 is applied to the stored
                        ' registration, giving the unmasked key the lookup uses.
                        If InStr(Me.LocMovimentoSeq(Row).campo1, "-") <> 0 Then
                            LoccdMatricula = Mid(Me.LocMovimentoSeq(Row).campo1, 1, (Len6(Me.LocMovimentoSeq(Row).campo1) - 2)) + Mid(Me.LocMovimentoSeq(Row).campo1, Len6(Me.LocMovimentoSeq(Row).campo1), 1)
                        Else
                            LoccdMatricula = Me.LocMovimentoSeq(Row).campo1
                        End If
                        ' CShort throws on non-numeric text such as "a1". That exception is
                        ' handled by the Catch block, not by a message here.
                        If ProcuraFuncionario(LoccdMatricula, CShort(value)) = "" Then
                            supSMsgBox("Matrícula/Contrato não cadastrado.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        Me.LocMovimentoSeq(Row).campo2 = value

                        ' The holiday type is taken from the employee record only when the row has
                        ' none, so a value already typed in column 26 is kept.
                        If Trim(Me.LocMovimentoSeq(Row).campo26) = "" Then
                            Me.LocMovimentoSeq(Row).campo26 = BuscaInformacaoFuncionario(Me.LocMovimentoSeq(Row).campo1, Me.LocMovimentoSeq(Row).campo2, "cdTipoFerias")
                        End If
                        Me.trgMovimentoSeleciona.Refresh(Me.trgMovimentoSeleciona.RowIndex)
                    End If


                Case 3

                    If Me.LocMovimentoSeq(Row).campo3 = value Then Exit Sub

                    ' Only positive codes are looked up in SituacaoContrato. Zero, blank or
                    ' non-numeric text (Val gives 0) takes the Else branch.
                    If Val(value) > 0 Then
                        glbSQL = "SELECT * from SituacaoContrato where cdSituacaoContrato = " & Val(value)
                        ' If the recordset cannot be opened, the mouse pointer is reset and the
                        ' handler leaves without cancelling or storing.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, plOpenDynasetReadOnly, glbPlataforma) Then
                            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        ' An empty result means the code does not exist. The recordset is closed
                        ' before leaving, because glbSnapShot is reused by every lookup.
                        If glbSnapShot.EOF Then
                            supSMsgBox("Situação do Contrato não cadastrado.", vbOKOnly + vbExclamation)
                            Cancel = True
                            glbSnapShot.Close()
                            Exit Sub
                        Else
                            glbSQL = glbSnapShot("cdSituacaoContrato").Value
                        End If
                        glbSnapShot.Close()
                        Me.LocMovimentoSeq(Row).campo3 = value
                    Else
                        Me.LocMovimento(Row).campo3 = ""
                    End If

                Case 4
                    ' Blank or zero substitute: accepted on rows before the last one. On the last
                    ' row it is rejected only when the contract situation in campo3 is "2";
                    ' otherwise it is accepted without storing.
                    If value = "0" Or value = "" Then
                        If Row < UBound6(LocMovimentoSeq, 1) Then
                            Cancel = False
                            Exit Sub
                        Else
                            If Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo3 = "2" Then
                                supSMsgBox("Matrícula não cadastrada.", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub

                            Else
                                Exit Sub
                            End If
                        End If
                    End If

                    ' The substitute registration goes through the same hyphen removal as column
                    ' 1. Unlike column 1, it is stored without being re-masked.
                    If InStr(value, "-") <> 0 Then
                        locCdMatriculaSubstituto = Mid(value, 1, (Len6(value) - 2)) + Mid(value, Len6(value), 1)
                    Else
                        locCdMatriculaSubstituto = value
                    End If
                    locNomeSubstituto = ProcuraPessoa(locCdMatriculaSubstituto)
                    ' A found substitute fills three fields at once: registration, contract
                    ' defaulted to 1, and the name returned by ProcuraPessoa.
                    If locNomeSubstituto <> "" Then
                        Me.LocMovimentoSeq(Row).campo4 = locCdMatriculaSubstituto
                        Me.LocMovimentoSeq(Row).campo5 = "1"
                        Me.LocMovimentoSeq(Row).campo6 = locNomeSubstituto
                    Else
                        supSMsgBox("Matrícula não cadastrada.", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    Me.trgMovimentoSeleciona.Refresh(0)


                Case 5
                    ' Blank or zero contract skips the lookup but is still stored below.
                    If value <> "0" And value <> "" Then
                        If InStr(Me.LocMovimentoSeq(Row).campo4, "-") <> 0 Then
                            locCdMatriculaSubstituto = Mid(Me.LocMovimentoSeq(Row).campo4, 1, (Len6(Me.LocMovimentoSeq(Row).campo4) - 2)) + Mid(Me.LocMovimentoSeq(Row).campo4, Len6(Me.LocMovimentoSeq(Row).campo4), 1)
                        Else
                            ' Without a hyphen the registration passes through Val, so leading
                            ' zeros are dropped: "00123" becomes "123" before the lookup.
                            locCdMatriculaSubstituto = Val(Me.LocMovimentoSeq(Row).campo4)
                        End If

                        ' The substitute's registration and contract must exist together. CShort
                        ' on non-numeric text throws into the Catch block.
                        If ProcuraFuncionario(locCdMatriculaSubstituto, CShort(value)) = "" Then
                            supSMsgBox("Matrícula/Contrato Inválido.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    Me.LocMovimentoSeq(locPesquisa).campo5 = value
                    Me.LocMovimentoSeq(Row).campo5 = value


                Case 7
                    ' A blank cargo passes without storing. Any other value must give a non-empty
                    ' description from LeituraCargo.
                    If value <> "" Then
                        locCargo = LeituraCargo(CShort(value))
                        If Trim(locCargo) <> "" Then
                            ' The code is stored through CShort, so "007" is kept as "7". The
                            ' description goes to campo8.
                            Me.LocMovimentoSeq(Row).campo7 = CShort(value)
                            Me.LocMovimentoSeq(Row).campo8 = locCargo
                            ' The paycheck local is read from the employee record, keyed by the
                            ' registration and contract already in the row.
                            Me.LocMovimentoSeq(Row).campo12 = BuscaInformacaoFuncionario(Me.LocMovimentoSeq(Row).campo1, Me.LocMovimentoSeq(Row).campo2, "cdLocalCCheque")
                            Me.trgMovimentoSeleciona.Refresh(Me.trgMovimentoSeleciona.RowIndex)
                        Else
                            supSMsgBox("Cargo não cadastrado.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                Case 9
                    ' Only positive levels are checked, against CargoSalarioFaixa for the row's
                    ' cargo in campo7. A zero or blank level is stored without a check.
                    If Val(value) > 0 Then
                        glbSQL = "Select * from CargoSalarioFaixa"
                        glbSQL = glbSQL & " where cdCargo =" & Val(Me.LocMovimentoSeq(Row).campo7)
                        glbSQL = glbSQL & "   and nrNivelCargo =" & Val(value)
                        ' If the recordset cannot be opened, the handler leaves without cancelling
                        ' or storing.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, plOpenDynasetReadOnly, glbPlataforma) Then
                            Exit Sub
                        Else
                            ' glbParametro is cleared first, so an empty result set and an empty
                            ' level description both end in the not-found message.
                            glbParametro = ""
                            If Not glbSnapShot.EOF Then
                                glbParametro = glbSnapShot("dsNivelCargo").Value
                            End If
                            glbSnapShot.Close()
                            If glbParametro = "" Then
                                supSMsgBox("Nível do Cargo não cadastrado.", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If
                    Me.LocMovimentoSeq(Row).campo9 = value
                    Me.trgMovimentoSeleciona.Refresh(Me.trgMovimentoSeleciona.RowIndex)

                Case 10
                    ' A non-blank function must be linked to the row's cargo (campo7) through
                    ' BuscaFuncaoCargo. Blank is stored as is.
                    If Trim(value) <> "" Then
                        If BuscaFuncaoCargo(Me.LocMovimentoSeq(Row).campo7, value) = "" Then
                            supSMsgBox("Função não cadastrada.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    Me.LocMovimentoSeq(Row).campo10 = value

                Case 11
                    ' A non-blank local must be found by ProcuraLocal. Blank is stored.
                    If Trim(value) <> "" Then
                        If ProcuraLocal(value) = "" Then
                            supSMsgBox("Local não cadastrado.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    Me.LocMovimentoSeq(Row).campo11 = value

                Case 12
                    ' The paycheck local uses the same ProcuraLocal check as column 11 and is
                    ' stored in campo12.
                    If Trim(value) <> "" Then
                        If ProcuraLocal(value) = "" Then
                            supSMsgBox("Local do Contra Cheque não cadastrado.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    Me.LocMovimentoSeq(Row).campo12 = value

                Case 13
                    ' Blank clears campo13. A non-blank value needs the cargo (campo7) and the
                    ' local (campo11) already filled on the current row.
                    If Trim(value) = "" Then
                        Me.LocMovimentoSeq(Row).campo13 = value
                        Exit Sub
                    Else
                        If Trim(Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo7) = "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        If Trim(Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo11) = "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        'Quanto altera Quadro/Lotação, o sistema deverá
                        'saber qual a mascara do Quadro/Lotação para poder
                        'efetuar a pesquisa e carregar o código da lotação.
                        LocMascara = BuscaDescricao("Organograma", glbcdOrganogramaPrincipal, "cdOrganograma", "dsMascara", "")

                        ' Reads the Lotacao record for the main organogram and the row's local.
                        ' Only the first record's cdLotacao is taken, and locLotacao stays empty
                        ' when there is none.
                        glbSQL = "Select * from Lotacao"
                        glbSQL = glbSQL & " where cdOrganograma =" & glbCdOrganogramaPrincipal
                        glbSQL = glbSQL & "   and cdLocal =" & Val(Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo11)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, plOpenDynasetReadOnly, glbPlataforma) Then
                            Exit Sub
                        Else
                            If Not glbSnapShot.EOF Then
                                locLotacao = glbSnapShot("cdLotacao").Value
                            End If
                            glbSnapShot.Close()
                            ' The raw lotação code is first formatted with the organogram mask,
                            ' then cut down to LocnrNivelQuadroLotacao levels by
                            ' supRetornaNNiveisMascara.
                            locLotacao = supRetornaNNiveisMascara(supEditaMascara(locLotacao, LocMascara), LocnrNivelQuadroLotacao)
                        End If

                    End If

                Case 14

                    ' Uppercasing also changes the caller's value through ByRef, and the
                    ' uppercased text is what gets stored.
                    value = UCase(value)

                    If UBound6(ArrayAnterior, 1) > 0 And Row <= UBound6(ArrayAnterior, 1) Then
                    End If

                    ' Only the first character is checked: "mensal" becomes "MENSAL" and passes on
                    ' 'M', and the full word is stored. Blank gives an empty first character and
                    ' is rejected.
                    If Mid(value, 1, 1) <> "M" And Mid(value, 1, 1) <> "D" And Mid(value, 1, 1) <> "H" And Mid(value, 1, 1) <> "T" Then
                        supSMsgBox("Tipo de Pagamento não cadastrado.", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    LocMovimentoSeq(Row).campo14 = value

                Case 15
                    If value <> "" Then
                        ' BuscaDescricaoGPG is given an extra filter that leaves out motives
                        ' flagged with inSistema = 'S', so those codes are rejected here. Blank
                        ' passes without storing.
                        locCargo = BuscaDescricaoGPG("MotivoEvolucao", CShort(value), "CdMotivo", "DsMotivo", " AND inSistema <> 'S'")
                        If Trim(locCargo) <> "" Then
                            Me.LocMovimentoSeq(Row).campo15 = value
                        Else
                            supSMsgBox("Motivo não cadastrado.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                Case 16
                    ' A positive structure must exist in SalarioEstrutura. The recordset is closed
                    ' on both outcomes. Zero or blank is stored without a check.
                    If Val(value) > 0 Then
                        glbSQL = "Select * from SalarioEstrutura"
                        glbSQL = glbSQL & " Where cdEstruturaSalarial =" & Val(value)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, plOpenDynasetReadOnly, glbPlataforma) Then
                            Exit Sub
                        Else
                            If glbSnapShot.EOF Then
                                supSMsgBox("Estrutura não cadastrada.", vbOKOnly + vbExclamation)
                                Cancel = True
                                glbSnapShot.Close()
                                Exit Sub
                            Else
                                glbSnapShot.Close()
                            End If
                        End If
                    End If
                    Me.LocMovimentoSeq(Row).campo16 = value

                Case 17
                    ' A positive group is checked together with the row's structure in campo16, so
                    ' the structure should be entered first.
                    If Val(value) > 0 Then
                        glbSQL = "Select * from SalarioFaixa"
                        glbSQL = glbSQL & " where cdEstruturaSalarial =" & Val(Me.LocMovimentoSeq(Row).campo16)
                        glbSQL = glbSQL & " and cdGrupoFaixaSalarial =" & Val(value)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, plOpenDynasetReadOnly, glbPlataforma) Then
                            Exit Sub
                        Else
                            If glbSnapShot.EOF Then
                                supSMsgBox("Grupo não cadastrado.", vbOKOnly + vbExclamation)
                                Cancel = True
                                glbSnapShot.Close()
                                Exit Sub
                            Else
                                glbSnapShot.Close()
                            End If
                        End If
                    End If
                    Me.LocMovimentoSeq(Row).campo17 = value

                Case 18
                    ' Needs a contract number in campo2.
                    If Me.LocMovimentoSeq(Row).campo2 = "" Then
                        supSMsgBox("Este campo não tem conteúdo obrigatório.", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Verifica se Data Início é menor que a
                    ' data da última folha
                    If UBound6(ArrayAnterior, 1) > 0 And Row <= UBound6(ArrayAnterior, 1) Then
                        ' This check only warns and never cancels. It fires when the previous
                        ' snapshot row has a start date before glbDtRef and its campo5 differs
                        ' from the new value. The bounds test before it ensures ArrayAnterior(Row)
                        ' exists.
                        If ArrayAnterior(Row).campo20 <> "" Then
                            If CDate6(ArrayAnterior(Row).campo20) < CDate6(glbDtRef) Then
                                If ArrayAnterior(Row).campo5 <> value Then
                                    supSMsgBox("Atenção: Movimento com Mês/Ano menor que da folha.", vbOKOnly + vbExclamation)
                                End If
                            End If
                        End If
                    End If

                    ' A non-zero band must exist for the row's structure and group. Blank or zero
                    ' is normalised to "0".
                    If value <> "" And value <> "0" Then
                        If ProcuraSalarioFaixa(Val(Me.LocMovimentoSeq(Row).campo16), Val(Me.LocMovimentoSeq(Row).campo17), Val(value), "") = "" Then
                            supSMsgBox("Faixa não Cadastrada.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        Me.LocMovimentoSeq(Row).campo18 = value
                    Else
                        Me.LocMovimentoSeq(Row).campo18 = "0"
                    End If

                Case 19
                    If Me.LocMovimentoSeq(Row).campo2 = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    If UBound6(ArrayAnterior, 1) > 0 And Row <= UBound6(ArrayAnterior, 1) Then
                    End If

                    ' The limit band is checked the same way as the start band, and blank or zero
                    ' becomes "0".
                    If value <> "" And value <> "0" Then
                        If ProcuraSalarioFaixa(Val(Me.LocMovimentoSeq(Row).campo16), Val(Me.LocMovimentoSeq(Row).campo17), Val(value), "") = "" Then
                            supSMsgBox("Faixa não cadastrada.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        Me.LocMovimentoSeq(Row).campo19 = value
                    Else
                        Me.LocMovimentoSeq(Row).campo19 = "0"
                    End If
                    ' Runs after campo19 is written. For example, start band 5 and limit 3 gives 3
                    ' < 5, so the edit is cancelled. A blank limit gives Val 0, so it is cancelled
                    ' whenever the start band is above 0.
                    If Val(value) < Val(Me.LocMovimentoSeq(Row).campo18) Then
                        supSMsgBox("Faixa Limite é menor que Faixa Salarial.", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                Case 20

                    ' Blank or zero clears the start month/year (Else branch). Otherwise the text
                    ' must form a valid first-of-month date.
                    If Trim(value) <> "" And Val(value) > 0 Then

                        '+--------------------------------------------------
                        'ajustando os casos de data no formato 06/999!

                        If Not IsDate6("01/" & Format6(value, "00/0000", 0, 0)) Then
                            supSMsgBox("M0006 - Data inválida.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            ' The raw text read through CDate must give a year of 1753 or later.
                            ' Text CDate cannot read throws into the Catch block.
                            If Year(CDate(value)) < 1753 Then
                                supSMsgBox("M0006 - Data inválida.", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        'FIM--------------------------------------------------
                        Me.LocMovimentoSeq(Row).campo20 = value
                        If Not IsDate6(value) Then
                            supSMsgBox("Data de início inválida.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Verifica se Data Início é menor que a
                        ' data da última folha
                        If UBound6(ArrayAnterior, 1) > 0 And Row <= UBound6(ArrayAnterior, 1) Then
                            If CDate6(LocMovimentoSeq(Row).campo20) >= CDate6(glbDtRef) Then
                                If CDate6(LocMovimentoSeq(Row).campo20) < CDate6(glbDtRef) Then
                                    supSMsgBox("Atenção: Data Início menor que a data da folha.", vbOKOnly + vbExclamation)
                                End If
                            End If
                        End If

                    Else
                        ' A cleared start date is stored as an empty string, not "0".
                        Me.LocMovimentoSeq(Row).campo20 = ""

                    End If

                Case 21

                    ' The end month/year is validated the same way as the start date in column 20.
                    If Trim(value) <> "" And Val(value) > 0 Then

                        '+--------------------------------------------------
                        'ajustando os casos de data no formato 06/999!
                        If Not IsDate6("01/" & Format6(value, "00/0000", 0, 0)) Then
                            supSMsgBox("M0006 - Data inválida.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            If Year(CDate(value)) < 1753 Then
                                supSMsgBox("M0006 - Data inválida.", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If


                        'FIM--------------------------------------------------

                        Me.LocMovimentoSeq(Row).campo21 = value
                        If Not IsDate6(value) Then
                            supSMsgBox("Data de fim inválida.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        ' The end must not be before the start on the current grid row: start
                        ' 03/2024 with end 01/2024 is cancelled.
                        If CDate6(Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo21) < CDate6(Me.LocMovimentoSeq(Me.trgMovimentoSeleciona.RowIndex).campo20) Then
                            supSMsgBox("A Data Fim não pode ser menor que a Data Início.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        If UBound6(ArrayAnterior, 1) > 0 And Row <= UBound6(ArrayAnterior, 1) Then
                        End If
                    Else
                        ' A blank or zero end date clears campo21.
                        Me.LocMovimentoSeq(Row).campo21 = ""
                    End If

                Case 23
                    ' Only S or N is accepted, in any case and ignoring spaces. The untrimmed text
                    ' is stored uppercased, so " s" is kept as " S".
                    If UCase(Trim(value)) <> "S" And UCase(Trim(value)) <> "N" Then
                        supSMsgBox("Informe S ou N.", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        Me.LocMovimentoSeq(Row).campo23 = UCase(value)
                    End If

                Case 25
                    ' The same S/N rule as column 23. This column's answer is stored in campo24.
                    If UCase(Trim(value)) <> "S" And UCase(Trim(value)) <> "N" Then
                        supSMsgBox("Informe S ou N.", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        Me.LocMovimentoSeq(Row).campo24 = UCase(value)
                    End If

                Case 26

                    ' The registered holiday type is read first. When both it and the typed value
                    ' are zero, the edit is accepted without a lookup.
                    glbParametro1 = BuscaInformacaoFuncionario( _
                       Me.LocMovimentoSeq(Row).campo1, _
                       Me.LocMovimentoSeq(Row).campo2, _
                       "cdTipoFerias")
                    If Val(value) = 0 And Val(glbParametro1) = 0 Then
                    Else
                        ' In every other case the typed code must exist in InstalacaoFerias. For
                        ' example, typing 0 when the record has type 2 looks up code 0.
                        glbParametro = BuscaDescricao("InstalacaoFerias", Val(value), "cdTipoFerias", "cdTipoFerias", "")
                        If glbParametro = "" Then
                            supSMsgBox("Tipo de Férias não cadastrado.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    Me.LocMovimentoSeq(Row).campo26 = value

                Case 27

                    ' A zero or blank link type is stored without any check.
                    If Val(value) > 0 Then

                        ' The employee's current link type is read for the row's registration and
                        ' contract, and the new one must differ from it.
                        locCodigoVinculoAntes = BuscaInformacaoFuncionario(
                                Me.LocMovimentoSeq(Row).campo1,
                                Me.LocMovimentoSeq(Row).campo2,
                                "cdVinculoEmpregaticio")

                        If locCodigoVinculoAntes = Val(value) Then
                            supSMsgBox("Informe Vínculo Empregatício diferente do cadastro.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            glbParametro = BuscaDescricao("VinculoEmpregaticio", Val(value), "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")
                            If glbParametro = "" Then
                                supSMsgBox("Vínculo Empresa não cadastrado.", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                            ' The category-change rule applies only when eSocial events are
                            ' enabled and the initial load of S-2200 or S-2300 has been sent.
                            If funHabilitaeSocial("Eventos", False) And (eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Or eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2300, 0)) Then

                                ' ValidaMudancaVinculo decides whether the change from the old
                                ' link code to the new one is allowed. A refusal cancels the edit
                                ' with the allowed category pairs shown.
                                If (validacaoeSocial.ValidaMudancaVinculo(locCodigoVinculoAntes, CShort(Val(value))) = False) Then
                                    supSMsgBox("Existe evento de Trabalhador enviado para o ambiente do eSocial. Só é permitida alteração de Categoria de Trabalhadores de [102, 103, 105, 106, 111] para [101] ou de [101] para [111].", vbOKOnly + vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If

                            End If
                        End If
                    End If

                    Me.LocMovimentoSeq(Row).campo27 = value

                Case 28 ' Código do Fundo de Previdência CDPrev(5)
                    If Val(value) > 0 Then
                        ' A fund code needs the row's link type (campo27) to have TpINSS of "E",
                        ' "T" or "2". Any other result, including empty, is rejected.
                        glbParametro = BuscaDescricao("VinculoEmpregaticio", Val(Me.LocMovimentoSeq(Row).campo27), "cdVinculoEmpregaticio", "TpINSS", "")
                        Select Case glbParametro
                            Case "E", "T", "2"
                            Case Else
                                supSMsgBox("Vínculo Empresa não é de Fundo de Previdência.", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                        End Select

                        glbParametro = BuscaDescricao("TipoFundoPrevidencia", Val(value), "cdFundoPrevidencia", "dsFundoPrevidencia", "")
                        If glbParametro = "" Then
                            supSMsgBox("Código do Fundo Previdência inválido.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        ' A valid fund copies the start and end month/year into the restitution
                        ' dates campo30 and campo31.
                        Me.LocMovimentoSeq(Row).campo30 = Me.LocMovimentoSeq(Row).campo20
                        Me.LocMovimentoSeq(Row).campo31 = Me.LocMovimentoSeq(Row).campo21
                        Me.trgMovimentoSeleciona.Refresh(0)
                    Else
                        ' Zero or blank clears the differentiated plan value and both restitution
                        ' dates. The fund code itself is still stored below.
                        Me.LocMovimentoSeq(Row).campo29 = "0"
                        Me.LocMovimentoSeq(Row).campo30 = ""
                        Me.LocMovimentoSeq(Row).campo31 = ""
                        Me.trgMovimentoSeleciona.Refresh(0)
                    End If
                    Me.LocMovimentoSeq(Row).campo28 = value

                Case 29 ' Valor do Plano Diferenciado
                    ' Columns 29 to 31 are stored as typed, with no validation.
                    Me.LocMovimentoSeq(Row).campo29 = value

                Case 30 ' Data Cálculo Restituição Inicial
                    Me.LocMovimentoSeq(Row).campo30 = value

                Case 31 ' Data Cálculo Restituição Final
                    Me.LocMovimentoSeq(Row).campo31 = value

            End Select

        Catch ex As Exception
            ' Any exception, such as CShort or CDate on unreadable text, is passed to supTrataErro
            ' with Err. Cancel is not set here, so it keeps its incoming value.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
