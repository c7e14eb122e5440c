' Handles the job-position (Cargo) screen: it saves the screen to the database and checks
' individual fields as the user leaves them. MontaRegistroCargo runs the save as one transaction:
' it writes Cargo with an INSERT or UPDATE chosen by locOperacaoLog, copies the position type to
' Funcionario, writes the TCE parameters, writes the change log, refreshes the organogram, saves
' the position/function link and clears the cargo filters before committing. Any failing step
' rolls back and stops. The Leave handlers check codes against lookup tables and return focus with
' supVoltaCampo on failure, and the promotion handler turns the dependent promotion fields on or
' off. EnviaeSocial builds the S2200 layout for the employees of one position while a progress
' window is shown.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modComum
Imports SULibrary.modMENU
Imports SULibrary.modVariaveis
Imports Torravo.GP.modFILTRO
Imports Torravo.GP.modRotinas
Imports SUControls
Imports GARMETIX.eSocial.Model
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrCargo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The ItemData of this combo's selected entry is written to contagemEsp by both the INSERT and
    ''' the UPDATE, so an entry must be selected before saving.
    ''' </summary>
    Public WithEvents cboContagemTempoEspecial As ISUComboBox
    ''' <summary>
    ''' These four navigation buttons are compared with the form's active control in
    ''' mskCdCargo_Leave, so moving from the code box to any of them skips validation and reading.
    ''' </summary>
    Public WithEvents cmdCargoAnterior As ISUCommandButton
    Public WithEvents cmdPrimeiroCargo As ISUCommandButton
    Public WithEvents cmdProximoCargo As ISUCommandButton
    Public WithEvents cmdUltimoCargo As ISUCommandButton

    ''' <summary>
    ''' Every failure path calls supRollback and leaves, and only the last step commits. The flag
    ''' set below is cleared again only when the TCE write fails; the other failure paths leave it
    ''' True.
    ''' </summary>
    Private Sub MontaRegistroCargo()
        'Faz inclusão de Cargo
        'Verifica se já processou o registro em tela para evitar duplicação
        locMontaRegistroCargo = True
        ' The transaction opened here covers every statement up to supCommitTrans, so any early
        ' exit after this point must roll back first.
        supBeginTrans()

        Dim sql As String

        'Grava valores padrão para os campos que não estão na tela
        If locOperacaoLog = 0 Then

            ' The column list and the VALUES list are matched by position, so a column added or
            ' moved must be changed in both. Numeric codes pass through Val, so blank text becomes
            ' 0 and "12a" becomes 12. Text is quoted with supDuplicaAspas, and blank optional text
            ' is stored as a single space. CBO 94 is stored as a space whenever its value is zero,
            ' so the "0" left by mskCdCboCargo94_Leave becomes a space.
            sql = "INSERT INTO Cargo " & _
                  "( " & _
                      "CdCargo" & _
                      ",dsCargo" & _
                      ",nmCargo" & _
                      ",sgCargo" & _
                      ",cdGrupoCboCargo" & _
                      ",CdCboCargo" & _
                      ",cdGrupoCboCargo94" & _
                      ",CdCboCargo94" & _
                      ",cdCargoPromocao" & _
                      ",nrLeiCargo" & _
                      ",nrLeiCargoExtincao" & _
                      ",dtLeiCargo" & _
                      ",dtDesativacao" & _
                      ",nrMesesPromocao" & _
                      ",tpCargo" & _
                      ",cdCargoGrupo" & _
                      ",cdEstruturaSalarialPromocao" & _
                      ",cdGrupoFaixaSalarialPromocao" & _
                      ",nrSequenciaFaixaPromocao" & _
                      ",cdAtoPessoal" & _
                      ",cdTipoDocumentoLegal" & _
                      ",DtAnoDocumentoLegal" & _
                      ",NrDocumentoLegal" & _
                      ",nrCargaHoraria" & _
                      ",acumCargo" & _
                      ",contagemEsp" & _
                      ",dedicExcl" & _
                      ",CdTpProvimento " & _
                  ") " & _
                 "VALUES " & _
                  "( " & _
                      "" & Val(mskCdCargo.Text) & " " & _
                      ",""" & supDuplicaAspas(txtDsCargo.Text) & """ " & _
                      ",""" & supDuplicaAspas(txtNmCargo.Text) & """ " & _
                      ",""" & supDuplicaAspas(TrataNulo(txtSigla.Text, "S")) & """" & _
                      "," & Val(mskCdGrupoCboCargo.Text) & " " & _
                      "," & Val(mskCdCboCargo.Text) & "" & _
                      ",""" & supDuplicaAspas(If(Trim(txtCdGrupoCboCargo94.Text) = "", " ", txtCdGrupoCboCargo94.Text)) & """" & _
                      ",""" & supDuplicaAspas(If(Val(mskCdCboCargo94.Text) = 0, " ", mskCdCboCargo94.Text)) & """" & _
                      "," & Val(mskcdCargoPromocao.Text) & "" & _
                      ",""" & supDuplicaAspas(If(txtnrLeiCargo.Text = "", " ", txtnrLeiCargo.Text)) & """" & _
                      ",""" & supDuplicaAspas(If(mskNrLei_eSocial.Text = "", " ", mskNrLei_eSocial.Text)) & """"

            ' A date that IsDate6 rejects, including an empty or half-typed mask, is stored as
            ' Null. A valid date becomes a #month/day/year# literal, so the month always comes
            ' first whatever order the user typed.
            If IsDate6(mskdtLeiCargo.Text) = False Then
                sql = sql & ", Null"
            Else
                sql = sql & ", #" & Format6(mskdtLeiCargo.Text, "mm/dd/yyyy") & "#"
            End If

            If IsDate6(mskdtDesativacao.Text) = False Then
                sql = sql & ", Null"
            Else
                sql = sql & ",  #" & Format6(mskdtDesativacao.Text, "mm/dd/yyyy") & "#"
            End If

            ' There are fifteen values here. Placeholders {0}–{5} fill the promotion and group
            ' fields. Three literal zeros fill cdAtoPessoal, cdTipoDocumentoLegal and
            ' DtAnoDocumentoLegal, and {6} writes the quoted text "0" into NrDocumentoLegal. {7}
            ' is the workload, and {8}–{11} are the ItemData codes of the selected entries in the
            ' four combos.
            sql = sql & String.Format("   ,{0} " & _
                            ",{1} " & _
                            ",{2}" & _
                            ",{3} " & _
                            ",{4} " & _
                            ",{5} " & _
                            ",0  " & _
                            ",0  " & _
                            ",0  " & _
                            ",""{6}""" & _
                            ",{7} " & _
                            ",{8} " & _
                            ",{9} " & _
                            ",{10} " & _
                            ",{11} " & _
                         ")",
             Val(mskNroMeses.Text),
             Val(mskcdTipoCargo.Text),
             Val(mskcdCargoGrupo.Text),
             Val(mskcdEstruturaSalarial.Text),
             Val(mskcdGrupoFaixaSalarial.Text),
             Val(mskcdSequenciaFaixa.Text),
             supDuplicaAspas("0"),
             Val(msknrCargaHoraria.Text),
             cboAcumulacaoCargo.ItemData(cboAcumulacaoCargo.ListIndex),
             cboContagemTempoEspecial.ItemData(cboContagemTempoEspecial.ListIndex),
             cboCargoDedicacaoExclusiva.ItemData(cboCargoDedicacaoExclusiva.ListIndex),
             cboTpProvimento.ItemData(cboTpProvimento.ListIndex))

        Else
            ' The trigger is notified with the owning form before the UPDATE runs, while the table
            ' still holds the row as it was before this save.
            Dim cargoTrigger = FactoryTriggerCargo()
            cargoTrigger.NotificarAlteracaoCargo(CType(Me.Form, frmCargo))

            ' The UPDATE is built in three parts. This String.Format fills {0}–{10}, the date
            ' clauses are appended next, and a second String.Format with its own numbering from
            ' {0} adds the rest. CdCargo is set to the same code used in the WHERE clause, so the
            ' key is rewritten with its own value.
            sql = "UPDATE Cargo " & _
                      "SET CdCargo              = {0} " & _
                          ",dsCargo             = ""{1}"" " & _
                          ",nmCargo             = ""{2}"" " & _
                          ",sgCargo             = ""{3}"" " & _
                          ",cdGrupoCboCargo     = {4} " & _
                          ",CdCboCargo          = {5} " & _
                          ",cdGrupoCboCargo94   = ""{6}"" " & _
                          ",CdCboCargo94        = ""{7}"" " & _
                          ", cdCargoPromocao    = {8} " & _
                          ", nrLeiCargo         = ""{9}"" " & _
                          ", nrLeiCargoExtincao = ""{10}"""

            sql = String.Format(sql,
                  Val(mskCdCargo.Text),
                  supDuplicaAspas(txtDsCargo.Text),
                  supDuplicaAspas(txtNmCargo.Text),
                  supDuplicaAspas(If(txtSigla.Text = "", " ", txtSigla.Text)),
                  Val(mskCdGrupoCboCargo.Text),
                  Val(mskCdCboCargo.Text),
                  supDuplicaAspas(If(txtCdGrupoCboCargo94.Text = "", " ", txtCdGrupoCboCargo94.Text)),
                  supDuplicaAspas(If(Val(mskCdCboCargo94.Text) = 0, " ", mskCdCboCargo94.Text)),
                  Val(mskcdCargoPromocao.Text),
                  supDuplicaAspas(If(txtnrLeiCargo.Text = "", " ", txtnrLeiCargo.Text)),
                  supDuplicaAspas(If(mskNrLei_eSocial.Text = "", " ", mskNrLei_eSocial.Text)))

            ' This follows the INSERT rule: an invalid or empty date gives "= NULL" and a valid
            ' one gives a month-first # literal.
            If IsDate6(mskdtLeiCargo.Text) = False Then
                sql = sql & ", dtLeiCargo  = NULL"
            Else
                sql = sql & ", dtLeiCargo = #" & Format6(mskdtLeiCargo.Text, "mm/dd/yyyy") & "#"
            End If

            If IsDate6(mskdtDesativacao.Text) = False Then
                sql = sql & ", dtDesativacao  = NULL"
            Else
                sql = sql & ", dtDesativacao = #" & Format6(mskdtDesativacao.Text, "mm/dd/yyyy") & "#"
            End If

            ' The WHERE clause uses Val of the screen code, so only the row shown is changed. A
            ' code that Val turns into 0 would target code 0.
            sql = sql & String.Format(",nrMesesPromocao              = {0} " & _
                        ",tpCargo                      = {1} " & _
                        ",cdCargoGrupo                 = {2} " & _
                        ",cdEstruturaSalarialPromocao  = {3} " & _
                        ",cdGrupoFaixaSalarialPromocao = {4} " & _
                        ",nrSequenciaFaixaPromocao     = ""{5}"" " & _
                        ",nrCargaHoraria               = {6} " & _
                        ",acumCargo                    = {7} " & _
                        ",contagemEsp                  = {8} " & _
                        ",dedicExcl                    = {9} " & _
                        ",CdTpProvimento               = {10}  " & _
                    "WHERE CdCargo = {11}",
                    Val(mskNroMeses.Text),
                    Val(mskcdTipoCargo.Text),
                    Val(mskcdCargoGrupo.Text),
                    Val(mskcdEstruturaSalarial.Text),
                    Val(mskcdGrupoFaixaSalarial.Text),
                   supDuplicaAspas(mskcdSequenciaFaixa.Text),
                    Val(msknrCargaHoraria.Text),
                 cboAcumulacaoCargo.ItemData(cboAcumulacaoCargo.ListIndex),
             cboContagemTempoEspecial.ItemData(cboContagemTempoEspecial.ListIndex),
             cboCargoDedicacaoExclusiva.ItemData(cboCargoDedicacaoExclusiva.ListIndex),
             cboTpProvimento.ItemData(cboTpProvimento.ListIndex),
                Val(mskCdCargo.Text))
        End If

        ' supCreateRecordset runs the action statement here. When it returns False, the Cargo
        ' write is undone and the later steps are skipped.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_CONSULTA, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        'Faz atualização da Tabela Funcionário
        sql = String.Format("UPDATE Funcionario " & _
                      "SET cdTipoCargoEmprego = {0} " & _
                    "WHERE cdCargo = {1}",
                    Val(mskcdTipoCargo.Text),
                    Val(mskCdCargo.Text))

        ' This copies the screen's position type onto every Funcionario row with this position
        ' code, so employees keep the same type as Cargo.tpCargo.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_CONSULTA, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        'Faz gravação dos dados da Tabela de Eventos TCE 
        locParametrosTCE.FieldByName("CdCargo").Value = Val(mskCdCargo.Text)
        ' The TCE parameters are keyed by the code just written before Gravar runs. On failure the
        ' flag is cleared, so the screen can try the save again.
        If locFactoryTriggerTCE.Gravar(False, locParametrosTCE) = False Then
            supRollback()
            locMontaRegistroCargo = False
            Exit Sub
        End If

        ' The log uses the raw screen text rather than the Val results, so it records exactly what
        ' was typed, such as "007" instead of 7.
        locDescricaoLog = " CARGO - Código Cargo: " & mskCdCargo.Text
        locDescricaoLog &= "; Descrição: " & txtNmCargo.Text
        locDescricaoLog &= "; Descrição abreviada: " & txtDsCargo.Text
        locDescricaoLog &= "; Sigla: " & txtSigla.Text
        locDescricaoLog &= "; Grupo de Cargo: " & mskcdCargoGrupo.Text
        locDescricaoLog &= "; Grupo CBO: " & mskCdGrupoCboCargo.Text
        locDescricaoLog &= "; CBO: " & mskCdCboCargo.Text
        locDescricaoLog &= "; Cargo Promoção: " & mskcdCargoPromocao.Text
        locDescricaoLog &= "; Lei: " & txtnrLeiCargo.Text
        locDescricaoLog &= "; Data da Lei: " & mskdtLeiCargo.Text
        locDescricaoLog &= "; Lei Extinção Cargo: " & mskNrLei_eSocial.Text
        locDescricaoLog &= "; Data da Lei Desativação: " & mskdtDesativacao.Text
        locDescricaoLog &= ", Tipo Cargo: " & mskcdTipoCargo.Text
        locDescricaoLog &= "; Faixa Promoção: " & mskcdSequenciaFaixa.Text
        locDescricaoLog &= "; Meses Promoção: " & mskNroMeses.Text
        locDescricaoLog &= "; Carga Horária: " & msknrCargaHoraria.Text

        ' Quotes are doubled only once, over the finished text, just before it is stored.
        locDescricaoLog = supDuplicaAspas(locDescricaoLog)
        ' The prefix is "INC" when locOperacaoLog is 0 (insert) and "ALT" otherwise, for example
        ' "INC CARGO - Código Cargo: 12; Descrição: …".
        supLogAtualizacao(sbbButtonBar.Menu, (If(locOperacaoLog = 0, "INC", "ALT") & locDescricaoLog))

        'Atualiza Árvore com Nome Novo
        If LocDsCargo <> txtDsCargo.Text Then
            ' The organogram is rebuilt only when the short description differs from LocDsCargo,
            ' the value held before editing, so saves that don't rename the position skip this
            ' work.
            modGPLIB.AtualizaOrganogramaQuebra("Cargo")
        End If

        ' The position/function link is saved inside the same transaction, so a failure here also
        ' undoes the Cargo, Funcionario and TCE writes above.
        If GravaCargoFuncao() = False Then
            supRollback()
            Return
        End If

        'Zera os Filtros - Critério Cargo
        modFILTRO.DeletaFiltroResultadoCod(0, 0, 1)
        modFILTRO.DeletaFiltroResultadoCod(0, 0, 30)


        ' This point is reached only after every step above has succeeded, so the commit applies
        ' all writes together.
        supCommitTrans()

    End Sub
    ''' <summary>
    ''' The Finally block closes the progress window even when ObtemFuncionario throws. With no
    ''' Catch, the exception still reaches the caller. Employees are selected by the "CdCargo" field
    ''' equal to parCdCargo.
    ''' </summary>
    Private Sub EnviaeSocial(ByVal parCdCargo As Integer) 'Log #12863
        Try
            InstanciaProgressoCria("Aguarde...", 3, False, "Gerando informações para o eSocial...", "", "", "", False)

            Dim l2200 As New clseSocialLayoutS2200
            l2200.ObtemFuncionario("CdCargo", parCdCargo, "")

        Finally
            InstanciaProgressoDestroi()
        End Try
    End Sub
