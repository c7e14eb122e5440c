' Validates and fills a group of date and entity fields in the employee registration controller.
' The lookup buttons set shared module globals, run a table query, and copy the chosen code back
' into the mask. The matching Leave handler then checks that code against the company database.
' The cargo, nível and faixa start dates form a chain: each is checked against the admission date
' and against the earlier link. A valid date is copied forward into later date fields that do not
' yet hold a valid date. Enter handlers pre-fill or clear these dates when salary-related fields
' differ from the previous values kept in class fields.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador

#Region "Declarações"

    'Variaveis auxiliares
    Private glfDataHistoricoNivelAux As Object
    ''' <summary>
    ''' Receive the empty start-date text in the faixa and nível Leave handlers when no salary
    ''' structure is set and the "S" flag is off.
    ''' </summary>
    Private glfDataHistoricoFaixaAux As Object
#End Region

#Region "Controles Form"

    Public WithEvents mskInicioHistoricoCargo As SUControls.ISUMask

    Public WithEvents mskInicioHistoricoFaixa As SUControls.ISUMask

    Public WithEvents mskInicioHistoricoNivel As SUControls.ISUMask

    Public WithEvents mskDataHistorico As SUControls.ISUMask

#End Region


    Public Sub mskdtPrevistaTerminoEstagio_ButtonClick()

        Try


            ' Existing text is checked first, so the calendar only opens on an empty field or a
            ' valid date.
            If mskdtPrevistaTerminoEstagio.Text <> "" Then
                'data não é uma data válida
                If Not modSULIB.supValidaData(mskdtPrevistaTerminoEstagio) Then
                    Call modSULIB.supVoltaCampo(mskdtPrevistaTerminoEstagio)
                    Return
                End If
            End If

            'Rotina que abre o calendário 
            Call modComum.AbreCalendario(mskdtPrevistaTerminoEstagio)

            'se retornou uma data válida
            If IsDate(modComum.glbdtCalendario) Then
                'coloca a data selecionada no controle
                mskdtPrevistaTerminoEstagio.Text = modComum.glbdtCalendario
            Else
                'se não retornou nada, volta o foco ao campo
                Call modSULIB.supVoltaCampo(mskdtPrevistaTerminoEstagio)
                Return
            End If

            ' Moves focus on to the next control once a date has been accepted from the calendar.
            SendKeys("{TAB}")

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub mskdtPrevistaTerminoEstagio_Leave()
        Try

            ' Any cbonatEstagio choice past index 0 makes the date mandatory; at index 0 an empty
            ' field is accepted.
            If Not modSULIB.supValidaCampo(mskdtPrevistaTerminoEstagio) Then Return
            If cbonatEstagio.ListIndex > 0 Then
                If Not modSULIB.supCampoPreenchido(mskdtPrevistaTerminoEstagio) Then Return
            End If
            'Verifica se é uma data válida
            If IsDate(mskdtPrevistaTerminoEstagio.Text) Then
                If Not modSULIB.supValidaData(mskdtPrevistaTerminoEstagio) Then
                    ' Switches to tab 10 before returning focus, so the field being corrected is
                    ' visible.
                    Call modRotinasForms.TrocaTab(SSTab1, 10)
                    Call modSULIB.supVoltaCampo(mskdtPrevistaTerminoEstagio)
                    Exit Sub
                End If
            End If

            'Verifica se a data Prevista de Término do Estagio é maior do que a Data de Admissão
            If IsDate(mskdtPrevistaTerminoEstagio.Text) Then
                ' Both dates become yyyy/mm/dd text, so string order follows date order because
                ' the year comes first; in dd/mm form, day 31 of an earlier month would sort after
                ' day 01 of a later month. The test is <=, so a date equal to admission is
                ' rejected as well.
                If VB6Methods.Format6(mskdtPrevistaTerminoEstagio.Text, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(mskDtAdmissao.Text, "yyyy/mm/dd", 0, 0) Then
                    Call modRotinasForms.TrocaTab(SSTab1, 10)
                    Call modSULIB.supSMsgBox("A data Prevista de Término deve ser maior que a data de Admissão.", vbExclamation)
                    Call modSULIB.supVoltaCampo(mskdtPrevistaTerminoEstagio)
                End If
            End If

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskEntEducativa_ButtonClick()

        Try
            ' The hourglass is set back to the default after the lookup returns.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Inicializa variáveis
            modSULIB.glbNomeDatabase = ""
            modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            modSULIB.glbTituloConsulta = "Entidade Educativa"

            modSULIB.glbNomeTabela = "FILIAL_ENTIDADEEDUCATIVA"

            modSULIB.glbCampo = ""
            modSULIB.glbNomeColunas = ""

            ' Val of an empty filial gives 0. In that case no filial filter is applied, and a
            ' Filial column is added ahead of the entity columns so rows from different filiais
            ' can be told apart.
            If Val(mskCdFilial.Text) = 0 Then
                modSULIB.glbCampo = "[CD_FILIAL] "
                modSULIB.glbNomeColunas = "[Filial] "
            End If

            ' glbCampo and glbNomeColunas are filled in the same order, so each bracketed field
            ' lines up with its bracketed heading.
            modSULIB.glbCampo = modSULIB.glbCampo & "[cdEntidade] [nmEntidade] [nrInscricao]"
            modSULIB.glbNomeColunas = modSULIB.glbNomeColunas & "[Código] [Nome] [Inscrição]"

            modSULIB.glbRetorno = "cdEntidade"

            modSULIB.glbSQL = "  SELECT FEE.ID, 
                               FEE.CD_FILIAL,
                               EE.cdEntidade,
                               EE.nmEntidade,
                               EE.nrInscricao 
                          FROM FILIAL_ENTIDADEEDUCATIVA FEE 
                            INNER JOIN ENTIDADEEXTERNA EE 
                                    ON EE.ID = FEE.ID_ENTIDADE_EXTERNA "
            ' CLng(Val(...)) turns the filial text into a whole number before it is joined into
            ' the SQL.
            If Val(mskCdFilial.Text) > 0 Then
                ' Se foi preenchida uma filial, deve apresentar somente as entidades educativas dessa filial
                modSULIB.glbSQL = modSULIB.glbSQL & " WHERE CD_FILIAL = " & CLng(Val(mskCdFilial.Text))
            End If
            modSULIB.glbSQL = modSULIB.glbSQL & "  ORDER BY EE.tpInscricao, EE.nrInscricao"

            Call modSULIB.supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the user closed the lookup without picking a row, and
            ' the field is left unchanged.
            If modSULIB.glbItemSelect <> "" Then
                mskEntEducativa.Text = modSULIB.supRetiraRetorno()
                modRotinas.SendKeys("{TAB}", False)
                ' Resets the shared selection so the next lookup does not find this pick still
                ' set.
                modSULIB.glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the FILIAL_ENTIDADEEDUCATIVA ID for an entity code and sets the mask's Description
    ''' to the entity name. It returns -1 when the code is not numeric or no row matches. A filial
    ''' of 0 or less searches every filial, and only the first row read is used.
    ''' </summary>
    Private Function ValidaEntidadeEducativa(ByVal parcdFilial As Short, ByVal parCdEntidade As String) As Integer
        Dim lngRetorno As Integer
        Dim strSQL As String = ""
        Dim rsSQL As SULibrary.clsContainer

        rsSQL = New SULibrary.clsContainer()
        lngRetorno = -1

        ' The IsNumeric check means only numeric text is joined into the WHERE clause.
        If Not IsNumeric(parCdEntidade) Then Return lngRetorno

        strSQL = strSQL & " SELECT FEE.ID, EE.nmEntidade 
                      FROM FILIAL_ENTIDADEEDUCATIVA FEE 
                        INNER JOIN ENTIDADEEXTERNA EE 
                                ON EE.ID = FEE.ID_ENTIDADE_EXTERNA 
                     WHERE EE.cdEntidade = " & parCdEntidade
        If parcdFilial > 0 Then
            strSQL = strSQL & " AND FEE.CD_FILIAL = " & parcdFilial
        End If

        If rsSQL.LoadFromSQL(strSQL, modComum.glbDatabaseEmpresaODBC, 0, False) Then
            If Not rsSQL.EOF Then
                mskEntEducativa.Description = rsSQL.Fields("nmEntidade").AsString
                lngRetorno = rsSQL.Fields("ID").AsInteger
            End If
        End If

        Return lngRetorno
    End Function

    Public Sub mskEntEducativa_Leave()

        Try

            If Not modSULIB.supValidaCampo(mskEntEducativa) Then Return
            If mskEntEducativa.Text <> "" Then
                ' The typed code is checked within the filial typed in mskCdFilial; an empty
                ' filial gives 0, so any filial is accepted.
                If ValidaEntidadeEducativa(Val(mskCdFilial.Text), mskEntEducativa.Text) = -1 Then
                    Call modSULIB.supSMsgBox("CNPJ da entidade Educativa não cadastrada na Filial!", vbExclamation)
                    Call modSULIB.supVoltaCampo(mskEntEducativa)
                End If
            End If

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskInicioHistoricoCargo_Enter()

        Try

            ' Pre-fills the cargo start date with the reference date, formatted dd/mm/yyyy, when
            ' the cargo code differs from glfCdCargoAux. This happens only when the matrícula is
            ' neither 999999 nor 0 and snpFuncionario is not at EOF.
            If Val(mskCdCargo.Text) <> glfCdCargoAux AndAlso (Not (Val(mskCdMatricula.Text) = 999999) And Not (Val(mskCdMatricula.Text) = 0)) AndAlso Not snpFuncionario.EOF Then
                mskInicioHistoricoCargo.Text = VB6Methods.Format6(modComum.glbDtRef, "dd/mm/yyyy", 0, 0)
            End If

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskInicioHistoricoCargo_Leave()

        Try

            If Not modSULIB.supValidaCampo(mskInicioHistoricoCargo) Then Exit Sub

            ' An empty start date is refused unless the matrícula is 999999.
            If Trim(mskInicioHistoricoCargo.Text) = "" And Not (Val(mskCdMatricula.Text) = 999999) Then
                Call modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call modSULIB.supVoltaCampo(mskInicioHistoricoCargo)
                Exit Sub
            End If

            ' Validar conteúdo digitado
            If Not modGPLIB.ValidaData(mskInicioHistoricoCargo) Then Exit Sub

            If mskInicioHistoricoCargo.Text <> "" And mskDtAdmissao.Text <> "" Then
                ' Only year and month are compared, so any day in the admission month passes. A
                ' mismatch only shows a warning: focus is not returned and the value is kept.
                If VB6Methods.Format6(mskInicioHistoricoCargo.Text, "yyyy/mm", 0, 0) < VB6Methods.Format6(mskDtAdmissao.Text, "yyyy/mm", 0, 0) Then
                    Call modSULIB.supSMsgBox("Mês/Ano do Histórico menor do que data de Admissão.", vbExclamation)
                End If
            End If

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskInicioHistoricoFaixa_Enter()

        Try

            ' Compares seven fields (cargo, nível, estrutura, grupo, faixa, faixa limite and
            ' payment type) with their stored previous values. Any difference marks the salary
            ' placement as changed.
            If Val(mskCdCargo.Text) <> glfCdCargoAux Or Val(msknrNivelCargo.Text) <> glfNrNivelCargoAnt Or _
                      Val(mskcdEstruturaSalarial.Text) <> glfcdEstruturaFSant Or Val(mskcdGrupoFaixaSalarial.Text) <> glfcdGrupoFSant Or _
                      Val(mskCdFaixaSal.Text) <> glfCdFxaCargoAnt Or Val(mskCdFaixaSalLimite.Text) <> glfCdFaixaLimiteAnt Or _
                      glfTpPagamento <> cboTpPagamento.ListIndex Then

                ' The clear applies only to a loaded employee, whose matrícula is neither 999999
                ' nor 0 and whose snpFuncionario is not at EOF. The user must then type a new
                ' faixa start date.
                If Not (Val(mskCdMatricula.Text) = 999999) And Not (Val(mskCdMatricula.Text) = 0) AndAlso Not snpFuncionario.EOF Then
                    Call mskInicioHistoricoFaixa.Clear()
                End If
            End If

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskInicioHistoricoFaixa_Leave()

        Try

            If Not modSULIB.supValidaCampo(mskInicioHistoricoFaixa) Then Exit Sub

            ' The date is mandatory only when a salary structure above 0 is set and
            ' glfInUsoCargosSalarios is "S".
            If Trim(mskInicioHistoricoFaixa.Text) = "" And Val(mskcdEstruturaSalarial.Text) > 0 And glfInUsoCargosSalarios.Value = "S" Then
                Call modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call modSULIB.supVoltaCampo(mskInicioHistoricoFaixa)
                Exit Sub
            End If

            If Trim(mskInicioHistoricoFaixa.Text) = "" And Val(mskcdEstruturaSalarial.Text) = 0 And glfInUsoCargosSalarios.Value <> "S" Then
                glfDataHistoricoFaixaAux = mskInicioHistoricoFaixa.Text
            End If

            ' Validar conteúdo digitado
            If Not modGPLIB.ValidaData(mskInicioHistoricoFaixa) Then Exit Sub

            If mskInicioHistoricoFaixa.Text <> "" And mskDtAdmissao.Text <> "" Then
                If VB6Methods.Format6(mskInicioHistoricoFaixa.Text, "yyyy/mm", 0, 0) < VB6Methods.Format6(mskDtAdmissao.Text, "yyyy/mm", 0, 0) Then
                    Call modSULIB.supSMsgBox("Mês/Ano do Histórico menor do que a Data de Admissão.", vbExclamation)
                End If
            End If

            ' Válida Data Início da Faixa menor do que a Data de Início do Nível
            If VB6Methods.IsDate6(mskInicioHistoricoFaixa.Text) Then
                ' Ordering rule: the faixa start may not come before the nível start or the cargo
                ' start. Each failure returns focus and stops, so later checks and the copy below
                ' are skipped.
                If VB6Methods.IsDate6(mskInicioHistoricoNivel) Then
                    If VB6Methods.CDate6(mskInicioHistoricoFaixa.Text) < VB6Methods.CDate6(mskInicioHistoricoNivel.Text) Then
                        Call modSULIB.supSMsgBox("Data da Faixa não pode ser menor que a Data do Nível.", vbExclamation)
                        Call modSULIB.supVoltaCampo(mskInicioHistoricoFaixa)
                        Exit Sub
                    End If
                End If

                If VB6Methods.CDate6(mskInicioHistoricoFaixa.Text) < VB6Methods.CDate6(mskInicioHistoricoCargo.Text) Then
                    Call modSULIB.supSMsgBox("Data da Faixa não pode ser menor que Data de Início do Cargo.", vbExclamation)
                    Call modSULIB.supVoltaCampo(mskInicioHistoricoFaixa)
                    Exit Sub
                End If


                ' Copies the faixa date into mskDataHistorico only when that field does not
                ' already hold a valid date, so a date already typed there is kept.
                If Not VB6Methods.IsDate6(mskDataHistorico.Text) Then
                    mskDataHistorico.Text = mskInicioHistoricoFaixa.Text
                End If
            End If

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskInicioHistoricoNivel_Enter()

        Try

            ' Uses the same seven-field change test as the faixa Enter handler and, on a change,
            ' clears the nível start date for a loaded employee.
            If Val(mskCdCargo.Text) <> glfCdCargoAux Or Val(msknrNivelCargo.Text) <> glfNrNivelCargoAnt Or _
                      Val(mskcdEstruturaSalarial.Text) <> glfcdEstruturaFSant Or Val(mskcdGrupoFaixaSalarial.Text) <> glfcdGrupoFSant Or _
                      Val(mskCdFaixaSal.Text) <> glfCdFxaCargoAnt Or Val(mskCdFaixaSalLimite.Text) <> glfCdFaixaLimiteAnt Or _
                      glfTpPagamento <> cboTpPagamento.ListIndex Then

                If Not (Val(mskCdMatricula.Text) = 999999) And Not (Val(mskCdMatricula.Text) = 0) AndAlso Not snpFuncionario.EOF Then
                    Call mskInicioHistoricoNivel.Clear()
                End If
            End If

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskInicioHistoricoNivel_Leave()

        Try

            If Not modSULIB.supValidaCampo(mskInicioHistoricoNivel) Then Exit Sub

            ' Same mandatory rule as the faixa date: required only when a salary structure above 0
            ' is set and the "S" flag is on.
            If Trim(mskInicioHistoricoNivel.Text) = "" And Val(mskcdEstruturaSalarial.Text) > 0 And glfInUsoCargosSalarios.Value = "S" Then
                Call modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call modSULIB.supVoltaCampo(mskInicioHistoricoNivel)
                Exit Sub
            End If

            If Trim(mskInicioHistoricoNivel.Text) = "" And Val(mskcdEstruturaSalarial.Text) = 0 And glfInUsoCargosSalarios.Value <> "S" Then
                glfDataHistoricoNivelAux = mskInicioHistoricoNivel.Text
            End If

            ' Validar conteúdo digitado
            If Not modGPLIB.ValidaData(mskInicioHistoricoNivel) Then Exit Sub

            If mskInicioHistoricoNivel.Text <> "" And mskDtAdmissao.Text <> "" Then
                If VB6Methods.Format6(mskInicioHistoricoNivel.Text, "yyyy/mm", 0, 0) < VB6Methods.Format6(mskDtAdmissao.Text, "yyyy/mm", 0, 0) Then
                    Call modSULIB.supSMsgBox("Mês/Ano do Histórico menor do que Data de Admissão.", vbExclamation)
                End If
            End If

            ' Válida Data Início do Nível menor do que a Data de Início do Cargo
            If VB6Methods.IsDate6(mskInicioHistoricoNivel.Text) And VB6Methods.IsDate6(mskInicioHistoricoCargo.Text) Then
                If VB6Methods.CDate6(mskInicioHistoricoNivel.Text) < VB6Methods.CDate6(mskInicioHistoricoCargo.Text) Then
                    Call modSULIB.supSMsgBox("Data do Nível não pode ser menor que Data de Início do Cargo.", vbExclamation)
                    Call modSULIB.supVoltaCampo(mskInicioHistoricoNivel)
                    Exit Sub
                Else
                    ' After a valid nível date, empty or invalid faixa and histórico dates take
                    ' the nível date as their default. This keeps the chain cargo ≤ nível ≤ faixa
                    ' intact.
                    If Not VB6Methods.IsDate6(mskInicioHistoricoFaixa.Text) Then
                        mskInicioHistoricoFaixa.Text = mskInicioHistoricoNivel.Text
                    End If
                    If Not VB6Methods.IsDate6(mskDataHistorico.Text) Then
                        mskDataHistorico.Text = mskInicioHistoricoNivel.Text
                    End If
                End If
            End If

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Procedimento para obter a entidade externa que não pertence a filial. 
    Private Function ValidaEntidadeExterna(ByVal pcdEntidade As Integer, ByRef pnmEntidade As String) As Integer
        ' Looks up an entity by code in ENTIDADEEXTERNA alone. It returns the row ID and puts the
        ' name in pnmEntidade, or returns -1 with an empty name when no row matches.
        Dim lngRetorno As Integer
        Dim strSQL As String = ""
        Dim rsSQL As SULibrary.clsContainer

        rsSQL = New SULibrary.clsContainer()
        ' The name is cleared first, so a failed lookup never leaves a name from an earlier call
        ' in the caller's variable.
        pnmEntidade = ""
        lngRetorno = -1

        strSQL = strSQL & " SELECT EE.ID, EE.nmEntidade 
                      FROM ENTIDADEEXTERNA EE 
                     WHERE EE.cdEntidade = " & pcdEntidade

        If rsSQL.LoadFromSQL(strSQL, modComum.glbDatabaseEmpresaODBC, 0, False) Then
            If Not rsSQL.EOF Then
                pnmEntidade = rsSQL.Fields("nmEntidade").AsString
                lngRetorno = rsSQL.Fields("ID").AsInteger
            End If
        End If

        Return lngRetorno
    End Function

    ''' <summary>
    ''' Works in the opposite direction to ValidaEntidadeExterna: from an ENTIDADEEXTERNA ID it
    ''' returns cdEntidade and the name, or -1 with an empty name when the ID is not found.
    ''' </summary>
    Private Function ObtemEntidadeExterna(ByVal pID As Integer, ByRef pnmEntidade As String) As Integer
        Dim lngRetorno As Integer
        Dim strSQL As String = ""
        Dim rsSQL As SULibrary.clsContainer

        rsSQL = New SULibrary.clsContainer()
        pnmEntidade = ""

        lngRetorno = -1

        strSQL = strSQL & " SELECT EE.cdEntidade, EE.nmEntidade 
                      FROM ENTIDADEEXTERNA EE 
                     WHERE EE.ID = " & pID

        If rsSQL.LoadFromSQL(strSQL, modComum.glbDatabaseEmpresaODBC, 0, False) Then
            If Not rsSQL.EOF Then
                pnmEntidade = rsSQL.Fields("nmEntidade").AsString
                lngRetorno = rsSQL.Fields("cdEntidade").AsInteger
            End If
        End If

        Return lngRetorno
    End Function


    Public Sub mskInstEnsino_ButtonClick()
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Runs the "Entidade Externa" table query through modGPLIB and uses the shared
            ' glbItemSelect pattern to copy the chosen code.
            Call modGPLIB.ConsultaTabela("Entidade Externa", "")

            If modSULIB.glbItemSelect <> "" Then
                mskInstEnsino.Text = modSULIB.supRetiraRetorno()
                modRotinas.SendKeys("{TAB}", False)
                modSULIB.glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskInstEnsino_Leave()
        Dim iID As Integer
        Dim strEntidade As String = ""

        Try

            If Not modSULIB.supValidaCampo(mskInstEnsino) Then Exit Sub
            ' Tag and Description are cleared before the lookup, so a rejected code leaves both
            ' empty.
            mskInstEnsino.Tag = ""
            mskInstEnsino.Description = ""
            If mskInstEnsino.Text <> "" Then
                ' On a match, iID holds the ENTIDADEEXTERNA row ID, which is stored in Tag; the
                ' code itself stays in Text.
                iID = ValidaEntidadeExterna(CInt(mskInstEnsino.Text), strEntidade)
                If iID = -1 Then
                    Call modSULIB.supSMsgBox("Entidade externa não cadastrada!", vbExclamation)

                    Call modSULIB.supVoltaCampo(mskInstEnsino)
                    Exit Sub
                End If
            End If
            ' With an empty field, iID keeps its default of 0, so Tag becomes "0" and Description
            ' stays empty.
            mskInstEnsino.Tag = CStr(iID)
            mskInstEnsino.Description = strEntidade

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskAgenteIntegracao_ButtonClick()
        Try


            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Uses the same external-entity lookup as the institution field; the code is checked
            ' only when this field's own handlers act on it.
            Call modGPLIB.ConsultaTabela("Entidade Externa", "")

            If modSULIB.glbItemSelect <> "" Then
                mskAgenteIntegracao.Text = modSULIB.supRetiraRetorno()
                modRotinas.SendKeys("{TAB}", False)
                modSULIB.glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
