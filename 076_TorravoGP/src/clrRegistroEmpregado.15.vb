' Holds the lookup-button handlers of the employee registration screen, each opening a search over
' one table and copying the chosen code back into its field. Every handler either sets shared
' query globals (title, table, columns, widths, return field, SQL, connection) and then calls
' supConsultaTabela, or sets glbParametro and calls modGPLIB.ConsultaTabela with a table key.
' Those globals must be set before the call, since the search reads them. The handler then reads
' glbItemSelect, where an empty string means nothing was chosen. The employee search also loads
' the chosen contract, shows its data, locks the key fields and decides whether saving is allowed.
Imports GP.Comum
Imports VBLibrary
Imports SULibrary
Imports SUControls
Partial Public Class clrRegistroEmpregado
   Inherits SUControlador

#Region "Button Click"

#Region "mskCdDigito"
   ''' <summary>
   ''' Finds an employee either directly from an already-known person or through a name search, then
   ''' shows the record and locks the identifying fields.
   ''' </summary>
   Public Sub mskCdDigito_ButtonClick()
      Try
         glbCdPessoa = 0

         ' The shortcut runs only when a name is typed, a person code is set and
         ' glbPessoaDuplicada does not hold the special value; otherwise the code falls through to
         ' the search below. And evaluates all three tests.
         If TxtNmFuncionario.Text <> "" And glfcdpessoa > 0 And glbPessoaDuplicada <> 989898.989898 Then
            LeituraFuncionarioPelaPessoa()
            ' A zero matrícula after reading by person means no contract was found, so focus
            ' returns to the matrícula field for manual entry.
            If glfcdMatricula = 0 Then
               supVoltaCampo(mskCdMatricula)
               Exit Sub
            Else

               ' Passes True here and False after a search selection, so the two paths show the
               ' employee data differently.
               MostraDadosFuncionario(True)
               MostraDadosPessoa()
               TxtNmFuncionario.Enabled = False
               mskCdMatricula.Enabled = False
               mskCdDigito.Enabled = False
               mskSqContrato.Enabled = False

               ' Saving is enabled only as far as supPermiteGravacao allows for this form.
               sbbButtonBar.Buttons("Grava").Enabled = modSULIB.supPermiteGravacao(Me.Form, False, False)

               TrocaTab(SSTab1, 0)
               Exit Sub
            End If
         End If

         ' The typed name becomes both the search filter and the shared name value.
         glbnmFuncionario = TxtNmFuncionario.Text

         glbParametro = ""
         If glbnmFuncionario <> "" Then
            ' With the special duplicate value the name must match exactly; otherwise the search
            ' starts at the typed name and moves forward alphabetically.
            If glbPessoaDuplicada = 989898.989898 Then
               glbParametro = " AND (Pessoa.NmPessoa = """ & modSULIB.supDuplicaAspas(glbnmFuncionario) & """)"
            Else
               glbParametro = " AND (Pessoa.NmPessoa >= """ & modSULIB.supDuplicaAspas(glbnmFuncionario) & """)"
            End If
         End If

         ' Unless inactive employees may be consulted, the filter keeps contracts with no
         ' rescission or with a rescission on or after glbDtRef, written as a #mm/dd/yyyy# date
         ' literal.
         If Not glbHabiltaConsultaDemAtivos Then
            glbParametro &= String.Format(" AND (
                                          dtrescisao IS NULL 
                                          OR dtRescisao >= #{0}#
                                       )", VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0))
         End If

         glbParametro &= " ORDER BY Pessoa.NmPessoa "


         modSULIB.glbCampo = "[CdMatricula] [SqContrato] @[NmPessoa] [dsApelido] [NmLotacao] " &
                             "[DtRescisao] [DtAdmissao] [cdVinculoEmpregaticio] [dsVinculoEmpregaticio]"


         ' ConsultaTabela reads glbParametro and glbCampo, so both must be complete before this
         ' call.
         modGPLIB.ConsultaTabela("Classificacao/Funcionario/Pessoa", "")

         If glbItemSelect <> "" Then

            ' The first call to supRetiraRetorno gives the matrícula, converted with Val, and the
            ' second gives the contract sequence.
            glfX = modSULIB.supRetiraRetorno()
            glfcdMatricula = Val(glfX)
            glfSqcontrato = modSULIB.supRetiraRetorno()


            ' The selected contract is loaded before ReabreFuncionario and LeituraPessoa, which
            ' read the current employee and then the person.
            SelecaoFuncionario.CarregarFuncionario(glfcdMatricula, glfSqcontrato)

            ReabreFuncionario()

            LeituraPessoa()

            ' A zero contract sequence leaves the contract field enabled and focused so the user
            ' can enter it.
            If glfSqcontrato = 0 Then
               mskSqContrato.Enabled = True
               supVoltaCampo(mskSqContrato)
               Exit Sub
            Else

               MostraDadosFuncionario(False)
               MostraDadosPessoa()
               TxtNmFuncionario.Enabled = False
               mskCdMatricula.Enabled = False
               mskCdDigito.Enabled = False
               mskSqContrato.Enabled = False

               sbbButtonBar.Buttons("Grava").Enabled = modSULIB.supPermiteGravacao(Me.Form, False, False)

               TrocaTab(SSTab1, 0)

               VB6Methods.Screen6.MousePointer = vbDefault
               Exit Sub
            End If
         Else
            ' When nothing was chosen and no person is known, focus returns to the name field;
            ' with a known person the message explains that no visible contract exists.
            If glfcdpessoa = 0 Then
               supVoltaCampo(TxtNmFuncionario)
            Else
               supSMsgBox("Pessoa sem contrato ou usuário com acesso restrito por lotação.", vbExclamation)
               glfcdpessoa = 0.99999999
            End If
         End If


      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub
#End Region

#Region "mskcdGrupoFaixaSalarial"
   ''' <summary>
   ''' Builds the key for the salary-range group search from the salary structure, the position and
   ''' the level.
   ''' </summary>
   Public Sub mskcdGrupoFaixaSalarial_ButtonClick()
      Try

         If supFMsgBox("Vincular Grupo Faixa Salarial ao Cargo?", vbQuestion + vbYesNo, 0) = vbYes Then
            ' Each part is padded to four digits, so structure 3, position 12 and level 1 give
            ' "000300120001". When the answer is No, a single "0" stands in place of the position
            ' part.
            glbParametro = VB6Methods.Format6(Val(mskcdEstruturaSalarial.Text), "0000", 0, 0) & VB6Methods.Format6(Val(mskCdCargo.Text), "0000", 0, 0) & VB6Methods.Format6(Val(msknrNivelCargo.Text), "0000", 0, 0)
         Else
            glbParametro = VB6Methods.Format6(Val(mskcdEstruturaSalarial.Text), "0000", 0, 0) & 0 & VB6Methods.Format6(Val(msknrNivelCargo.Text), "0000", 0, 0)
         End If

         modGPLIB.ConsultaTabela("GrupoSalarioFaixa", "")

         If glbItemSelect <> "" Then
            mskcdGrupoFaixaSalarial.Text = glbItemSelect
            ' After a selection, focus moves on to the salary-range field; otherwise it returns to
            ' the group field.
            supVoltaCampo(mskCdFaixaSal)
         Else
            supVoltaCampo(mskcdGrupoFaixaSalarial)
            VB6Methods.Screen6.MousePointer = vbDefault
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub
#End Region

#Region "mskcdGrupoFuncional"
   Public Sub mskcdGrupoFuncional_ButtonClick()
      Try
         ' The arrow pointer is set before the search and reset to the default after it, whether
         ' or not a row was picked.
         VB6Methods.Screen6.MousePointer = MousePointerConstants.vbArrow

         modGPLIB.ConsultaTabela("GrupoFuncional", "")

         If glbItemSelect <> "" Then
            mskcdGrupoFuncional.Text = glbItemSelect
            supVoltaCampo(mskcdGrupoFuncional)
            ' The TAB keystroke moves focus on to the next field after the value is filled in.
            modRotinas.SendKeys("{TAB}", False)
         End If

         VB6Methods.Screen6.MousePointer = vbDefault

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub
#End Region

#Region "mskcdHorario"
   Public Sub mskcdHorario_ButtonClick()

      Try

         glbNomeDatabase = ""

         ' The lookup runs against the company database connection.
         modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
         glbTituloConsulta = "Horário"
         glbNomeTabela = "Horario"
         glbCampo = "@[cdHorario] [hrEntrada] [hrInicioIntervalo] [hrFimIntervalo] [hrSaida]"
         glbNomeColunas = "[Código] [Entrada] [De] [Até] [Saída]"
         glbTamanhoColunas = "10 10 10 10 10"
         glbRetorno = "cdHorario"

         glbSQL = "SELECT * FROM horario "

         ' A positive turno limits the schedules to that turno, e.g. turno "3" appends " WHERE
         ' cdTurno =3"; an empty or zero turno lists every schedule.
         If Val(mskcdTurno.Text) > 0 Then
            glbSQL = glbSQL & " WHERE cdTurno =" & Val(mskcdTurno.Text)
         End If
         glbSQL = glbSQL & " ORDER BY cdHorario"

         supConsultaTabela("", Nothing)

         If glbItemSelect <> "" Then
            mskcdHorario.Text = glbItemSelect
            ' The description is read again from the Horario table for the chosen code, not taken
            ' from the search grid.
            mskcdHorario.Description = BuscaDescricao("Horario", mskcdHorario.Text, "cdHorario", "DsHorario", "")
            modRotinas.SendKeys("{TAB}", False)
         Else
            supVoltaCampo(mskcdHorario)
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub
#End Region

#Region "mskCdLocal"
   Public Sub mskCdLocal_ButtonClick()
      Try

         modGPLIB.ConsultaTabela("Local", "")

         If glbItemSelect <> "" Then
            mskCdLocal.Text = glbItemSelect
            ' Reads the lotação that belongs to the chosen local, so related fields follow the new
            ' selection.
            LeituraLotacaoLocal(mskCdLocal.Text)
            supVoltaCampo(mskCdLocal)
            modRotinas.SendKeys("{TAB}", False)
         Else
            supVoltaCampo(mskCdLocal)
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub
#End Region

#Region "mskcdLocalCCheque"
   Public Sub mskcdLocalCCheque_ButtonClick()
      Try

         glbNomeDatabase = ""

         modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
         glbTituloConsulta = "Local do Contra Cheque"
         glbNomeTabela = "Lotacao"
         glbCampo = "Lotacao.cdLocal @dsLocalEstendido cdLotacao nmLotacao"
         glbNomeColunas = "[Local] [Descrição] [Cód.Lotação] [Nome Lotação]"
         glbTamanhoColunas = "6 50 20 40"
         glbRetorno = "cdLocal"

         ' Lists lotações of the main organogram whose local is not deactivated, joining Local and
         ' Lotacao in the WHERE clause.
         glbSQL = "SELECT Lotacao.cdLocal, dsLocalEstendido, " &
                           "cdLotacao, nmLotacao " &
                     "FROM Local, Lotacao"

         'Somente os locais do usuário
         If LIB_UsuarioLocal() Then
            ' The FROM list and the WHERE conditions below depend on the same LIB_UsuarioLocal
            ' test, so UsuarioLocal is only referenced when it was added here.
            glbSQL = glbSQL & ", UsuarioLocal"
         End If

         glbSQL = glbSQL & String.Format(" WHERE Lotacao.cdLocal = Local.cdLocal
                           AND cdOrganograma   = {0}
                           AND dtDesativacaoLocal IS NULL", glbcdOrganogramaPrincipal)

         'Somente os locais do usuário
         If LIB_UsuarioLocal() Then
            glbSQL = glbSQL & String.Format(" AND UsuarioLocal.cdUsuario = {0}
                             AND UsuarioLocal.cdLocal   = Local.cdLocal", glbCdUsuario)
         End If

         glbSQL = glbSQL & " ORDER BY cdLotacao"

         supConsultaTabela("", Nothing)

         If glbItemSelect <> "" Then
            mskcdLocalCCheque.Text = glbItemSelect
            ' The chosen code is passed to LeituraLotacaoLocal, the same reader used by the local
            ' field.
            LeituraLotacaoLocal(mskcdLocalCCheque.Text)
            supVoltaCampo(mskcdLocalCCheque)
            modRotinas.SendKeys("{TAB}", False)
         Else
            supVoltaCampo(mskcdLocalCCheque)
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub
#End Region

#Region "msksqContratoTit"
   ''' <summary>
   ''' Searches rescinded contracts that can be linked as the titular contract, returning both
   ''' matrícula and contract sequence.
   ''' </summary>
   Public Sub msksqContratoTit_ButtonClick()

      Try

         modSULIB.glbTituloConsulta = "Matrícula/Contrato"
         modSULIB.glbNomeDatabase = ""
         modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
         modSULIB.glbNomeTabela = "Funcionario"
         modSULIB.glbCampo = "@nmPessoa DtAdmissao DtRescisao cdMatricula sqContrato dsCargo cdLotacao " &
                             "funcionario.cdVinculoEmpregaticio dsVinculoEmpregaticio cdPessoa "

         modSULIB.glbNomeColunas = "[Nome] [Admissão] [Rescisão] [Matrícula] [Contr] [Cargo] " &
                                   "[Lotação] [Cód.] [Vínculo] [Cód.Pessoa]"
         ' Concatenating the number gives the width list "60 12 12 8 5 30 12 04 30 12", one per
         ' column name.
         modSULIB.glbTamanhoColunas = 60 & " 12 12 8 5 30 12 04 30 12"
         modSULIB.glbRetorno = "cdMatricula sqContrato"

         modSULIB.glbSQL = "SELECT F.cdMatricula, F.sqContrato, P.cdPessoa, 
                             P.nmPessoa, C.dsCargo, P.dsApelido, L.cdLotacao, F.DtAdmissao,
                             F.DtRescisao, F.cdVinculoEmpregaticio, VE.dsVinculoEmpregaticio
                        FROM Funcionario F 
                           INNER JOIN Pessoa P ON P.cdPessoa = F.cdPessoa "

         ' For situation index 2 the query joins Pessoa again on NrCPF and then Funcionario,
         ' reaching every contract held by anyone with the same CPF.
         If cboSituacaoFuncional.ListIndex = 2 Then
            modSULIB.glbSQL &= " INNER JOIN Pessoa PE      ON PE.NrCPF    = P.NrCPF 
                            INNER JOIN Funcionario FP ON FP.cdPessoa = PE.cdPessoa"
         End If
         modSULIB.glbSQL &= " INNER JOIN VinculoEmpregaticio VE ON VE.cdVinculoEmpregaticio = F.cdVinculoEmpregaticio
                        INNER JOIN Cargo C   ON C.cdCargo = F.cdCargo
                        INNER JOIN Lotacao L ON L.cdLocal = F.cdLocal 
                                            AND L.cdOrganograma = " & glbcdOrganogramaPrincipal

         ' Users restricted by local see only contracts in locals linked to their user code.
         If LIB_UsuarioLocal() Then
            modSULIB.glbSQL &= String.Format("INNER JOIN UsuarioLocal UL ON UL.cdUsuario = {0}
                                                      AND UL.cdLocal   = F.cdLocal ", glbCdUsuario)
         End If

         ' Only contracts that already have a rescission date are offered.
         modSULIB.glbSQL &= "  WHERE F.dtRescisao is not null"

         ' The current matrícula is the matrícula text followed by the digit text, e.g. "1234" and
         ' "5" give 12345. In the CPF case the results are other contracts of that same CPF;
         ' otherwise they are any rescinded contract except the current one.
         If cboSituacaoFuncional.ListIndex = 2 Then
            modSULIB.glbSQL &= String.Format(" AND FP.cdMatricula = {0}
                             AND FP.sqContrato  = {1}
                             AND (
                                    F.cdMatricula   <> FP.cdMatricula 
                                    OR F.sqContrato <> FP.sqContrato
                                 )", Val(mskCdMatricula.Text & mskCdDigito.Text), Val(mskSqContrato.Text))
         Else
            modSULIB.glbSQL &= String.Format(" AND (
                                    F.cdMatricula    <> {0}
                                    OR F.sqContrato  <> {1}
                                 )", Val(Trim(mskCdMatricula.Text & mskCdDigito.Text)), Val(mskSqContrato.Text))
         End If

         modSULIB.glbSQL &= "  ORDER BY P.nmPessoa, F.cdMatricula, F.sqContrato"

         modSULIB.supConsultaTabela("", Nothing)

         If glbItemSelect <> "" Then
            ' Values come back in the order of glbRetorno: first the matrícula, then the contract
            ' sequence.
            mskcdMatriculaTit.Text = modSULIB.supRetiraRetorno()
            msksqContratoTit.Text = modSULIB.supRetiraRetorno()
            supVoltaCampo(msksqContratoTit)
            modRotinas.SendKeys("{Tab}", False)
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub
#End Region

#Region "mskCdMotivoAlteracao"
   Public Sub mskCdMotivoAlteracao_ButtonClick()
      Try

         glbTituloConsulta = "Motivo Evolução Salarial"
         glbNomeTabela = "MotivoEvolucao"
         glbCampo = "[cdMotivo] [dsMotivo]"
         glbNomeColunas = "[Código] [Descrição]"
         glbRetorno = "cdMotivo"
         ' Motives flagged as system motives (inSistema = 'S') are left out of the list.
         glbSQL = "SELECT * FROM MotivoEvolucao WHERE inSistema <> 'S' ORDER BY cdMotivo, dsMotivo"
         glbNomeDatabase = ""

         ' Unlike most lookups here, this one uses glbDataBaseODBC instead of the company database
         ' connection.
         modSUSQL.glbConnect = modSUSQL.glbDataBaseODBC.Connect

         supConsultaTabela("", Nothing)

         If glbItemSelect <> "" Then
            mskCdMotivoAlteracao.Text = glbItemSelect
            ' The description comes from ProcuraMotivo using the numeric value of the chosen code.
            mskCdMotivoAlteracao.Description = modGPLIB.ProcuraMotivo(Val(mskCdMotivoAlteracao.Text), False)
            modRotinas.SendKeys("{TAB}", False)
         Else
            supVoltaCampo(mskCdMotivoAlteracao)
            VB6Methods.Screen6.MousePointer = vbDefault
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub
#End Region

#Region "mskCdSindicato"
   Public Sub mskCdSindicato_ButtonClick()

      Try

         modGPLIB.ConsultaTabela("Sindicato", "")

         If glbItemSelect <> "" Then
            mskCdSindicato.Text = glbItemSelect
            ' LeituraSindicato reads the union for the code just placed in the field.
            LeituraSindicato()
            supVoltaCampo(mskCdSindicato)
            modRotinas.SendKeys("{TAB}", False)
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub
#End Region

#Region "mskcdSituacaoContrato"
   Public Sub mskcdSituacaoContrato_ButtonClick()
      Try
         ' The hourglass is cleared at the end of the Try block, so an exception skips that reset.
         VB6Methods.Screen6.MousePointer = vbHourglass

         glbNomeDatabase = ""
         modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
         glbTituloConsulta = "Situação do Contrato"
         glbNomeTabela = "SituacaoContrato"
         glbCampo = "[cdSituacaoContrato] [dsSituacaoContrato]"
         glbNomeColunas = "[Código] [Descrição]"
         glbRetorno = "cdSituacaoContrato"
         glbSQL = "SELECT * 
                        FROM SituacaoContrato 
                    ORDER BY dsSituacaoContrato"

         supConsultaTabela("", Nothing)

         ' Both parameters are reset to "0" after the search, whether or not a row was chosen.
         glbParametro = "0"
         glbParametro1 = "0"

         If glbItemSelect <> "" Then
            mskcdSituacaoContrato.Text = glbItemSelect
            ' While the copy panel is visible, focus is not sent back to this field; only the TAB
            ' is sent.
            If panCopia.Visible = False Then
               supVoltaCampo(mskcdSituacaoContrato)
            End If
            modRotinas.SendKeys("{TAB}", False)
         End If

         VB6Methods.Screen6.MousePointer = vbDefault

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub
#End Region

#Region "mskcdTabelaIRRF"
   ''' <summary>
   ''' The lookup lists IR tables by code and reference date and uses the glbDataBaseODBC
   ''' connection.
   ''' </summary>
   Public Sub mskcdTabelaIRRF_ButtonClick()
      'Descrição: Selecionar o Código da Tabela de IR devido ao funcionário @OSS 392
      Try

         modSULIB.glbNomeDatabase = ""
         modSUSQL.glbConnect = modSUSQL.glbDataBaseODBC.Connect
         modSULIB.glbTituloConsulta = "Código da Tabela IRRF"
         modSULIB.glbNomeTabela = "IR"
         modSULIB.glbCampo = "[cdTabelaIR] [DtReferencia]"
         modSULIB.glbNomeColunas = "[Código] [Data]"
         modSULIB.glbTamanhoColunas = "10 10"
         modSULIB.glbRetorno = "cdTabelaIR"
         ' Clears glbSQL so no query text left by an earlier lookup remains in the shared setting.
         modSULIB.glbSQL = ""

         modSULIB.supConsultaTabela("", Nothing)

         If modSULIB.glbItemSelect <> "" Then
            mskcdTabelaIRRF.Text = modSULIB.glbItemSelect
            modSULIB.supVoltaCampo(mskcdTabelaIRRF)
            modRotinas.SendKeys("{TAB}", False)
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub
#End Region

#Region "mskcdTipoAposentadoria"
   Public Sub mskcdTipoAposentadoria_ButtonClick()
      Try
         VB6Methods.Screen6.MousePointer = vbHourglass

         glbNomeDatabase = ""
         modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
         glbTituloConsulta = "Tipo de Aposentadoria"
         glbNomeTabela = "TipoAposentadoria"
         glbCampo = "[CdTipoAposentadoria] [DsTipoAposentadoria]"
         glbNomeColunas = "[Código] [Descrição]"
         glbRetorno = "CdTipoAposentadoria"
         glbSQL = "SELECT * 
                        FROM TipoAposentadoria 
                    ORDER BY dsTipoAposentadoria"

         supConsultaTabela("", Nothing)

         ' With no selection the pointer is reset and the handler ends before the description
         ' lookup.
         If glbItemSelect <> "" Then
            mskcdTipoAposentadoria.Text = glbItemSelect
         Else
            supVoltaCampo(mskcdTipoAposentadoria)
            VB6Methods.Screen6.MousePointer = vbDefault
            Exit Sub
         End If

         If mskcdTipoAposentadoria.Text = "" Then
            supVoltaCampo(mskcdTipoAposentadoria)
         Else
            ' The description shows the abbreviated text (dsAbreviada), not the full description.
            mskcdTipoAposentadoria.Description = modComum.BuscaDescricao("TipoAposentadoria", mskcdTipoAposentadoria.Text, "cdTipoAposentadoria", "dsAbreviada", "")
         End If

         VB6Methods.Screen6.MousePointer = vbDefault

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub
#End Region

#Region "mskcdTurno"
   Public Sub mskcdTurno_ButtonClick()

      Try

         modGPLIB.ConsultaTabela("Turno", "")

         If glbItemSelect <> "" Then
            mskcdTurno.Text = glbItemSelect
            mskcdTurno.Description = BuscaDescricao("Turno", mskcdTurno.Text, "cdTurno", "DsTurno", "")
            supVoltaCampo(mskcdTurno)
            modRotinas.SendKeys("{TAB}", False)
         Else
            supVoltaCampo(mskcdTurno)
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub
#End Region

#Region "mskcdVerbaSalario"
   Public Sub mskcdVerbaSalario_ButtonClick()

      Try
         VB6Methods.Screen6.MousePointer = vbHourglass

         glbNomeDatabase = ""
         modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
         glbTituloConsulta = "Verba Salário"
         glbNomeTabela = "Verba"
         glbCampo = "[CdVerba] @[DsVerba]"
         glbNomeColunas = "[Código] [Descrição]"
         glbRetorno = "CdVerba"
         ' Only verbas of category 'P' are offered, sorted by description.
         glbSQL = "SELECT * 
                        FROM Verba 
                       WHERE tpCategoria = 'P' 
                    ORDER BY dsVerba "

         supConsultaTabela("", Nothing)

         If glbItemSelect <> "" Then
            mskcdVerbaSalario.Text = glbItemSelect
            mskcdVerbaSalario.Description = Procuraverba(mskcdVerbaSalario.Text, "")
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      Finally
         ' The Finally block resets the pointer on both success and error.
         VB6Methods.Screen6.MousePointer = vbDefault
      End Try

   End Sub
#End Region

#End Region

End Class
