' Handles two events of the trgMovimentoFuncao grid: a button click that opens a lookup chosen by
' the current column, and a column change that controls which cells the cursor may enter. Each
' lookup first loads the shared glb* globals (connection, title, table, field list, column
' headers, widths, return field and SQL) and then calls supConsultaTabela or ConsultaTabela, so
' those assignments must come before the call. The chosen value comes back in glbItemSelect, and
' the shared block after the Select writes it into the current cell and sends TAB. Row data comes
' from LocMovimento(RowIndex).campoN, and the contract situation entry picked by campo7 in
' ArraySituacaoContrato decides whether the substitution columns or the regular columns are open.
Imports System.Windows.Forms
Imports SUControls
Imports VBLibrary
Imports SULibrary

Partial Public Class clrMovimentoFuncao
    Inherits SUControlador

    'Programa      : clrMovimentoFuncao                                                                                     ' 
    '                                                                                                                       ' 
    'Payload      : Todos os procimentos de Progresão de Cargo/Função e Evolução de Cargo/Função                           '
    '                                                                                                                       ' 

    Public Sub trgMovimentoFuncao_ButtonClick()

        ' Any exception raised in any branch, including the CShort and CInt conversions, goes to
        ' supTrataErro in the Catch.
        Try

            ' glbItemSelect is cleared first so the write-back at the end runs only when a lookup
            ' in this call sets a new value; glbNomeDatabase is cleared and the company connection
            ' is the default.
            glbItemSelect = ""
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            ' Each Case is a grid column index; a column without a Case does no lookup but still
            ' reaches the shared write-back.
            Select Case trgMovimentoFuncao.ColumnIndex
                Case 3

                    ' Column 3 is open only when the row's contract situation has inSubstitui =
                    ' "-1"; columns 5, 9 and 10 need the opposite. Val turns an empty or
                    ' non-numeric campo7 into 0, so such rows read entry 0.
                    If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui <> "-1" Then
                        Exit Sub
                    End If

                    ' A hyphen is dropped only when it sits just before the last character. Taking
                    ' Len6 as the text length, "1234-5" keeps its first 4 characters plus its 6th
                    ' to give "12345", while "12-345" gives "12-35".
                    If InStr(LocMovimento(trgMovimentoFuncao.RowIndex).campo15, "-") <> 0 Then
                        glbParametro = Mid(LocMovimento(trgMovimentoFuncao.RowIndex).campo15, 1, Len6(LocMovimento(trgMovimentoFuncao.RowIndex).campo15) - 2) & Mid(LocMovimento(trgMovimentoFuncao.RowIndex).campo15, Len6(LocMovimento(trgMovimentoFuncao.RowIndex).campo15), 1)
                    Else
                        glbParametro = LocMovimento(trgMovimentoFuncao.RowIndex).campo15
                    End If
                    'Não retira. Esta linha resolve o problema da função 3 situação 5 

                    Dim locCdPessoa As Short = CShort(glbCdPessoa)
                    ' The caller's glbCdPessoa is saved in locCdPessoa and restored after the
                    ' contract lookup, because that lookup reads and changes the shared person,
                    ' matrícula and contract globals. CShort throws for codes above 32767, and the
                    ' Catch then handles it.
                    glbCdPessoa = 0
                    glbCdMatricula = glbParametro
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    ' Objeto_Relacionar_Contratos_Da_Matrícula reads glbCdMatricula and reports
                    ' back through glbCdMatricula, glbSqContrato and GlbDarExitSub. A non-empty
                    ' GlbDarExitSub means nothing is to be written.
                    Objeto_Relacionar_Contratos_Da_Matrícula(Me.Form)
                    glbItemSelect = glbCdMatricula
                    ' CInt raises an exception here if the returned matrícula is not numeric.
                    locCdMatriculaSubstituto = CInt(glbCdMatricula)
                    If GlbDarExitSub = "" Then
                        ' On success the cell gets the contract sequence (glbSqContrato), not the
                        ' matrícula. glbItemSelect is then replaced so the write-back at the end
                        ' does not overwrite the cell with the matrícula set just above.
                        CType(trgMovimentoFuncao, ISUControl).Text = CStr(glbSqContrato)
                        SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    Else
                        glbItemSelect = ""
                    End If

                    ' The saved person code is restored on both paths. It is skipped only when an
                    ' exception occurs earlier in this branch.
                    glbCdPessoa = locCdPessoa
                Case 5
                    If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui = "-1" Then
                        Exit Sub
                    End If
                    ' The cargo lookup runs only for rows whose contract situation is not a
                    ' substitution.
                    ConsultaTabela("Cargo", "")

                Case 7
                    ' Nível and Função lookups (columns 7 and 8) are filtered by the row's cargo
                    ' in campo1. An empty cargo becomes 0 through Val.
                    glbTituloConsulta = "Nível do Cargo"
                    glbNomeTabela = "CargoSalarioFaixa"
                    glbCampo = "[nrNivelCargo]" & "[dsNivelCargo]"
                    glbNomeColunas = "[Nível]" & "[Descrição]"
                    glbRetorno = "nrNivelcargo"
                    glbSQL = "Select distinct  nrNivelCargo,dsNivelCargo from CargoSalarioFaixa"
                    glbSQL = glbSQL & " where cdCargo = " & Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo1)
                    glbSQL = glbSQL & " order by dsNivelCargo"
                    supConsultaTabela("", Nothing)

                Case 8
                    glbTituloConsulta = "Função"
                    glbNomeTabela = "CargoFuncao"
                    glbCampo = "[CdFuncao]" & "[dsFuncao]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "CdFuncao"
                    glbSQL = "Select * from CargoFuncao where cdCargo =" & Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo1)
                    glbSQL = glbSQL & " and dtDesativacao is null"
                    glbSQL = glbSQL & " order by DsFuncao"
                    supConsultaTabela("", Nothing)

                Case 9
                    If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui = "-1" Then
                        Exit Sub
                    End If
                    ' Columns 9 and 10 build the same Lotação query and differ only in title. Both
                    ' set the connection again because an earlier column may have changed it.
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Local"
                    glbNomeTabela = "Lotacao"
                    glbCampo = "Lotacao.cdLocal @dsLocal cdLotacao nmLotacao"
                    glbNomeColunas = "[Local] [Descrição] [Código da Lotação] [Nome da Lotação]"
                    glbTamanhoColunas = "6 20 20 30"
                    glbRetorno = "cdLocal"
                    glbSQL = "Select Lotacao.cdLocal, dsLocal, cdLotacao, nmLotacao from Local, Lotacao"
                    ' When LIB_UsuarioLocal is true, the UsuarioLocal table and its two join
                    ' conditions are added together. Adding only the table would multiply the
                    ' rows, and adding only the conditions would name a table that is not in the
                    ' FROM list.
                    If LIB_UsuarioLocal() Then
                        glbSQL = glbSQL & ", UsuarioLocal"
                    End If
                    glbSQL = glbSQL & " Where Lotacao.cdLocal = Local.cdLocal"
                    glbSQL = glbSQL & " And cdOrganograma = " & glbcdOrganogramaPrincipal
                    glbSQL = glbSQL & " And dtDesativacaoLocal is null"
                    If LIB_UsuarioLocal() Then
                        glbSQL = glbSQL & " and UsuarioLocal.cdUsuario = " & glbCdUsuario
                        glbSQL = glbSQL & " and UsuarioLocal.cdLocal = Local.cdLocal"
                    End If
                    glbSQL = glbSQL & " order by cdLotacao"
                    supConsultaTabela("", Nothing)

                Case 10
                    If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui = "-1" Then
                        Exit Sub
                    End If
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Local do Contra Cheque"
                    glbNomeTabela = "Lotacao"
                    glbCampo = "Lotacao.cdLocal @dsLocal cdLotacao nmLotacao"
                    glbNomeColunas = "[Local] [Descrição] [Código da Lotação] [Nome da Lotação]"
                    glbTamanhoColunas = "6 20 20 30"
                    glbRetorno = "cdLocal"
                    glbSQL = "Select Lotacao.cdLocal, dsLocal, cdLotacao, nmLotacao from Local, Lotacao"
                    If LIB_UsuarioLocal() Then
                        glbSQL = glbSQL & ", UsuarioLocal"
                    End If
                    glbSQL = glbSQL & " Where Lotacao.cdLocal = Local.cdLocal"
                    glbSQL = glbSQL & " And cdOrganograma = " & glbcdOrganogramaPrincipal
                    glbSQL = glbSQL & " And dtDesativacaoLocal is null"
                    If LIB_UsuarioLocal() Then
                        glbSQL = glbSQL & " and UsuarioLocal.cdUsuario = " & glbCdUsuario
                        glbSQL = glbSQL & " and UsuarioLocal.cdLocal = Local.cdLocal"
                    End If
                    glbSQL = glbSQL & " order by cdLotacao"
                    supConsultaTabela("", Nothing)

                Case 13
                    glbNomeDatabase = ""
                    ' Only the Motivo lookup uses glbDataBaseODBC instead of the company database,
                    ' and it hides motives marked inSistema = 'S'.
                    glbConnect = glbDataBaseODBC.Connect
                    glbTituloConsulta = "Motivo da Evolução Salarial do Cargo"
                    glbNomeTabela = "MotivoEvolucao"
                    glbCampo = "[CdMotivo]" & "[DsMotivo]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "CdMotivo"
                    glbSQL = "SELECT * FROM MotivoEvolucao WHERE inSistema <> 'S' ORDER BY dsMotivo"
                    supConsultaTabela("", Nothing)

                Case 14
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Estrutura Salarial"
                    glbNomeTabela = "SalarioEstrutura"
                    glbCampo = "[cdEstruturaSalarial]" & "[dsEstruturaSalarial]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdEstruturaSalarial"
                    glbSQL = "Select * from SalarioEstrutura order by dsEstruturaSalarial"
                    supConsultaTabela("", Nothing)

                Case 15
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Grupo de Faixa Salarial"
                    glbNomeTabela = "SalarioFaixa"
                    glbCampo = "cdGrupoFaixaSalarial " & "nrSequenciaFaixa " & "cdFaixaSalarial " & "@dsFaixaSalarial " & "valor"
                    glbNomeColunas = "[Grupo]" & "[Sequência]" & "[Faixa]" & "[Descrição]" & "[Valor]"
                    glbTamanhoColunas = "5 4 12 35 9"
                    glbRetorno = "cdGrupoFaixaSalarial"
                    ' Lists salary bands that appear in CargoSalarioFaixa, joined on structure,
                    ' group and sequence. DISTINCT removes duplicates when several cargos share a
                    ' band.
                    glbSQL = "          SELECT distinct SF.cdGrupoFaixaSalarial, "
                    glbSQL = glbSQL & "        SF.nrSequenciaFaixa,"
                    glbSQL = glbSQL & "        SF.cdFaixaSalarial,"
                    glbSQL = glbSQL & "        SF.dsFaixaSalarial,"
                    glbSQL = glbSQL & "        SF.vlFaixaSalarial as Valor"
                    glbSQL = glbSQL & "   FROM CargoSalarioFaixa CSF"
                    glbSQL = glbSQL & "  INNER JOIN SalarioFaixa SF ON SF.cdEstruturaSalarial =  CSF.cdEstruturaSalarial"
                    glbSQL = glbSQL & "    AND SF.cdGrupoFaixaSalarial = CSF.cdGrupoFaixaSalarial"
                    glbSQL = glbSQL & "    AND sf.nrSequenciaFaixa = csf.nrSequenciaFaixa"
                    ' 6 is the Yes result of a VB message box. Only on Yes is the list limited to
                    ' the row's cargo (campo1), plus its structure (campo14) and level (campo18)
                    ' when they are not "0". For example, campo14 = "0" drops the structure
                    ' filter, and answering No lists every joined band.
                    If supFMsgBox("Vincular Grupo Faixa Salarial ao Cargo?", vbQuestion + vbYesNo, 0) = 6 Then
                        glbSQL = glbSQL & " WHERE CSF.cdCargo = " & Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo1)
                        If LocMovimento(trgMovimentoFuncao.RowIndex).campo14 <> "0" Then
                            glbSQL = glbSQL & "   AND  CSF.cdEstruturaSalarial =  " & Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo14)
                        End If
                        If LocMovimento(trgMovimentoFuncao.RowIndex).campo18 <> "0" Then
                            glbSQL = glbSQL & "   AND  CSF.nrNivelCargo = " & Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo18)
                        End If
                    End If
                    ' ORDER BY is appended after the optional WHERE, so it must stay last.
                    glbSQL = glbSQL & " ORDER BY SF.cdFaixaSalarial"
                    supConsultaTabela("", Nothing)

                Case 16
                    glbTituloConsulta = "Faixa Salarial"
                    glbNomeTabela = "CargoSalarioFaixa"
                    glbCampo = "cdGrupoFaixaSalarial " & "nrSequenciaFaixa " & "cdEstruturaSalarial " & "cdFaixaSalarial " &
                               "nrMesesProgressao " & "@dsFaixaSalarial " &
                               "vlFaixaSalarial"
                    glbNomeColunas = "[Grupo] " & "[Sequência] " & "[Estrutura] " & "[Faixa] " & "[Meses Programação]" & "[Descrição]" &
                                     "[Valor]"
                    glbTamanhoColunas = "5 10 10 50 20 30 15"
                    glbRetorno = "nrSequenciaFaixa"
                    ' Lists the sequences of the row's structure (campo14) and group (campo11) and
                    ' returns nrSequenciaFaixa. Column 17 runs the same query for the limit band.
                    glbSQL = "Select * from SalarioFaixa"
                    glbSQL = glbSQL & " where SalarioFaixa.cdEstruturaSalarial = " & Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo14)
                    glbSQL = glbSQL & " and   SalarioFaixa.cdGrupoFaixaSalarial = " &
                             Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo11)
                    glbSQL = glbSQL & " order by nrSequenciaFaixa"
                    supConsultaTabela("", Nothing)

                Case 17
                    glbSQL = "SELECT * FROM CargoSalarioFaixa WHERE cdCargo = " & LocMovimento(trgMovimentoFuncao.RowIndex).campo1
                    glbTituloConsulta = "Faixa Limite"
                    glbNomeTabela = "CargoSalarioFaixa"
                    glbCampo = "cdGrupoFaixaSalarial " & "nrSequenciaFaixa " & "cdEstruturaSalarial " & "cdFaixaSalarial " &
                               "nrMesesProgressao " & "@dsFaixaSalarial " & "vlFaixaSalarial"
                    glbNomeColunas = "[Grupo] " & "[Sequência] " & "[Estrutura] " & "[Faixa] " & "[Meses Programação]" & "[Descrição]" &
                                     "[Valor]"
                    glbTamanhoColunas = "5 10 10 50 20 30 15"
                    glbRetorno = "nrSequenciaFaixa"
                    ' This assignment replaces the CargoSalarioFaixa query built at the top of
                    ' this Case, so that earlier query is never run.
                    glbSQL = "Select * from SalarioFaixa"
                    glbSQL = glbSQL + " where SalarioFaixa.cdEstruturaSalarial = " & Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo14)
                    glbSQL = glbSQL + " and   SalarioFaixa.cdGrupoFaixaSalarial = " &
                             Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo11)
                    glbSQL = glbSQL + " order by nrSequenciaFaixa"
                    supConsultaTabela("", Nothing)

                Case 18
                    ' The date column needs a sequence first, either locNrSequenciaFaixa or
                    ' LocNrSequenciaLimite. If both are empty it shows a warning and exits before
                    ' the calendar opens.
                    If LocNrSequenciaLimite = "" And locNrSequenciaFaixa = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Exit Sub
                    End If

                    'PF_Movimento_Preco
                    'Tratamento para o preenchimento da data troco por move me
                    glbdtCalendario = Format6(LocMovimento(trgMovimentoFuncao.RowIndex).campo8, "dd/mm/yyyy", 0, 0)

                    ' The calendar is placed relative to the current cell and form only in the
                    ' desktop environment. Elsewhere it keeps the previous position values.
                    If supAmbienteDesktop() Then
                        glbTopCalendario = Me.Form.Top + CObj(Me.trgMovimentoFuncao).CellRectTop - 520
                        'Identificação da localização da Planilha em Relação a Janela
                        glbLeftCalendario = Me.Form.Left + CObj(Me.trgMovimentoFuncao).CellRectLeft - 1950
                        'Identificação da localização da Planilha em Relação a Janela
                    End If

                    ' Show with 1 opens the calendar modally, so the lines below run only after it
                    ' closes. glbdtCalendario carries the date in and out.
                    CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)

                    ' campo8 is overwritten only when the calendar returns a valid date, and the
                    ' row is redrawn. Cancelling or clearing leaves the old date.
                    If IsDate6(glbdtCalendario) Then
                        LocMovimento(trgMovimentoFuncao.RowIndex).campo8 = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
                        trgMovimentoFuncao.Refresh(trgMovimentoFuncao.RowIndex)
                    End If

                Case 23
                    ConsultaTabela("InstalacaoFerias", "")

                Case 24
                    ConsultaTabela("Vinculo Empregaticio", "")

                Case 25
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Fundo de Previdência"
                    glbNomeTabela = "TipoFundoPrevidencia"
                    glbCampo = "[cdFundoPrevidencia]" & "[dsFundoPrevidencia]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "6 30"
                    glbRetorno = "cdFundoPrevidencia"
                    glbSQL = "Select * from TipoFundoPrevidencia order by dsFundoPrevidencia"
                    supConsultaTabela("", Nothing)

                Case 1
                    ' The hourglass cursor is set before the Situação lookup, and nothing in this
                    ' method resets it.
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    glbTituloConsulta = "Situação do Contrato"
                    glbNomeTabela = "SituacaoContrato"
                    glbCampo = "[cdSituacaoContrato]" & "[DsSituacaoContrato]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdSituacaoContrato"
                    ' glbSQL is cleared rather than built, so SQL left over from an earlier column
                    ' does not carry into this lookup.
                    glbSQL = ""
                    supConsultaTabela("", Nothing)

                Case 2
                    ' The titular's matrícula (column 2) follows the same substitution rule as
                    ' column 3.
                    If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui <> "-1" Then
                        Exit Sub
                    End If

                    glbTituloConsulta = "Matrícula do Titular"

                    glbNomeTabela = "Funcionario"
                    glbCampo = "@nmFuncionario " &
                               "dsApelido " &
                               "cdPess " &
                               "DtRescisao " &
                               "cdMatricula " &
                               "sqContrato " &
                               "dsCargo " &
                               "cdLotacao " &
                               "DtAdmissao " &
                               "cdVinEmp " &
                               "dsVinculoEmpregaticio"
                    glbNomeColunas = "[Nome] " & _
                                     "[Apelido] " & _
                                     "[Código] " &
                                     "[Rescisão] " &
                                     "[Matrícula] " &
                                     "[Contrato] " &
                                     "[Cargo] " &
                                     "[Lotação] " &
                                     "[Admissão] " &
                                     "[Código] " &
                                     "[Vínculo]"

                    glbTamanhoColunas = "30 15 15 15 12 10 30 15 12 08 30"
                    glbRetorno = "cdMatricula"
                    glbSQL = ""
                    glbParametro = ""
                    ' Unless glbHabiltaConsultaDemAtivos allows dismissed staff, only employees
                    ' with no rescission date, or one on or after glbDtRef, are listed. The date
                    ' is written as #mm/dd/yyyy#, the month-first literal form.
                    If Not glbHabiltaConsultaDemAtivos Then
                        'Exibir Somente Ativos
                        glbParametro = " and (dtrescisao is null"
                        glbParametro = glbParametro & " or dtRescisao >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                    End If
                    glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.cdPessoa cdPess, nmFuncionario, dsCargo, dsApelido, cdLotacao, DtAdmissao, DtRescisao, Funcionario.cdVinculoEmpregaticio cdVinEmp, dsVinculoEmpregaticio"
                    glbSQL = glbSQL & " FROM Pessoa, Lotacao, VinculoEmpregaticio, Cargo, Funcionario "
                    ' LIB_FuncionarioPermissao's clause sits between FROM and WHERE, so whatever
                    ' it returns must fit at that spot.
                    glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
                    glbSQL = glbSQL & " WHERE Funcionario.cdPessoa = Pessoa.cdPessoa"
                    glbSQL = glbSQL & " AND   Lotacao.cdLocal = Funcionario.CdLocal"
                    glbSQL = glbSQL & " AND   Cargo.cdCargo = Funcionario.cdCargo"
                    ' The organogram comes from BuscaOrganogramaPrincipal here, while columns 9
                    ' and 10 use glbcdOrganogramaPrincipal.
                    glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & BuscaOrganogramaPrincipal()
                    glbSQL = glbSQL & " AND   VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "
                    glbSQL = glbSQL & glbParametro
                    glbSQL = glbSQL & " ORDER BY Pessoa.NmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato"
                    supConsultaTabela("", Nothing)

            End Select

            'Antes do tabulate
            supVoltaCampo((trgMovimentoFuncao))

            ' Shared write-back after any lookup that left a value. Columns 3, 5, 18, 23 and 24
            ' are not in the list below and skip supTGItemSelect, but still get the text, TAB and
            ' reset.
            If glbItemSelect <> "" Then

                If trgMovimentoFuncao.ColumnIndex = 1 Or trgMovimentoFuncao.ColumnIndex = 2 Or
                   trgMovimentoFuncao.ColumnIndex = 7 Or
                   trgMovimentoFuncao.ColumnIndex = 8 Or
                   trgMovimentoFuncao.ColumnIndex = 9 Or trgMovimentoFuncao.ColumnIndex = 10 Or
                   trgMovimentoFuncao.ColumnIndex = 11 _
                   Or trgMovimentoFuncao.ColumnIndex = 12 Or trgMovimentoFuncao.ColumnIndex = 13 Or
                   trgMovimentoFuncao.ColumnIndex = 14 Or
                   trgMovimentoFuncao.ColumnIndex = 15 Or trgMovimentoFuncao.ColumnIndex = 16 Or
                   trgMovimentoFuncao.ColumnIndex = 17 Or
                   trgMovimentoFuncao.ColumnIndex = 25 Then
                    ' supTGItemSelect runs before the cell text is set, for the listed columns
                    ' only.
                    supTGItemSelect(trgMovimentoFuncao)
                End If

                ' After writing, TAB moves to the next cell and glbItemSelect is reset, so a later
                ' call does not write the same value again.
                CType(trgMovimentoFuncao, ISUControl).Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6

            End If

        Catch e As Exception
            ' supTrataErro receives the VB Err object, not the caught exception e.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs when the grid cursor changes column, and may redirect it before the user edits.
    ''' </summary>
    Public Sub trgMovimentoFuncao_ColumnChange()

        Try

            Select Case trgMovimentoFuncao.ColumnIndex


                Case 2

                    ' Columns 2, 3, 9 and 10 return at once when the contract situation's
                    ' inSubstitui is not "-1". Other columns fall through to the column 20 checks.
                    If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui <> "-1" Then
                        Exit Sub
                    End If


                Case 3

                    If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui <> "-1" Then
                        Exit Sub
                    End If

                Case 9
                    If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui <> "-1" Then
                        Exit Sub
                    End If
                Case 10
                    If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui <> "-1" Then
                        Exit Sub
                    End If

            End Select
            ' Column 20 is skipped by jumping to 21 when locUtilizaAtoLegal is false. Exit Sub
            ' stops the TAB below from also moving past 21.
            If (trgMovimentoFuncao.ColumnIndex = 20) And (Not locUtilizaAtoLegal) Then
                trgMovimentoFuncao.ColumnIndex = 21
                Exit Sub
            End If
            ' When Ato Legal is in use, entering column 20 still sends TAB, which moves the cursor
            ' on without stopping there.
            If trgMovimentoFuncao.ColumnIndex = 20 Then
                SendKeys("{TAB}", False)
            End If

        Catch e As Exception
            ' Errors here go to the same handler as the button click.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
