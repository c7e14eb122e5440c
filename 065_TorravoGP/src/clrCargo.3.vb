' Controller code for the Cargo maintenance form, covering record deletion and the lookup buttons
' that fill its code fields. Each lookup fills shared glb* globals such as glbTituloConsulta,
' glbNomeTabela, glbCampo, glbRetorno and glbSQL, then calls supConsultaTabela or
' modGPLIB.ConsultaTabela and reads the chosen value from glbItemSelect, so the globals must be
' set before the call. Deletion runs a series of dependency checks, asks for confirmation and
' checks authorization. It then removes the Cargo row and its dependent data inside one
' transaction that commits only if the TCE trigger exclusion succeeds.
Imports GP.Dominio
Imports GP.Toast
Imports GARMETIX.eSocial.Model
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.GP.Utils
Imports GP.DAO
Imports GP.Extensoes
Imports GP.Calculo
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN.MousePointerConstants

Partial Public Class clrCargo
    Inherits SUControlador


    ''' <summary>
    ''' These masks are declared WithEvents so handlers such as mskNrLei_eSocial_Leave can bind to
    ''' them; sbbButtonBar_Exclui also reads their Text into the deletion log.
    ''' </summary>
    Public WithEvents mskNrLei_eSocial As ISUMask
    Public WithEvents mskcdTipoCargo As ISUMask
    Public WithEvents txtSigla As ISUMask
    Public WithEvents txtnrLeiCargo As ISUMask
    Public WithEvents mskdtLeiCargo As ISUMask
    Public WithEvents mskdtDesativacao As ISUMask
    Public WithEvents msknrCargaHoraria As ISUMask

