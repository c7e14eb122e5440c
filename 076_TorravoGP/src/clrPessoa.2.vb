' Partial controller for the person registration form, holding its data checks and screen event
' handlers. Form_Initialize must run first: it creates the two trigger objects, chosen by the
' company's state, and prepares their parameter containers. AtualizaSefip compares the current
' screen values with previous values held in Loc* fields and records each relevant change through
' GravaHistoricoAlteracaoCadastral. The Leave and ButtonClick handlers validate fields, look up
' eSocial code tables and navigate the tabs. Every handler sends exceptions to supTrataErro, so
' errors are reported there and not rethrown.
Imports System.Data.SqlClient
Imports SULibrary
Imports VBLibrary
Imports Torravo.GP.CadastrosModel.Extensions.PessoalCadastroExtension
Imports Torravo.GP.Fechamento

Partial Public Class clrPessoa
   Inherits SUControlador

   Private OBJeSocialValida As New clseSocialValida

   '   Inclusão do eSocial V02_00_00 inicio
   Private Sub FactoryTriggerTCE_Initialize()
      Try

         If RetornaSiglaUFEmpresa() = "SP" Then
            locFactoryTriggerTCE = New clsTriggerTCESPPessoa
            locFactoryTriggerTCEE = New TriggerTCE
         ElseIf RetornaSiglaUFEmpresa() = "ES" Then
            locFactoryTriggerTCEE = New clsTriggerTCEESPessoa
            locFactoryTriggerTCE = New TriggerTCE
         Else
            locFactoryTriggerTCEE = New TriggerTCE
            locFactoryTriggerTCE = New TriggerTCE

         End If

      Catch objException As Exception

         ' If an exception occurs before the assignments, the trigger fields keep whatever value
         ' they had before.
         supTrataErro(Err, Nothing)

      End Try
   End Sub
   '   Inclusão do eSocial V02_00_00 fim


   Private Function AtualizaSefip() As Boolean
      ' Returns False when the Funcionario query fails; otherwise wkOK is overwritten by each
      ' history recording performed, so the result reflects the last
      ' GravaHistoricoAlteracaoCadastral call made, or True when none was needed.
      Dim wkOK    As Boolean
      Dim wkTpINSS As String
      Dim rsAux   As DAORecordset

      wkOK = True

      ' The competence date is taken from the global reference date and is used below to decide
      ' whether the employee's admission precedes it.
      locdtCOmpetencia = glbDtRef

      ' supCreateRecordset returns True on failure, which is why True here marks the whole
      ' operation as not OK.
      If supCreateRecordset("SELECT CdMatricula, SqContrato, " & _
                            "       DtAdmissao, cdVinculoEmpregaticio " & _
                            "  FROM Funcionario " & _
                            " WHERE cdPessoa =" & loccdPessoa, _
                            0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.snpDynaset, _
                            glbPlataforma, _
                            snpWk) Then
         wkOK = False
      Else
         ' Only the first Funcionario row for this person is examined; a person with no row skips
         ' all checks.
         If Not snpWk.EOF Then
            ' The return value is not tested; the result is judged only by rsAux.EOF below.
            Call supCreateRecordset("SELECT TpFgts, TpINSS " & _
                                    "  FROM VinculoEmpregaticio " & _
                                    " WHERE cdVinculoEmpregaticio = " & Val(snpWk("cdVinculoEmpregaticio").Value), _
                                    0, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.snpDynaset, _
                                    glbPlataforma, _
                                    rsAux)

            ' A missing bond type skips every check and jumps straight to closing snpWk.
            If rsAux.EOF Then rsAux.Close() : GoTo MovePróximo

            wkTpINSS = rsAux("TpINSS").Value

            ' Bonds whose INSS type is C, 1, T or 2 and whose FGTS type is "N" are excluded from
            ' recording.
            If (wkTpINSS = "C" Or
                wkTpINSS = "1" Or
                wkTpINSS = "T" Or
                 wkTpINSS = "2") And _
                rsAux("TpFGTS").Value = "N" Then
               rsAux.Close()
               GoTo MovePróximo
            End If

            rsAux.Close()
            ' Compares the first day of the admission month with the competence date. An employee
            ' admitted mid-month is still checked unless the competence date is itself on or
            ' before that first day.
            If VB6Methods.CDate6("01/" & VB6Methods.Format6(snpWk("dtAdmissao").Value, "mm/yyyy", 0, 0)) < _
               VB6Methods.CDate6(VB6Methods.Format6(locdtCOmpetencia, "dd/mm/yyyy", 0, 0)) Then

               ' The address counts as changed when either the street code or the address text
               ' differs from the values kept in the Sefip fields; code 999 is stored with a
               ' single blank as previous content.
               If Not Val(mskCdLogradouro.Text) = LocCdLogradouroSefip Or _
                  LocDsEnderecoSefip <> txtDsEndereco.Text Then
                  LocCdAlteraCadastro = 999
                  LocDsConteudoAnterior = " "
                  wkOK = GravaHistoricoAlteracaoCadastral("O Endereço foi alterado, confirma o registro desta " & _
                                                          "alteração para a SEFIP?")
               End If

               ' The PIS check needs a previous PIS greater than zero, so a person who had none
               ' loaded never produces a 405 record.
               If LocNrPisAnterior > 0 And _
                  LocNrPisAnterior <> Val(mskNrPis.Text) Then
                  LocCdAlteraCadastro = 405
                  LocDsConteudoAnterior = Trim$(LocNrPisAnterior)
                  wkOK = GravaHistoricoAlteracaoCadastral("O PIS foi alterado, confirma o registro " & _
                                                          "desta alteração para a SEFIP?")
               End If

               ' Names are compared after trimming, so only leading or trailing spaces do not
               ' count as a change; an empty previous name skips the check.
               If LocNmPessoaAnterior <> "" And _
                  Trim$(LocNmPessoaAnterior) <> Trim$(txtnmPessoa.Text) Then
                  LocCdAlteraCadastro = 404
                  LocDsConteudoAnterior = Trim$(LocNmPessoaAnterior)
                  wkOK = GravaHistoricoAlteracaoCadastral("O Nome foi alterado, confirma o registro " & _
                                                           "desta alteração para a SEFIP?")
               End If

               ' The birth date check is skipped when the typed text is not a valid date; the
               ' previous date is stored formatted as dd/mm/yyyy.
               If VB6Methods.IsDate6(mskDtNascimento.Text) And _
                  VB6Methods.CDate6(LocDtNascimentoAnterior) <> VB6Methods.CDate6(mskDtNascimento.Text) Then
                  LocCdAlteraCadastro = 428
                  LocDsConteudoAnterior = VB6Methods.Format6(LocDtNascimentoAnterior, "dd/mm/yyyy", 0, 0)
                  wkOK = GravaHistoricoAlteracaoCadastral("A Data de Nascimento foi alterada, confirma o registro " & _
                                                          "desta alteração para a SEFIP?")
               End If

               ' The work card is checked only when either the previous number or the previous
               ' series held a real value, meaning neither blank nor "0".
               If (Trim$(LocNrCarteiraAnterior) <> "" And
                   Trim$(LocNrCarteiraAnterior) <> "0") Or
                  (Trim$(LocNrSerieCarteiraAnterior) <> "" And
                   Trim$(LocNrSerieCarteiraAnterior) <> "0") Then
                  If (LocNrCarteiraAnterior <> Val(mskNrCarteiraprof.Text)) Or
                     LocNrSerieCarteiraAnterior <> txtNrSerieCarteiraProf.Text Then
                     LocCdAlteraCadastro = 403
                     ' Previous content is the number padded to 7 digits followed by the series
                     ' padded to 5; for example, number 1234 with series 12 gives "000123400012".
                     LocDsConteudoAnterior = VB6Methods.Format6(LocNrCarteiraAnterior, "0000000", 0, 0) & _
                                             VB6Methods.Format6(LocNrSerieCarteiraAnterior, "00000", 0, 0)
                     wkOK = GravaHistoricoAlteracaoCadastral("O número da CTPS foi alterada, confirma o registro " & _
                                                             "desta alteração para a SEFIP?")
                  End If
               End If
            Else
