' Maintains branch (Filial) records on a data-entry form: the first, next and last buttons query
' Filial, put the chosen code in mskCdFilial, then call MostraDados and HabilitaBotoes. Form_Load
' reads company settings to enable or disable record renumbering, sets the inscription mask from
' tpInscricao, fills the eSocial combos and builds the entity grid. Limpa_Form undoes
' HabilitaBotoes by unlocking the code field and disabling Grava and Exclui. Most queries share
' the global glbSnapShot, so each reader closes it before another query reopens it.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports GP.Comum.ControleEstoqueDAO.DTO
Imports GARMETIX.GP.Utils
Imports GP.Comum.eSocial
Imports GP.Comum.eSocial.TabelaEvento
Imports GP.Comum.Controles.eSocial
Imports SULibrary
Imports VBLibrary

Partial Public Class clrFilial
   Inherits SULibrary.SUControlador

   'a msg perguntando ao usuario se ele deseja substituir a filial matriz anterior pela filial atual 

   Public WithEvents txtDsEndereco As SUControls.ISUMask
   Public WithEvents mskCdCep As SUControls.ISUMask
   Public WithEvents txtnrContaCorrente As SUControls.ISUMask
   Public WithEvents mskNrBancoContaFGTS As SUControls.ISUMask
   Public WithEvents mskNrAgenciaContaFGTS As SUControls.ISUMask
   Public WithEvents txtnrContaFGTS As SUControls.ISUMask
   Public WithEvents txtNrTelefone As SUControls.ISUMask
   Public WithEvents txtNrFoneFax As SUControls.ISUMask
   Public WithEvents txtEmail As SUControls.ISUMask
   Public WithEvents txtNrInscricaoEstadual As SUControls.ISUMask
   Public WithEvents mskNrEndereco As SUControls.ISUMask
   Public WithEvents msknrMesDataBaseReajuste As SUControls.ISUMask
   ''' <summary>
   ''' Navigation buttons; each _Click handler disables its own button while the query runs and
   ''' turns it back on along every exit path.
   ''' </summary>
   Public WithEvents cmdPrimeiraFilial As SUControls.ISUCommandButton
   Public WithEvents cmdProximaFilial As SUControls.ISUCommandButton
   Public WithEvents cmdUltimaFilial As SUControls.ISUCommandButton
   Public WithEvents lblnrInscricao As SUControls.ISULabel


   ''' <summary>
   ''' Clears all fields through Limpa_Form, resets locLogradouroAnt to 0 and calls sequencia; any
   ''' error goes to supTrataErro.
   ''' </summary>
   Public Sub sbbButtonBar_Limpa()
      Try
         Call Limpa_Form()
         locLogradouroAnt = 0
         sequencia()
      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' Loads the branch with the lowest CdFilial; with an empty table the snapshot is closed and the
   ''' form is left as it was, with no message.
   ''' </summary>
   Public Sub cmdPrimeiraFilial_Click()
      Try
         cmdPrimeiraFilial.Enabled = False
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


         ' When the recordset can't be opened, the button and mouse pointer are restored before
         ' leaving, so the form is not left with a disabled button and an hourglass.
         If Not supCreateRecordset("Select Top 1 * from Filial order by CdFilial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_CURSOR_ESTATICO, glbPlataforma) Then
            cmdPrimeiraFilial.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
         End If

         If glbSnapShot.RecordCount > 0 Then
            mskCdFilial.Text = glbSnapShot("cdFilial").Value
            Call MostraDados(True)
            Call HabilitaBotoes()
         Else
            Call glbSnapShot.Close()
         End If


         cmdPrimeiraFilial.Enabled = True
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub


   ''' <summary>
   ''' Runs two queries: the first only checks that Filial has any row and warns "Tabela vazia."
   ''' with icon code 48 if not; the second fetches the smallest CdFilial above the one on screen.
   ''' </summary>
   Public Sub cmdProximaFilial_Click()
      Try
         cmdProximaFilial.Enabled = False
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

         If Not supCreateRecordset("Select top 1 CdFilial from Filial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_CURSOR_ESTATICO, glbPlataforma) Then
            cmdProximaFilial.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
         End If

         If glbSnapShot.RecordCount = 0 Then
            Call glbSnapShot.Close()
            cmdProximaFilial.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Call supSMsgBox("Tabela vazia.", 48)
            Exit Sub
         End If
         Call glbSnapShot.Close()

         ' Val turns a blank or non-numeric code into 0, so from an empty form this finds the
         ' first code above 0; with codes 1, 3 and 7 and 3 on screen, the row for 7 is returned.
         If Not supCreateRecordset("Select Top 1 * from Filial" & " where " & "CdFilial > " & Val(mskCdFilial.Text) & " order by CdFilial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_CURSOR_ESTATICO, glbPlataforma) Then
            cmdProximaFilial.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
         End If

         ' Past the last branch (7 in the example) no row comes back, and the current record stays
         ' on screen without a message.
         If glbSnapShot.RecordCount = 0 Then
            Call glbSnapShot.Close()
            cmdProximaFilial.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
         End If

         mskCdFilial.Text = glbSnapShot("cdFilial").Value
         Call MostraDados(True)
         Call HabilitaBotoes()


         cmdProximaFilial.Enabled = True
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub


   ''' <summary>
   ''' Same as the first-branch button but ordered descending, so the highest CdFilial is loaded.
   ''' </summary>
   Public Sub cmdUltimaFilial_Click()
      Try
         cmdUltimaFilial.Enabled = False
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

         If Not supCreateRecordset("Select Top 1 * from Filial order by CdFilial desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_CURSOR_ESTATICO, glbPlataforma) Then
            cmdUltimaFilial.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
         End If

         If glbSnapShot.RecordCount > 0 Then
            mskCdFilial.Text = glbSnapShot("cdFilial").Value
            Call MostraDados(True)
            Call HabilitaBotoes()
         Else
            Call glbSnapShot.Close()
         End If


         cmdUltimaFilial.Enabled = True
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Lets the user pick a street segment through ConsultaPosicaoLogradouro, scoped by the country
   ''' and UF read in Form_Load plus the municipality and street code; the picked segment comes back
   ''' as text in glbItemSelect.
   ''' </summary>
   Private Sub ConsultaPosicao()
      Call ConsultaPosicaoLogradouro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdMunicipio.Text), CDbl(Val(mskCdLogradouro.Text)))
      ' An empty selection sets LocNrSegmento to 0 and leaves the address fields as they are.
      If glbItemSelect <> "" Then
         LocNrSegmento = CShort(glbItemSelect)
         ' If the query fails, LocNrSegmento keeps the picked value while bairro, address and CEP
         ' stay unfilled.
         If Not supCreateRecordset("Select * from PosicaoLogradouro where " & "CdPais = " & LocCdPaisLogradouro & " and " & "cdUf = " & LocCdUFLogradouro & " And " & "cdMunicipio = " & Val(txtCdMunicipio.Text) & " And " & "CdLogradouro = " & CDbl(Val(mskCdLogradouro.Text)) & " And " & "NrSegmento = " & LocNrSegmento, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_CURSOR_ESTATICO, glbPlataforma, SnpPosicaoLograd) Then
            Exit Sub
         End If

         MskCdBairro.Text = SnpPosicaoLograd("cdBairro").Value
         MskCdBairro.Description = ProcuraBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdMunicipio.Text), SnpPosicaoLograd("cdBairro").Value)

         ' Address is the trimmed street type, one space, then the trimmed street name, e.g. "RUA
         ' " and "FLORES " give "RUA FLORES".
         txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(SnpPosicaoLograd("cdTipoLogradouro").Value)) & " " & RTrim(locNmLogradouro)

         mskCdCep.Text = SnpPosicaoLograd("cdCep").Value
         LocNrSegmento = SnpPosicaoLograd("nrSegmento").Value
         Call SnpPosicaoLograd.Close()

         ' These three fields come from the chosen segment, so they are locked against manual
         ' edits.
         txtDsEndereco.Enabled = False
         MskCdBairro.Enabled = False
         mskCdCep.Enabled = False
      Else
         LocNrSegmento = 0
      End If
   End Sub

   ''' <summary>
   ''' Returns True when parTabela has a row with the CdFilial on screen; the table name is joined
   ''' into the SQL as given.
   ''' </summary>
   Private Function Existe(ByVal parTabela) As Boolean
      Existe = False

      ' Not of a True result is False, which equals 0, so the check runs only when the recordset
      ' opened; otherwise the result stays False.
      If (Not supCreateRecordset("Select CdFilial From " & parTabela & " Where CdFilial = " & Val(mskCdFilial.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_CURSOR_ESTATICO, glbPlataforma)) = 0 Then
         Existe = Not (glbSnapShot.EOF)
         Call glbSnapShot.Close()
      End If
   End Function

   Public Sub Form_Load()
      Try
         Call Form_Initialize()
         locPrimeiraVez = True
 
         Me.eSocialPopulaCombos()

         ' The company's InFichaRegistro and inFichaRegistroPreenchimento decide whether Renumerar
         ' and the initial record number can be used.
         If Not supCreateRecordset("Select inFichaRegistroPreenchimento,InFichaRegistro from empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_CURSOR_ESTATICO, glbPlataforma, snpWork) Then
            Exit Sub
         End If

         ' With no company row the defaults are 0 and "G", which keeps renumbering disabled.
         If Not (snpWork.EOF) Then
            LocFormaPreenchimento = snpWork("inFichaRegistroPreenchimento").Value
            LocInFicharegistro = snpWork("InFicharegistro").Value
         Else
            LocFormaPreenchimento = 0
            LocInFicharegistro = "G"
         End If

         Call snpWork.Close()

         ' "G" always disables renumbering; any other value enables it only when the fill mode is
         ' 0.
         If LocInFicharegistro = "G" Then
            sbbButtonBar.Buttons.Item("Renumerar").Enabled = False
            MsknrRegistroFichaInicial.Enabled = False
         Else
            If LocFormaPreenchimento = 0 Then
               sbbButtonBar.Buttons.Item("Renumerar").Enabled = True
               MsknrRegistroFichaInicial.Enabled = True
            Else
               sbbButtonBar.Buttons.Item("Renumerar").Enabled = False
               MsknrRegistroFichaInicial.Enabled = False
            End If
         End If

         ' locChamada takes the caller's selection: Empty gives "", and Null leaves the previous
         ' value in place.
         If VB6VariantMethods.IsEmpty6(glbItemSelect) Then
            locChamada = ""
         Else
            If Not (IsNull(glbItemSelect)) Then
               locChamada = glbItemSelect
            End If
         End If

         'Seta as propriedades default do formulário
         Call ajustaPropriedadesPadrao(Me.Form)

         ' Indexes 1 to 3 hold the tab captions, and index 0 is left unset.
         ReDim locTabItens(3)
         locTabItens(1) = "&Cadastro"
         locTabItens(2) = "E&ndereço"
         locTabItens(3) = "&Banco"

         'Traz a tab Cadastro ao frente.
         Call TrocaTab(ocxTab, 0)

         'Localiza os códigos referentes ao logradouro da matriz da empresa.
         If Not supCreateRecordset("SELECT Empresa.*, CdMunicipio, cdPais, cdUF" &
            " FROM Empresa INNER JOIN Filial ON Empresa.CdFilial = Filial.CdFilial",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_CURSOR_ESTATICO, glbPlataforma, snpEmpresa) Then
            Exit Sub
         End If
         'Testa.
         If snpEmpresa.RecordCount > 0 Then
            ' Country and UF of the company's main branch, found through Empresa.CdFilial;
            ' ConsultaPosicao uses them to scope the street lookup, and both are 0 when the join
            ' finds nothing.
            LocCdPaisLogradouro = snpEmpresa("cdPais").Value
            LocCdUFLogradouro = snpEmpresa("cdUF").Value
         Else
            LocCdPaisLogradouro = 0
            LocCdUFLogradouro = 0
         End If
         Call snpEmpresa.Close()

         If Not supCreateRecordset("select * from Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_CURSOR_ESTATICO, glbPlataforma, snpEmpresa) Then
            Exit Sub
         End If
         'Teste.
         If Not (snpEmpresa.EOF) Then
            ' A company without an inscription number can't register branches: the user is warned,
            ' Ctrl+F4 is sent to close the child window, and loading stops.
            If snpEmpresa("nrInscricao").Value = 0 Then
               Call supSMsgBox("Falta Informar o Nro de Inscrição da Empresa.", 48)
               Call modRotinas.SendKeys("^{F4}", False)
               Exit Sub
            End If
         End If

         'Carrega código da matriz
         If snpEmpresa.RecordCount > 0 Then
            ' locCdFilial keeps the company's main-branch code only when the column is not null or
            ' empty.
            If Not IsNullOrEmpty(snpEmpresa("cdFilial").Value) Then
               locCdFilial = snpEmpresa("cdFilial").Value
            End If
         End If
         ' tpInscricao sets the final mask: 1 gives 0000-00 (and width 1200 on desktop), 2 and 3
         ' give 14 digits, 4 gives 000,000,000-00; any other value keeps the mask already set.
         If snpEmpresa("tpInscricao").Value = 1 Then
            mskNrInscricao.Mask = "0000-00"
            If supAmbienteDesktop() Then
               CObj(mskNrInscricao).Width = 1200
            End If
         ElseIf snpEmpresa("tpInscricao").Value = 2 Then
            mskNrInscricao.Mask = "##############"
            mskNrInscricao.Mask = "00000000000000"
         ElseIf snpEmpresa("tpInscricao").Value = 3 Then
            mskNrInscricao.Mask = "##############"
            mskNrInscricao.Mask = "00000000000000"
         ElseIf snpEmpresa("tpInscricao").Value = 4 Then
            mskNrInscricao.Mask = "###,###,###-##"
            mskNrInscricao.Mask = "000,000,000-00"
         End If

         Call sequencia()

         ' The TCE trigger factory is bound to this form before the tab reset, the eSocial button
         ' check and the grid build.
         locFactoryTriggerTCE.Init(Me.Form)
         Call TrocaTab(ocxTab, 0)

         Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)


         InicializaGrade()

      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Builds the entity grid on trgGrade with four columns; only cdEntidade can be edited, is
   ''' required and shows a lookup button, while name, type and inscription are display-only.
   ''' Limpa_Form works with glfGrid.Dados, so this must run before the form is cleared.
   ''' </summary>
   Private Sub InicializaGrade()
      Me.trgGrade.Clear()

      Me.glfGrid = New clsGridData
      Me.glfGrid.Grid = Me.trgGrade
      Me.glfGrid.PermiteExcluirRegistros = True
      Me.glfGrid.PermiteInserirRegistros = True
      Me.glfGrid.Editavel = True

      Me.glfGrid.AdicionaColuna("cdEntidade", enuGridColumnType.gtcLong, "Código")
      With Me.glfGrid.ColunaPorNome("cdEntidade")
         .Editavel = True
         .Visivel = True
         .ExibirBotaoConsulta = True
         .Obrigatorio = True
         .Largura = 20
         .Tamanho = 20
         .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignmentCentre
         .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignmentCentre
      End With

      Me.glfGrid.AdicionaColuna("nmEntidade", enuGridColumnType.gtcString, "Nome da Entidade")
      With Me.glfGrid.ColunaPorNome("nmEntidade")
         .Editavel = False
         .Visivel = True
         .ExibirBotaoConsulta = False
         .Obrigatorio = False
         .Largura = 50
         .Tamanho = 50
         .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignmentLeft
         .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignmentLeft
      End With

      Me.glfGrid.AdicionaColuna("tpInscricao", enuGridColumnType.gtcLong, "Tipo")
      With Me.glfGrid.ColunaPorNome("tpInscricao")
         .Editavel = False
         .Visivel = True
         .ExibirBotaoConsulta = False
         .Obrigatorio = False
         .Largura = 5
         .Tamanho = 5
         .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignmentLeft
         .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignmentLeft
      End With

      Me.glfGrid.AdicionaColuna("nrInscricao", enuGridColumnType.gtcCurrency, "Inscrição")
      With Me.glfGrid.ColunaPorNome("nrInscricao")
         .Editavel = False
         .Visivel = True
         .ExibirBotaoConsulta = False
         .Obrigatorio = False
         .Largura = 14
         .Tamanho = 14
         ' The backslash makes each dot a literal, so 14 digits such as 11222333000144 show as
         ' 11.222.333/0001-44.
         .Mascara = "00\.000\.000/0000-00"
         .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignmentLeft
         .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignmentLeft
      End With

      glfGrid.MontaGrid()
      Me.glfGrid.Atualiza()
      ' The grid is built and refreshed, then left disabled.
      Me.trgGrade.Enabled = False
      Me.trgGrade.Refresh(0)
   End Sub


   ''' <summary>
   ''' Fills the four eSocial combos through glfclseSocialValida, using the key given for each;
   ''' contEntEd is filled with the yes/no loader instead of a keyed list.
   ''' </summary>
   Private Sub eSocialPopulaCombos()
    
      Me.glfclseSocialValida.CarregaItensCombo(Me.cboRegPt, "regPt", "")
      Me.glfclseSocialValida.CarregaItensCombo(Me.cboContApr, "ContApr", "")
      Me.glfclseSocialValida.CarregaItensComboSimNao(Me.cboContEntEd, "contEntEd")
      Me.glfclseSocialValida.CarregaItensCombo(Me.cboContPCD, "contPCD", "")
    End Sub

   ''' <summary>
   ''' On Error Resume Next lets unloading go on even when a recordset was never opened or is
   ''' already closed; after that the validator is released, the pointer is reset and the progress
   ''' instance is destroyed.
   ''' </summary>
   Public Sub Form_Unload(ByRef Cancel As Short)
      On Error Resume Next
      Call SnpPosicaoLograd.Close()
      Call snpEmpresa.Close()
      glfclseSocialValida = Nothing
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      Call InstanciaProgressoDestroi()

   End Sub

   ''' <summary>
   ''' After a record loads, Grava and Exclui follow the user's save and delete permissions, and the
   ''' code field is locked so the loaded key can't be edited.
   ''' </summary>
   Private Sub HabilitaBotoes()
      sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
      sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
      mskCdFilial.Enabled = False
   End Sub

   ''' <summary>
   ''' Returns NmAgencia for the bank and agency numbers, or "" when there is no match or the query
   ''' fails; it overwrites the shared glbSQL and glbSnapShot.
   ''' </summary>
   Private Function LeituraAgencia(ByVal PBanco, ByVal PAgencia) As String
      LeituraAgencia = ""
      glbSQL = "SELECT * FROM Agencia where NrBanco = " & Val(PBanco) & " And NrAgencia = " & Val(PAgencia)
      If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_CURSOR_ESTATICO, glbPlataforma)) = 0 Then
         If glbSnapShot.RecordCount > 0 Then
            LeituraAgencia = glbSnapShot("NmAgencia").Value
         End If
         glbSnapShot.Close()
      End If
   End Function

   ''' <summary>
   ''' Same pattern as LeituraAgencia, returning NmBanco for the bank number or "".
   ''' </summary>
   Private Function LeituraBanco(ByVal PBanco) As String
      LeituraBanco = ""
      glbSQL = "SELECT NmBanco FROM Banco where NrBanco = " & Val(PBanco)
      If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_CURSOR_ESTATICO, glbPlataforma)) = 0 Then
         If glbSnapShot.RecordCount > 0 Then
            LeituraBanco = glbSnapShot("NmBanco").Value
         End If
         glbSnapShot.Close()
      End If
   End Function

   ''' <summary>
   ''' Returns the form to a new-record state: the code field is unlocked and focused, saving and
   ''' deleting are off, and the previous matrix flag and deactivation date are reset so later
   ''' comparisons start from empty values.
   ''' </summary>
   Private Sub Limpa_Form()
      Try
         sbbButtonBar.Buttons.Item("Grava").Enabled = False
         sbbButtonBar.Buttons.Item("Exclui").Enabled = False
         mskCdFilial.Enabled = True
         mskCdFilial.Clear()
         txtNmFilial.Clear()
         txtNaFilial.Clear()
         chkFilialMatriz.Value = 0
         glfFilialMatrizAnt = 0
         lblnrInscricao.Caption = ""
         mskNrInscricao.Clear()
         txtNrInscricaoEstadual.Clear()
         chkAtividadeRural.Value = False
         chkInCentralizaRecFGTS.Value = False

         txtCdMunicipio.Clear()
         mskCdLogradouro.Clear()
         txtDsEndereco.Clear()
         mskNrEndereco.Clear()
         txtdsComplemento.Clear()
         MskCdBairro.Clear()
         mskCdCep.Clear()
         txtEmail.Clear()
         txtNrTelefone.Clear()
         txtNrFoneFax.Clear()

         mskNrBancoContaCor.Clear()
         mskNrAgenciaContaCor.Clear()
         txtnrContaCorrente.Clear()
         mskNrBancoContaFGTS.Clear()
         mskNrAgenciaContaFGTS.Clear()
         txtnrContaFGTS.Clear()
         lblNmPais.Caption = ""
         txtCdMunicipio.Clear()
         MskCdBairro.Clear()

         mskcdIndicador.Clear()
         mskcdIndicadorSlr.Clear()
         msknrMesDataBaseReajuste.Clear()
         LocCdIndicadorSalario = 0
         ' The initial record number is set to "0" instead of being cleared, so it always holds a
         ' number.
         MsknrRegistroFichaInicial.Text = "0"
         mskdtDesativacao.Clear()
         glfdtDesativacaoAnt = ""

         'Grid
         Me.trgGrade.Clear()
         ' Deleting every row and inserting one leaves a single blank row for typing, and Rows is
         ' then synced to that count of 1.
         Me.glfGrid.Dados.DeleteAll()
         Me.glfGrid.Dados.Insert()
         Me.trgGrade.Rows = Me.glfGrid.Dados.Count()
         Me.glfGrid.Atualiza()

         'Apagar parâmetros do TCE.
         locParametrosTCE.FieldByName("cdFilial").Value = 0
         locFactoryTriggerTCE.LimparForm()
         eSocialLimpaCampos()

         Call supVoltaCampo(mskCdFilial)

      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub

End Class