#Region " Inicialização Específica do Formulário "

    ''' <summary>
    ''' The lookup reads glbParametro as a single key made of the structure code padded to four
    ''' digits and the group padded to five, so structure "3" with group "12" gives "000300012".
    ''' </summary>
    Private Sub cmdConsultaSequencia_Click()

        Try
            Screen6.MousePointer = vbHourglass

            glbParametro = Format6(mskcdEstruturaSalarial.Text, "0000", 0, 0) & Format6(mskcdGrupoFaixaSalarial.Text, "00000", 0, 0)

            modGPLIB.ConsultaTabela("CargoSalarioFaixa", "")
            ' A selection fills the sequence field, returns focus to it and sends TAB to move past
            ' it; a cancelled lookup only returns focus.
            If glbItemSelect <> "" Then
                mskcdSequenciaFaixa.Text = glbItemSelect
                supVoltaCampo(mskcdSequenciaFaixa)
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdSequenciaFaixa)
            End If

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Steps run in a fixed order: required fields, five reference checks, a CargoAtribuicoes
    ''' check, user confirmation, authorization, and finally the transactional delete. Any failed
    ''' check exits before the database is changed.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim locQuery As String
        Dim locContainer As clsContainer
        Dim locCarregouTabelas As Boolean
        Dim locDtIniTCE As Date
        Dim locDtFimTCE As Date
        Dim locCdTpPov As Int16 = 0
        Dim rs As DAORecordset

        Try

            ' The routine returns without a message when either the name or the abbreviated
            ' description is empty.
            If txtNmCargo.Text = "" Then
                Exit Sub
            End If
            If txtDsCargo.Text = "" Then
                Exit Sub
            End If

            ' Each lookup blocks deletion when the cargo is still referenced; ProcuraCargoAtoLegal
            ' returns a number, and any nonzero value blocks.
            If ProcuraCargoFuncionario(mskCdCargo.Text) = True Then
                Call supSMsgBox("Existe Funcionário cadastrado com este Cargo.", 48)
                Call supVoltaCampo(txtNmCargo)
                Exit Sub
            End If
            If ProcuraCargoHistoricoCargo(mskCdCargo.Text) = True Then
                Call supSMsgBox("Existe Histórico de Cargo para este Cargo.", 48)
                Call supVoltaCampo(txtNmCargo)
                Exit Sub
            End If
            If ProcuraCargoFFH(mskCdCargo.Text) = True Then
                Call supSMsgBox("Este Cargo foi utilizado em informações históricas de funcionários.", 48)
                Call supVoltaCampo(txtNmCargo)
                Exit Sub
            End If
            If ProcuraCargoConcurso(mskCdCargo.Text) = True Then
                Call supSMsgBox("Este Cargo está cadastrado para Concurso.", 48)
                Call supVoltaCampo(txtNmCargo)
                Exit Sub
            End If
            If ProcuraCargoAtoLegal(mskCdCargo.Text) <> 0 Then
                Call supSMsgBox("Existe Movimento de Ato Legal cadastrado com este cargo.", 48)
                Call supVoltaCampo(txtNmCargo)
                Exit Sub
            End If


            ' Val turns the code text into a number, so "0012" becomes 12 and text with no leading
            ' digits becomes 0.
            locQuery = ""
            locQuery = String.Format("SELECT * 
                         FROM CargoAtribuicoes 
                        WHERE CargoAtribuicoes.cdCargo = {0}", Val(mskCdCargo.Text))

            ' If the recordset cannot be created, the routine exits here without showing its own
            ' message.
            If Not supCreateRecordset(locQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbFaster, glbPlataforma, rs) Then
                Exit Sub
            End If

            ' Any row at all (EOF false) blocks deletion, and the recordset is closed on both
            ' paths.
            With rs
                If .EOF = False Then
                    Call supSMsgBox("Existe Descrição de Cargo cadastrado para este cargo.", 48)
                    Call supVoltaCampo(txtNmCargo)
                    .Close()
                    Exit Sub
                End If
                .Close()
            End With

            locContainer = New clsContainer
            Dim DatabaseTCE As String = ""

            ' SnpCargo must hold a current row; otherwise the user is told that no record exists
            ' to delete.
            If SnpCargo.EOF = False Then
                If supConfirmaExclusao() Then
                    ' Authorization is checked only after the user confirms, and a refusal exits
                    ' before the transaction begins.
                    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                        Exit Sub
                    End If
                    Try
                        ' Every step from here to the TCE exclusion runs in one transaction. A
                        ' failed delete or a false result from Excluir rolls back and exits, while
                        ' an exception rolls back and is rethrown to the outer handler.
                        supBeginTrans()

                        ' The log is built from the form fields before any delete runs, while the
                        ' form still shows the record; the text goes through supDuplicaAspas and
                        ' is written with the "EXC" prefix.
                        locDescricaoLog = " CARGO - Código Cargo: " & mskCdCargo.Text
                        locDescricaoLog = locDescricaoLog & "; Descrição: " & txtNmCargo.Text
                        locDescricaoLog = locDescricaoLog & "; Descrição abreviada: " & txtDsCargo.Text
                        locDescricaoLog = locDescricaoLog & "; Sigla: " & txtSigla.Text
                        locDescricaoLog = locDescricaoLog & "; Grupo de Cargo: " & mskcdCargoGrupo.Text
                        locDescricaoLog = locDescricaoLog & "; Grupo CBO: " & mskCdGrupoCboCargo.Text
                        locDescricaoLog = locDescricaoLog & "; CBO: " & mskCdCboCargo.Text
                        locDescricaoLog = locDescricaoLog & "; Cargo Promoção: " & mskcdCargoPromocao.Text
                        locDescricaoLog = locDescricaoLog & "; Lei: " & txtnrLeiCargo.Text
                        locDescricaoLog = locDescricaoLog & "; Data da Lei: " & mskdtLeiCargo.Text
                        locDescricaoLog = locDescricaoLog & "; Lei Extinção Cargo: " & mskNrLei_eSocial.Text
                        locDescricaoLog = locDescricaoLog & "; Data da Lei Desativação: " & mskdtDesativacao.Text
                        locDescricaoLog = locDescricaoLog & ", Tipo Cargo: " & mskcdTipoCargo.Text
                        locDescricaoLog = locDescricaoLog & "; Faixa Promoção: " & mskcdSequenciaFaixa.Text
                        locDescricaoLog = locDescricaoLog & "; Meses Promoção: " & mskNroMeses.Text
                        locDescricaoLog = locDescricaoLog & "; Carga Horária: " & msknrCargaHoraria.Text

                        locDescricaoLog = supDuplicaAspas(locDescricaoLog)
                        supLogAtualizacao(sbbButtonBar.Menu, "EXC" & locDescricaoLog)

                        ' The DATABASE parameter of glbDataBaseODBC's connection plus ".dbo."
                        ' qualifies the eSocial_CampoItem join, so that table is read from that
                        ' database while the query itself runs on the company connection. For
                        ' example, DATABASE=X produces X.dbo.eSocial_CampoItem.
                        DatabaseTCE = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "") & ".dbo."
                        ' The start date prefers the creation act movement's dtInicioValidade and
                        ' falls back to dtLeiCargo. The end date prefers the extinction act
                        ' movement and falls back to dtDesativacao. cdTpProv becomes 0 when no
                        ' matching item exists.
                        locQuery = String.Format("SELECT C.cdCargo, 
                                          COALESCE(MC.dtInicioValidade, C.dtLeiCargo)    dtIni, 
                                          COALESCE(ME.dtInicioValidade, C.dtDesativacao) dtFim, 
                                          COALESCE(CItP.CD_ITEM, 0)                      cdTpProv
                                     FROM CARGO C 
                                     LEFT JOIN MOVIMENTOATOLEGALTABELA AS MC ON MC.cdTabela             = 1 
                                                                            AND MC.cdTipoDocumentoLegal = C.cdTipoDocumentoLegal 
                                                                            AND MC.dtAnoDocumentoLegal  = C.DtAnoDocumentoLegal 
                                                                            AND MC.sqMovimento          = C.sqMovimentoAto 
                                                                            AND MC.cdChave              = C.cdCargo 
                                     LEFT JOIN MOVIMENTOATOLEGALTABELA AS ME ON ME.cdTabela             = 1 
                                                                            AND ME.cdTipoDocumentoLegal = C.cdTipoDocumentoLegalExtincao 
                                                                            AND ME.dtAnoDocumentoLegal  = C.dtAnoDocumentoLegalExtincao 
                                                                            AND ME.sqMovimento          = C.sqMovimentoAtoExtincao 
                                                                            AND ME.cdChave              = C.cdCargo 
                                     LEFT JOIN {0}eSocial_CampoItem CItP ON CItP.ID                = C.cdTpProvimento
                                    WHERE C.cdcargo = {1}", DatabaseTCE, Val(mskCdCargo.Text))

                        ' These values are read before the DELETE because the Cargo row is gone
                        ' afterwards. If loading fails or returns no row, the dates keep the
                        ' default Date value and locCdTpPov stays 0.
                        locCarregouTabelas = locContainer.LoadFromSQL(locQuery, glbDatabaseEmpresaODBC, 0, False)
                        If locCarregouTabelas Then
                            If Not locContainer.EOF Then
                                If IsDate6(locContainer.Fields("dtIni").AsString) Then
                                    locDtIniTCE = locContainer.Fields("dtIni").AsDate
                                End If
                                If IsDate6(locContainer.Fields("dtFim").AsString) Then
                                    locDtFimTCE = locContainer.Fields("dtFim").AsDate
                                End If
                                locCdTpPov = locContainer.Fields("cdTpProv").AsInteger
                            End If
                        End If

                        ' Cargo is deleted first and CargoFuncao afterwards, and a failure in
                        ' either rolls back the whole transaction.
                        locQuery = String.Format("DELETE FROM Cargo 
                                          WHERE cdCargo = {0}", Val(mskCdCargo.Text))

                        If Not supCreateRecordset(locQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbFailOnError, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If

                        'antigos tem que passar a desativar o organograma de quebra
                        If Trim(locFuncoesAnt(1).campo1) <> "" Then
                            ' This runs before the CargoFuncao rows are deleted and only when
                            ' locFuncoesAnt(1).campo1 is not blank.
                            modGPLIB.AtualizaOrganogramaQuebra("CargoFuncao")
                        End If

                        locQuery = String.Format("DELETE FROM CargoFuncao 
                                          WHERE cdCargo = {0}", Val(mskCdCargo.Text))

                        If Not supCreateRecordset(locQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbFailOnError, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If

                        ' The Cargo organogram refresh runs only after both deletes have
                        ' succeeded.
                        modGPLIB.AtualizaOrganogramaQuebra("Cargo")

                        DeletaFiltroResultadoCod(0, 0, 1)

                        DeletaFiltroResultadoCod(0, 0, 30)

                        ' The cargo code is passed as text after Val normalizes it, so "0012" is
                        ' sent as "12".
                        DeletaMovimentoAtoLegalTabela(CStr(Val(mskCdCargo.Text)), 1, CStr(0), 7, "")

                        ' locParametrosTCE carries the code to locFactoryTriggerTCE.Excluir, and
                        ' its result decides between commit and rollback.
                        With locParametrosTCE
                            .FieldByName("CdCargo").Value = Val(mskCdCargo.Text)
                        End With

                        If Not locFactoryTriggerTCE.Excluir(locParametrosTCE) Then
                            supRollback()
                            Exit Sub
                        Else
                            supCommitTrans()
                        End If

                    Catch ex As Exception
                        supRollback()
                        Throw
                    End Try

                    ' The form is cleared here on the confirmed path and again below.
                    Call supLimpaForm(Me.Form)
                    Screen6.MousePointer = vbDefault
                Else
                    Call supVoltaCampo(txtNmCargo)
                End If
            Else
                Call supSMsgBox("Registro não existe para exclusão.", 48)
                Call supVoltaCampo(txtNmCargo)
            End If

            ' Reaching this line means the delete was committed, the user declined, or no record
            ' existed; the early Exit Sub paths skip the clearing.
            Call supLimpaForm(Me.Form)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        Finally
            ' Finally resets the pointer on every exit, including each Exit Sub and any handled
            ' exception.
            Screen6.MousePointer = vbDefault
        End Try

    End Sub

#End Region

#Region " Controles do formulário "

    ''' <summary>
    ''' The lookup runs with glbSQL empty, so supConsultaTabela receives only the table, column and
    ''' return settings. A cancelled lookup returns focus and exits; a selection fills the field and
    ''' moves focus to mskCdCboCargo94.
    ''' </summary>
    Public Sub txtCdGrupoCboCargo94_ButtonClick()

        Try
            Screen6.MousePointer = vbHourglass

            glbTituloConsulta = "Grupo do CBO"
            glbNomeTabela = "GrupoCboCargo94"
            glbCampo = "[CdGrupoCboCargo] [DsGrupoCboCargo]"
            glbNomeColunas = "[Código] [Descrição]"

            glbRetorno = "CdGrupoCboCargo"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                txtCdGrupoCboCargo94.Text = glbItemSelect
            Else
                supVoltaCampo(txtCdGrupoCboCargo94)
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If txtCdGrupoCboCargo94.Text = "" Then
                supVoltaCampo(txtCdGrupoCboCargo94)
            Else
                mskCdGrupoCboCargo.Description = ProcuraGrupoCboCargo94(txtCdGrupoCboCargo94.Text)
                supVoltaCampo(mskCdCboCargo94)
            End If
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validation runs only when this mask is still the form's active control at the time Leave
    ''' fires.
    ''' </summary>
    Public Sub mskNrLei_eSocial_Leave()

        If Me.Form.ActiveControl6 Is mskNrLei_eSocial Then
            Call supValidaCampo(mskNrLei_eSocial)
        End If

    End Sub

    ''' <summary>
    ''' Unlike the 94 variant, this lookup passes an explicit query over GrupoCboCargo. A selection
    ''' stores the group description and moves focus to the CBO field.
    ''' </summary>
    Public Sub mskCdGrupoCboCargo_ButtonClick()

        Try
            Screen6.MousePointer = vbHourglass

            glbTituloConsulta = "Grupo do CBO"
            glbNomeTabela = "GrupoCboCargo"
            glbCampo = "[CdGrupoCboCargo] [DsGrupoCboCargo]"
            glbNomeColunas = "[Código] [Descrição]"

            glbRetorno = "CdGrupoCboCargo"
            glbSQL = "SELECT * FROM GrupoCboCargo"
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskCdGrupoCboCargo.Text = glbItemSelect
            Else
                supVoltaCampo(mskCdGrupoCboCargo)
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If mskCdGrupoCboCargo.Text = "" Then
                supVoltaCampo(mskCdGrupoCboCargo)
            Else
                mskCdGrupoCboCargo.Description = ProcuraGrupoCboCargo(mskCdGrupoCboCargo.Text)
                supVoltaCampo(mskCdCboCargo)
            End If
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The query lists only the structure and group pairs of CargoSalarioFaixa for the promotion
    ''' cargo and structure entered on the form, and GROUP BY keeps one row per pair. Because of
    ''' Val, blank fields filter on 0.
    ''' </summary>
    Public Sub mskcdGrupoFaixaSalarial_ButtonClick()

        Try

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Grupo de Faixas"
            glbNomeTabela = "CargoSalarioFaixa"
            glbTamanhoColunas = "15 15"
            glbCampo = "[cdEstruturaSalarial] [cdGrupoFaixaSalarial]"

            glbNomeColunas = "[Estrutura] [Grupo]"

            glbRetorno = "cdGrupoFaixaSalarial"
            glbSQL = String.Format("SELECT 
                              cdEstruturaSalarial
                              ,cdGrupoFaixaSalarial 
                         FROM CargoSalarioFaixa  
                        WHERE cdCargo                               = {0} 
                          AND CargoSalarioFaixa.cdEstruturaSalarial = {1}  
                        GROUP BY cdEstruturaSalarial, cdGrupoFaixaSalarial", Val(mskcdCargoPromocao.Text), Val(mskcdEstruturaSalarial.Text))

            supConsultaTabela("", Nothing)

            ' A selection keeps focus on the group field, while a cancel moves focus on to the
            ' sequence field.
            If glbItemSelect <> "" Then
                mskcdGrupoFaixaSalarial.Text = glbItemSelect
                supVoltaCampo(mskcdGrupoFaixaSalarial)
            Else
                supVoltaCampo(mskcdSequenciaFaixa)
                Screen6.MousePointer = vbDefault
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Tipo de Cargo rows are listed in code order and the lookup returns cdTipoCargo.
    ''' </summary>
    Public Sub mskcdTipoCargo_ButtonClick()

        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Screen6.MousePointer = vbHourglass

            glbTituloConsulta = "Tipo de Cargo"
            glbNomeTabela = "TipoCargo"
            glbCampo = "[cdTipoCargo] [dsTipoCargo]"

            glbNomeColunas = "[Código] [Descrição]"

            glbRetorno = "cdTipoCargo"
            glbSQL = "SELECT * 
                        FROM TipoCargo 
                       ORDER BY cdtipocargo"
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdTipoCargo.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdTipoCargo)
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' After a selection the description is loaded through ProcuraTipoCargo and TAB is sent
            ' to move to the next field.
            If mskcdTipoCargo.Text = "" Then
                supVoltaCampo(mskcdTipoCargo)
            Else
                mskcdTipoCargo.Description = ProcuraTipoCargo(mskcdTipoCargo.Text)
                modRotinas.SendKeys("{tab}", False)
            End If

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

End Class