' Target for the skip jumps above; control falls through to closing snpWk.
MovePróximo:
            End If
         End If

         snpWk.Close()

      End If

      AtualizaSefip = wkOK
   End Function
   ''' <summary>
   ''' Returns True only when a configuration row exists for this tab and field and its
   ''' inCampoObrigatorio value is "S". A blank field ID, a failed query, a missing row or any other
   ''' flag value gives False.
   ''' </summary>
   Public Function funCampoObrigatorio(
      ByVal parGuia As Short,
      ByVal parCampoID As String
   ) As Boolean

      Dim rs As DAORecordset

      funCampoObrigatorio = False

      If Trim$(parCampoID) = "" Then
         Exit Function
      End If

      ' parCampoID is concatenated without quotes, so it is expected to be numeric text.
      Dim sql As String = "SELECT * FROM INSTALACAOCAMPOSOBRIGATORIOSPESSOA " &
                          " WHERE " &
                          " cdGuia = " & CStr(parGuia) &
                          " AND cdCampoID = " & parCampoID

      If supCreateRecordset(sql, 0,
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.snpDynaset,
                            glbPlataforma,
                            rs) Then
      Else
         If Not rs.EOF Then
            If rs("inCampoObrigatorio").Value = "S" Then
               funCampoObrigatorio = True
            End If
            If rs("inCampoObrigatorio").Value = "N" Then
               funCampoObrigatorio = False
            End If
         End If
         rs.Close()
      End If
   End Function

   ''' <summary>
   ''' Only when the first deficiency option (index 1) is selected does this update the employee's
   ''' infoCota to the item ID resolved for "N". Otherwise nothing is written and True is returned;
   ''' False comes only from a failed update.
   ''' </summary>
   Public Function funAtualizaInfoCotaFuncionario() As Boolean
      Dim sqlUpdate As String

      If cboDeficiente.ListIndex = 1 Then
         sqlUpdate = "Update Funcionario SET infoCota =" & glfClsSocialValida.RetornaCampoItemID(glfClsSocialValida.RetornaCampoID("infoCota"), "N") & " where cdPessoa = " & loccdPessoa
         If Not supExecutaSQL(sqlUpdate, 0, glbDatabaseEmpresaODBC) Then
            Return False
         End If
      End If

      Return True

   End Function

   Public Sub CboDeclaracaoBens_Leave()
      Try
         Call supValidaCampo(CboDeclaracaoBens)
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Stops at a failed validation. Index 1 disables and resets the deficiency type and observation
   ''' fields; any other choice enables them and moves focus to the type combo.
   ''' </summary>
   Public Sub cboDeficiente_Leave()
      Try
         If Not supValidaCampo(cboDeficiente) Then Exit Sub

         If cboDeficiente.ListIndex = 1 Then
            cboTipoDeficiencia.Enabled = False
            cboTipoDeficiencia.ListIndex = 0
            txtDsObservacaoDeficiencia.Enabled = False
         Else
            cboTipoDeficiencia.Enabled = True
            txtDsObservacaoDeficiencia.Enabled = True
            Call supVoltaCampo(cboTipoDeficiencia)
         End If
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub cboFatorRh_Leave()
      Try
         Call supValidaCampo(cboFatorRh)
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub CboLaudoInspecao_Leave()
      Try
         supValidaCampo(CboLaudoInspecao)
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub cboRacaCor_Leave()
      Try
         supValidaCampo(cboRacaCor)
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub cboTipoDeficiencia_Leave()
      Try
         supValidaCampo(cboTipoDeficiencia)
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub cboTipoSanguineo_Leave()
      Try
         ' Clearing the blood type resets the Rh factor to its first entry, so no Rh value remains
         ' without a blood type.
         If Not supValidaCampo(cboTipoSanguineo) Then Exit Sub
         If Trim$(cboTipoSanguineo.Text) = "" Then
            cboFatorRh.ListIndex = 0
         End If
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Private Sub Form_Initialize()
      Try

         '   Inclusão do eSocial V02_00_00 inicio
         Call FactoryTriggerTCE_Initialize()

         ' Each container gets a new record before its fields are defined. The TCEE parameters
         ' carry only CdPessoa, while the TCE parameters also carry CdEventoInstrucao and
         ' CdOcorrencia.
         Call locParametrosTCEE.Insert
         Call locParametrosTCEE.AddField("CdPessoa", enuContainerDataType.ctgNumber)

         Call locParametrosTCE.Insert
         Call locParametrosTCE.AddField("CdPessoa", enuContainerDataType.ctgNumber)
         Call locParametrosTCE.AddField("CdEventoInstrucao", enuContainerDataType.ctgNumber)
         Call locParametrosTCE.AddField("CdOcorrencia", enuContainerDataType.ctgNumber)
         '   Inclusão do eSocial V02_00_00 fim

      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub Form_Paint()
      Try

         ' locPrimeiraVez limits this setup to the first paint.
         If locPrimeiraVez Then
            locPrimeiraVez = False

            ' Tab 6 is shown only when objTipoTab has entries, and its control is enabled to
            ' match.
            picTabs.TabVisible(6) = objTipoTab.Count > 0
            ocxTab6.Enabled = picTabs.TabVisible(6)

            ' ReDim with Count as upper bound gives indexes 0 through Count, one slot per list
            ' entry used by lstTabela_Click.
            ReDim objCadastrosVariavelVisual(objTipoTab.Count)
            Call TrocaTab(picTabs, 0)
            Call supVoltaCampo(txtnmPessoa)
         End If

      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub mskDtAnoChegada_ButtonClick()
      Try

         ' glbdtCalendario carries the date in and out of the modal calendar form; only a valid
         ' date is copied back, and both branches re-enable the field and return focus.
         glbdtCalendario = mskDtAnoChegada.Text
         GPForms.frmCalendario.Show(1, Nothing)
         If VB6Methods.IsDate6(glbdtCalendario) Then
            mskDtAnoChegada.Text = glbdtCalendario
            mskDtAnoChegada.Enabled = True
            Call supVoltaCampo(mskDtAnoChegada)
         Else
            mskDtAnoChegada.Enabled = True
            Call supVoltaCampo(mskDtAnoChegada)
         End If

      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub lstTabela_Click()
      Try

         trgTabela.Columns = 1
         trgTabela.VListColumn = 1
         trgTabela.VListStyle = 0
         ' The grid is detached from the previously selected object before it is bound to the new
         ' one, so only one object drives trgTabela at a time.
         If Not objCadastroVariavelVisual Is Nothing Then
            objCadastroVariavelVisual.GridDados.Grid = Nothing
         End If

         ' The list index selects the object from the array sized in Form_Paint.
         objCadastroVariavelVisual = objCadastrosVariavelVisual(lstTabela.ListIndex)

         objCadastroVariavelVisual.GridDados.Grid = trgTabela
         If supAmbienteDesktop() Then
            trgTabela.ExitMode = SUControls.SUGridSelectionExitMode.modeExitNone
         End If
         ' The grid is built, an empty last row is appended for new entries, and then the display
         ' is refreshed, in that order.
         Call objCadastroVariavelVisual.GridDados.MontaGrid()
         Call objCadastroVariavelVisual.InserirLinhaFinal()
         Call objCadastroVariavelVisual.GridDados.Atualiza()

      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub lstTabela_Enter()
      Try
         supVoltaCampo(trgTabela)
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub ocxMasknmSocial_Leave()
      Try
         supValidaCampo(ocxMasknmSocial)
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub trgTabela_CellWillChange(ByRef Row As Integer, ByRef Col As Short, ByRef GoNext As Boolean, ByRef Cancel As Boolean)
      Try

         ' The table list is disabled while the current row fails validation, which keeps the user
         ' from switching tables with an invalid row.
         lstTabela.Enabled = objCadastroVariavelVisual.ValidarLinha(Row)

      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub mskDtValidadeOC_Leave()
      Try
         If Not supValidaCampo(mskDtValidadeOC) Then
            Exit Sub
         End If

         ' The date check runs only after the generic field validation succeeds.
         If Not ValidaData(mskDtValidadeOC) Then
            Exit Sub
         End If
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub mskTpVisto_ButtonClick()
      Dim rs As DAORecordset
      Dim parId As String
      Try
         ' Finds the ID of the "classTrabEstrang" field in the general database, then uses it to
         ' filter the code lookup.
         Dim sql As String = "SELECT ID FROM eSocial_Campo WHERE NM_CAMPO = 'classTrabEstrang'"

         parId = ""

         If supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, _
                               TipoRecordset.snpDynaset, glbPlataforma, _
                               rs) Then
         Else
            parId = rs("ID").Value
            rs.Close()

            ' These globals configure the shared lookup dialog before supConsultaTabela opens it.
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            glbTituloConsulta = "Tipo de Visto"
            glbNomeTabela = "eSocial_CampoItem"
            glbCampo = "[CD_ITEM] [DS_ITEM]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CD_ITEM DS_ITEM "
            glbTamanhoColunas = "10 400"
            glbSQL = "SELECT CD_ITEM, DS_ITEM " & _
                     "  FROM eSocial_CampoItem " & _
                     " WHERE ID_CAMPO = " & parId


            Call supConsultaTabela("", Nothing)

            ' supRetiraRetorno is read twice, yielding values in the order set in glbRetorno:
            ' first the code, then the description.
            mskTpVisto.Text = supRetiraRetorno()
            txtDsTipoDoVisto.Caption = supRetiraRetorno()
         End If

      Catch objException As Exception
         supTrataErro(Err, Nothing)

      Finally
         rs.Close()
      End Try
   End Sub

   Private Sub CarregaTempoResidencia()
      Dim sql As String
      Dim rs As DAORecordset

      ' Items are shown as "code - description" and sorted by cd_ordem; on a failed query or no
      ' rows the combo is left untouched.
      sql = "select id, cd_item, CONCAT(cd_item, ' - ', ds_item) as descricao from eSocial_CampoItem where id_campo = 151000 order by cd_ordem"

      If supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, _
                         TipoRecordset.snpDynaset, glbPlataforma, _
                         rs) Then
         rs.Close()
         Return
      End If

      If rs.EOF Then
         rs.Close()
         Return
      End If

      ' A blank entry is added first so the field can be left empty.
      cbotmpResid.AddItem(" ", 0)
      While Not rs.EOF
         cbotmpResid.AddItem(rs("descricao").Value, rs("cd_item").Value)
         rs.MoveNext()
      End While

      rs.Close()
   End Sub

   ''' <summary>
   ''' The visa field and its caption are cleared first, so any failure leaves both empty. The code
   ''' goes through Val, so "07" is searched as 7 and non-numeric text as 0.
   ''' </summary>
   Private Function verificaTpVisto(ByVal parCodigo As String) As Boolean
      Dim sql As String = "SELECT ID FROM eSocial_Campo WHERE NM_CAMPO = 'classTrabEstrang'"

      Dim rs As DAORecordset

      Dim parId As String = ""

      verificaTpVisto = False

      txtDsTipoDoVisto.Caption = ""
      mskTpVisto.Clear()

      If supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, _
                            TipoRecordset.snpDynaset, glbPlataforma, _
                            rs) Then
         rs.Close()
         Exit Function
      End If

      parId = rs("ID").Value

      rs.Close()

      sql = "SELECT CD_ITEM, DS_ITEM FROM eSocial_CampoItem WHERE CD_ITEM = " & CStr(Val(parCodigo)) & " AND ID_CAMPO = " & parId
      If supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, _
                            TipoRecordset.snpDynaset, glbPlataforma, _
                            rs) Then
         rs.Close()
         Exit Function
      ElseIf rs.EOF Then
         rs.Close()
         Exit Function
      Else
         mskTpVisto.Text = CStr(rs("CD_ITEM").Value)
         txtDsTipoDoVisto.Caption = CStr(rs("DS_ITEM").Value)
         rs.Close()
         verificaTpVisto = True
         Exit Function
      End If
   End Function

   Public Sub mskTpVisto_Leave()
      Try
         ' VB's And evaluates both sides, so the arrival date is validated on every leave. The
         ' early exit needs the text "0" together with a valid arrival date and an unfilled visa
         ' field.
         If Trim$(mskTpVisto.Text) = "0" And _
             supValidaCampo(mskDtAnoChegada) AndAlso _
             Not supCampoPreenchido(mskTpVisto) Then
            Exit Sub
         End If

         ' With And, verificaTpVisto also runs when the text is "0", clearing the visa fields,
         ' although only non-"0" codes can raise the message.
         If Trim$(mskTpVisto.Text) <> "0" And _
             Not verificaTpVisto(mskTpVisto.Text) Then

            Call supSMsgBox("Tipo de Visto não cadastrado.", vbExclamation)
            Call supVoltaCampo(mskTpVisto)
            Exit Sub
         End If

      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Each navigation button changes tab on receiving focus. The previous-tab buttons map 1→5, 2→0,
   ''' 3→1, 5→3 and 6→4, and next button 1 goes to tab 1, using zero-based tab indexes.
   ''' </summary>
   Private Sub cmdGuiaAnterior1_Enter()
      Try
         Call TrocaTab(picTabs, 5)
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub
   Private Sub cmdGuiaAnterior2_Enter()
      Try
         Call TrocaTab(picTabs, 0)
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub
   Private Sub cmdGuiaAnterior3_Enter()
      Try
         Call TrocaTab(picTabs, 1)
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub
   Private Sub cmdGuiaAnterior5_Enter()
      Try
         Call TrocaTab(picTabs, 3)
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub
   Private Sub cmdGuiaAnterior6_Enter()
      Try
         Call TrocaTab(picTabs, 4)
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub
   Private Sub cmdProximaGuia1_Enter()
      Try
         Call TrocaTab(picTabs, 1)
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

End Class
