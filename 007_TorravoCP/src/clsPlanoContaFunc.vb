' Keeps, for one main ledger account, an editable list of linked accounts and, under each linked
' account, a list of exception accounts, and saves both to the PPAPlanoContaFuncionamento and
' PPAPlanoContaFuncionamentoExc tables. Each list has a clsGridData for display and a
' clsContainerDB buffer for saving. Grid columns and grids are given this instance as their
' validate, click, tooltip, before-delete and after-insert handler, and the public methods named
' after those events and columns copy grid edits into the buffers. Rows are paired by the
' in-memory key idCampoLigacao, and exception rows also carry an idControle counter. The expected
' order is: construct, set dtVigencia, dtAlteracao and cdContaContabil, call InicializaGrids, load
' with funCarregaRegistros or funLimpa, edit, then call funGravar, which deletes the account's
' stored rows and writes the buffers back.
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio

Public Class clsPlanoContaFunc : Implements IDisposable

   Dim glfCGravaFuncionamento As clsContainerDB 'Para montar a grid de Funcionamento
   ''' <summary>
   ''' Scratch buffer on the exception table, with the same fields as glfCGravaFuncionamentoExc. It
   ''' only holds the exceptions of one linked row while a cell is validated, and it is never
   ''' executed against the database.
   ''' </summary>
   Dim glfCFiltraExcecao As clsContainerDB
   ''' <summary>
   ''' Holds every exception row of every linked row, each tagged with idCampoLigacao. funGravar
   ''' writes this buffer.
   ''' </summary>
   Dim glfCGravaFuncionamentoExc As clsContainerDB
   Dim glfGridDataFuncionamento As clsGridData 'Armazena os itens que serão exibidos no grid de Funcionamento
   Dim glfGridDataFuncionamentoExc As clsGridData
   ''' <summary>
   ''' Validity date handed to the account lookup dialogs.
   ''' </summary>
   Dim glfDtVigencia As Date
   ''' <summary>
   ''' Reference date for every account lookup: the account type in funContaSintetica and the
   ''' description and level in sugCarregaCamposPlano.
   ''' </summary>
   Dim glfdtAlteracao As Date
   ''' <summary>
   ''' Main account. It filters the deletes in funExcluir, is stamped into each new linked row, and
   ''' no linked or exception account may equal it.
   ''' </summary>
   Dim glfcdContaContabil As Int32
   ''' <summary>
   ''' Next idCampoLigacao for a linked row that has no stored id. It starts at 1, and
   ''' funCarregaRegistros resets it to the highest loaded id plus one.
   ''' </summary>
   Dim glfIdCampoLigacao As Int16
   ''' <summary>
   ''' Next idControle for an exception row. It only ever grows during the object's life, so each
   ''' exception row in the session gets a distinct value.
   ''' </summary>
   Dim glfIdControle As Int16
 

   Private Sub Class_Initialize_VB6() 
      ' Reached from New, so the buffers and grid objects exist before any property or
      ' InicializaGrids call.
      Call subInicializar
   End Sub

   Private Sub Class_Terminate_VB6() 
      ' Reached from Dispose(Boolean). It only drops references.
      Call subFinaliza
   End Sub

   ''' <summary>
   ''' The three properties are write-only and just store the value. Set them before loading or
   ''' validating, because the lookups and checks read the fields directly.
   ''' </summary>
   Public WriteOnly Property dtVigencia() As Date
      Set (ByVal value As Date)
         glfDtVigencia = value
      End Set   
   End Property
   
   Public WriteOnly Property dtAlteracao() As Date
      Set (ByVal value As Date)
         glfdtAlteracao = value
      End Set
   End Property

   Public WriteOnly Property cdContaContabil As Int32
      Set (ByVal value As Int32)
         glfcdContaContabil = value
      End Set
   End Property

   ''' <summary>
   ''' Call this once, after construction and before loading. It adds the memory fields to the
   ''' buffers and then builds the columns from them. Nothing guards against a second call, which
   ''' would repeat every AddField and all the column setup.
   ''' </summary>
   Public Sub InicializaGrids()
      Call subInicializaGridFuncionamento
      Call subInicializaGridFuncionamentoEx
   End Sub

   Private Sub subInicializar()
      'ContainerDB para Gravar na tabela PPAPlanoContaFuncionamento os dados do grid de Funcionamento
     
      glfCGravaFuncionamento = New clsContainerDB
      ' Buffer for the linked-account table, keyed by idPlanoContaFuncionamento. GeraId is set
      ' here and on the exception write buffer, but not on the filter buffer, which is never
      ' saved.
      glfCGravaFuncionamento.Inicializar("PPAPlanoContaFuncionamento", enuBancoFinanceira.Orcamentario, TipoParametro.Siafi)
      glfCGravaFuncionamento.CamposChave = "idPlanoContaFuncionamento"
      glfCGravaFuncionamento.GeraId = True

      glfCFiltraExcecao = New clsContainerDB
      glfCFiltraExcecao.Inicializar("PPAPlanoContaFuncionamentoExc", enuBancoFinanceira.Orcamentario, TipoParametro.Siafi)
      glfCFiltraExcecao.CamposChave = "idPlanoContaFuncionamentoExc"

      glfCGravaFuncionamentoExc = New clsContainerDB
      glfCGravaFuncionamentoExc.Inicializar("PPAPlanoContaFuncionamentoExc", enuBancoFinanceira.Orcamentario, TipoParametro.Siafi)
      glfCGravaFuncionamentoExc.CamposChave = "idPlanoContaFuncionamentoExc"
      glfCGravaFuncionamentoExc.GeraId = True

      'Grids da tela
      glfGridDataFuncionamento = New clsGridData
      glfGridDataFuncionamentoExc = New clsGridData

      'Armazena os dados da tela
      glfcdContaContabil = 0

      ' Both counters start at 1, so in a session with nothing loaded the first new linked row
      ' gets key 1 and the first exception gets control 1.
      glfIdCampoLigacao = 1
      glfIdControle = 1

   End Sub

   ''' <summary>
   ''' Unhooks every handler the grids hold back to this instance: the per-column validate, click
   ''' and tooltip handlers and the grid before-delete and after-insert handlers. It then drops both
   ''' grid objects. Dispose does not do this; it only clears fields through subFinaliza.
   ''' </summary>
   Public Sub Dispose_VB6()
      Dim lgiContador As Int16
      If Not glfGridDataFuncionamentoExc Is Nothing Then
         ' Columns are addressed from 1 to TotalColunas.
         For lgiContador = 1 To glfGridDataFuncionamentoExc.TotalColunas
            With glfGridDataFuncionamentoExc.Coluna(lgiContador)
               .subAfterValidateCell = Nothing
               .subValidateCell = Nothing
               .subClickButton = Nothing
               .funFetchToolTip = Nothing
            End With
         Next
         glfGridDataFuncionamentoExc.subAntesExcluir = Nothing
         glfGridDataFuncionamentoExc.subDepoisInserir = Nothing
         glfGridDataFuncionamentoExc = Nothing
      End If

      If Not glfGridDataFuncionamento Is Nothing Then
         For lgiContador = 1 To glfGridDataFuncionamento.TotalColunas
            With glfGridDataFuncionamento.Coluna(lgiContador)
               .subAfterValidateCell = Nothing
               .subValidateCell = Nothing
               .subClickButton = Nothing
               .funFetchToolTip = Nothing
            End With
         Next
         glfGridDataFuncionamento.subAntesExcluir = Nothing
         glfGridDataFuncionamento.subDepoisInserir = Nothing
         glfGridDataFuncionamento = Nothing
      End If
   End Sub

   ''' <summary>
   ''' Only sets the fields to Nothing. The grid handlers are cleared only by Dispose_VB6.
   ''' </summary>
   Private Sub subFinaliza()
      glfCGravaFuncionamento = Nothing

      glfCGravaFuncionamentoExc = Nothing
      glfCFiltraExcecao = Nothing
      glfGridDataFuncionamento = Nothing
      glfGridDataFuncionamentoExc = Nothing
   End Sub

   ''' <summary>
   ''' Returns True only when the latest PPAPlanoContaOcorrencia row for the account, dated on or
   ''' before glfdtAlteracao, has idTipoConta "S". For example, with an "A" row followed by a later
   ''' "S" row, both on or before that date, the Max subquery picks the "S" row and the result is
   ''' True. A failed query, no matching row, or any other type leaves the result False.
   ''' </summary>
   Private Function funContaSintetica(ByVal parContaContabil As Int32) As Boolean
      Dim lroConsulta As New RecordSetFinanceira
      funContaSintetica = False
      lroConsulta.setSQL(" Select idTipoConta " _
                       & " From PPAPlanoContaOcorrencia " _
                       & " Where cdContaContabil = " & parContaContabil & " and dtAlteracao = (Select Max(dtAlteracao) " _
                       & "                      From PPAPlanoContaOcorrencia " _
                       & "                      Where cdContaContabil = " & parContaContabil & " and dtAlteracao <= " & funSQLAjustaData(glfdtAlteracao) & ")", enuBancoFinanceira.Orcamentario)

      ' When Exec fails, the False set above is returned.
      If lroConsulta.Exec Then
            If Not lroConsulta.EOF Then
                If (lroConsulta("idTipoConta") = "S") Then
                    funContaSintetica = True
                End If
            End If
            lroConsulta = Nothing
      End If
   End Function
   

   ''' <summary>
   ''' Lookup-button handler for the exception code column. The current linked row must have an
   ''' account, and that account must be synthetic per funContaSintetica. The dialog is then limited
   ''' to the direct children of that account, and the chosen account's code, description and level
   ''' are copied into the current exception row.
   ''' </summary>
   Public Sub subClickConsultacdContaContabilVinculadaExc()
      Dim lroConsulta As New clsConsulta
      Dim lroContainer As New clsContainer
      Dim lstrContaContabilPai As String = ""

      If glfGridDataFuncionamento.Dados.FieldByName("cdContaContabilVinculada").AsInteger = 0 Then
         Call supSMsgBox("Selecione uma conta do funcionamento antes de adicionar uma exceção.", 64)
         Exit Sub
      End If

      If Not funContaSintetica(glfGridDataFuncionamento.Dados.FieldByName("cdContaContabilVinculada").AsInteger) Then
         Call supSMsgBox("Não é possível cadastrar exceções para conta analítica.", 64)
         Exit Sub
      End If

      ' Reads the direct children of the linked account from ppaHierarquiaPlanoConta into
      ' lroContainer.
      CarregaSQL_PA("Select cdContaContabil from ppaHierarquiaPlanoConta where cdContaContabilPai = " & CStr(glfGridDataFuncionamento.Dados.FieldByName("cdContaContabilVinculada").AsInteger), lroContainer, False)

      ' For children 111 and 112 this yields "111,112", which becomes " PPAPlano.cdContaContabil
      ' in (111,112)". When there are no children, no Where is set and the dialog is not limited.
      lstrContaContabilPai = lroContainer.FieldByName("cdContaContabil").Join(",")

      If Trim(lstrContaContabilPai) <> "" Then
         lstrContaContabilPai = " PPAPlano.cdContaContabil in (" & lstrContaContabilPai & ")"

         lroConsulta.Where = lstrContaContabilPai
      End If
      lroConsulta.Tipo = enuTipoConsulta.PlanoContas
      lroConsulta.DataVigencia = glfDtVigencia
      lroConsulta.SelecaoMultipla = False
      ' With SelecaoMultipla off, one record is read from Registros. When Consultar returns False,
      ' the row keeps its current values, but the grid is still refreshed below.
      If lroConsulta.Consultar(0) Then
         glfGridDataFuncionamentoExc.Dados.FieldByName("cdContaContabilVinculadaExc").AsInteger = lroConsulta.Registros.FieldByName("cdContaContabil").AsInteger
         glfGridDataFuncionamentoExc.Dados.FieldByName("dsPlanoConta").AsString = lroConsulta.Registros.FieldByName("dsConta").AsString
         glfGridDataFuncionamentoExc.Dados.FieldByName("Nivel").AsString = lroConsulta.Registros.FieldByName("cdNivelContabil").AsString
      End If
      lroConsulta = Nothing
      
      glfGridDataFuncionamentoExc.Atualiza()
      
      ' Passes the row's code to PreencheCelulaAtiva for the active cell. If nothing was chosen,
      ' that is the code the row already had.
      glfGridDataFuncionamentoExc.PreencheCelulaAtiva(glfGridDataFuncionamentoExc.Dados.FieldByName("cdContaContabilVinculadaExc").AsInteger)
   End Sub

   ''' <summary>
   ''' Lookup-button handler for the linked-account code column. Unlike the exception version, it
   ''' has no prerequisite checks and no parent restriction.
   ''' </summary>
   Public Sub subClickConsultacdContaContabilVinculada()
      Dim lroConsulta As New clsConsulta

      lroConsulta.Tipo = enuTipoConsulta.PlanoContas
      lroConsulta.DataVigencia = glfDtVigencia
      lroConsulta.SelecaoMultipla = False
      If lroConsulta.Consultar(0) Then
         glfGridDataFuncionamento.Dados.FieldByName("cdContaContabilVinculada").AsInteger = lroConsulta.Registros.FieldByName("cdContaContabil").AsInteger
         glfGridDataFuncionamento.Dados.FieldByName("dsPlanoConta").AsString = lroConsulta.Registros.FieldByName("dsConta").AsString
         glfGridDataFuncionamento.Dados.FieldByName("Nivel").AsString = lroConsulta.Registros.FieldByName("cdNivelContabil").AsString
      End If
      lroConsulta = Nothing

      glfGridDataFuncionamento.PreencheCelulaAtiva(glfGridDataFuncionamento.Dados.FieldByName("cdContaContabilVinculada").AsInteger)
   End Sub

   ''' <summary>
   ''' Adds the memory fields to both exception buffers under the same names, so LoadFromContainer
   ''' can copy rows between either buffer and the grid data. The fields are added before
   ''' CarregaColunasContainer, because the columns are built from them and every ColunaPorNome call
   ''' below relies on those names.
   ''' </summary>
   Private Sub subInicializaGridFuncionamentoEx()
      glfCGravaFuncionamentoExc.Data.AddField("idCampoLigacao", enuContainerDataType.Integer)
      glfCGravaFuncionamentoExc.Data.AddField("Nivel", enuContainerDataType.String)
      glfCGravaFuncionamentoExc.Data.AddField("dsPlanoConta", enuContainerDataType.String)
      glfCGravaFuncionamentoExc.Data.AddField("idControle", enuContainerDataType.Integer)
      glfCGravaFuncionamentoExc.Data.AddField("dsFuncionamentoExcMem", enuContainerDataType.String)
      ' These fields are flagged as memory fields. idCampoLigacao and idControle only pair rows
      ' within the session, and the *Mem and description fields are filled by the code.
      glfCGravaFuncionamentoExc.Data.FieldByName("idCampoLigacao").MemoryField = True
      glfCGravaFuncionamentoExc.Data.FieldByName("dsPlanoConta").MemoryField = True
      glfCGravaFuncionamentoExc.Data.FieldByName("idControle").MemoryField = True
      glfCGravaFuncionamentoExc.Data.FieldByName("Nivel").MemoryField = True
      glfCGravaFuncionamentoExc.Data.FieldByName("dsFuncionamentoExcMem").MemoryField = True
      glfCFiltraExcecao.Data.AddField("idCampoLigacao", enuContainerDataType.Integer)
      glfCFiltraExcecao.Data.AddField("dsPlanoConta", enuContainerDataType.String)
      glfCFiltraExcecao.Data.AddField("Nivel", enuContainerDataType.String)
      glfCFiltraExcecao.Data.AddField("dsFuncionamentoExcMem", enuContainerDataType.String)
      glfCFiltraExcecao.Data.AddField("idControle", enuContainerDataType.Integer)
      glfCFiltraExcecao.Data.FieldByName("idCampoLigacao").MemoryField = True
      glfCFiltraExcecao.Data.FieldByName("dsPlanoConta").MemoryField = True
      glfCFiltraExcecao.Data.FieldByName("idControle").MemoryField = True
      glfCFiltraExcecao.Data.FieldByName("Nivel").MemoryField = True
      glfCFiltraExcecao.Data.FieldByName("dsFuncionamentoExcMem").MemoryField = True
      ' The columns come from the write buffer, so the grid shows its table fields
      ' (cdContaContabilVinculadaExc, idPlanoContaFuncionamento, dsFuncionamentoExc and the key)
      ' plus the memory fields.
      glfGridDataFuncionamentoExc.CarregaColunasContainer(glfCGravaFuncionamentoExc.Data)
      glfGridDataFuncionamentoExc.ColunaPorNome("cdContaContabilVinculadaExc").ExibirBotaoConsulta = True
      glfGridDataFuncionamentoExc.ColunaPorNome("cdContaContabilVinculadaExc").Titulo = "Cód.Conta"
      ' The click and validate handlers both point at this instance, which is how
      ' subClickConsultacdContaContabilVinculadaExc and subValidateCellcdContaContabilVinculadaExc
      ' come into play. The column is required, and SaiVazio and SaiZerado are on, unlike the
      ' linked-account code column.
      glfGridDataFuncionamentoExc.ColunaPorNome("cdContaContabilVinculadaExc").subClickButton = Me
      glfGridDataFuncionamentoExc.ColunaPorNome("cdContaContabilVinculadaExc").subValidateCell = Me
      glfGridDataFuncionamentoExc.ColunaPorNome("cdContaContabilVinculadaExc").Obrigatorio = True
      glfGridDataFuncionamentoExc.ColunaPorNome("cdContaContabilVinculadaExc").SaiVazio = True
      glfGridDataFuncionamentoExc.ColunaPorNome("cdContaContabilVinculadaExc").SaiZerado = True
      glfGridDataFuncionamentoExc.ColunaPorNome("cdContaContabilVinculadaExc").Editavel = True
      glfGridDataFuncionamentoExc.ColunaPorNome("cdContaContabilVinculadaExc").Tamanho = 9
      glfGridDataFuncionamentoExc.ColunaPorNome("cdContaContabilVinculadaExc").AlinhamentoTitulo = SUGridAlignment.Center
      glfGridDataFuncionamentoExc.ColunaPorNome("cdContaContabilVinculadaExc").AlinhamentoConteudo = SUGridAlignment.Center

      glfGridDataFuncionamentoExc.ColunaPorNome("dsPlanoConta").Titulo = "Descrição Conta"
      glfGridDataFuncionamentoExc.ColunaPorNome("dsPlanoConta").AlinhamentoTitulo = SUGridAlignment.Left
      glfGridDataFuncionamentoExc.ColunaPorNome("dsPlanoConta").AlinhamentoConteudo = SUGridAlignment.Left
      glfGridDataFuncionamentoExc.ColunaPorNome("dsPlanoConta").Tamanho = 30
      glfGridDataFuncionamentoExc.ColunaPorNome("dsPlanoConta").Editavel = False

      glfGridDataFuncionamentoExc.ColunaPorNome("Nivel").Tamanho = 30
      glfGridDataFuncionamentoExc.ColunaPorNome("Nivel").AlinhamentoTitulo = SUGridAlignment.Left
      glfGridDataFuncionamentoExc.ColunaPorNome("Nivel").AlinhamentoConteudo = SUGridAlignment.Left
      glfGridDataFuncionamentoExc.ColunaPorNome("Nivel").Titulo = "Nível Contábil"
      glfGridDataFuncionamentoExc.ColunaPorNome("Nivel").Editavel = False

      ' The user edits dsFuncionamentoExcMem. Its validator copies the text into the stored
      ' dsFuncionamentoExc, which is hidden below. The tooltip shows the whole text of this wide
      ' column.
      glfGridDataFuncionamentoExc.ColunaPorNome("dsFuncionamentoExcMem").Titulo = "Descrição Exceção"
      glfGridDataFuncionamentoExc.ColunaPorNome("dsFuncionamentoExcMem").AlinhamentoTitulo = SUGridAlignment.Left
      glfGridDataFuncionamentoExc.ColunaPorNome("dsFuncionamentoExcMem").AlinhamentoConteudo = SUGridAlignment.Left
      glfGridDataFuncionamentoExc.ColunaPorNome("dsFuncionamentoExcMem").Tamanho = 500
      glfGridDataFuncionamentoExc.ColunaPorNome("dsFuncionamentoExcMem").Editavel = True
      glfGridDataFuncionamentoExc.ColunaPorNome("dsFuncionamentoExcMem").Obrigatorio = False
      glfGridDataFuncionamentoExc.ColunaPorNome("dsFuncionamentoExcMem").SaiVazio = True
      glfGridDataFuncionamentoExc.ColunaPorNome("dsFuncionamentoExcMem").subValidateCell = Me
      glfGridDataFuncionamentoExc.ColunaPorNome("dsFuncionamentoExcMem").funFetchToolTip = Me

      ' Keys, link fields and the stored description stay in the data but are hidden.
      glfGridDataFuncionamentoExc.ColunaPorNome("idPlanoContaFuncionamentoExc").Visivel = False
      glfGridDataFuncionamentoExc.ColunaPorNome("idCampoLigacao").Visivel = False
      glfGridDataFuncionamentoExc.ColunaPorNome("idPlanoContaFuncionamento").Visivel = False
      glfGridDataFuncionamentoExc.ColunaPorNome("idControle").Visivel = False
      glfGridDataFuncionamentoExc.ColunaPorNome("dsFuncionamentoExc").Visivel = False

      ' The grid-level handlers are set before MontaGrid, and MontaGrid runs only after all column
      ' settings are in place.
      glfGridDataFuncionamentoExc.subAntesExcluir = Me
      glfGridDataFuncionamentoExc.subDepoisInserir = Me
      glfGridDataFuncionamentoExc.MontaGrid()
      glfGridDataFuncionamentoExc.Grid.Enabled = True
   End Sub

   ''' <summary>
   ''' Same pattern as the exception grid, but on the linked-account buffer. It must run before
   ''' subInicializaGridFuncionamentoEx only if InicializaGrids is changed, because as written that
   ''' order is fixed there.
   ''' </summary>
   Private Sub subInicializaGridFuncionamento()
      glfCGravaFuncionamento.Data.AddField("idCampoLigacao", enuContainerDataType.Integer)
      glfCGravaFuncionamento.Data.AddField("Nivel", enuContainerDataType.String)
      glfCGravaFuncionamento.Data.AddField("dsPlanoConta", enuContainerDataType.String)
      glfCGravaFuncionamento.Data.AddField("dsFuncionamentoMem", enuContainerDataType.String)

      glfCGravaFuncionamento.Data.FieldByName("idCampoLigacao").MemoryField = True
      glfCGravaFuncionamento.Data.FieldByName("Nivel").MemoryField = True
      glfCGravaFuncionamento.Data.FieldByName("dsPlanoConta").MemoryField = True
      glfCGravaFuncionamento.Data.FieldByName("dsFuncionamentoMem").MemoryField = True

      glfGridDataFuncionamento.CarregaColunasContainer(glfCGravaFuncionamento.Data)

      ' idMovimentacao is shown as a combo with keys "1" (Crédito) and "2" (Débito).
      ' subValidateCellidMovimentacao stores the chosen key in the buffer row.
      glfGridDataFuncionamento.ColunaPorNome("idMovimentacao").ColumnType = enuGridColumnType.ComboBox
      glfGridDataFuncionamento.ColunaPorNome("idMovimentacao").Titulo = "Movimentação"
      glfGridDataFuncionamento.ColunaPorNome("idMovimentacao").AlinhamentoTitulo = SUGridAlignment.Left
      glfGridDataFuncionamento.ColunaPorNome("idMovimentacao").AlinhamentoConteudo = SUGridAlignment.Left
      glfGridDataFuncionamento.ColunaPorNome("idMovimentacao").Editavel = True
      glfGridDataFuncionamento.ColunaPorNome("idMovimentacao").Tamanho = 13
      glfGridDataFuncionamento.ColunaPorNome("idMovimentacao").subValidateCell = Me
      glfGridDataFuncionamento.ColunaPorNome("idMovimentacao").AddItemCombo("1", "Crédito")
      glfGridDataFuncionamento.ColunaPorNome("idMovimentacao").AddItemCombo("2", "Débito")
      glfGridDataFuncionamento.ColunaPorNome("idMovimentacao").Editavel = True

      glfGridDataFuncionamento.ColunaPorNome("cdContaContabilVinculada").ExibirBotaoConsulta = True
      glfGridDataFuncionamento.ColunaPorNome("cdContaContabilVinculada").Titulo = "Cód.Conta"
      glfGridDataFuncionamento.ColunaPorNome("cdContaContabilVinculada").subClickButton = Me
      glfGridDataFuncionamento.ColunaPorNome("cdContaContabilVinculada").subValidateCell = Me
      glfGridDataFuncionamento.ColunaPorNome("cdContaContabilVinculada").Obrigatorio = True
      glfGridDataFuncionamento.ColunaPorNome("cdContaContabilVinculada").Editavel = True
      ' SaiVazio and SaiZerado are off here, while the exception code column has them on.
      glfGridDataFuncionamento.ColunaPorNome("cdContaContabilVinculada").SaiVazio = False
      glfGridDataFuncionamento.ColunaPorNome("cdContaContabilVinculada").SaiZerado = False
      glfGridDataFuncionamento.ColunaPorNome("cdContaContabilVinculada").Tamanho = 9
      glfGridDataFuncionamento.ColunaPorNome("cdContaContabilVinculada").AlinhamentoTitulo = SUGridAlignment.Center
      glfGridDataFuncionamento.ColunaPorNome("cdContaContabilVinculada").AlinhamentoConteudo = SUGridAlignment.Center

      glfGridDataFuncionamento.ColunaPorNome("Nivel").Tamanho = 30
      glfGridDataFuncionamento.ColunaPorNome("Nivel").Titulo = "Nível Contábil"
      glfGridDataFuncionamento.ColunaPorNome("Nivel").Editavel = False
      glfGridDataFuncionamento.ColunaPorNome("Nivel").AlinhamentoTitulo = SUGridAlignment.Left
      glfGridDataFuncionamento.ColunaPorNome("Nivel").AlinhamentoConteudo = SUGridAlignment.Left

      glfGridDataFuncionamento.ColunaPorNome("dsPlanoConta").Tamanho = 30
      glfGridDataFuncionamento.ColunaPorNome("dsPlanoConta").Titulo = "Descrição"
      glfGridDataFuncionamento.ColunaPorNome("dsPlanoConta").Editavel = False
      glfGridDataFuncionamento.ColunaPorNome("dsPlanoConta").AlinhamentoTitulo = SUGridAlignment.Left
      glfGridDataFuncionamento.ColunaPorNome("dsPlanoConta").AlinhamentoConteudo = SUGridAlignment.Left

      ' The editable copy of the stored dsFuncionamento, hidden below.
      ' subValidateCelldsFuncionamentoMem writes it back to the buffer.
      glfGridDataFuncionamento.ColunaPorNome("dsFuncionamentoMem").Titulo = "Descrição Funcionamento"
      glfGridDataFuncionamento.ColunaPorNome("dsFuncionamentoMem").AlinhamentoTitulo = SUGridAlignment.Left
      glfGridDataFuncionamento.ColunaPorNome("dsFuncionamentoMem").AlinhamentoConteudo = SUGridAlignment.Left
      glfGridDataFuncionamento.ColunaPorNome("dsFuncionamentoMem").Tamanho = 500
      glfGridDataFuncionamento.ColunaPorNome("dsFuncionamentoMem").Editavel = True
      glfGridDataFuncionamento.ColunaPorNome("dsFuncionamentoMem").subValidateCell = Me
      glfGridDataFuncionamento.ColunaPorNome("dsFuncionamentoMem").funFetchToolTip = Me
      glfGridDataFuncionamento.ColunaPorNome("dsFuncionamentoMem").Obrigatorio = False
      glfGridDataFuncionamento.ColunaPorNome("dsFuncionamentoMem").SaiVazio = True

      ' cdContaContabil is always the main account, stamped by subCarregaFuncionamento, so it is
      ' hidden.
      glfGridDataFuncionamento.ColunaPorNome("cdContaContabil").Visivel = False
      glfGridDataFuncionamento.ColunaPorNome("idCampoLigacao").Visivel = False
      glfGridDataFuncionamento.ColunaPorNome("idPlanoContaFuncionamento").Visivel = False
      glfGridDataFuncionamento.ColunaPorNome("dsFuncionamento").Visivel = False

      glfGridDataFuncionamento.subAntesExcluir = Me
      glfGridDataFuncionamento.subDepoisInserir = Me
      glfGridDataFuncionamento.MontaGrid()
      glfGridDataFuncionamento.Grid.Enabled = True
   End Sub


   ''' <summary>
   ''' Reads the current record of the grid data. parLinha is not used.
   ''' </summary>
   Public Function funFetchToolTipdsFuncionamentoMem(ByVal parLinha As Integer) As String
      funFetchToolTipdsFuncionamentoMem = glfGridDataFuncionamento.Dados.FieldByName("dsFuncionamentoMem").AsString
   End Function

   ''' <summary>
   ''' Same as the linked tooltip, but for the exception grid's current record.
   ''' </summary>
   Public Function funFetchToolTipdsFuncionamentoExcMem(ByVal parLinha As Integer) As String
      funFetchToolTipdsFuncionamentoExcMem = glfGridDataFuncionamentoExc.Dados.FieldByName("dsFuncionamentoExcMem").AsString
   End Function

   ''' <summary>
   ''' After a linked row is inserted, it gets idCampoLigacao equal to its stored id, or to the
   ''' counter when it has no id. The counter advances either way. For example, after loading ids 5
   ''' and 9 the counter is 10, so the next new row gets 10 and the one after it gets 11.
   ''' </summary>
   Public Sub trgFuncionamentosubDepoisInserir()
      If glfGridDataFuncionamento.Dados.FieldByName("idPlanoContaFuncionamento").AsInteger > 0 Then
         glfGridDataFuncionamento.Dados.FieldByName("idCampoLigacao").AsInteger = glfGridDataFuncionamento.Dados.FieldByName("idPlanoContaFuncionamento").AsInteger
      Else
         glfGridDataFuncionamento.Dados.FieldByName("idCampoLigacao").AsInteger = glfIdCampoLigacao
      End If
      glfIdCampoLigacao += 1

   End Sub

   ''' <summary>
   ''' A new exception row takes the next idControle and the idCampoLigacao of the linked row that
   ''' is current at that moment, which attaches it to that linked row.
   ''' </summary>
   Public Sub trgFuncionamentoExcsubDepoisInserir()
      glfGridDataFuncionamentoExc.Dados.FieldByName("idControle").AsInteger = glfIdControle
      glfGridDataFuncionamentoExc.Dados.FieldByName("idCampoLigacao").AsInteger = glfGridDataFuncionamento.Dados.FieldByName("idCampoLigacao").AsInteger
      glfIdControle += 1
   End Sub

   ''' <summary>
   ''' After a linked row is deleted, this picks the row whose exceptions to show. If the grid's
   ''' reference row equals the row count, it takes Row − 1; otherwise it takes Row + 1, and 0 is
   ''' raised to 1. For example, Row 3 when the reference row is not the last gives 4, and Row 1
   ''' when it is the last gives 0, which becomes 1. With no rows left, subFiltraExcecao falls back
   ''' to the grid's RowIndex.
   ''' </summary>
   Public Sub ExcluirLinhaFuncionamento(ByVal parParametros As clsContainer)
      Dim lintRowIndex As Int16 = 0

      Call subVoltaCampo(glfGridDataFuncionamento.Grid)
      If glfGridDataFuncionamento.Dados.Count > 0 Then 
         If glfGridDataFuncionamento.Grid.ReferenceRow = glfGridDataFuncionamento.Dados.Count Then
            lintRowIndex = parParametros.FieldByName("Row").AsInteger - 1
         Else
            lintRowIndex = parParametros.FieldByName("Row").AsInteger + 1
         End If
         If lintRowIndex = 0 Then lintRowIndex = 1
         Call subFiltraExcecao(lintRowIndex)
      Else
         Call subFiltraExcecao()
      End If
   End Sub

   Public Sub trgFuncionamentoExcsubAntesExcluir()
      ' Moves the grid data to the grid's selected row, so the field read below belongs to the row
      ' being deleted.
      glfGridDataFuncionamentoExc.Dados.Index = glfGridDataFuncionamentoExc.Grid.RowIndex
      ' The buffer row is matched by exception account code only, so the first buffer row holding
      ' that code is the one removed.
      If glfCGravaFuncionamentoExc.Data.Locate("cdContaContabilVinculadaExc", glfGridDataFuncionamentoExc.Dados.FieldByName("cdContaContabilVinculadaExc").AsInteger) Then
         glfCGravaFuncionamentoExc.Data.Delete()
      End If
   End Sub

   Public Sub trgFuncionamentosubAntesExcluir()
      'Atualiza o Container de DB de Funcionamento

      glfGridDataFuncionamento.Dados.Index = glfGridDataFuncionamento.Grid.RowIndex

      ' Matches the buffer row by linked account. Its exceptions are then hidden with a filter on
      ' idCampoLigacao rather than deleted, and the linked row itself is deleted.
      If glfCGravaFuncionamento.Data.Locate("cdContaContabilVinculada", glfGridDataFuncionamento.Dados.FieldByName("cdContaContabilVinculada").AsInteger) Then
         glfCGravaFuncionamentoExc.Data.FilterApplyWhere("idCampoLigacao <> " & glfCGravaFuncionamento.Data.FieldByName("idCampoLigacao").AsInteger)
         glfCGravaFuncionamento.Data.Delete()
      End If
   End Sub

   ''' <summary>
   ''' Positions the linked grid data on parRowindex when it is above 0, otherwise on the grid's
   ''' RowIndex. It then reloads the exception grid with the buffer rows that carry that row's
   ''' idCampoLigacao; for example, key 7 gives the filter "idCampoLigacao = 7".
   ''' </summary>
   Public Sub subFiltraExcecao(Optional ByVal parRowindex As Int16 = 0)
      If parRowindex > 0 Then
         glfGridDataFuncionamento.Dados.Index = parRowindex
      Else
         glfGridDataFuncionamento.Dados.Index = glfGridDataFuncionamento.Grid.RowIndex
      End If

      ' Only the grid copy is emptied. The buffer keeps the exceptions of every linked row.
      glfGridDataFuncionamentoExc.Dados.DeleteAll()
      glfGridDataFuncionamentoExc.Dados.LoadFromContainer(glfCGravaFuncionamentoExc.Data, "idCampoLigacao = " & glfGridDataFuncionamento.Dados.FieldByName("idCampoLigacao").AsInteger, False)
      glfGridDataFuncionamentoExc.Atualiza()
   End Sub

   Public Function subValidateCelldsFuncionamentoMem(ByVal parValue As String) As Boolean
      ' Writes into the buffer's current record without a Locate, so it depends on the buffer
      ' already being positioned on the matching linked row. It always accepts the value.
      glfCGravaFuncionamento.Data.FieldByName("dsFuncionamento").AsString = parValue
      subValidateCelldsFuncionamentoMem = True
   End Function

   Public Function subValidateCelldsFuncionamentoExcMem(ByVal parValue As String) As Boolean
      ' Same as the linked memo: it writes to the exception buffer's current record and always
      ' accepts.
      glfCGravaFuncionamentoExc.Data.FieldByName("dsFuncionamentoExc").AsString = parValue
      subValidateCelldsFuncionamentoExcMem = True
   End Function

   Public Function subValidateCellidMovimentacao(ByVal parValue As String) As Boolean
      ' Finds the buffer row by idCampoLigacao and stores the combo key. When no buffer row exists
      ' yet, for example before the account cell has been validated, nothing is stored, but the
      ' value is still accepted.
      If glfCGravaFuncionamento.Data.Locate("idCampoLigacao", glfGridDataFuncionamento.Dados.FieldByName("idCampoLigacao").AsInteger) Then
         glfCGravaFuncionamento.Data.FieldByName("idMovimentacao").AsInteger = CShort(parValue)
      End If
      subValidateCellidMovimentacao = True
   End Function 


   ''' <summary>
   ''' Checks the typed linked account in this order: not the main account, not 0, not already used
   ''' by another linked row, and known in the chart as of glfdtAlteracao. Any failure shows a
   ''' message and returns False. On success it fills the description and level, then adds or
   ''' updates the buffer row.
   ''' </summary>
   Public Function subValidateCellcdContaContabilVinculada(ByVal parValue As String) As Boolean
      Dim lstrDsConta As String = ""
      Dim lstrNivelContabil As String = ""
      Dim lroPlanoConta As New clsContainer
      Dim lint32ContaContabilVinculada As Int32

      lint32ContaContabilVinculada = CInt(parValue)
      subValidateCellcdContaContabilVinculada = False
      If glfcdContaContabil = lint32ContaContabilVinculada Then
         Call supSMsgBox("Conta não pode ser a igual à conta principal.", 64)
         Exit Function
      End If

      If lint32ContaContabilVinculada = 0 Then
         Call supSMsgBox("Informe uma conta.", 64)
         Exit Function
      End If

      ' A duplicate means the same account under a different idCampoLigacao. For example, account
      ' 2110 on key 3 blocks 2110 on key 5, while re-entering 2110 on key 3 is allowed.
      If glfCGravaFuncionamento.Data.LocateWhere("cdContaContabilVinculada = " & CStr(lint32ContaContabilVinculada) & " and idCampoLigacao <> " & glfGridDataFuncionamento.Dados.FieldByName("idCampoLigacao").AsInteger, True) Then
         Call supSMsgBox("Conta já cadastrada.", 64)
         Exit Function
      End If

      Call sugCarregaCamposPlano("DsConta, cdNivelContabil", glfdtAlteracao, "PC.CdContaContabil = " & CStr(lint32ContaContabilVinculada), lroPlanoConta, False, False, False)
      lstrDsConta = lroPlanoConta.FieldByName("DsConta").AsString
      lstrNivelContabil = lroPlanoConta.FieldByName("cdNivelContabil").AsString

      ' An empty description is treated as "account not found".
      If lstrDsConta = "" Then
         Call supSMsgBox("Conta não encontrada!", 64)
         Exit Function
      End If

      glfGridDataFuncionamento.Dados.FieldByName("dsPlanoConta").AsString = lstrDsConta
      glfGridDataFuncionamento.Dados.FieldByName("Nivel").AsString = lstrNivelContabil

      ' When no buffer row has this key, a new one is inserted, but only while the buffer has no
      ' more rows than the grid; for example, a grid of 3 rows and a buffer of 2 gets an insert.
      ' When the key is found, only the account is updated on that row, and the movement type
      ' comes from the grid row.
      If Not glfCGravaFuncionamento.Data.Locate("idCampoLigacao", glfGridDataFuncionamento.Dados.FieldByName("idCampoLigacao").AsInteger) Then
         If glfCGravaFuncionamento.Data.Count <= glfGridDataFuncionamento.Dados.Count Then
            Call subCarregaFuncionamento(lint32ContaContabilVinculada, lstrDsConta, glfGridDataFuncionamento.Dados.FieldByName("idCampoLigacao").AsInteger, glfGridDataFuncionamento.Dados.FieldByName("idMovimentacao").AsInteger, True)
         End If
      Else
         glfCGravaFuncionamento.Data.FieldByName("cdContaContabilVinculada").AsInteger = lint32ContaContabilVinculada
      End If

      lroPlanoConta = Nothing
      subValidateCellcdContaContabilVinculada = True
      glfGridDataFuncionamento.Atualiza()

   End Function

   ''' <summary>
   ''' Fills the buffer's current record, after inserting one when parInserir is set, and always
   ''' stamps the main account into cdContaContabil.
   ''' </summary>
   Private Sub subCarregaFuncionamento(ByVal parContaContabilVinculada As Int32, ByVal parDsConta As String, ByVal parCampoLigacao As Int32, parMovimentacao As Int32, ByVal parInserir As Boolean)
      If parInserir Then
         glfCGravaFuncionamento.Data.Insert()
      End If
      glfCGravaFuncionamento.Data.FieldByName("cdContaContabilVinculada").AsInteger = parContaContabilVinculada
      glfCGravaFuncionamento.Data.FieldByName("dsPlanoConta").AsString = parDsConta
      glfCGravaFuncionamento.Data.FieldByName("idCampoLigacao").AsInteger = parCampoLigacao
      glfCGravaFuncionamento.Data.FieldByName("idMovimentacao").AsInteger = parMovimentacao
      glfCGravaFuncionamento.Data.FieldByName("cdContaContabil").AsInteger = glfcdContaContabil
   End Sub

   ''' <summary>
   ''' Checks the typed exception account in this order: the linked row has an account, the
   ''' exception differs from the main account, the linked account is synthetic, the exception is
   ''' not 0, it is not repeated under the same link, and it is one of the linked account's direct
   ''' children. It then mirrors the result into the exception buffer.
   ''' </summary>
   Public Function subValidateCellcdContaContabilVinculadaExc(ByVal parValue As String) As Boolean
      Dim lstrDsConta As String = ""
      Dim lstrNivelContabil As String = ""
      Dim lroPlanoConta As New clsContainer
      Dim lroContaPai As New clsContainer
      Dim lstrContaContabilPai As String = ""
      Dim lint16ContaContabilVinculadaExc As Int16

      lint16ContaContabilVinculadaExc = CShort(parValue)
      subValidateCellcdContaContabilVinculadaExc = False

      If glfGridDataFuncionamento.Dados.FieldByName("cdContaContabilVinculada").AsInteger = 0 Then
         Call supSMsgBox("Informe um conta de funcionamento antes de Informar uma exceção.", 64)
         Exit Function
      End If

      If glfcdContaContabil = lint16ContaContabilVinculadaExc Then
         Call supSMsgBox("Conta não pode ser a igual à conta principal.", 64)
         Exit Function
      End If

      If Not funContaSintetica(glfGridDataFuncionamento.Dados.FieldByName("cdContaContabilVinculada").AsInteger) Then
         Call supSMsgBox("Não é possível cadastrar exceções para conta analítica.", 64)
         Exit Function
      End If

      If lint16ContaContabilVinculadaExc = 0 Then
         Call supSMsgBox("Informe uma conta.", 64)
         Exit Function
      End If

      ' The duplicate check is per link. For example, with idCampoLigacao 4 holding account X
      ' under idControle 1, entering X on idControle 2 of the same link is rejected, while X under
      ' another link is accepted.
      If glfCGravaFuncionamentoExc.Data.LocateWhere("cdContaContabilVinculadaExc = " & CStr(lint16ContaContabilVinculadaExc) & " and idCampoLigacao = " & CStr(glfGridDataFuncionamentoExc.Dados.FieldByName("idCampoLigacao").AsInteger) & " and  idControle <> " & CStr(glfGridDataFuncionamentoExc.Dados.FieldByName("idControle").AsInteger), True) Then
         Call supSMsgBox("Conta já cadastrada.", 64)
         Exit Function
      End If

      CarregaSQL_PA("Select cdContaContabil from ppaHierarquiaPlanoConta where cdContaContabilPai = " & CStr(glfGridDataFuncionamento.Dados.FieldByName("cdContaContabilVinculada").AsInteger), lroContaPai, False)

      lstrContaContabilPai = lroContaPai.FieldByName("cdContaContabil").Join(",")

      ' With children 111 and 112, the lookup filter becomes "PC.CdContaContabil = <code> and
      ' PC.cdContaContabil in (111,112)", so a code outside that list returns no description and
      ' ends in "Conta não encontrada!".
      If Trim(lstrContaContabilPai) <> "" Then
         lstrContaContabilPai = " PC.cdContaContabil in (" & lstrContaContabilPai & ")"
      End If

      lroContaPai = Nothing

      Call sugCarregaCamposPlano("DsConta, cdNivelContabil", glfdtAlteracao, "PC.CdContaContabil = " & CStr(lint16ContaContabilVinculadaExc) & " and " & lstrContaContabilPai, lroPlanoConta, False, False, False)

      lstrDsConta = lroPlanoConta.FieldByName("DsConta").AsString
      lstrNivelContabil = lroPlanoConta.FieldByName("cdNivelContabil").AsString

      If lstrDsConta = "" Then
         Call supSMsgBox("Conta não encontrada!", 64)
         Exit Function
      End If

      glfGridDataFuncionamentoExc.Dados.FieldByName("dsPlanoConta").AsString = lstrDsConta
      glfGridDataFuncionamentoExc.Dados.FieldByName("Nivel").AsString = lstrNivelContabil

      ' Copies only the current link's exceptions into the scratch buffer, so the test below
      ' checks whether this exact row, identified by its idControle, is already stored.
      glfCFiltraExcecao.Data.DeleteAll()
      glfCFiltraExcecao.Data.LoadFromContainer(glfCGravaFuncionamentoExc.Data, " idCampoLigacao = " & glfGridDataFuncionamentoExc.Dados.FieldByName("idCampoLigacao").AsInteger, False)

      If Not glfCFiltraExcecao.Data.LocateWhere("idCampoLigacao = " & glfGridDataFuncionamentoExc.Dados.FieldByName("idCampoLigacao").AsInteger & " and  idControle = " & glfGridDataFuncionamentoExc.Dados.FieldByName("idControle").AsInteger, True) Then
         ' An absent row is inserted when the scratch buffer has no more rows than the exception
         ' grid. When the row is present, the account is written to the write buffer's current
         ' record, because the LocateWhere above moved only the scratch buffer.
         If glfCFiltraExcecao.Data.Count <= glfGridDataFuncionamentoExc.Dados.Count Then
            Call subCarregaFuncionamentoExc(lint16ContaContabilVinculadaExc, lstrDsConta, glfGridDataFuncionamentoExc.Dados.FieldByName("idCampoLigacao").AsInteger, glfGridDataFuncionamentoExc.Dados.FieldByName("idControle").AsInteger, True)
         End If
      Else
         glfCGravaFuncionamentoExc.Data.FieldByName("cdContaContabilVinculadaExc").AsInteger = lint16ContaContabilVinculadaExc
      End If
      lroPlanoConta = Nothing

      subValidateCellcdContaContabilVinculadaExc = True
      glfGridDataFuncionamentoExc.Atualiza()
   End Function

   ''' <summary>
   ''' Fills the exception buffer's current record, after inserting one when parInserir is set.
   ''' idPlanoContaFuncionamento is left for funGravar to set.
   ''' </summary>
   Private Sub subCarregaFuncionamentoExc(ByVal parContaContabilVinculadaExc As Int16, ByVal parDsConta As String, ByVal parCampoLigacao As Int32, ByVal parControle As Int32, ByVal parInserir As Boolean)

      If parInserir Then
         glfCGravaFuncionamentoExc.Data.Insert()
      End If
      glfCGravaFuncionamentoExc.Data.FieldByName("cdContaContabilVinculadaExc").AsInteger = parContaContabilVinculadaExc
      glfCGravaFuncionamentoExc.Data.FieldByName("dsPlanoConta").AsString = parDsConta
      glfCGravaFuncionamentoExc.Data.FieldByName("idCampoLigacao").AsInteger = parCampoLigacao
      glfCGravaFuncionamentoExc.Data.FieldByName("idControle").AsInteger = parControle
   End Sub

   ''' <summary>
   ''' The two properties expose the grid data so the caller can bind it to its grids.
   ''' </summary>
   Public ReadOnly Property DataViewFuncionamento() As clsGridData
      Get
         Return glfGridDataFuncionamento
      End Get
   End Property

   Public ReadOnly Property DataViewFuncionamentoExc() As clsGridData
      Get
         Return glfGridDataFuncionamentoExc
      End Get
   End Property
   ''' <summary>
   ''' Saves by replacement. It first drops exceptions without an account from the buffer, deletes
   ''' every stored row of the main account through funExcluir, writes the linked rows, copies each
   ''' saved linked row's idPlanoContaFuncionamento into its exceptions, and then writes the
   ''' exceptions. It returns False only when funExcluir fails.
   ''' </summary>
   Public Function funGravar() As Boolean
      funGravar = False
      glfCGravaFuncionamentoExc.Data.FilterApplyWhere("cdContaContabilVinculadaExc > 0")

      If funExcluir() Then
         ' When the buffer is empty, or its current record has account 0, the method returns True
         ' after the delete, so nothing is written back.
         If glfCGravaFuncionamento.Data.Count = 0 Or glfCGravaFuncionamento.Data.FieldByName("cdContaContabilVinculada").AsInteger = 0 Then
            funGravar = True
            Exit Function
         End If

         glfCGravaFuncionamento.Servico = enumContainerDBServico.enuUpdateInsert
         glfCGravaFuncionamentoExc.Servico = enumContainerDBServico.enuUpdateInsert

         ' Linked rows must be written before the exceptions, because the loop below reads
         ' idPlanoContaFuncionamento back from this buffer after Executar.
         glfCGravaFuncionamento.Executar()

         glfCGravaFuncionamento.Data.MoveFirst()
         Do While glfCGravaFuncionamento.Data.EOF = False
            glfCGravaFuncionamentoExc.Data.MoveFirst()
            Do While glfCGravaFuncionamentoExc.Data.EOF = False
               ' Pairs by idCampoLigacao. For example, a linked row with key 10 that comes back
               ' with id 57 gives id 57 to every exception tagged 10. An id of 0 leaves the
               ' exceptions unchanged.
               If glfCGravaFuncionamentoExc("idCampoLigacao").AsInteger = glfCGravaFuncionamento.Data.FieldByName("idCampoLigacao").AsInteger Then
                  Dim FuncionamentoId As Int32 = glfCGravaFuncionamento("idPlanoContaFuncionamento").AsInteger
                  If FuncionamentoId > 0 Then
                        glfCGravaFuncionamentoExc.Data.FieldByName("idPlanoContaFuncionamento").AsInteger = FuncionamentoId
                        End If
               End If
               glfCGravaFuncionamentoExc.Data.MoveNext()
            Loop
            glfCGravaFuncionamento.Data.MoveNext()
         Loop

         ' The exception write is skipped when no rows remain.
         If glfCGravaFuncionamentoExc.Data.Count > 0 Then
            glfCGravaFuncionamentoExc.Executar()
         End If

         funGravar = True 
      End If
      
   End Function

   ''' <summary>
   ''' For each row of the given container, it looks up the linked account's description and level,
   ''' copies dsFuncionamento into the editable memo field, and sets idCampoLigacao to the stored
   ''' id. It is run on both the grid data and the buffer so that both sides hold the same keys.
   ''' </summary>
   Private Sub subCarregaCamposMemoriaFuncionamento(ByVal parContainer As clsContainer)
      Dim lstrDsConta As String = ""
      Dim lstrNivelContabil As String = ""
      Dim lroPlanoConta As New clsContainer
      Dim lstrWhere As String = ""

      parContainer.MoveFirst()
      Do While Not parContainer.EOF
         lstrWhere = "PC.cdContaContabil = " & parContainer.FieldByName("cdContaContabilVinculada").AsInteger
         ' Emptied before each lookup.
         lroPlanoConta.DeleteAll()

         Call sugCarregaCamposPlano("DsConta,cdNivelContabil", glfdtAlteracao, lstrWhere, lroPlanoConta, False, False, False)

         lstrDsConta = lroPlanoConta.FieldByName("DsConta").AsString
         lstrNivelContabil = lroPlanoConta.FieldByName("cdNivelContabil").AsString

         parContainer.FieldByName("Nivel").AsString = lstrNivelContabil
         parContainer.FieldByName("dsPlanoConta").AsString = lstrDsConta
         parContainer.FieldByName("dsFuncionamentoMem").AsString = parContainer.FieldByName("dsFuncionamento").AsString
         parContainer.FieldByName("idCampoLigacao").AsInteger = parContainer.FieldByName("idPlanoContaFuncionamento").AsInteger

         parContainer.MoveNext()
      Loop
      lroPlanoConta = Nothing
   End Sub

   ''' <summary>
   ''' Same as the linked version for exception rows, and it also gives each row the next
   ''' idControle. Because funCarregaRegistros runs it on the grid data and then on the buffer, the
   ''' same stored exception gets different idControle values on each side; with three exceptions
   ''' and the counter at 1, the grid gets 1, 2, 3 and the buffer gets 4, 5, 6.
   ''' </summary>
   Private Sub subCarregaCamposMemoriaFuncionamentoExc(ByVal parContainer As clsContainer)
      Dim lstrDsConta As String = ""
      Dim lstrNivelContabil As String = ""
      Dim lroPlanoConta As New clsContainer
      Dim lstrWhere As String = ""

      parContainer.MoveFirst()
      Do While Not parContainer.EOF
         lroPlanoConta.DeleteAll()

         lstrWhere = "PC.cdContaContabil = " & parContainer.FieldByName("cdcontaContabilVinculadaExc").AsInteger

         Call sugCarregaCamposPlano("DsConta,cdNivelContabil", glfdtAlteracao, lstrWhere, lroPlanoConta, False, False, False)

         lstrDsConta = lroPlanoConta.FieldByName("DsConta").AsString
         lstrNivelContabil = lroPlanoConta.FieldByName("cdNivelContabil").AsString

         parContainer.FieldByName("dsPlanoConta").AsString = lstrDsConta
         parContainer.FieldByName("dsFuncionamentoExcMem").AsString = parContainer.FieldByName("dsFuncionamentoExc").AsString
         parContainer.FieldByName("Nivel").AsString = lstrNivelContabil
         parContainer.FieldByName("idCampoLigacao").AsInteger = parContainer.FieldByName("idPlanoContaFuncionamento").AsInteger
         parContainer.FieldByName("idControle").AsInteger = glfIdControle
         glfIdControle += 1

         parContainer.MoveNext()
      Loop
      lroPlanoConta = Nothing
   End Sub
   ''' <summary>
   ''' Reloads everything for parWhere. It empties both buffers and both grid data sets, selects the
   ''' linked rows, copies them to the grid, fills the memory fields on both sides, and, when any
   ''' linked rows came back, selects their exceptions. It then resets the link counter and shows
   ''' the exceptions of the current linked row. It always returns True.
   ''' </summary>
   Public Function funCarregaRegistros(ByVal parWhere As String) As Boolean
      glfCGravaFuncionamento.Data.DeleteAll()
      glfCGravaFuncionamentoExc.Data.DeleteAll()
      glfGridDataFuncionamento.Dados.DeleteAll()
      glfGridDataFuncionamentoExc.Dados.DeleteAll()

      glfGridDataFuncionamento.Atualiza()

      glfCGravaFuncionamento.Servico = enumContainerDBServico.enuSelect
      glfGridDataFuncionamentoExc.Atualiza()
      glfCGravaFuncionamento.Selecionar(parWhere, "")
      glfGridDataFuncionamento.Dados.LoadFromContainer(glfCGravaFuncionamento.Data, "", False)
      Call subCarregaCamposMemoriaFuncionamento(glfGridDataFuncionamento.Dados)
      ' Runs on the buffer as well as the grid copy, so idCampoLigacao matches on both sides for
      ' the Locate calls in the validators.
      Call subCarregaCamposMemoriaFuncionamento(glfCGravaFuncionamento.Data)

      If Not glfGridDataFuncionamento.Grid Is Nothing Then
         glfGridDataFuncionamento.Atualiza()
      End If

      If glfCGravaFuncionamento.Data.Count > 0 Then
         glfCGravaFuncionamentoExc.Servico = enumContainerDBServico.enuSelect
         ' For loaded ids 5 and 9 this selects with "idPlanoContaFuncionamento in (5,9)".
         glfCGravaFuncionamentoExc.Selecionar("idPlanoContaFuncionamento in (" & glfCGravaFuncionamento.Data.FieldByName("idPlanoContaFuncionamento").Join(",") & ")", "")

         glfGridDataFuncionamentoExc.Dados.DeleteAll()

         glfGridDataFuncionamentoExc.Dados.LoadFromContainer(glfCGravaFuncionamentoExc.Data, "", False)
         Call subCarregaCamposMemoriaFuncionamentoExc(glfGridDataFuncionamentoExc.Dados)
         Call subCarregaCamposMemoriaFuncionamentoExc(glfCGravaFuncionamentoExc.Data)

         If Not glfGridDataFuncionamentoExc.Grid Is Nothing Then
            glfGridDataFuncionamentoExc.Atualiza()
         End If
      End If

      ' After sorting, the last record holds the highest id. With ids 5 and 9 the counter becomes
      ' 10, so new keys cannot collide with loaded rows, whose keys equal their ids.
      glfCGravaFuncionamento.Data.OrderBy("idPlanoContaFuncionamento")
      glfCGravaFuncionamento.Data.MoveLast()

      glfIdCampoLigacao = glfCGravaFuncionamento.Data.FieldByName("idPlanoContaFuncionamento").AsInteger + 1

      glfCGravaFuncionamento.Data.MoveFirst()
      glfGridDataFuncionamento.Dados.MoveFirst()

      ' Called without an argument, so the grid's RowIndex picks the linked row whose exceptions
      ' are shown.
      Call subFiltraExcecao()
      funCarregaRegistros = True
   End Function

   ''' <summary>
   ''' Deletes the stored exceptions and then the linked rows of parContaContabil. parUG and
   ''' parvigencia are not used in the queries. The exceptions go first because they are found
   ''' through a subquery on the linked rows, which would come back empty once those rows were gone.
   ''' It returns True only when both statements succeed.
   ''' </summary>
   Public Function funExcluiTodos(ByVal parContaContabil As Int32, ByVal parUG As String, ByVal parvigencia As Int32) As Boolean
      Dim lstrSQL As String = "DELETE FROM PPAPlanoContaFuncionamentoExc WHERE "
      Dim lroRSLista As New RecordSetFinanceira

      funExcluiTodos = False
      
      lstrSQL = lstrSQL & " idPlanoContaFuncionamento IN ( Select idPlanoContaFuncionamento from PPAPlanoContaFuncionamento where cdContaContabil = " & parContaContabil & ")"
      lroRSLista.setSQL(lstrSQL, enuBancoFinanceira.Orcamentario)
      If lroRSLista.Exec Then

         lstrSQL = "DELETE FROM PPAPlanoContaFuncionamento WHERE "
         lstrSQL = lstrSQL & " cdContaContabil = " & parContaContabil
         lroRSLista.setSQL(lstrSQL, enuBancoFinanceira.Orcamentario)

         If lroRSLista.Exec Then
            funExcluiTodos = True
         End If
      End If
   End Function

   ''' <summary>
   ''' "1=2" matches no row, so this empties both buffers and both grids through the normal load
   ''' path.
   ''' </summary>
   Public Function funLimpa() As Boolean
      Call funCarregaRegistros("1=2")
      funLimpa = True
   End Function

   ''' <summary>
   ''' Same two-step delete as funExcluiTodos, but for glfcdContaContabil, and in the same order for
   ''' the same reason. It returns True only when both statements succeed.
   ''' </summary>
   Private Function funExcluir() As Boolean
      Dim lstrSQL As String

      lstrSQL = " Delete from PPAPlanoContaFuncionamentoExc  " _
              & " Where PPAPlanoContaFuncionamentoExc.idPlanoContaFuncionamento in ( " _
              & "                                     Select PF.idPlanoContaFuncionamento " _
              & "                                      From PPAPlanoContaFuncionamento PF " _
              & "                                     Where PF.cdContaContabil = " & glfcdContaContabil & ")"

      Dim lroRSLista As New RecordSetFinanceira
      Dim lroContainer As New clsContainer

      funExcluir = False

      lroRSLista.setSQL(lstrSQL, enuBancoFinanceira.Orcamentario)
      If lroRSLista.Exec Then
         lstrSQL = " Delete from PPAPlanoContaFuncionamento " _
                 & " Where cdContaContabil = " & glfcdContaContabil
         lroRSLista.setSQL(lstrSQL, enuBancoFinanceira.Orcamentario)
         If lroRSLista.Exec Then
            lroRSLista = Nothing
            funExcluir = True
         Else
            Exit Function
         End If
      End If
   End Function


   Public Sub New()
      MyBase.New()
      ' Builds the buffers and grid objects. The columns are built later by InicializaGrids.
      Class_Initialize_VB6
   End Sub


   ''' <summary>
   ''' Runs only subFinaliza. The grid handlers stay in place unless Dispose_VB6 was called.
   ''' </summary>
   Public Sub Dispose() Implements IDisposable.Dispose
      Me.Dispose(True)
      GC.SuppressFinalize(Me)
   End Sub

   'IDisposable
   Protected Overridable Sub Dispose(ByVal disposing As Boolean)
      ' disposing is not checked, so both paths do the same work.
      Call Class_Terminate_VB6
   End Sub


End Class
