' Leave handlers for an employee registration form check coded fields against lookup tables, fill
' in descriptions and dependent fields, and send focus back with supVoltaCampo when an entry is
' invalid. Each handler runs inside a Try that passes exceptions to supTrataErro, and most of them
' first call supValidaCampo. Matrícula 999999 skips the required-field checks, and some handlers
' also stop on matrícula 0. The two digit handlers work out the check digit and then query
' Funcionario to choose between adding a new matrícula and altering an existing one, using class
' state shared with other members (snpWork, glfDigito, glfcdMatricula). The cargo handler compares
' against stored auxiliary values to decide whether to reset history dates, then fires a trigger
' event.
Imports Torravo.GP.Eventos
Imports SULibrary

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Snapshot of mskDataHistorico.Text; in mskCdCargo_Leave a date still equal to this value is
    ''' treated as untouched and replaced with glbDtRef.
    ''' </summary>
    Dim glfDataHistoricoAux As Object
    ''' <summary>
    ''' Same role as glfDataHistoricoAux, but for mskInicioHistoricoCargo.
    ''' </summary>
    Dim glfDataHistoricoCargoAux As Object
    Public WithEvents TxtPcSat As SUControls.ISUMask

    ''' <summary>
    ''' Makes sure a Foto row exists for the given person: when the lookup returns no row, it
    ''' inserts one with only cdPessoa set.
    ''' </summary>
    Private Sub MostraFoto(PcdPessoa)

        Dim snpFoto As VBLibrary.DAORecordset
        If supCreateRecordset("SELECT * FROM Foto WHERE cdPessoa = " & PcdPessoa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma, snpFoto) Then
            If snpFoto.EOF Then
                supCreateRecordset(String.Format("INSERT INTO Foto (cdPessoa) VALUES ({0})", PcdPessoa), _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Change, glbPlataforma)

            End If
        End If
        snpFoto.Close()
    End Sub

    Public Sub MskCdAdmissao_Leave()


        Try


            If Not supValidaCampo(mskCdAdmissao) Then
                Exit Sub
            End If

            ' With matrícula 999999 the required-field check is skipped, so an empty code is
            ' accepted for it.
            If Val(mskCdMatricula.Text) <> 999999 Then
                If Not supCampoPreenchido(mskCdAdmissao) Then Exit Sub
            End If
            ' Blank and zero are both normalised: "" or "0" ends as Text "0" with an empty
            ' description. Any other code must resolve to a DsAdmissao, or focus goes back to the
            ' field.
            If mskCdAdmissao.Text <> "" And Val(mskCdAdmissao.Text) <> 0 Then
                mskCdAdmissao.Description = BuscaDescricao("TipoAdmissao", mskCdAdmissao.Text, "cdAdmissao", "DsAdmissao", "")
                If mskCdAdmissao.Description = "" Then
                    supSMsgBox("Tipo de Admissão não cadastrado.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(Me.mskCdAdmissao)
                    Exit Sub
                End If
            Else
                mskCdAdmissao.Description = ""
                mskCdAdmissao.Text = "0"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the agente nocivo, shows its description, and copies its PcSat, PcPericulosidade
    ''' and PcInsalubridade percentages and retirement years into the form.
    ''' </summary>
    Public Sub mskcdAgenteNocivo_Leave()
        Dim dsAgenteNocivo As String = ""
        Try
            If Not supValidaCampo(mskcdAgenteNocivo) Then
                Exit Sub
            End If

            ' Matrícula 999999 or 0 leaves before any lookup, so no "not registered" message
            ' appears for them.
            If mskCdMatricula.Text = "999999" Then Exit Sub
            If Val(mskCdMatricula.Text) = 0 Then Exit Sub

            dsAgenteNocivo = ""
            dsAgenteNocivo = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "dsAgenteNocivo", "")

            If dsAgenteNocivo = "" Then
                supSMsgBox("Agente Nocivo não cadastrado.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdAgenteNocivo)
                Exit Sub
            Else
                Me.mskcdAgenteNocivo.Description = dsAgenteNocivo
                glbParametro = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "PcSat", "")

                ' A percentage already on the form is kept only when it is positive and the agent
                ' code equals glfCdAgenteNocivoAnt. Example: TxtPcSat "6" with the same agent
                ' stays "6"; after switching agents it is overwritten with the table value.
                If Not (Val(TxtPcSat.Text) > 0 And glfCdAgenteNocivoAnt = Val(mskcdAgenteNocivo.Text)) Then
                    TxtPcSat.Text = glbParametro
                End If

                glbParametro = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "PcPericulosidade", "")

                If Not (Val(TxtPcPericulosidade.Text) > 0 And glfCdAgenteNocivoAnt = Val(mskcdAgenteNocivo.Text)) Then
                    TxtPcPericulosidade.Text = glbParametro
                End If

                glbParametro = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "PcInsalubridade", "")

                If Not (Val(TxtPcInsalubridade.Text) > 0 And glfCdAgenteNocivoAnt = Val(mskcdAgenteNocivo.Text)) Then
                    TxtPcInsalubridade.Text = glbParametro
                End If

                ' Uses the current snpPessoa row; any tpSexo other than "M" takes the women's
                ' retirement column.
                If snpPessoa("tpSexo").Value = "M" Then
                    txtAnosAposent.Text = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "nrAnosAposentadoriaHomem", "")
                Else
                    txtAnosAposent.Text = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "nrAnosAposentadoriaMulher", "")
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdCargo_Leave()

        Try

            If Not supValidaCampo(mskCdCargo) Then
                Exit Sub
            End If

            If Val(mskCdMatricula.Text) <> 999999 Then
                If Not supCampoPreenchido(mskCdCargo) Then Exit Sub
            End If

            If mskCdCargo.Text <> "" And Val(mskCdCargo.Text) <> 0 Then
                ' LeituraCargo1 is expected to fill mskCdCargo.Description; an empty description
                ' means the cargo was not found. After the message, execution still continues.
                call LeituraCargo1(False)
                If mskCdCargo.Description = "" Then
                    supSMsgBox("Cargo não cadastrado.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskCdCargo)
                End If
                ' The comparison is between texts, so glfCargoLeitura must hold the code in the
                ' same text form as the mask.
                If mskCdCargo.Text <> glfCargoLeitura Then    'Mudou o Cargo, limpa a Faixa Salarial
                    mskCdFaixaSal.Clear()
                End If
            Else
                mskCdCargo.Clear()
                mskCdCargo.Description = ""
                lbldsFuncao.Caption = ""
                mskCdFaixaSal.Clear()
                mskCdFaixaSalLimite.Clear()
            End If

            ' When the cargo code differs from glfCdCargoAux, the tipo is read from Cargo.tpCargo
            ' and its description from TipoCargo; otherwise the stored glfcdTpCarogoAux is
            ' restored.
            If Val(mskCdCargo.Text) <> glfCdCargoAux Then
                mskcdTipoCargoEmprego.Text = BuscaDescricao("Cargo", Val(mskCdCargo.Text), "cdCargo", "tpCargo", "")
                mskcdTipoCargoEmprego.Description = BuscaDescricao("TipoCargo", Val(mskcdTipoCargoEmprego.Text), "cdTipoCargo", "dsTipoCargo", "")
            Else
                mskcdTipoCargoEmprego.Text = glfcdTpCarogoAux
            End If

            ' Applies only to an existing employee record (snpFuncionario not at EOF) with a real
            ' matrícula. History dates still equal to their snapshots move to glbDtRef as
            ' dd/mm/yyyy, so the new cargo starts on the reference date; dates the user already
            ' edited are kept.
            If Val(mskCdCargo.Text) <> glfCdCargoAux AndAlso _
               (Val(mskCdMatricula.Text) <> 999999 And _
               Val(mskCdMatricula.Text) <> 0) AndAlso _
               Not snpFuncionario.EOF Then

                If glfDataHistoricoCargoAux = mskInicioHistoricoCargo.Text Then
                    mskInicioHistoricoCargo.Text = VBLibrary.VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                End If

                If glfDataHistoricoAux = mskDataHistorico.Text Then
                    mskDataHistorico.Text = VBLibrary.VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                End If

            End If

            ' The trigger receives the cargo code and the event name on every pass that reaches
            ' here, including when the cargo was reported as not registered.
            locParametrosTCE.FieldByName("CdCargo").Value = Val(mskCdCargo.Text)
            locParametrosTCE.FieldByName("EVENTO").AsString = "mskCdCargo_LostFocus"
            glfFactoryTriggerTCE.Evento(locParametrosTCE)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates or fills the matrícula check digit, then decides whether this is a new matrícula
    ''' or an existing contract.
    ''' </summary>
    Public Sub mskCdDigito_Leave()

        Dim dsEmpresa As String = ""

        Try

            If mskCdMatricula.Text = "" Then Exit Sub
            If mskCdMatricula.Text = "999999" Then Exit Sub
            If mskCdMatricula.Text = "" Then Exit Sub

            Dim sSql As String
            Dim rds As VBLibrary.DAORecordset

            ' Weights and remainder rule come from the first InstalacaoGeral row; if the table is
            ' empty, the earlier glfPesos and glfInDVResto values stay in use.
            sSql = "SELECT * FROM InstalacaoGeral"

            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rds) Then
                Exit Sub
            End If
            If Not rds.EOF Then
                glfPesos = rds("nrpesoscalculodigito").Value
                glfInDVResto = rds("inDVResto").Value
            End If
            rds.Close()


            ' Joins two Val results as text: matrícula "123" and digit "4" give "1234". A blank
            ' digit gives "1230".
            glfcdMatricula = Val(mskCdMatricula.Text) & Val(mskCdDigito.Text)

            dsEmpresa = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "nrInscricao", "")

            ' When the company's nrInscricao equals this fixed value, the digit is modulo 11 over
            ' the last five characters of the matrícula. For any other company,
            ' glfInModuloCalculoDigito chooses modulo 10 or modulo 11 with the configured weights.
            If dsEmpresa = "76002641000147" Then
                glfDigito = supCalculaDigitoModulo11(Right(mskCdMatricula.Text, 5), False)
            Else
                If glfInModuloCalculoDigito = 10 Then
                    glfDigito = CalculaDigitoModulo10(mskCdMatricula.Text, glfPesos, glfInDVResto, 0)
                Else
                    glfDigito = CalculaDigitoModulo11(mskCdMatricula.Text, glfPesos, glfInDVResto, 0)
                End If
            End If

            ' A blank or zero digit is filled in automatically; a non-zero typed digit must match
            ' the computed one.
            If (mskCdDigito.Text = "") Or (Val(mskCdDigito.Text) = 0) Then
                mskCdDigito.Text = glfDigito
            ElseIf mskCdDigito.Text <> glfDigito Then
                supSMsgBox("Dígito da Matrícula inválido.", MsgBoxStyle.Exclamation)
                mskCdDigito.Enabled = True
                supVoltaCampo(Me.mskCdDigito)
                Exit Sub
            End If

            ' The key is built by the same concatenation as glfcdMatricula. It is narrowed to
            ' SelecaoFuncionario.Contrato only when that value is positive.
            sSql = "SELECT cdMatricula,sqContrato 
                        FROM Funcionario 
                       WHERE cdMatricula =" & Val(mskCdMatricula.Text) & Val(mskCdDigito.Text)

            If SelecaoFuncionario.Contrato > 0 Then
                sSql = sSql & String.Format(" and sqContrato = {0}", SelecaoFuncionario.Contrato)
            End If

            sSql &= " order by sqContrato"

            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            glbParametro = snpWork.RecordCount
            ' No matching row: when VerificaMatriculaInclusao returns False the matrícula is new.
            ' If matrículas are unified across the company group, a clash elsewhere blocks
            ' inclusion; otherwise IncluiMatriculaInclusao runs. True hands off to AlteraMatricula
            ' and leaves.
            If snpWork.EOF Then
                If Not VerificaMatriculaInclusao(False) Then
                    If EhMatriculaUnificadaPorGrupoDeEmpresa() Then
                        Dim EmpContem As String = ""
                        If ExisteMatriculaNoGrupoDeEmpresa(Val(mskCdMatricula.Text), EmpContem, 0, 50, "", False, 0, 1) Then
                            supSMsgBox("Matrícula já existe para Empresa(s): " & EmpContem, MsgBoxStyle.Exclamation)
                            supVoltaCampo(Me.mskCdMatricula)
                            Exit Sub
                        End If
                    End If
                    IncluiMatriculaInclusao()
                Else
                    AlteraMatricula(False)
                    Exit Sub
                End If
            Else
                ' Rows are ascending, so the lowest sqContrato for the matrícula is shown.
                mskSqContrato.Text = snpWork("sqContrato").Value
            End If

            snpWork.Close()

            glfcdMatricula = Val(mskCdMatricula.Text) & Val(mskCdDigito.Text)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same digit and existence flow for the copy fields, with the digit supplied by
    ''' functionRetornaDigito and the contract number chosen for a copy.
    ''' </summary>
    Public Sub mskCdDigitoCopia_Leave()

        Try

            If mskcdMatriculaCopia.Text = "" Then Exit Sub
            If mskcdMatriculaCopia.Text = "999999" Then Exit Sub

            If Not supValidaCampo(mskcdDigitoCopia) Then Exit Sub

            If mskcdMatriculaCopia.Text = "" Then Exit Sub

            glfDigito = functionRetornaDigito()

            If (mskcdDigitoCopia.Text = "") Or (Val(mskcdDigitoCopia.Text) = 0) Then
                mskcdDigitoCopia.Text = glfDigito
            ElseIf mskcdDigitoCopia.Text <> glfDigito Then
                supSMsgBox("Dígito da Matrícula inválido.", MsgBoxStyle.Exclamation)
                mskcdDigitoCopia.Enabled = True
                supVoltaCampo(Me.mskcdDigitoCopia)
                Exit Sub
            End If
            ' Sorted descending, so the first row holds the highest existing contrato.
            If Not supCreateRecordset("SELECT cdMatricula,sqContrato 
                        FROM Funcionario 
                       WHERE cdMatricula =" & Val(mskcdMatriculaCopia.Text) & Val(mskcdDigitoCopia.Text) & _
                                      " order by sqContrato DESC", _
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            glbParametro = snpWork.RecordCount
            If snpWork.EOF Then
                If Not VerificaMatriculaInclusao(True) Then
                    IncluiMatriculaInclusao()
                Else
                    AlteraMatricula(True)
                    Exit Sub
                End If
                ' A new copy starts at contrato 1 unless one was already typed.
                If msksqContCopia.Text = "" Then msksqContCopia.Text = 1
            Else
                ' In suplementar mode the copy gets the next contract number: highest 2 gives 3.
                ' Otherwise it reuses the highest.
                If glfSuplementar Then
                    msksqContCopia.Text = snpWork("sqContrato").Value + 1
                Else
                    msksqContCopia.Text = snpWork("sqContrato").Value
                End If
            End If
            snpWork.Close()

            ' The group check receives the new contrato only in suplementar mode; otherwise it
            ' receives 0.
            If ExisteMatriculaNoGrupoDeEmpresa(mskcdMatriculaCopia.Text, locMsg, 0, 1, "", glfSuplementar, CShort(If(glfSuplementar, msksqContCopia.Text, 0)), -1) Then

                ' In suplementar mode with an empty company list, the clash is confirmed only if
                ' this company already has that exact matrícula and contrato.
                If glfSuplementar And Trim(locMsg) = "" Then
                    If Not supCreateRecordset("Select cdMatricula,sqContrato 
                                from Funcionario 
                               where cdMatricula =" & Val(mskcdMatriculaCopia.Text) & Val(mskcdDigitoCopia.Text) & _
                                                " and sqcontrato = " & Val(msksqContCopia.Text) & _
                                                " order by sqContrato DESC", _
                                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then


                        Exit Sub
                    End If
                    If Not snpWork.EOF Then
                        supSMsgBox("Matrícula já existe para Empresa(s): " & locMsg, MsgBoxStyle.Exclamation)
                        supVoltaCampo(Me.mskcdMatriculaCopia)
                    End If
                Else
                    supSMsgBox("Matrícula já existe para Empresa(s): " & locMsg, MsgBoxStyle.Exclamation)
                    supVoltaCampo(Me.mskcdMatriculaCopia)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdEntidade_Leave()

        Try

            If Not supValidaCampo(mskcdEntidade) Then
                Exit Sub
            End If

            ' Blank becomes "0", and "0" means the employer itself, described by its nmEmpresa.
            If mskcdEntidade.Text = "" Then
                mskcdEntidade.Text = "0"
            End If

            If mskcdEntidade.Text = "0" Then
                mskcdEntidade.Description = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "nmEmpresa", "")
            Else
                mskcdEntidade.Description = BuscaDescricao("EntidadeExterna", mskcdEntidade.Text, "cdEntidade", "NmEntidade", "")
                If mskcdEntidade.Text <> "0" Then
                    If mskcdEntidade.Description = "" Then
                        supSMsgBox("Empresa não cadastrada.", MsgBoxStyle.Exclamation)
                        supVoltaCampo(Me.mskcdEntidade)
                        Exit Sub
                    End If
                Else
                    mskcdEntidade.Description = ""
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskCdEscalaRepouso_Leave()
        Dim snpEscala As VBLibrary.DAORecordset
        Try

            If Not supValidaCampo(MskCdEscalaRepouso) Then
                Exit Sub
            End If

            If Val(mskCdMatricula.Text) <> 999999 Then
                If Not supCampoPreenchido(MskCdEscalaRepouso) Then
                    MskCdEscalaRepouso.Description = ""
                    Exit Sub
                End If
            End If
            If MskCdEscalaRepouso.Text <> "" And Val(MskCdEscalaRepouso.Text) <> 0 Then
                ' glfX tells LeituraEscala which escala field to read, "Repouso" here and
                ' "Trabalho" in the work handler.
                glfX = "Repouso"
                Call LeituraEscala()
                ' Existence is checked again directly in Escala. When the row is missing, SSTab1
                ' switches to tab 4 before focus returns, so the field is visible.
                If Not supCreateRecordset("SELECT * FROM Escala WHERE cdEscala = " & Val(MskCdEscalaRepouso.Text), _
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpEscala) Then
                    Exit Sub
                End If
                If snpEscala.EOF Then
                    supSMsgBox("Escala de Repouso não cadastrada.", MsgBoxStyle.Exclamation)
                    TrocaTab(SSTab1, 4)
                    supVoltaCampo(Me.MskCdEscalaRepouso)
                End If
                snpEscala.Close()

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdEscalaTrabalho_Leave()

        Try

            If Not supValidaCampo(Me.mskCdEscalaTrabalho) Then
                Exit Sub
            End If

            If Val(mskCdMatricula.Text) <> 999999 Then
                If Not supCampoPreenchido(mskCdEscalaTrabalho) Then
                    mskCdEscalaTrabalho.Description = ""
                    Exit Sub
                End If
            End If
            ' Only a non-blank, non-zero code triggers LeituraEscala.
            If mskCdEscalaTrabalho.Text <> "" And Val(mskCdEscalaTrabalho.Text) <> 0 Then
                glfX = "Trabalho"
                Call LeituraEscala()
            End If
            ' "Not registered" is detected only by an empty lblHorasMensalTrabalho caption. This
            ' check also runs when no lookup happened in this call, unless the matrícula is
            ' 999999.
            If lblHorasMensalTrabalho.Caption = "" And Val(mskCdMatricula.Text) <> 999999 Then
                supSMsgBox("Escala de Trabalho não cadastrada.", MsgBoxStyle.Exclamation)
                supVoltaCampo(Me.mskCdEscalaTrabalho)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