#Region "Validação de campos"
    'Leitura depois da alteração do campo CodCargo
    Public Sub mskCdCargo_Leave()
        Try
            ' The four checks stop validation when focus moved to a navigation button, so browsing
            ' isn't blocked by an incomplete code in the box.
            If (Me.Form.ActiveControl6 Is cmdProximoCargo) Then
                Exit Sub
            End If

            If (Me.Form.ActiveControl6 Is cmdCargoAnterior) Then
                Exit Sub
            End If

            If (Me.Form.ActiveControl6 Is cmdPrimeiroCargo) Then
                Exit Sub
            End If

            If (Me.Form.ActiveControl6 Is cmdUltimoCargo) Then
                Exit Sub
            End If

            ' When supValidaCampo fails, the handler leaves quietly without showing its own
            ' message.
            If supValidaCampo(mskCdCargo) = False Then
                Exit Sub
            End If

            ' An empty or zero code (for example "0" or "abc", both giving Val 0) is rejected and
            ' focus returns to the box. Any other code is loaded by Leitura.
            If mskCdCargo.Text = "" Or Val(mskCdCargo.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskCdCargo)
                Exit Sub
            Else
                Leitura()
            End If
            Exit Sub

        Catch ex As Exception
            ' Any exception in this handler is passed to supTrataErro through Err instead of
            ' reaching the form.
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The position group is optional: zero or blank is accepted and stored as "0". A non-zero code
    ''' must have a description from ProcuraCargoGrupo, and an empty result means the group does not
    ''' exist.
    ''' </summary>
    Public Sub mskcdCargoGrupo_Leave()
        Try

            If supValidaCampo(mskcdCargoGrupo) = False Then
                Exit Sub
            End If

            If Val(mskcdCargoGrupo.Text) <> 0 Then
                If mskcdCargoGrupo.Text <> "" Then
                    mskcdCargoGrupo.Description = ProcuraCargoGrupo(mskcdCargoGrupo.Text)
                    If mskcdCargoGrupo.Description = "" Then
                        supSMsgBox("Grupo de Cargo não cadastrado.", vbExclamation)
                        supVoltaCampo(mskcdCargoGrupo)
                        Exit Sub
                    End If
                Else
                    supSMsgBox("Informe o Grupo de Cargo.", vbExclamation)
                    supVoltaCampo(mskcdCargoGrupo)
                    Exit Sub
                End If
            End If

            ' A blank code is normalised to "0" with no description, so it matches the 0 that Val
            ' writes on save.
            If mskcdCargoGrupo.Text = "" Then
                mskcdCargoGrupo.Text = "0"
                mskcdCargoGrupo.Description = ""
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'Validação do Cargo para Promoção
    Public Sub mskCdCargoPromocao_Leave()
        Try
            If supValidaCampo(mskcdCargoPromocao) = False Then
                Exit Sub
            End If

            'Se não informar o cargo de promoção, então, todos os dados (Estrutura, Faixa, Meses) Não podem ser informados
            If (mskcdCargoPromocao.Text = "" Or Val(mskcdCargoPromocao.Text) = 0) Then
                mskcdCargoPromocao.Text = "0"
                mskcdCargoPromocao.Description = ""
                mskcdSequenciaFaixa.Text = ""
                mskcdEstruturaSalarial.Text = ""
                mskcdEstruturaSalarial.Description = ""
                mskcdGrupoFaixaSalarial.Text = ""
                mskNroMeses.Text = ""

                'Bloqueia os dados de promoção
                mskcdSequenciaFaixa.Enabled = False
                mskNroMeses.Enabled = False
                DesabilitaDepois(mskcdEstruturaSalarial)
                mskcdGrupoFaixaSalarial.Enabled = False

                Exit Sub
            End If
            'Cargo para Promoção não deve ser igual ao Cargo Atual
            If mskcdCargoPromocao.Text = mskCdCargo.Text Then
                supSMsgBox("Cargo para Promoção não deve ser igual ao Cargo Atual.", vbExclamation)
                supVoltaCampo(mskcdCargoPromocao)
                Exit Sub
            Else
                mskcdCargoPromocao.Description = ""
                'Verifica se o cargo para promoção é válido
                LeituraCargoPromocao()                'BDCargo
                If mskcdCargoPromocao.Description = "" Then
                    supSMsgBox("Cargo não cadastrado.", vbExclamation)
                    supVoltaCampo(mskcdCargoPromocao)
                    Exit Sub
                End If
                'Um funcionário cujo cargo atual tenha um cargo de promoção, não pode retornar ao cargo atual
                If locCargoPromocao = CShort(mskCdCargo.Text) Then
                    supSMsgBox("Cargo de Promoção promove para este Cargo.", vbExclamation)
                    supVoltaCampo(mskcdCargoPromocao)
                    Exit Sub
                End If
                'Se informou cargo para promoção, então, pode-se informar estrutura, faixa, meses.
                mskcdSequenciaFaixa.Enabled = True      'BD
                mskNroMeses.Enabled = True              'BD
                mskcdEstruturaSalarial.Enabled = True
                mskcdGrupoFaixaSalarial.Enabled = True  'BD

                supVoltaCampo(mskcdEstruturaSalarial)

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The CBO code is required: blank or zero is rejected. It is looked up together with the CBO
    ''' group currently on screen, so changing the group can make a code that passed earlier
    ''' invalid.
    ''' </summary>
    Public Sub mskcdCboCargo_Leave()
        Try
            If supValidaCampo(mskCdCboCargo) = False Then
                Exit Sub
            End If
            
            If mskCdCboCargo.Text <> "" And Val(mskCdCboCargo.Text) <> 0 Then
                mskCdCboCargo.Description = ProcuraCboCargo(mskCdGrupoCboCargo.Text, mskCdCboCargo.Text)                 'BDCargo
                If mskCdCboCargo.Description = "" Then
                    supSMsgBox("Código do CBO não cadastrado.", vbExclamation)
                    supVoltaCampo(mskCdCboCargo)
                    Exit Sub
                End If
            Else
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskCdCboCargo)
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' CBO 94 is optional. When a non-zero code is given, its group must also be filled in. The
    ''' lookup result goes to glbItemSelect, which is shared state, and only its emptiness is tested
    ''' here.
    ''' </summary>
    Public Sub mskCdCboCargo94_Leave()
        Try
            If supValidaCampo(mskCdCboCargo94) = False Then
                Exit Sub
            End If
            
            If mskCdCboCargo94.Text <> "" And Val(mskCdCboCargo94.Text) <> 0 Then
                If txtCdGrupoCboCargo94.Text <> "" Then
                    glbItemSelect = ProcuraCboCargo94(txtCdGrupoCboCargo94.Text, mskCdCboCargo94.Text)                 'BDCargo
                    If glbItemSelect = "" Then
                        supSMsgBox("Código do CBO não cadastrado.", vbExclamation)
                        supVoltaCampo(mskCdCboCargo94)
                        Exit Sub
                    End If
                Else
                    supSMsgBox("Faltou informar o Grupo do CBO.", vbExclamation)
                    supVoltaCampo(mskCdCboCargo94)
                    Exit Sub
                End If
            End If
            
            ' A blank code becomes "0", which the save then stores as a single space.
            If mskCdCboCargo94.Text = "" Then
                mskCdCboCargo94.Text = "0"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' A zero structure is accepted with an empty description. A non-zero structure must have a
    ''' CargoSalarioFaixa row for the promotion position and the structure together. If the query
    ''' itself fails, the handler leaves silently with the description still empty. The recordset is
    ''' closed on both the not-found and the found paths before the description is read from
    ''' SalarioEstrutura.
    ''' </summary>
    Public Sub mskcdEstruturaSalarial_Leave()
        Dim gRsEstruturaSalarial As DAORecordset

        Try
            If supValidaCampo(mskcdEstruturaSalarial) = False Then
                Exit Sub
            End If

            mskcdEstruturaSalarial.Description = ""
            If Val(mskcdEstruturaSalarial.Text) = 0 Then
                Exit Sub
            Else
                'Primeiro verifica se a Estrutura Salarial é compatível com o cargo de promoção
                If Not supCreateRecordset("SELECT * " & _
                    "FROM CargoSalarioFaixa " & _
                    "WHERE cdCargo             = " & Val(mskcdCargoPromocao.Text) & " " & _
                        "AND cdEstruturaSalarial = " & Val(mskcdEstruturaSalarial.Text) & "", _
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_ABERTO, glbPlataforma, gRsEstruturaSalarial) Then
                    Exit Sub
                End If
                If gRsEstruturaSalarial.EOF Then
                    supSMsgBox("Estrutura Salarial inválida para este Cargo de Promoção.", vbExclamation)
                    supVoltaCampo(mskcdEstruturaSalarial)
                    gRsEstruturaSalarial.Close()
                    Exit Sub
                End If
                gRsEstruturaSalarial.Close()
                mskcdEstruturaSalarial.Description = BuscaDescricao("SalarioEstrutura", mskcdEstruturaSalarial.Text, "cdEstruturaSalarial", "dsEstruturaSalarial", "")                          'BDCargo
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

End Class
