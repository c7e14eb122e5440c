' Maintains the description text stored in CargoAtribuicoes for one cargo and function pair. Only
' rows with sqAtribuicao = 0 are read, replaced or deleted, and the same text can also be printed
' as a report. The user enters a cargo in mskCdCargo, which is checked with LeituraCargo and then
' locked. Next comes a function in txtcdFuncao, where a blank means "Todas" and is stored as a
' single space. MostraAtribuicoes then loads any existing text and locks both key fields. Lookups
' share state through the glb* globals: they are set before supConsultaTabela runs, and the chosen
' key comes back in glbItemSelect.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrDescricaoCargo
   Inherits SULibrary.SUControlador

   Dim LocX As Integer
   Dim locContador As Short
   Dim locLen As Short
   ''' <summary>
   ''' Start-up flag set in Form_Load and consumed by the first Form_Paint, so the form is cleared
   ''' once more after it is first drawn.
   ''' </summary>
   Dim locPrimeiraVez As Short
   Dim locNatureza As New VB6FixedString(1)

   ' Abaixo, conteúdo de Globais utilizadas nas consultas
   Dim locChamada As String = ""

   ''' <summary>
   ''' mskCdCargo and txtcdFuncao together form the key (cdCargo, cdFuncao) of the CargoAtribuicoes
   ''' row being edited, and txtDsCargo holds that row's dsAtribuicao text.
   ''' </summary>
   Public WithEvents mskCdCargo As SUControls.ISUMask
   Public WithEvents txtcdFuncao As SUControls.ISUMask
   Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
   Public WithEvents cmdCargoCadastrado As SUControls.ISUCommandButton
   Public WithEvents cmdFuncaoCadastrada As SUControls.ISUCommandButton
   Public WithEvents txtDsCargo As SUControls.ISUMask

   ''' <summary>
   ''' Prints a page heading, then walks the recordset and prints a heading line each time the cargo
   ''' or function changes. Every row's dsAtribuicao is word-wrapped under its heading. Each normal
   ''' exit after the recordset opens goes through FimRelatorioDescricaoCargo.
   ''' </summary>
   Private Sub Imprime_DescricaoCargo()
      ' Monta o Relatório de Descrição dos Cargos

      Dim snpRelatorio As DAORecordset = Nothing

      Dim locSQL As String = ""
      Dim LocLinha As String = ""
      Dim locContaRegistro As Short
      Dim locdsFuncao As String = ""
      Dim locdsCargo As New VB6FixedString(50)
      Dim locdscdFuncao As New VB6FixedString(50)

      Try

         ' With both key fields empty, every row of the table is listed with no sqAtribuicao
         ' filter. Otherwise Val turns the cargo text into a number, so an empty cargo with a
         ' filled function filters on cdCargo = 0.
         If mskCdCargo.Text = "" And txtcdFuncao.Text = "" Then

            locSQL = " SELECT * " & vbNewLine &
                    "                             FROM CargoAtribuicoes"
         Else
            locSQL = String.Format(" SELECT * " & vbNewLine &
                     "                              FROM CargoAtribuicoes " & vbNewLine &
                     "                             WHERE cdCargo = {0}", Val(mskCdCargo.Text))

            If Trim(txtcdFuncao.Text) <> "" Then
               ' The function code goes through supDuplicaAspas and is then placed inside a
               ' double-quoted literal.
               locSQL &= String.Format(" AND cdFuncao = ""{0}""", supDuplicaAspas(txtcdFuncao.Text))
            End If

            locSQL &= "  AND sqAtribuicao = 0"

         End If

         ' If the query cannot be opened there is no recordset to close, so the method just
         ' leaves.
         If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSomenteLeitura, glbPlataforma, snpRelatorio) Then
            Exit Sub
         End If

         ' On an empty result the recordset is still closed, and Grava, disabled by
         ' sbbButtonBar_Imprime, is turned back on.
         If snpRelatorio.EOF Then
            supSMsgBox("Nenhum registro encontrado.", 48)
            Call FimRelatorioDescricaoCargo(snpRelatorio)
            Exit Sub
         End If

         Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

         'Inicializa o relatório
         If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relação Descrição Cargos@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Cargo  Nome Cargo                                          Função  Descrição @>", Nothing) Then
            Call FimRelatorioDescricaoCargo(snpRelatorio)
            Exit Sub
         End If

         ' The dashed line is printed once under the page heading, before any data.
         supImprimeLinha(String6(145, "-"), "")

         supImprimeLinha(LocLinha, "")

         ' The "previous key" starts at 0 and "0", so the first row gets a heading unless it has
         ' exactly those values.
         Dim locCdCargo As Short = 0
         Dim locCdFuncao As String = "0"

         Do While Not snpRelatorio.EOF

            locdsFuncao = snpRelatorio("dsAtribuicao").Value

            ' Example: rows keyed (10,"A"), (10,"A"), (10,"B") print a heading before the first
            ' and third rows only. The second row only adds its wrapped text.
            If locCdCargo <> snpRelatorio("cdCargo").Value Or locCdFuncao <> snpRelatorio("cdFuncao").Value Then

               locdsCargo.Value = BuscaDescricao("Cargo", snpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", "")

               ' A blank function code is the "all functions" entry, so it is labelled "Todas"
               ' instead of being looked up.
               If Trim(snpRelatorio("cdFuncao").Value) = "" Then
                  locdscdFuncao.Value = "Todas"
               Else
                  locdscdFuncao.Value = BuscaDescricao("CargoFuncao", snpRelatorio("cdFuncao").Value, "cdCargo", "dsFuncao", "")
               End If

               ' The heading line fills four fields of LocLinha: cargo code, cargo name, function
               ' code and function name, each with its own width and column.
               supMontaLinha(LocLinha, Format6(snpRelatorio("cdCargo").Value, "###0", 0, 0), 4, "D", 3)
               supMontaLinha(LocLinha, locdsCargo.Value, 50, "E", 8)
               supMontaLinha(LocLinha, Format6(snpRelatorio("cdFuncao").Value, "###0", 0, 0), 4, "D", 62)
               supMontaLinha(LocLinha, locdscdFuncao.Value, 50, "E", 68)
               supImprimeLinha(LocLinha, "")
               supImprimeLinha(LocLinha, "")

               ' Remember this key so later rows with the same cargo and function print only their
               ' text.
               locCdCargo = snpRelatorio("cdCargo").Value
               locCdFuncao = snpRelatorio("cdFuncao").Value

            End If

            supWordWrapString(snpRelatorio("dsAtribuicao").Value, 65, 67, True)
            supImprimeLinha(LocLinha, "")
            supImprimeLinha(LocLinha, "")

            snpRelatorio.MoveNext()

         Loop

         supImprimeLinha(LocLinha, "")
         supImprimeLinha(LocLinha, "")
         supImprimeLinha(LocLinha, "")
         supFinalizaRelatorio(Nothing)

         Call FimRelatorioDescricaoCargo(snpRelatorio)

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      Finally
         Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      End Try

   End Sub

   ''' <summary>
   ''' Closes the report recordset and re-enables Grava, which sbbButtonBar_Imprime disabled before
   ''' printing.
   ''' </summary>
   Private Sub FimRelatorioDescricaoCargo(ByVal snpRelatorio As DAORecordset)

      snpRelatorio.Close()

      sbbButtonBar.Buttons.Item("Grava").Enabled = True

   End Sub

   ''' <summary>
   ''' Opens a lookup that lists only cargos already having a sqAtribuicao = 0 row. The button is
   ''' disabled while the lookup runs. A chosen code moves focus to the function field. With no
   ''' choice, focus returns to the cargo field if it is still editable, and to the function field
   ''' otherwise.
   ''' </summary>
   Public Sub cmdCargoCadastrado_Click()

      Try
         cmdCargoCadastrado.Enabled = False

         glbTituloConsulta = "Cargo"
         glbNomeTabela = "Cargo"
         ' glbCampo, glbNomeColunas and glbTamanhoColunas are parallel lists of four entries:
         ' field, column title and width.
         glbCampo = "[cdCargoGrupo][dsCargoGrupo][CdCargo][DsCargo]"
         glbNomeColunas = "[Grupo][Descrição][Cargo] [Descrição]"
         glbTamanhoColunas = "6 30 6 30"
         glbRetorno = "CdCargo"
         glbSQL = "SELECT DISTINCT dsCargoGrupo, Cargo.* " & vbNewLine &
                        "                        FROM Cargo, CargoGrupo, CargoAtribuicoes  " & vbNewLine &
                           "                       WHERE CargoGrupo.cdCargoGrupo       = Cargo.cdCargoGrupo " & vbNewLine &
                           "                         AND Cargo.cdCargo                 = CargoAtribuicoes.cdCargo " & vbNewLine &
                           "                         AND CargoAtribuicoes.sqAtribuicao = 0 " & vbNewLine &
                           "                    ORDER BY DsCargo"

         glbNomeDatabase = ""

         glbConnect = glbDatabaseEmpresaODBC.Connect

         supConsultaTabela("", Nothing)

         cmdCargoCadastrado.Enabled = True

         ' glbItemSelect is reset to Null6 after use so a later lookup does not see this selection
         ' again.
         If glbItemSelect <> "" Then
            mskCdCargo.Text = glbItemSelect
            supVoltaCampo(txtcdFuncao)
            glbItemSelect = VB6VariantMethods.Null6
         Else
            If mskCdCargo.Enabled Then
               Call supVoltaCampo(mskCdCargo)
            Else
               Call supVoltaCampo(txtcdFuncao)
            End If
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' A chosen cargo is copied into the field, and a TAB moves focus on so the field's Leave
   ''' validation runs.
   ''' </summary>
   Public Sub mskCdCargo_ButtonClick()

      Try
         ConsultaTabela("Cargo", "")

         If glbItemSelect <> "" Then
            mskCdCargo.Text = glbItemSelect
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' Grava stays disabled during printing and is re-enabled by FimRelatorioDescricaoCargo.
   ''' </summary>
   Public Sub sbbButtonBar_Imprime()

      Try
         sbbButtonBar.Buttons.Item("Grava").Enabled = False

         Imprime_DescricaoCargo()

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' Lists every function registered in CargoFuncao for the cargo number taken from mskCdCargo,
   ''' whether or not it already has a description. A null selection returns focus to the field. A
   ''' non-empty one fills and re-enables the field, then tabs out to trigger its validation.
   ''' </summary>
   Public Sub txtcdFuncao_ButtonClick()

      Try
         glbTituloConsulta = "Função"
         glbNomeTabela = "CargoFuncao"
         glbCampo = "[CdCargo][DsCargo][cdFuncao][dsFuncao]"
         glbNomeColunas = "[Cargo][Descrição][Função][Descrição]"
         glbTamanhoColunas = "6 30 6 30"
         glbRetorno = "cdFuncao"
         glbSQL = String.Format("SELECT CargoFuncao.cdFuncao, CargoFuncao.dsFuncao, Cargo.* " & vbNewLine &
                        "                         FROM Cargo, CargoFuncao " & vbNewLine &
                           "                        WHERE Cargo.cdCargo = {0}" & vbNewLine &
                           "                          AND Cargo.cdCargo = CargoFuncao.cdCargo" & vbNewLine &
                           "                     ORDER BY DsCargo, dsFuncao", Val(mskCdCargo.Text))

         glbNomeDatabase = ""

         glbConnect = glbDatabaseEmpresaODBC.Connect

         supConsultaTabela("", Nothing)

         If IsNull(glbItemSelect) Then
            supVoltaCampo(txtcdFuncao)
         Else
            If glbItemSelect <> "" Then
               txtcdFuncao.Text = glbItemSelect
               txtcdFuncao.Enabled = True
               supVoltaCampo(txtcdFuncao)
               SendKeys("{TAB}", False)
               glbItemSelect = VB6VariantMethods.Null6
            End If
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' Deletes the sqAtribuicao = 0 row for the current cargo and function after confirmation and
   ''' authorization. Declining the confirmation clears the form. Because these exits sit inside the
   ''' outer Try, the Finally still restores the mouse pointer.
   ''' </summary>
   Public Sub sbbButtonBar_Exclui()

      'Script da Execução: Exclui o registro corrente
      Try

         Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

         If Not supConfirmaExclusao() Then
            supLimpaForm(Me.Form)
            Exit Sub
         End If

         If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
         End If

         Try

            ' Delete and log run in one transaction. Any exception rolls back and is rethrown to
            ' the outer Catch for reporting.
            supBeginTrans()

            'Remove o Cargo da tabela de Atribuições

            If Not supCreateRecordset(String.Format("DELETE FROM CargoAtribuicoes " & vbNewLine &
                                                       "                                     WHERE CargoAtribuicoes.cdCargo  = {0}" & vbNewLine &
                                                       "                                       AND CargoAtribuicoes.cdFuncao = '{1}'" & vbNewLine &
                                                       "                                       AND sqAtribuicao              = 0", Val(mskCdCargo.Text), Replace(txtcdFuncao.Text, "'", "''")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExec, glbPlataforma) Then
               Call supRollback()
               supLimpaForm(Me.Form)
               Exit Sub
            End If

            ' Grava log de usuário
            supLogAtualizacao(sbbButtonBar.Menu, "EXC Descrição-Cargo:" & mskCdCargo.Text & " Função: " & txtcdFuncao.Text)

            supCommitTrans()

         Catch
            supRollback()
            Throw
         End Try

         supLimpaForm(Me.Form)

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      Finally
         Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      End Try

   End Sub

   ''' <summary>
   ''' Lists functions of the cargo that already have a description row. The UNION adds a "Todas"
   ''' entry with cdFuncao ' ' when the cargo has a blank-function row. The alias ds1 gives both
   ''' branches a common column to sort by. Both placeholders receive the same cargo number.
   ''' </summary>
   Public Sub cmdFuncaoCadastrada_Click()

      Try
         cmdFuncaoCadastrada.Enabled = False

         glbTituloConsulta = "Função"
         glbNomeTabela = "CargoFuncao"
         glbCampo = "[CdCargo][DsCargo][cdFuncao][dsFuncao]"
         glbNomeColunas = "[Cargo][Descrição][Função][Descrição]"
         glbTamanhoColunas = "6 30 6 30"
         glbRetorno = "cdFuncao"
         glbSQL = String.Format("SELECT CargoFuncao.cdFuncao, CargoFuncao.dsFuncao, Cargo.dsCargo AS ds1, Cargo.*" & vbNewLine &
                        "                         FROM Cargo, CargoFuncao, CargoAtribuicoes" & vbNewLine &
                           "                        WHERE Cargo.cdCargo                 = {0}" & vbNewLine &
                           "                          AND Cargo.cdCargo                 = CargoFuncao.cdCargo" & vbNewLine &
                           "                          AND Cargo.cdCargo                 = CargoAtribuicoes.cdCargo" & vbNewLine &
                           "                          AND CargoFuncao.cdFuncao          = CargoAtribuicoes.cdFuncao " & vbNewLine &
                           "                          AND CargoAtribuicoes.sqAtribuicao = 0" & vbNewLine &
                           "                    UNION" & vbNewLine &
                           "                       SELECT ' ' AS cdFuncao, 'Todas' AS dsFuncao, Cargo.dsCargo AS ds1, Cargo.*" & vbNewLine &
                           "                         FROM Cargo, CargoAtribuicoes" & vbNewLine &
                           "                        WHERE Cargo.cdCargo                 = {1}" & vbNewLine &
                           "                          AND Cargo.cdCargo                 = CargoAtribuicoes.cdCargo " & vbNewLine &
                           "                          and CargoAtribuicoes.sqAtribuicao = 0" & vbNewLine &
                           "                          AND CargoAtribuicoes.cdFuncao     = ' '" & vbNewLine &
                           "                     ORDER BY ds1, dsFuncao", Val(mskCdCargo.Text), Val(mskCdCargo.Text))

         glbNomeDatabase = ""

         glbConnect = glbDatabaseEmpresaODBC.Connect

         supConsultaTabela("", Nothing)

         cmdFuncaoCadastrada.Enabled = True

         If glbItemSelect <> "" Then
            txtcdFuncao.Text = glbItemSelect
            supVoltaCampo(txtcdFuncao)
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
         Else
            supVoltaCampo(txtcdFuncao)
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' Saves the description by deleting any existing sqAtribuicao = 0 row for the key and inserting
   ''' a new one in a single transaction. The cargo must exist, checked with LeituraCargo where an
   ''' empty result means not registered. A non-blank function must exist in BuscaFuncaoCargo.
   ''' </summary>
   Public Sub sbbButtonBar_Grava()

      Dim locFuncao As String = ""

      'Script da Execução: Grava o registro corrente
      Try
         If Not supValidaCampo(txtDsCargo) Then
            Exit Sub
         End If

         If Not supCampoPreenchido(txtDsCargo) Then
            Exit Sub
         End If

         ' Verifica existência do Cargo
         locFuncao = ""
         locFuncao = LeituraCargo(mskCdCargo.Text)

         If locFuncao = "" Then
            supSMsgBox("Cargo não cadastrado.", 48)
            mskCdCargo.Enabled = True
            supVoltaCampo(mskCdCargo)
            Exit Sub
         End If

         ' Verifica se existe a função Cargo
         locFuncao = Trim(txtcdFuncao.Text)
         txtcdFuncao.Description = ""

         ' Example: a blank function becomes " ", Trim(" ") is still "", so the existence check
         ' below is skipped. A code such as "12" is checked.
         If Trim(locFuncao) = "" Then
            locFuncao = " "
         End If

         If Trim(locFuncao) <> "" Then
            locFuncao = BuscaFuncaoCargo(mskCdCargo.Text, txtcdFuncao.Text)

            If locFuncao = "" Then
               supSMsgBox("Função não cadastrada.", 48)
               txtcdFuncao.Enabled = True
               supVoltaCampo(txtcdFuncao)
               Exit Sub
            End If
         End If

         If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
         End If

         Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

         Try
            supBeginTrans()

            ' The outcome of this DELETE is not tested, so saving works the same whether or not a
            ' row existed before.
            Call supCreateRecordset(String.Format("DELETE FROM CargoAtribuicoes" & vbNewLine &
                                             "                                     WHERE CargoAtribuicoes.cdCargo  = {0}" & vbNewLine &
                                             "                                       AND CargoAtribuicoes.cdFuncao = '{1}'" & vbNewLine &
                                             "                                       AND sqAtribuicao              = 0", Val(mskCdCargo.Text), Replace(txtcdFuncao.Text, "'", "''")), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              snpExec, glbPlataforma)

            ' The text is trimmed, and an empty description is stored as a single space. A failed
            ' INSERT rolls back and clears the form.
            If Not supCreateRecordset(String.Format("INSERT INTO CargoAtribuicoes " & vbNewLine &
                                                "                                (" & vbNewLine &
                                                "                                  cdCargo " & vbNewLine &
                                                "                                  ,cdFuncao " & vbNewLine &
                                                "                                  ,sqAtribuicao " & vbNewLine &
                                                "                                  ,dsAtribuicao" & vbNewLine &
                                                "                                ) " & vbNewLine &
                                                "                          VALUES " & vbNewLine &
                                                "                                (" & vbNewLine &
                                                "                                  {0} " & vbNewLine &
                                                "                                  ,""{1}"" " & vbNewLine &
                                                "                                  ,0" & vbNewLine &
                                                "                                  ,""{2}"" " & vbNewLine &
                                                "                                )", Val(mskCdCargo.Text), supDuplicaAspas(txtcdFuncao.Text), supDuplicaAspas(If(Trim(txtDsCargo.Text) = "", " ", Trim(txtDsCargo.Text)))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExec, glbPlataforma) Then
               Call supRollback()
               supLimpaForm(Me.Form)
               Exit Sub
            End If

            ' Grava log de usuário
            supLogAtualizacao(sbbButtonBar.Menu, "ALT Descrição-Cargo:" & mskCdCargo.Text & " Função: " & txtcdFuncao.Text)

            supCommitTrans()

         Catch
            supRollback()
            Throw
         End Try

         supLimpaForm(Me.Form)
         ' Leaving here still runs Finally, which restores the mouse pointer.
         Exit Sub

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      Finally
         Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      End Try

   End Sub

   ''' <summary>
   ''' Clears in two steps. With a function code present, the cargo is kept and only the function is
   ''' reopened. Once the function field is empty, a further call also clears and reopens the cargo.
   ''' </summary>
   Public Sub sbbButtonBar_Limpa()

      ' ---------------------------------------
      ' Limpa os campos do formulário corrente
      ' ---------------------------------------
      ' Essa rotina "limpa" os campos do formulário,
      ' recolocando-os com os valores de inicialização.

      Try
         txtDsCargo.Clear()

         If txtcdFuncao.Text = "" Then
            mskCdCargo.Description = ""
            mskCdCargo.Clear()
            mskCdCargo.Enabled = True
            supVoltaCampo(mskCdCargo)
         Else
            txtcdFuncao.Enabled = True
            supVoltaCampo(txtcdFuncao)
         End If

         txtcdFuncao.Clear()
         txtcdFuncao.Description = ""

         ' Exclui stays off until MostraAtribuicoes finds an existing row.
         sbbButtonBar.Buttons.Item("Exclui").Enabled = False
         cmdCargoCadastrado.Enabled = True
         cmdFuncaoCadastrada.Enabled = True

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   Public Sub Form_Load()
      ' Rotina utilizada para pedir autorização de Acesso à rotina

      If IsNull(glbItemSelect) Then
         ' A null glbItemSelect is normalised to "" before being copied into locChamada.
         glbItemSelect = ""
      End If

      ' Verifica se o programa foi chamado de alguma rotina no Nuc.Operador
      locChamada = glbItemSelect

      ajustaPropriedadesPadrao(Me.Form)

      Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      locPrimeiraVez = True

      ' From here on, errors are skipped and execution continues, so the pointer is still reset at
      ' the end.
      On Error Resume Next

      ' Grava and Limpa remain disabled until mskCdCargo_Leave accepts a cargo.
      sbbButtonBar.Buttons.Item("Grava").Enabled = False
      sbbButtonBar.Buttons.Item("Limpa").Enabled = False

      supLimpaForm(Me.Form)

      Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
   End Sub

   Public Sub Form_Paint()
      ' DEFAULT FORM_PAINT

      Try
         ' Only the first paint clears the form, because the flag is switched off before clearing.
         If locPrimeiraVez = True Then
            locPrimeiraVez = False

            supLimpaForm(Me.Form)
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' Runs after a function is accepted. It loads the text of the sqAtribuicao = 0 row for the key,
   ''' if one exists, and sets Exclui and Grava through the permission checks. It then locks the key
   ''' fields and both lookup buttons. It reuses glbSQL and overwrites whatever a previous lookup
   ''' left there.
   ''' </summary>
   Private Sub MostraAtribuicoes()

      Dim LocParam(0) As Object

      ' Query utilizada para acessar o Cargo
      If Trim(txtcdFuncao.Text) = "" Then
         ' A blank function code, stored as a single space, is shown as "Todas".
         txtcdFuncao.Description = "Todas"
      End If

      glbSQL = String.Format("SELECT * " & vbNewLine &
                              "                     FROM CargoAtribuicoes " & vbNewLine &
                              "                    WHERE CargoAtribuicoes.cdCargo  = {0}" & vbNewLine &
                              "                      AND CargoAtribuicoes.cdFuncao = '{1}'" & vbNewLine &
                              "                      AND sqAtribuicao              = 0", Val(mskCdCargo.Text), Replace(txtcdFuncao.Text, "'", "''"))

      Dim snp As DAORecordset = Nothing
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpSomenteLeitura, glbPlataforma, snp) Then
         ' On a query failure the key fields stay editable, because the locking steps below are
         ' not reached.
         Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         Exit Sub
      End If

      If Not snp.EOF Then

         txtDsCargo.Text = snp("dsAtribuicao").Value

         sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
      Else
         sbbButtonBar.Buttons.Item("Exclui").Enabled = False
      End If

      snp.Close()

      ' Grava is enabled whether or not a row exists, so a new description can be created for the
      ' key.
      sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

      'bloqueia campos sbForm
      mskCdCargo.Enabled = False
      txtcdFuncao.Enabled = False
      cmdCargoCadastrado.Enabled = False
      cmdFuncaoCadastrada.Enabled = False

      Call supVoltaCampo(txtDsCargo)

   End Sub

   ''' <summary>
   ''' Validates the cargo when focus leaves it. Moving to the lookup button skips validation so the
   ''' lookup can run. On success the field is locked, and Grava and Limpa become available. An
   ''' empty LeituraCargo result is treated as an unregistered cargo.
   ''' </summary>
   Public Sub mskCdCargo_Leave()

      Try

         If Me.Form.ActiveControl6 Is cmdCargoCadastrado Then Exit Sub

         If supValidaCampo(mskCdCargo) = False Then
            Exit Sub
         End If

         If Not supCampoPreenchido(mskCdCargo) Then
            Exit Sub
         End If

         ' Verifica se existe o Cargo
         mskCdCargo.Description = LeituraCargo(mskCdCargo.Text)

         If mskCdCargo.Description = "" Then
            supSMsgBox("Cargo não cadastrado.", 48)
            supVoltaCampo(mskCdCargo)
            Exit Sub
         End If

         mskCdCargo.Enabled = False

         sbbButtonBar.Buttons.Item("Grava").Enabled = True

         sbbButtonBar.Buttons.Item("Limpa").Enabled = True

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' Validates the function and loads the existing text. The step is skipped when moving to the
   ''' lookup button, and focus is sent back to the cargo if that is empty. Example: " 12 " becomes
   ''' "12" and is looked up. "" becomes " " and is shown as "Todas" without a lookup.
   ''' </summary>
   Public Sub txtcdFuncao_Leave()

      Try

         If Me.Form.ActiveControl6 Is cmdFuncaoCadastrada Then Exit Sub

         If supValidaCampo(txtcdFuncao) = False Then
            Exit Sub
         End If

         If mskCdCargo.Text = "" Then
            Call supVoltaCampo(mskCdCargo)
            Exit Sub
         End If

         txtcdFuncao.Text = Trim(txtcdFuncao.Text)
         txtcdFuncao.Description = ""

         If Trim(txtcdFuncao.Text) = "" Then
            txtcdFuncao.Text = " "
         End If

         ' Verifica se a Função existe ou não
         If Trim(txtcdFuncao.Text) = "" Then
            txtcdFuncao.Description = "Todas"
         Else
            txtcdFuncao.Description = BuscaFuncaoCargo(mskCdCargo.Text, txtcdFuncao.Text)

            If txtcdFuncao.Description = "" Then
               supSMsgBox("Função não cadastrada.", 48)
               supVoltaCampo(txtcdFuncao)
               Exit Sub
            End If
         End If

         MostraAtribuicoes()

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   Public Sub txtDsCargo_Leave()

      Try

         ' Only field validation happens here. sbbButtonBar_Grava repeats these checks before
         ' saving.
         If supValidaCampo(txtDsCargo) = False Then
            Exit Sub
         End If

         If Not supCampoPreenchido(txtDsCargo) Then
            Exit Sub
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' Hands the hosting form to the SUControlador base class.
   ''' </summary>
   Public Sub New(parForm As SUControls.ISUForm)
      MyBase.New(parForm)
   End Sub
End Class
