' Manages one expense-nature record (PPANaturezaDespesa), its dated occurrences and the vigência
' whose mask defines the levels of its code, and implements IContainerObjeto so a generic
' container framework drives loading, validation, saving and deletion. Master data lives in
' glfServicosDB, occurrences in glfOcorrenciaBD and the vigência in glfVigenciaBD. Level and
' parent lookups read the mask from glfVigenciaNegocio, so a vigência has to be loaded first. When
' controls are linked through ObjetosVinculados the class reads and writes their text; with no
' linked objects, as in batch loads, it works only from the container data. Saving goes through
' the AntesGravar, ValidarDados and DepoisGravar hooks, and DepoisGravar copies the master id into
' the occurrence before saving it.
Imports Torravo.CP.Cripto
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core.Operador
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core.Multiton
Imports SULibrary
Imports VBLibrary

Public Class clsNaturezaDespesa
   Implements IContainerObjeto

   ''' <summary>
   ''' Digit set used by funValidaCaracter to reject digits in groups the mask marks as
   ''' character-only.
   ''' </summary>
   Private Const numeros As String = "0123456789"
   Private glfDados     As clsContainer
   ''' <summary>
   ''' Master table service. CamposChave stays empty until subInicializarBD runs, and
   ''' subVerificaInicializacao treats that empty value as "not yet initialized".
   ''' </summary>
   Private glfServicosDB As New clsContainerDB
   Private glfDataView As New clsGridData

   Private glfObjetosVinculados As New clsObjetosVinculados

   Private glfOcorrenciaBD As New clsObjBancoDados
   Private glfOcorrenciaNegocio As New clsNaturezaDespOcor

   Private glfVigenciaBD As New clsObjBancoDados
   Private glfVigenciaNegocio As New clsNaturezaDespVigencia

   ''' <summary>
   ''' Filled by CarregaNivelVigencia and exposed through NivelVigenciaBD.
   ''' </summary>
   Private glfNivelVigenciaBD As clsObjBancoDados
   Private glfNivelVigenciaNegocio As clsNaturezaDespesaNivel

   ''' <summary>
   ''' Id of the nature being edited; 0 means none. It is set by LostFocus_cdNaturezaDespesa and
   ''' ClickButton_botaoBuscaVigencia, or by IContainerObjeto_CarregaRegistro when exactly one row
   ''' is selected, and it drives which occurrences are loaded.
   ''' </summary>
   Private glfIdNatDespesa As Integer = 0

   ''' <summary>
   ''' When True, DepoisGravar builds the backup structure before saving, and the flag is passed on
   ''' to the occurrence business object.
   ''' </summary>
   Private glfProcessaIntegridade As Boolean = True

   ''' <summary>
   ''' Latest occurrence within the exercise year, as found by LostFocus_cdNaturezaDespesa; 0 when
   ''' the nature has none in that year.
   ''' </summary>
   Private glfIdNatDespesaOcorrencia As Integer

   ''' <summary>
   ''' Refreshed from the occurrence's idSituacao each time IContainerObjeto_CarregaRegistro runs.
   ''' </summary>
   Private glfSituacaoAtualNatureza As enuSituacaoNaturezaDespesaReceita = enuSituacaoNaturezaDespesaReceita.enuSNDIndefinida

   ''' <summary>
   ''' Linked controls, filled by subAssociaObjetos. They stay Nothing when no objects are linked,
   ''' and in that case several methods read the container data instead.
   ''' </summary>
   Private glfCdNaturezaDespesa As SUControls.SUMask
   Private glfdtAlteracao As SUControls.SUMask
   Private glfdtReferencia As SUControls.SUMask
   Private glfBtnBusca As SUControls.SUFocusButton
   Private glfTipo As VBLibrary.VB6ComboBox
   ''' <summary>
   ''' Vigência mask with every '9' replaced by '#', set by CarregaVigenciaNatureza and
   ''' LostFocus_cdNaturezaDespesa; for example, '9.9.99' becomes '#.#.##'.
   ''' </summary>
   Private glfMascaraDespesa As String = ""
   ''' <summary>
   ''' Makes every master select in this class use the no-lock service instead of the plain select.
   ''' </summary>
   Private glfNoLock As Boolean = False

   ''' <summary>
   ''' Loads the vigência named by the current master row only when a master row exists and no
   ''' vigência is loaded yet, so a vigência that was already chosen is kept.
   ''' </summary>
   Private Sub subVerificaCarregarVigencia()
      Dim lstr_Where As String = ""

      If glfServicosDB.Data.Count <> 0 Then
         If glfVigenciaBD.Dados.Count = 0 Then
            lstr_Where = PPANaturezaDespesaVigencia.idNaturezaDespesaVigencia & "=" & glfServicosDB.Data.FieldByName(PPANaturezaDespesa.idNaturezaDespesaVigencia).AsString
            Call glfVigenciaBD.CarregaRegistro(lstr_Where, True, False)
         End If
      End If
   End Sub

      Public ReadOnly Property NivelVigenciaNeg() As clsNaturezaDespesaNivel
      Get
         NivelVigenciaNeg = glfNivelVigenciaNegocio
      End Get
      End Property
         Public ReadOnly Property NivelVigenciaBD() As clsObjBancoDados
         Get
            NivelVigenciaBD = glfNivelVigenciaBD
         End Get
      End Property

   Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
      Get
         NoLock = glfNoLock
      End Get
      Set(value As Boolean)
         glfNoLock = value
      End Set
   End Property

   Public Property ProcessaIntegridade() As Boolean
      Get
         ProcessaIntegridade = glfProcessaIntegridade
      End Get
      Set(value As Boolean)
         glfProcessaIntegridade = value
      End Set
   End Property

   ''' <summary>
   ''' Loads into glfNivelVigenciaBD the level row named by the current master row's
   ''' idNaturezaDespesaNivel. Errors are shown in a message box rather than raised.
   ''' </summary>
   Public Sub CarregaNivelVigencia()
      Try
         glfNivelVigenciaBD.CarregaRegistro(PPANaturezaDespesaNivel.idNaturezaDespesaNivel & "=" & glfServicosDB.Data.FieldByName(PPANaturezaDespesa.idNaturezaDespesaNivel).AsString, True, False)
      Catch ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Sub
   
   ''' <summary>
   ''' Returns the direct children of a nature from the hierarchy table, as a container with one
   ''' idNaturezaDespesa field; 0 or no argument means the current record's id. The row that pairs
   ''' the id with itself is excluded, so a node is not listed as its own child. On error the
   ''' message is shown and the property returns Nothing.
   ''' </summary>
   Public ReadOnly Property NaturezaDespesaFilhos(Optional parIdNaturezaDespesaAtual As Integer = 0) As clsContainer
      Get
         Dim lobj_Container As New clsContainer

         Try
            If parIdNaturezaDespesaAtual = 0 Then
               parIdNaturezaDespesaAtual = glfDados.FieldByName(PPANaturezaDespesa.idNaturezaDespesa).AsInteger
            End If

            Using lobj_Rec As New RecordSetFinanceira
               lobj_Rec.setSQL("SELECT idNaturezaDespesa FROM PPAhierarquiaNaturezaDespesa " & _
                               "WHERE idNaturezaDespesaPai = " & parIdNaturezaDespesaAtual & _
                               " AND idNaturezaDespesa <> " & parIdNaturezaDespesaAtual, enuBancoFinanceira.BDFinanceiro)
               Call lobj_Rec.Exec
               lobj_Container.LoadFieldsFromRecordset(lobj_Rec.snapShot)
               lobj_Container.LoadFromRecordset(lobj_Rec.snapShot, False)
               NaturezaDespesaFilhos = lobj_Container
            End Using
            lobj_Container = Nothing
         Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
         End Try
      End Get
   End Property
   
   
   ''' <summary>
   ''' Parent counterpart of NaturezaDespesaFilhos. idNaturezaDespesaPai is aliased to
   ''' idNaturezaDespesa, so callers read both results through the same field name; here the id must
   ''' always be passed.
   ''' </summary>
   Public ReadOnly Property NaturezaDespesaPai(parIdNaturezaDespesaAtual As Integer) As clsContainer
      Get
         Dim lobj_Container As New clsContainer

         Try
            Using lobj_Rec As New RecordSetFinanceira
               lobj_Rec.setSQL("SELECT idNaturezaDespesaPai as idNaturezaDespesa FROM PPAhierarquiaNaturezaDespesa " & _
                               "WHERE idNaturezaDespesa = " & parIdNaturezaDespesaAtual & _
                               " AND idNaturezaDespesaPai <> " & parIdNaturezaDespesaAtual, _
                               enuBancoFinanceira.BDFinanceiro)
               Call lobj_Rec.Exec
               lobj_Container.LoadFieldsFromRecordset(lobj_Rec.snapShot)
               lobj_Container.LoadFromRecordset(lobj_Rec.snapShot, False)
               NaturezaDespesaPai = lobj_Container
            End Using

            lobj_Container = Nothing
         Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
         End Try
      End Get
   End Property

   Public Function JuntaNiveis(parNiveis As Object) As String
      Dim larr_ContaCaracter() As Short
      Dim li_cont1 As Short
      Dim li_cont2 As Short
      Dim lshr_NaturezaDespesaAnterior As Short
      Dim lstr_Niveis As String = ""
      Dim lstr_MascaraDespesa As String = ""

      Try
         JuntaNiveis = ""

         If VB6Methods.IsArray6(parNiveis) Then

            If glfVigenciaBD.Dados.Count = 0 Then
               supSMsgBox("Não foi selecionada nenhuma vigência para a Natureza da Despesa.", vbExclamation)
               Exit Function
            End If

            ' Loads the level rows of the current vigência into the business object before its
            ' mask is read.
            Call glfVigenciaNegocio.BDNatDespesaNiveis.CarregaRegistro(PPANaturezaDespesaNivel.idNaturezaDespesaVigencia & "=" & glfVigenciaBD.Dados.FieldByName(PPANaturezaDespesaVigencia.idNaturezaDespesaVigencia).AsString, True, False)

            lstr_MascaraDespesa = glfVigenciaNegocio.funRetornaMascara

            'determinando o ultimo nivel
            lshr_NaturezaDespesaAnterior = 1
            ' Index 1 is the first level and index 0 stays unused. Each '.' in the mask opens the
            ' next level slot, and every other character adds one to the current level's width.
            ReDim Preserve larr_ContaCaracter(lshr_NaturezaDespesaAnterior)

            For li_cont1 = 1 To VB6Methods.Len6(lstr_MascaraDespesa)
               If Mid(lstr_MascaraDespesa, li_cont1, 1) = "." Then
                   lshr_NaturezaDespesaAnterior = lshr_NaturezaDespesaAnterior + 1
                  ReDim Preserve larr_ContaCaracter(lshr_NaturezaDespesaAnterior)
               Else
                   larr_ContaCaracter(lshr_NaturezaDespesaAnterior) = larr_ContaCaracter(lshr_NaturezaDespesaAnterior) + 1
               End If
            Next

            lstr_Niveis = ""
            ' A level of width 0, as from two dots in a row, is skipped. A dot follows each level
            ' except the one at the upper bound.
            For li_cont2 = 1 To VB6ArrayMethods.UBound6(larr_ContaCaracter, 1)
               If larr_ContaCaracter(li_cont2) > 0 Then
                  ' Format6 with a string of n zeros pads the value to n digits, so 7 with '00'
                  ' gives '07'. parNiveis is zero-based, hence li_cont2 - 1.
                  lstr_Niveis = lstr_Niveis & VB6Methods.Format6(parNiveis(li_cont2 - 1), VB6Methods.String6(larr_ContaCaracter(li_cont2), "0"), FirstDayOfWeek.System, FirstWeekOfYear.System)
                  If li_cont2 < VB6ArrayMethods.UBound6(larr_ContaCaracter, 1) Then
                     lstr_Niveis = lstr_Niveis & "."
                  End If
               End If
            Next
            JuntaNiveis = lstr_Niveis
         End If

      Catch ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Function

   ''' <summary>
   ''' Binds the master service to PPANaturezaDespesa with idNaturezaDespesa as the key and GeraId
   ''' on. glfDados is reassigned afterwards so it refers to the service's Data as it stands after
   ''' Inicializar.
   ''' </summary>
   Private Sub subInicializarBD(parDataBase As enuBancoFinanceira)
      Call glfServicosDB.Inicializar("PPANaturezaDespesa", parDataBase, TipoParametro.Tabela)

      glfServicosDB.CamposChave = "idNaturezaDespesa"

      glfServicosDB.GeraId = True

      glfDados      = glfServicosDB.Data

   End Sub

   ''' <summary>
   ''' Lazy initialization for callers that load records without the framework calling
   ''' IContainerObjeto_Inicializar; it always uses BDFinanceiro.
   ''' </summary>
   Private Sub subVerificaInicializacao()
      If glfServicosDB.CamposChave = "" Then
         Call InicializarTabelas()
         Call subInicializarBD(enuBancoFinanceira.BDFinanceiro)
      End If
   End Sub

   ''' <summary>
   ''' Runs from the constructor. It points glfDados at the master data and wires the vigência and
   ''' occurrence BD objects to their business objects on BDFinanceiro.
   ''' </summary>
   Private Sub Class_Initialize_VB6()
      glfDados      = glfServicosDB.Data
      glfVigenciaBD.Inicializar(glfVigenciaNegocio, enuBancoFinanceira.BDFinanceiro)
      glfOcorrenciaBD.Inicializar(glfOcorrenciaNegocio, enuBancoFinanceira.BDFinanceiro)
   End Sub

   ''' <summary>
   ''' Performs no required-field check. It only copies the code into the occurrence's
   ''' NivelAssinatura and returns True.
   ''' </summary>
   Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
      glfOcorrenciaNegocio.NivelAssinatura = glfServicosDB.Item("cdNaturezaDespesa").AsString
      Return True
   End Function
'  quando a gravaçao do registro é feito por uma carga, usar esse metodo ao inves do método
'  ValidarDadosObrigatorio para evitar possiveis erros.
'---------------------------------------------------------------
   Public Function ProcessaIntegridadeRegistro() As Boolean
      ' Sets NivelAssinatura the same way as IContainerObjeto_ValidarDadosObrigatorio before
      ' delegating, so the occurrence object sees the current code.
      glfOcorrenciaNegocio.NivelAssinatura = glfServicosDB.Item("cdNaturezaDespesa").AsString
      Return glfOcorrenciaNegocio.ProcessaIntegridadeRegistro("")
   End Function
   
   Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar

   End Sub

   Public ReadOnly Property OcorrenciaObjBD() As clsObjBancoDados
      Get
         OcorrenciaObjBD = glfOcorrenciaBD
      End Get
   End Property

   Public ReadOnly Property OcorrenciaObjNegocio() As clsNaturezaDespOcor
      Get
         OcorrenciaObjNegocio = glfOcorrenciaNegocio
      End Get
   End Property

   Private ReadOnly Property IContainerObjeto_DataView() As clsGridData Implements IContainerObjeto.DataView
       Get
           IContainerObjeto_DataView = glfDataView
       End Get
   End Property

   Private ReadOnly Property IContainerObjeto_Container() As clsContainer Implements IContainerObjeto.Container
       Get
           IContainerObjeto_Container = glfDados      
       End Get
   End Property

   Private ReadOnly Property IContainerObjeto_ServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
       Get       
           IContainerObjeto_ServicoDB = glfServicosDB
       End Get
   End Property

   Public ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
      Get
         ObjetosVinculados = glfObjetosVinculados
      End Get
   End Property

   ''' <summary>
   ''' Lets the framework choose the database, whereas subVerificaInicializacao always uses
   ''' BDFinanceiro.
   ''' </summary>
   Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar
      Call subInicializarBD(parDataBase)
   End Sub

   Public ReadOnly Property VigenciaNaturezaDespesa() As clsNaturezaDespVigencia
      Get
         VigenciaNaturezaDespesa = glfVigenciaNegocio
      End Get
   End Property

   Public ReadOnly Property VigenciaBDNatDespesa As clsObjBancoDados
      Get
         VigenciaBDNatDespesa = glfVigenciaBD
      End Get
   End Property
   
   ''' <summary>
   ''' The result becomes True only at the very end. Any failed step returns False with
   ''' parMsgRetorno set, and an exception, after its message is shown, also leaves False.
   ''' </summary>
   Private Function IContainerObjeto_ValidarDados(parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados
      Dim lStrMascaraNivel As String = ""
      Dim lstr_MensagemRetorno As String = ""

      Try
         ' Mask of the vigência as currently loaded; the no-UI branch reads it again after
         ' reloading the vigência.
         lStrMascaraNivel = glfVigenciaNegocio.funRetornaMascara()
   
         ' No linked controls means the data came from code or a bulk load. The vigência is
         ' reloaded from the row's own idNaturezaDespesaVigencia, and the level and parent ids are
         ' derived here instead of in AntesGravar.
         If glfObjetosVinculados.Count = 0 Then
            If glfVigenciaBD.CarregaRegistro("idNaturezaDespesaVigencia = " & glfServicosDB.Data.FieldByName("idNaturezaDespesaVigencia").AsInteger, True, False) = False Then
               parMsgRetorno ="Não foi possível carregar os registros da vigência."
               Exit Function
            End If
            lStrMascaraNivel = glfVigenciaNegocio.funRetornaMascara()

            ' -1 is stored when the code's level number is not among the loaded level rows.
            glfServicosDB.Data.FieldByName(PPANaturezaDespesa.idNaturezaDespesaNivel).AsInteger = funRetornaIdNivelMascara
            
            'Verifica codigo Pai para validar
            glfServicosDB.Data.FieldByName(PPANaturezaDespesa.idNaturezaDespesaPai).AsInteger = funRetornaIdNivelPai(fugRetornaNivelMascaraDespesa(glfServicosDB.Data.FieldByName(PPANaturezaDespesa.cdNaturezaDespesa).AsString,lStrMascaraNivel),lStrMascaraNivel)
            'Tratamento Natureza Contábil Primeiro Nivel
            If glfServicosDB.Data.FieldByName(PPANaturezaDespesa.idNaturezaDespesaPai).AsInteger = 0 And Not EhRegistroPrimeiroNivelDespesa() Then
               parMsgRetorno = "Natureza da Despesa " & glfServicosDB.Data.FieldByName(PPANaturezaDespesa.cdNaturezaDespesa).AsString & " não possui registro Pai."
               Exit Function
            End If
         ElseIf fugLicencaUsoCliente() Then 
            ' With controls linked and the client licence, the year of the date being saved
            ' decides the check, and funValidaNivelTCE passes automatically for years up to 2015.
            If Not funValidaNivelTCE(Year(funRetDataVigencia())) Then
               parMsgRetorno = "Não é possível criar Naturezas da Despesa da Entidade no mesmo nível de Naturezas da Despesa do TCE."
               Exit Function            
            End If   
         End If
                
         'necessario sempre
         If fugAtualizaRegistroSinteticoDespesa(glfServicosDB.Data.FieldByName("idNaturezaDespesaPai").AsInteger,funRetDataVigencia(),lstr_MensagemRetorno) = False Then
            parMsgRetorno = lstr_MensagemRetorno
            Exit Function
         End If

         IContainerObjeto_ValidarDados = True
      Catch ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Function

   ''' <summary>
   ''' Date of the occurrence being saved. It comes from the linked date control when there is one,
   ''' and otherwise from the occurrence data. It also feeds funValidaNivelTCE and the relation
   ''' methods.
   ''' </summary>
   Private Function funRetDataVigencia() As Date
      If glfdtAlteracao Is Nothing Then
         funRetDataVigencia = glfOcorrenciaBD.DadosDB.Item("dtAlteracao").AsDate
      Else
         funRetDataVigencia = VB6Methods.CDate6(glfdtAlteracao.Text)
      End If
   End Function
   
   ''' <summary>
   ''' Deletion is not blocked here; the checks and their order are in IContainerObjeto_Exclui.
   ''' </summary>
   Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
      IContainerObjeto_ValidarDadosExclusao = True
   End Function

   ''' <summary>
   ''' Esse método precisa estar no objeto principal, pois não pode quebrar ordem de execução dessas instruções
   ''' </summary>
   ''' <param name="parValidarDados"></param>
   ''' <param name="parMensagemErro"></param>
   ''' <returns></returns>
   Private Function IContainerObjeto_DepoisGravar(parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
      
      ' Runs after the master row is written. If no occurrence row exists, one is inserted so the
      ' fields set below have a row to land in.
      If glfOcorrenciaBD.Dados.Count = 0 Then 
         glfOcorrenciaBD.Dados.Insert
      End If
      
      ' Group relations are refreshed only when controls are linked, using the date control's
      ' text.
      If glfObjetosVinculados.Count > 0 Then
         If fugAtualizaRegistroGrupoNaturezaDespesa(glfServicosDB.Item("idNaturezaDespesaPai").AsInteger,glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger, glfServicosDB.Data.FieldByName("idNaturezaDespesaVigencia").AsInteger , VB6Methods.CDate6(glfdtAlteracao.Text)) = False Then
            Return False
         End If
      End If

      ' Children are updated with this record's id, level and code. A failure stops the save
      ' before the occurrence is written.
      If fugAtualizaFilhosDespesa(glfServicosDB.Item("idNaturezaDespesa").AsInteger ,glfServicosDB.Item("idNaturezaDespesaNivel").AsInteger ,glfServicosDB.Data.FieldByName("cdNaturezaDespesa").AsString) = false Then
         Return false
      End If
   
      ' Copies the master id into the occurrence's foreign key just before the occurrence is
      ' saved.
      glfOcorrenciaBD.Dados.FieldByName("idNaturezaDespesa").AsInteger = glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger
      
      ' The backup structure is built from the master row as it was written.
      if glfProcessaIntegridade then
         Dim lobj_Cript As New CriptoGlobal
         Call lobj_Cript.Inicializar(enuCriptoTabela.PPANATUREZADespesa)
         lobj_Cript.GeraEstruturaBackupPeloContainerDBOriginalGravado(glfServicosDB)
      end if
      glfOcorrenciaNegocio.ProcessaIntegridade = glfProcessaIntegridade

      ' The relation is refreshed only after the occurrence saves. On failure the function returns
      ' False, with parMensagemErro as Grava left it.
      If glfOcorrenciaBD.Grava(parValidarDados,parMensagemErro) Then
         RelacionaNaturezaDespesaComSIOPS()
         Return True
      End If
   End Function

   ''' <summary>
   ''' Loads a nature by code within the loaded vigência and positions glfOcorrenciaBD on its latest
   ''' matching occurrence. parcdNaturezaDespesa is ByRef and comes back formatted by the vigência
   ''' mask. The default date #12/30/1899# means no date was given: then only active occurrences
   ''' (idSituacao = 0) up to 31 December of the exercise are read. With a date, occurrences in any
   ''' situation up to that date are read. An unknown code clears the occurrences, so callers can
   ''' test their Count.
   ''' </summary>
   Public Sub CarregaNaturezaDespesa(ByRef parcdNaturezaDespesa As String, Optional parMostraMsg As Boolean = True, Optional pardtAlteracao As Date = #12/30/1899#)
      Dim lstr_Where As String = ""
   On Error GoTo TrataErro
      
      subVerificaInicializacao()
      
      ' Without a vigência the mask and its id are unknown, so nothing is loaded and the current
      ' data is left as it is.
      If glfVigenciaBD.Dados.Count = 0 Then
         If parMostraMsg Then
            supSMsgBox("Não há vigência de Natureza da Despesa selecionada [CarregaNaturezaDespesa].", vbExclamation)
         End If
         Exit Sub
      End If

      parcdNaturezaDespesa = glfVigenciaNegocio.EditaFormataConteudoMascara(parcdNaturezaDespesa)
      lstr_Where = PPANaturezaDespesa.idNaturezaDespesaVigencia & "=" & glfVigenciaBD.Dados.FieldByName(PPANaturezaDespesaVigencia.idNaturezaDespesaVigencia).AsString
      lstr_Where = lstr_Where &  " AND " & PPANaturezaDespesa.cdNaturezaDespesa & "=" & funSQLAjustaString(parcdNaturezaDespesa)

      If glfNoLock Then
         glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
      Else
         glfServicosDB.Servico = enumContainerDBServico.enuSelect
      End If

      glfServicosDB.Selecionar(lstr_Where, "")
      If glfServicosDB.Data.Count > 0 Then
         lstr_Where = PPANaturezaDespesa.idNaturezaDespesa & "=" & glfServicosDB.Data.FieldByName(PPANaturezaDespesa.idNaturezaDespesa).AsInteger

         ' Any date at or before the default value counts as "no date given".
         If pardtAlteracao <= #12/30/1899# Then
            lstr_Where = lstr_Where & " AND dtAlteracao <= '12/31/" & glbExercicio & "'"
            'Sempre carrega a primeira vez considerando ativo
            lstr_Where = lstr_Where & " AND idSituacao = 0"
         Else
            lstr_Where = lstr_Where & " AND dtAlteracao <= " & funSQLAjustaData(pardtAlteracao)
         End If

         Call glfOcorrenciaBD.CarregaRegistro(lstr_Where, True, False)
         ' Sorting by dtAlteracao and moving to the last row makes the current row the most recent
         ' occurrence in range.
         Call glfOcorrenciaBD.Dados.OrderBy(PPANaturezaDespesaOcorrencia.dtAlteracao)
         Call glfOcorrenciaBD.Dados.MoveLast()

      Else
         Call glfOcorrenciaBD.Dados.DeleteAll()
      End If

      Exit Sub
TrataErro:
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      Resume
   End Sub

   ''' <summary>
   ''' Loads a nature by id regardless of vigência, then its occurrences in any situation up to the
   ''' end of the exercise, positioned on the latest. The vigência is loaded from the row only if
   ''' none is loaded yet.
   ''' </summary>
   Public Sub CarregaId(parIDNaturezaDespesa As Integer) 
      Dim lstr_Where As String = ""
   On Error GoTo TrataErro
      Call subVerificaInicializacao()

      lstr_Where = PPANaturezaDespesa.idNaturezaDespesa & "=" & parIDNaturezaDespesa
      If glfNoLock Then
         glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
      Else
         glfServicosDB.Servico = enumContainerDBServico.enuSelect
      End If
      glfServicosDB.Selecionar(lstr_Where, "")


      If glfServicosDB.Data.Count > 0 Then
         lstr_Where = PPANaturezaDespesa.idNaturezaDespesa & "=" & glfServicosDB.Data.FieldByName(PPANaturezaDespesa.idNaturezaDespesa).AsInteger
         lstr_Where = lstr_Where & " AND " & PPANaturezaDespesaOcorrencia.dtAlteracao & " <= '12/31/" & glbExercicio & "'"

         Call glfOcorrenciaBD.CarregaRegistro(lstr_Where, True, False)
         Call glfOcorrenciaBD.Dados.OrderBy(PPANaturezaDespesaOcorrencia.dtAlteracao)
         Call glfOcorrenciaBD.Dados.MoveLast()
      End If

      Call subVerificaCarregarVigencia()

      Exit Sub
TrataErro:
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      Resume
   End Sub

   ''' <summary>
   ''' Narrows the occurrences already in memory instead of querying the database. It keeps those
   ''' dated on or before pardtAlteracao (default 31/12 of the exercise) and moves to the latest. If
   ''' that latest occurrence is inactive and parCarregaNaturezaDesativada is False, the occurrence
   ''' container is emptied with DeleteAll, so an empty container means nothing usable at that date.
   ''' </summary>
   Public Sub CarregaOcorrenciaData(Optional pardtAlteracao As String = "" , Optional parExibeMsg As Boolean = True, Optional parCarregaNaturezaDesativada As Boolean = False)
      Try
         If glfOcorrenciaBD.Dados.Count = 0 Then
            If parExibeMsg Then
               supSMsgBox("Natureza da Despesa não encontrada [CarregaOcorrenciaData].", vbExclamation)
            End If
            Exit Sub
         End If

         If pardtAlteracao = "" Then
            pardtAlteracao = "31/12/" & glbExercicio
         End If

         ' The filter keys on dtAlteracao with a less-or-equal comparison; FilterApply runs only
         ' after both the value and the operator are set.
         glfOcorrenciaBD.Dados.FilterFields = PPANaturezaDespesaOcorrencia.dtAlteracao
      
         glfOcorrenciaBD.Dados.Filter.FieldByName(PPANaturezaDespesaOcorrencia.dtAlteracao).AsString = VB6Methods.CDate6(pardtAlteracao)
         glfOcorrenciaBD.Dados.FilterComparisonOperator(PPANaturezaDespesaOcorrencia.dtAlteracao) = enuContainerComparisonOperator.LessEqual
         glfOcorrenciaBD.Dados.FilterApply
   
         If glfOcorrenciaBD.Dados.Count > 0 Then
            If glfOcorrenciaBD.Dados.Count = 1 Then 
               glfOcorrenciaBD.Dados.MoveFirst
            Else
               glfOcorrenciaBD.Dados.OrderBy(PPANaturezaDespesaOcorrencia.dtAlteracao)
               glfOcorrenciaBD.Dados.MoveLast
            End If

            If Not parCarregaNaturezaDesativada AndAlso glfOcorrenciaBD.Dados.FieldByName(PPANaturezaDespesaOcorrencia.idSituacao).AsInteger <> 0 Then
               glfOcorrenciaBD.Dados.DeleteAll       
            End If
         End If
      
      Catch ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Sub
   
   ''' <summary>
   ''' Picks the vigência in effect for a date. It reads every vigência whose reference year is at
   ''' or before the year of parDtVigencia, sorts by dtReferencia and takes the last; for a 2021
   ''' date with vigências referenced in 2015 and 2020, the 2020 one becomes current. The mask is
   ''' then cached in glfMascaraDespesa with '9' written as '#'.
   ''' </summary>
   Public Sub CarregaVigenciaNatureza(parDtVigencia As String) 
      Dim lstr_Where As String = ""

      Try
         lstr_Where = "year(PPANaturezaDespesaVigencia.dtReferencia) <= YEAR(" & funSQLAjustaData(parDtVigencia) & ")" 

         glfVigenciaBD.CarregaRegistro(lstr_Where, True, False)
         Call glfVigenciaBD.Dados.OrderBy(PPANaturezaDespesaVigencia.DtReferencia)
         Call glfVigenciaBD.Dados.MoveLast()
      
         glfMascaraDespesa = Replace(glfVigenciaNegocio.funRetornaMascara,"9","#")
      
      Catch ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Sub
   
   ''' <summary>
   ''' Selects master rows with the framework's filter, then loads occurrences by glfIdNatDespesa.
   ''' An id already set, for instance by LostFocus_cdNaturezaDespesa, is kept; the id is taken from
   ''' the result only when it is 0 and exactly one row came back. The situation of the loaded
   ''' occurrence goes into glfSituacaoAtualNatureza, and True is always returned.
   ''' </summary>
   Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
      If glfNoLock Then
         glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
      Else
         glfServicosDB.Servico = enumContainerDBServico.enuSelect
      End If

      glfServicosDB.Selecionar(parWhere, "")

      If glfServicosDB.Data.Count > 0 Then      
         subCarregaCamposVinculados
      End If

      If glfIdNatDespesa = 0 And glfServicosDB.Data.Count = 1 Then
         glfIdNatDespesa = glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger
      end If

      glfOcorrenciaBD.CarregaRegistro("idNaturezaDespesa = " & glfIdNatDespesa, True, False)
      glfSituacaoAtualNatureza = glfOcorrenciaBD.Dados.FieldByName("idSituacao").AsInteger

      Return True
   End Function

   ''' <summary>
   ''' When controls are linked, it disables and empties the code field and resets the reference
   ''' date to the vigência found for 1 January of the exercise, using the lookup's message as the
   ''' field description. The master is then left with one new blank row and the occurrences are
   ''' cleared.
   ''' </summary>
   Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa
      Dim lstr_MensagemRetorno As String = ""

      If glfObjetosVinculados.Count <> 0 Then
         glfCdNaturezaDespesa.Enabled = False
         glfCdNaturezaDespesa.Text = ""
         glfdtReferencia.Text = fugBuscaVigenciaDespesa(fugBuscaVigenciaNaturezaDespesa(CDate("01/01/" & glbExercicio)),lstr_MensagemRetorno)
         glfdtReferencia.Description = lstr_MensagemRetorno
         subVoltaCampo(glfdtReferencia)
      
      End If
      glfServicosDB.Data.DeleteAll
      glfServicosDB.Data.Insert
      Call glfOcorrenciaBD.Limpa()

   End Function

   ''' <summary>
   ''' Deletion runs in a fixed order: the relation is removed first, then the group links. The
   ''' occurrence count is read before the occurrence is deleted, because the master row is deleted
   ''' only when this was its only occurrence. The current occurrence is deleted by its id when
   ''' known, and otherwise everything matching parWhere is deleted; backup rows follow. The result
   ''' is True once backups are deleted, whether the master was removed or kept.
   ''' </summary>
   Private Function IContainerObjeto_Exclui(parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
      Dim blnExcluiu As Boolean = False
      
      Call ApagaRelacionamentoComSiops()
      
      If funExcluiRegistros(" idNaturezaDespesa = " & glfServicosDB.Item("idNaturezaDespesa").AsInteger, "PPANaturezaDespesaGruposDesp") Then
         'Não exclui a Natureza se possuir mais de uma ocorrência
         Dim lBln_existeMaisDeUmaOcorrencia As Boolean = existeMaisDeUmaOcorrencia(glfServicosDB.Item("idNaturezaDespesa").AsInteger)
   
         If glfOcorrenciaBD.Dados.FieldByName("idNaturezaDespesaOcorrencia").AsInteger > 0 Then
            If Not glfOcorrenciaBD.Exclui(parWhere & " AND idNaturezaDespesaOcorrencia = " & glfOcorrenciaBD.Dados.FieldByName("idNaturezaDespesaOcorrencia").AsInteger,parMensagemRetorno) Then
               Exit Function
            End If
         ElseIf Not glfOcorrenciaBD.Exclui(parWhere,parMensagemRetorno) Then
            Exit Function
         End If
         
         If funExcluiRegistros(parWhere, "PPANATUREZADESPESABACKUP") Then
            If Not lBln_existeMaisDeUmaOcorrencia Then
               blnExcluiu = funExcluiRegistros(parWhere, "PPANATUREZADespesa")
            Else
               blnExcluiu = True
            End If
         End If
      End If
      Return blnExcluiu
   End Function

   ''' <summary>
   ''' Copies the linked code into the master, derives its level and parent ids from it, and stores
   ''' the type combo's ListIndex as idTipo. It reads the linked controls, so subAssociaObjetos must
   ''' have run. The parent is looked up with glfMascaraDespesa, and funRetornaIdNivelPai turns any
   ''' '9' into '#', so either mask form works there.
   ''' </summary>
   Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
      glfServicosDB.Item("cdNaturezaDespesa").AsString = glfCdNaturezaDespesa.Text
      glfServicosDB.Item("idNaturezaDespesaNivel").AsInteger = funRetornaIdNivelMascara
      glfServicosDB.Item("idNaturezaDespesaPai").AsInteger = funRetornaIdNivelPai(fugRetornaNivelMascaraDespesa(glfCdNaturezaDespesa.Text,glfVigenciaNegocio.funRetornaMascara()),glfMascaraDespesa)
      
      glfOcorrenciaBD.DadosDB.Item("idTipo").AsInteger = glfTipo.ListIndex

      IContainerObjeto_AntesGravar = True
   End Function

   Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
      IContainerObjeto_AntesExcluir = True
   End Function
   
   Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
      IContainerObjeto_DepoisExcluir = True
   End Function

   Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

   End Function

   ''' <summary>
   ''' Only the code field has focus handling; every other field returns True.
   ''' </summary>
   Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
      IContainerObjeto_LostFocus = True

      Select Case parCampo
         Case PPANaturezaDespesa.cdNaturezaDespesa
            IContainerObjeto_LostFocus = LostFocus_cdNaturezaDespesa()
      End Select
   End Function

   ''' <summary>
   ''' Fetches the linked controls by field name. It must run before any method reads
   ''' glfCdNaturezaDespesa, glfdtAlteracao, glfTipo, glfdtReferencia or glfBtnBusca.
   ''' </summary>
   Private Sub subAssociaObjetos()
      'Inicio dos controles chave
      glfCdNaturezaDespesa = glfObjetosVinculados.Objeto(PPANaturezaDespesa.cdNaturezaDespesa)

      glfdtAlteracao = glfObjetosVinculados.Objeto(PPANaturezaDespesa.dtAlteracao)
      glfTipo = glfObjetosVinculados.Objeto(PPANaturezaDespesaOcorrencia.idTipo)
      'fim dos controles chave

      glfdtReferencia = glfObjetosVinculados.Objeto(PPANaturezaDespesaVigencia.DtReferencia)
      glfBtnBusca = glfObjetosVinculados.Objeto(PPANaturezaDespesa.botaoBuscaVigencia)

   End Sub

   Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados
      Call subAssociaObjetos
   End Sub


   ''' <summary>
   ''' Rejects a code made only of zeros by comparing its digits with as many '0' characters as the
   ''' mask has once dots are removed: with mask '#.#.##', the code '0.0.00' gives '0000' and fails.
   ''' Otherwise the code is re-masked and checked level by level. A failure shows a message and
   ''' returns focus to the code field.
   ''' </summary>
   Private Function validaCodigoCategoria() As Boolean
      Dim lstr_cdNaturezaDespesa As String = Replace(glfCdNaturezaDespesa.Text, ".", "")
      Dim lstr_Mascara As String = Replace(glfMascaraDespesa, ".", "")
      Dim lstr_cdNaturezaDespesaFormatado As String = ""
      Dim lbln_MascaraValida As Boolean = False

      If lstr_cdNaturezaDespesa = VB6Methods.String6(VB6Methods.Len6(lstr_Mascara), "0") Then
         supSMsgBox("Natureza da Despesa inválida!", vbInformation)
         subVoltaCampo(glfCdNaturezaDespesa)
      Else
         lstr_cdNaturezaDespesaFormatado = supEditaMascara(glfCdNaturezaDespesa.Text, glfMascaraDespesa)
         If validaMascaraDespesa(lstr_cdNaturezaDespesaFormatado) Then
            lbln_MascaraValida = True
         Else
            supSMsgBox("O código informado (" & supEditaMascara(glfCdNaturezaDespesa.Text, glfMascaraDespesa) & ") não está compatível com a máscara da Despesa." & vbCrLf &  _
                       "A máscara da Despesa atual é: " & " Aguardar definição DDN - Período que não será possível alterar a máscara " & vbCrLf & _
                       "Sendo:" & vbCrLf & _
                       "   9 - Somente Numérico " , vbInformation)
            subVoltaCampo(glfCdNaturezaDespesa)
         End If
      End If
      
      validaCodigoCategoria = lbln_MascaraValida
   End Function

   ''' <summary>
   ''' Returns False only when all of these hold: the date's year is before the exercise, the client
   ''' licence applies, and an occurrence of this nature exists on exactly that date with
   ''' idOrigemNatureza = 1 and idSituacao = 1. paridNaturezaReceita receives the despesa id.
   ''' </summary>
   Private Function funPodeCarregarVigenciaAnterior(paridNaturezaReceita As Integer,pardtVigenciaAnterior As Date) As Boolean
      Dim lSqlCarrega As String
      
      lSqlCarrega = "SELECT 1 FROM PPANaturezaDespesaOcorrencia" & _
                    " WHERE idNaturezaDespesa = " & paridNaturezaReceita & _
                    "   AND dtAlteracao = " & funSQLAjustaData_SQLSemConversao(pardtVigenciaAnterior) & _
                    "   AND idOrigemNatureza = 1" & _
                    "   AND idSituacao = 1"
      If (Year(pardtVigenciaAnterior) < glbExercicio And fugLicencaUsoCliente()) AndAlso supExisteSQL(lSqlCarrega, 512, glbDataBasePAODBC) Then
         funPodeCarregarVigenciaAnterior = False
      Else
         funPodeCarregarVigenciaAnterior = True
      End If
   End Function
   
   ''' <summary>
   ''' Normalizes the typed code and loads the matching nature. It returns True only when the
   ''' vigência for the reference date loads and the code passes validaCodigoCategoria; the code
   ''' field is then locked.
   ''' </summary>
   Private Function LostFocus_cdNaturezaDespesa() As Boolean
      Dim llng_id As Integer
      Dim lstr_Where As String = ""
      Dim llng_Ret As Integer
      Dim ldtVigencia As Date

      LostFocus_cdNaturezaDespesa = False

      If supValidaCampo(glfCdNaturezaDespesa) Then
         If supCampoPreenchido(glfCdNaturezaDespesa) Then
            If glfVigenciaBD.CarregaRegistro("dtReferencia = " & funSQLAjustaData(glfdtReferencia.Text), True, False) Then
               glfMascaraDespesa = Replace(glfVigenciaNegocio.funRetornaMascara,"9","#")
         
               'conserta mascara zuada 
               glfCdNaturezaDespesa.Text = Replace(glfCdNaturezaDespesa.Text,"’","")
               glfCdNaturezaDespesa.Text = Replace(glfCdNaturezaDespesa.Text,"[","")
               glfCdNaturezaDespesa.Text = Replace(glfCdNaturezaDespesa.Text,"^","")
               glfCdNaturezaDespesa.Text = Replace(glfCdNaturezaDespesa.Text,"'","")
               glfCdNaturezaDespesa.Text = Replace(glfCdNaturezaDespesa.Text,"\","")
               glfCdNaturezaDespesa.Text = Replace(glfCdNaturezaDespesa.Text,"-","")
               glfCdNaturezaDespesa.Text = Replace(glfCdNaturezaDespesa.Text,"/","")
               glfCdNaturezaDespesa.Text = Replace(glfCdNaturezaDespesa.Text,"]","")
               ' After stray punctuation is stripped, the mask is removed, zeros are appended up
               ' to the unmasked mask length, and the mask is applied again. For example, if the
               ' unmasked mask has 6 positions and the typed digits are '319', they become
               ' '319000' before masking.
               glfCdNaturezaDespesa.Text = supTiraMascara(glfCdNaturezaDespesa.Text, llng_Ret)
               glfCdNaturezaDespesa.Text = Trim(glfCdNaturezaDespesa.Text) & VB6Methods.String6(VB6Methods.Len6(supTiraMascara(glfMascaraDespesa, llng_Ret)) - VB6Methods.Len6(glfCdNaturezaDespesa.Text), "0")
               glfCdNaturezaDespesa.Text = supEditaMascara(glfCdNaturezaDespesa.Text, glfMascaraDespesa)

               If validaCodigoCategoria() Then
                  glfdtAlteracao.Enabled = True
                  glfBtnBusca.Enabled = True

                  ' The id lookup uses the vigência just loaded and the empty default date.
                  glfIdNatDespesa = fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(glfCdNaturezaDespesa.Text), VB6SpecialMethods.ByVal6(glfVigenciaBD.Dados.FieldByName("idNaturezaDespesaVigencia").AsInteger), #12/30/1899#)
               
                  ' With no date typed yet, the nature's latest occurrence in the exercise year is
                  ' preferred; failing that, the latest one up to the exercise year is used.
                  If Trim(glfdtAlteracao.Text) = ""  Then
                     If glfIdNatDespesa > 0 Then
                        glfIdNatDespesaOcorrencia = funBuscaUnicaVigenciaAteExercicio(glfIdNatDespesa,True,ldtVigencia)

                        ' se não existir vigência anterior, carrega a ultima
                        llng_id = glfIdNatDespesaOcorrencia
                        If llng_id = 0 Then
                            ' recupera mesmo que não esta no exercicio
                            llng_id = funBuscaUnicaVigenciaAteExercicio(glfIdNatDespesa,False,ldtVigencia)
                        End If

                        ' carrega a Natureza
                        IContainerObjeto_CarregaRegistro("idNaturezaDespesa = " & glfIdNatDespesa)

                        ' If the earlier occurrence may be used, it is loaded, or every occurrence
                        ' of the nature is loaded when none was found. Otherwise, from 2016 on,
                        ' the current occurrence row is reset to an active occurrence of origin 0
                        ' dated 1 January of the exercise, and the date field and combos are
                        ' updated to match.
                        If funPodeCarregarVigenciaAnterior(glfIdNatDespesa,ldtVigencia) Then
                            ' carrega a ocorrencia
                            glfOcorrenciaBD.CarregaRegistro(If(llng_id = 0, "idNaturezaDespesa = " & glfIdNatDespesa, "idNaturezaDespesaOcorrencia = " & llng_id), True, False)
                        Else 
                           If glbExercicio >= 2016 Then
                              glfOcorrenciaBD.Dados.FieldByName("dtAlteracao").AsDate = "01/01/" & glbExercicio
                              glfOcorrenciaBD.Dados.FieldByName("idSituacao").AsInteger = 0
                              glfOcorrenciaBD.Dados.FieldByName("idOrigemNatureza").AsInteger = 0
                              glfdtAlteracao.Text = glfOcorrenciaBD.Dados.FieldByName("dtAlteracao").AsDate
                              sugPosicionaCombo(glfOcorrenciaBD.ObjetosVinculados.Objeto("idOrigemNatureza"), glfOcorrenciaBD.Dados.FieldByName("idOrigemNatureza").AsInteger)
                              sugPosicionaCombo(glfOcorrenciaBD.ObjetosVinculados.Objeto("idSituacao"), glfOcorrenciaBD.Dados.FieldByName("idSituacao").AsInteger)
                           End If   
                        End If
                        ' Focus goes to the date field whichever branch ran.
                        supVoltaCampo(glfdtAlteracao)
                     End If
                  Else
                     ' With a date already typed, an existing nature is reloaded, and a new code
                     ' gets a single blank master row.
                     If glfIdNatDespesa > 0 Then
                        IContainerObjeto_CarregaRegistro("idNaturezaDespesa = " & glfIdNatDespesa)
                     Else
                        glfDados.DeleteAll
                        glfDados.Insert
                     End If
                  End If

                  glfCdNaturezaDespesa.Enabled = False
                  LostFocus_cdNaturezaDespesa = True
         
               End If
            End If
         End If
      End If
   End Function

   ''' <summary>
   ''' Applies only with the client licence. It takes the code without trailing zeros
   ''' (funRetornaNaturezaDespesaSemZeros), drops its last masked level, pads it back to full mask
   ''' length, and checks whether that code has any child at a level other than the typed code's.
   ''' Returns True when such a child exists, and False without the licence or when the query fails.
   ''' </summary>
   Private Function funMascaraInformadaDiferente(ByVal parCdNaturezaInformada As String) As Boolean
      Dim lstr_CdNaturezaDespesaFormatada As String = ""
      Dim larr_Natureza() As String
      Dim lobj_Rec As DAORecordset

      If Not fugLicencaUsoCliente() Then
         funMascaraInformadaDiferente = False
         Exit Function
      End If
      lstr_CdNaturezaDespesaFormatada = funRetornaNaturezaDespesaSemZeros(parCdNaturezaInformada)

      ' formata a mascara com "." em cada um dos niveis
      larr_Natureza = VB6Methods.Split6(supEditaMascara(lstr_CdNaturezaDespesaFormatada,glbMascaraDespesa),".", -1, CompareMethod.Binary)
      ' ReDim Preserve to UBound - 1 removes the last element; for example, '3.1.90' split into
      ' three parts keeps '3' and '1'.
      ReDim Preserve larr_Natureza(0 To VB6ArrayMethods.UBound6(larr_Natureza, 1) - 1)

      lstr_CdNaturezaDespesaFormatada = Join(larr_Natureza,"")

      ' complementa a natureza com zeros, tantos quanto necessários      
      Do While VB6Methods.Len6(lstr_CdNaturezaDespesaFormatada) < VB6Methods.Len6(Replace(glbMascaraDespesa,".",""))
         lstr_CdNaturezaDespesaFormatada = lstr_CdNaturezaDespesaFormatada & "0"
      Loop

      lstr_CdNaturezaDespesaFormatada = supEditaMascara(lstr_CdNaturezaDespesaFormatada, glbMascaraDespesa)
      
      If supConsultaSQL("SELECT TOP 1 1" & _
                        " FROM DATAVIEW_NATUREZA_DESPESA" & _
                        " WHERE nrNivelDespesa <>" & fugRetornaNivelMascaraDespesa(parCdNaturezaInformada,glbMascaraDespesa) & _
                        "   AND idNaturezaDespesaPai = (SELECT idNaturezaDespesa" & _
                        "                               FROM " & glbPrefixoPPA & "PPA.dbo.ppaNaturezaDespesa" & _
                        "                               WHERE cdNaturezaDespesa = " & funSQLAjustaString(lstr_CdNaturezaDespesaFormatada) & ")",0,glbDatabaseMvtoODBC,lobj_Rec) Then
         funMascaraInformadaDiferente = Not lobj_Rec.EOF
      
      End If
   End Function

   ''' <summary>
   ''' True only when the count query runs and more than one occurrence row matches. An extra
   ''' parWhere is prefixed with AND.
   ''' </summary>
   Private Function existeMaisDeUmaOcorrencia(parNatureza As Integer, Optional parWhere As String = "") As Boolean
      Dim lrec_Ocorrencia As New RecordSetFinanceira
      Dim lstr_Sql As String = ""
      Dim lstr_Where As String = ""

      existeMaisDeUmaOcorrencia = False

      If parWhere <> "" Then
         lstr_Where = parWhere & " AND PPO.idNaturezaDespesa = " & parNatureza
      Else
         lstr_Where = " PPO.idNaturezaDespesa = " & parNatureza
      End If

      lstr_Sql = " Select count(*) Qtde  From PPANaturezaDespesaOcorrencia PPO Where " & lstr_Where

      lrec_Ocorrencia.setSQL(lstr_Sql, enuBancoFinanceira.BDFinanceiro)
      If lrec_Ocorrencia.Exec Then
         existeMaisDeUmaOcorrencia = (lrec_Ocorrencia("Qtde") > 1)
      End If

      lrec_Ocorrencia = Nothing
   End Function

   ''' <summary>
   ''' Returns the id of the nature's most recent occurrence (the first row of a descending
   ''' dtAlteracao sort) and gives its date through pardtVigencia. parExercicioCorrente limits the
   ''' search to the exercise year; otherwise any year up to it counts. Returns 0 and leaves
   ''' pardtVigencia untouched when there is no row or the query fails.
   ''' </summary>
   Private Function funBuscaUnicaVigenciaAteExercicio(parNatureza As Integer, Optional parExercicioCorrente As Boolean = False, Optional ByRef pardtVigencia As Date = #12/30/1899#) As Integer
      Dim lobj_Rec As DAORecordset
      Dim lstr_Sql As String = " Select idNaturezaDespesaOcorrencia, dtAlteracao From PPANaturezaDespesaOcorrencia PPO "
      Dim llng_idOcorrencia As Integer = 0

      If parExercicioCorrente Then
         lstr_Sql = lstr_Sql & " Where PPO.idNaturezaDespesa = " & parNatureza & " AND YEAR(dtAlteracao) = " & glbExercicio
      Else
         lstr_Sql = lstr_Sql & " Where PPO.idNaturezaDespesa = " & parNatureza & " AND YEAR(dtAlteracao) <= " & glbExercicio
      End If

      lstr_Sql = lstr_Sql & " ORDER BY dtAlteracao DESC"

      If Not supConsultaSQL(lstr_Sql, 512, glbDataBasePAODBC, lobj_Rec) Then
         funBuscaUnicaVigenciaAteExercicio = llng_idOcorrencia
      Else
         If Not lobj_Rec.EOF Then
            pardtVigencia = CDate(lobj_Rec("dtAlteracao").Value)
            llng_idOcorrencia = CInt(lobj_Rec("idNaturezaDespesaOcorrencia").Value)
         End If
         lobj_Rec.Close()
         funBuscaUnicaVigenciaAteExercicio = llng_idOcorrencia
      End If
   End Function

   ''' <summary>
   ''' Checks one level's value against its mask group. When StrPos finds '9' in the group, the
   ''' value must convert with CShort; a conversion error jumps to TrataErro with the result still
   ''' False, so '12' passes and '1A' fails. For a 'C' group, any digit fails. Any other group
   ''' passes.
   ''' </summary>
   Private Function funValidaCaracter(parMascara As String, parConteudo As String) As Boolean
      Dim lint_Cont As Short

      On Error GoTo TrataErro
      funValidaCaracter = False

      If StrPos("9",parMascara) > 0 Then
         lint_Cont = CShort(parConteudo)
      ElseIf StrPos("C",parMascara) > 0 Then
         For lint_Cont = 1 To VB6Methods.Len6(parConteudo)
            If StrPos(Mid(parConteudo, lint_Cont, 1), numeros) > 0 Then
               Exit Function
            End If
         Next
      End If

      funValidaCaracter = True
' On success, control falls through this label, which holds no code.
TrataErro:

   End Function

   Private Function validaMascaraDespesa(parcdNaturezaDespesa As String) As Boolean
'##############################################################################################################################################
' Estrategia de validação:                                                                                                                    #
' A mascara da Despesa é igual a  "##.##.##.##.##.##.##.##.##" e o código a validar é "01.01.03"                                             #
' Sendo #: "9" podem ser apenas Numeros                                                                                                       #
' comparar conjunto de caracter por caracter entre mascara e conteudo                                                                         #
' Exemplo:                                                                                                                                    #
'   1º Nível - 9 -> Numero ?? -> o Usuário informou um numero no 1º nível, será validado ok                                                   #
'   2º Nível - 9 -> Numero ?? -> o Usuário informou um numero no 2º nível, será validado ok                                                   #
'   3º Nível - 9 -> Numero ?? -> o Usuário informou um numero no 3º nível, será validado ok                                                   #
'   4º Nível - 9 -> Numero ?? -> o Usuário informou um numero no 4º nível, será validado ok                                                   #
'   5º Nível - 9 -> Numero ?? -> o Usuário informou um numero no 5º nível, será validado ok                                                   #
'   6º Nível - 9 -> Numero ?? -> o Usuário informou um numero no 6º nível, será validado ok                                                   #
'   7º Nível - 9 -> Numero ?? -> o Usuário informou um numero no 7º nível, será validado ok                                                   #
'   8º Nível - 9 -> Numero ?? -> o Usuário informou um numero no 8º nível, será validado ok                                                   #
'   9º Nível - 9 -> Numero ?? -> o Usuário informou um numero no 9º nível, será validado ok                                                   #
'##############################################################################################################################################
      
     Dim lcln_Mascara As New clsContainer
     Dim lcln_Conteudo As New clsContainer
      
     ' The vigência mask and the code are both split on '.' into one row per level. Each code
     ' level is compared with the mask row of the same index, so a code with fewer levels than the
     ' mask is checked only as far as it goes. The first failing level returns False.
     validaMascaraDespesa = False
     
     lcln_Mascara.AddField("Mascara",enuContainerDataType.String)
     lcln_Mascara.SplitS("Mascara",".",glfVigenciaNegocio.funRetornaMascara())
     
     lcln_Conteudo.AddField("Mascara",enuContainerDataType.String)
     lcln_Conteudo.SplitS("Mascara",".", parcdNaturezaDespesa)
     
     lcln_Conteudo.MoveFirst
     lcln_Mascara.MoveFirst
     
     Do While Not lcln_Conteudo.EOF
        lcln_Mascara.Index = lcln_Conteudo.Index
     
        If Not funValidaCaracter(lcln_Mascara.FieldByName("Mascara").AsString, lcln_Conteudo.FieldByName("Mascara").AsString) Then
           Exit Function
        End If
     
        Call lcln_Conteudo.MoveNext
     Loop
     validaMascaraDespesa = True
     
     lcln_Mascara = Nothing
     lcln_Conteudo = Nothing
   End Function

   ''' <summary>
   ''' Empty hook, called by IContainerObjeto_CarregaRegistro after a select that returns rows.
   ''' </summary>
   Private Sub subCarregaCamposVinculados()

   End Sub

   ''' <summary>
   ''' Opens the nature lookup filtered by the typed code, and also by occurrences up to the
   ''' exercise year under the client licence; the returned id goes into glfIdNatDespesa. A selected
   ''' date arrives through glbItemSelect and is copied into the date field. The global is then
   ''' cleared so a later click does not reuse it, and a TAB is sent to move past the field.
   ''' </summary>
   Private Function ClickButton_botaoBuscaVigencia() As Boolean

      Dim lstr_Where As String = "cdNaturezaDespesa = " & funSQLAjustaString(glfCdNaturezaDespesa.Text)
      
      If fugLicencaUsoCliente() Then ' Não permitir buscar ocorrencias superiores ao exercicio da entidade.
         lstr_Where = lstr_Where & " AND YEAR(dtAlteracao) <= " & glbExercicio
      End If
      
      glfIdNatDespesa = fugConsultaNaturezaDespesa(lstr_Where,"cdNaturezaDespesa idTipo dsNaturezaDespesa @DtAlteracao idSituacao", _
                                                   "[Natureza da Despesa] [Tipo] [Descrição] [A partir de] [Situação]","20 12 55 15 12",glfCdNaturezaDespesa )


      If glbItemSelect <> "" Then
         glfdtAlteracao.Text = glbItemSelect
         glbItemSelect = VB6VariantMethods.Null6
         subVoltaCampo(glfdtAlteracao)
         SendKeys("{TAB}", False)
      End If
   
      Return True
   End Function 
   
   ''' <summary>
   ''' Lookup without a code filter. If it returns 0, focus goes back to the code field. A returned
   ''' date also re-enables the code field, which the vigência button does not do.
   ''' </summary>
   Private Function ClickButton_NaturezaDespesa() As Boolean
      Dim lstr_Where As String = ""

      If fugLicencaUsoCliente() Then ' Não permitir buscar ocorrencias superiores ao exercicio da entidade.
         lstr_Where = lstr_Where & " YEAR(dtAlteracao) <= " & glbExercicio
      End If

      If fugConsultaNaturezaDespesa(lstr_Where,"@cdNaturezaDespesa dsNaturezaDespesa DtAlteracao ", _
                                    "[Natureza da Despesa] [Descrição] [A partir de]","30 60 15",glfCdNaturezaDespesa ) = 0 Then
         subVoltaCampo(glfCdNaturezaDespesa)
      End If

      If glbItemSelect <> "" Then
         glfdtAlteracao.Text = glbItemSelect
         glbItemSelect = VB6VariantMethods.Null6
         glfCdNaturezaDespesa.Enabled = True
         SendKeys("{TAB}", False)
      End If

      ClickButton_NaturezaDespesa = True
   End Function

   ''' <summary>
   ''' Dispatches button clicks by field name; an unknown field returns True.
   ''' </summary>
   Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton
      IContainerObjeto_ClickButton = True

      Select Case parCampo
         Case PPANaturezaDespesa.botaoBuscaVigencia
            IContainerObjeto_ClickButton = ClickButton_botaoBuscaVigencia()
         Case PPANaturezaDespesa.cdNaturezaDespesa
            IContainerObjeto_ClickButton = ClickButton_NaturezaDespesa()
      End Select

   End Function

   ''' <summary>
   ''' Finds the parent's id within the record's own vigência. funRetornaCodigoPai gives the parent
   ''' code for the level; that code is unmasked, padded with zeros to full mask length, and
   ''' re-masked with '#' before the lookup. Returns 0 when the parent code is empty, the query
   ''' fails or no row matches. Errors are shown in a message box and also yield 0.
   ''' </summary>
   Private Function funRetornaIdNivelPai(parNivelAtual As Integer, parMascaraDespesa As String) As Integer
      Dim llngIdNatDespesa As Integer
      Dim lrecPaiNatDespesa As New RecordSetFinanceira
      Dim lstr_Sql As String = ""
      Dim lstr_cdNaturezaDespesaPai As String = ""
      Dim lstr_MascaraNaturezaTmp As String = ""
      
      funRetornaIdNivelPai = 0

      Try
         lstr_cdNaturezaDespesaPai = funRetornaCodigoPai(parNivelAtual, glfServicosDB.Data.FieldByName(PPANaturezaDespesa.cdNaturezaDespesa).AsString)

         ' Padding example: with a 6-position mask and parent digits '31', the code becomes
         ' '310000' before masking.
         lstr_cdNaturezaDespesaPai = Trim(supTiraMascara(lstr_cdNaturezaDespesaPai, llngIdNatDespesa)) & VB6Methods.String6(VB6Methods.Len6(supTiraMascara(parMascaraDespesa, llngIdNatDespesa)) - VB6Methods.Len6(supTiraMascara(lstr_cdNaturezaDespesaPai, llngIdNatDespesa)), "0")

         lstr_MascaraNaturezaTmp = Replace(parMascaraDespesa,"9","#")

         If lstr_cdNaturezaDespesaPai = "" Then
            Exit Function
         End If

         lstr_Sql = "Select TOP 1 idNaturezaDespesa from PPANaturezaDespesa "
         lstr_Sql = lstr_Sql & "WHERE " & PPANaturezaDespesa.idNaturezaDespesaVigencia & " = " & glfServicosDB.Data.FieldByName(PPANaturezaDespesa.idNaturezaDespesaVigencia).AsString
         lstr_Sql = lstr_Sql & " and cdNaturezaDespesa = " & funSQLAjustaString(supEditaMascara(lstr_cdNaturezaDespesaPai, lstr_MascaraNaturezaTmp))

         With lrecPaiNatDespesa
            .setSQL(lstr_Sql, enuBancoFinanceira.BDFinanceiro)
            If Not .Exec Then
               Exit Function
            End If

            If Not .EOF Then
               funRetornaIdNivelPai = CInt(lrecPaiNatDespesa("idNaturezaDespesa"))
            End If

         End With

         lrecPaiNatDespesa = Nothing

      Catch ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Function
   
   ''' <summary>
   ''' Maps the code's level number to idNaturezaDespesaNivel through the level rows loaded in
   ''' glfVigenciaNegocio.BDNatDespesaNiveis, and returns -1 when that level is not loaded. Without
   ''' a linked code control it uses the record's code and the global glbMascaraDespesa; otherwise
   ''' it uses the control text and the vigência mask.
   ''' </summary>
   Private Function funRetornaIdNivelMascara() As Integer
      Dim lng_nivel As Integer
      Dim lstr_cdNaturezaDespesa As String = ""
      Dim lstr_Mascara As String = ""

      Dim llng_Codigo As Integer = -1

      If glfCdNaturezaDespesa Is Nothing Then
         lstr_cdNaturezaDespesa = glfServicosDB.Data.FieldByName(PPANaturezaDespesa.cdNaturezaDespesa).AsString
         lstr_Mascara = glbMascaraDespesa
      Else 
         lstr_cdNaturezaDespesa = glfCdNaturezaDespesa.Text
         lstr_Mascara = glfVigenciaNegocio.funRetornaMascara()
      End If

      lng_nivel = fugRetornaNivelMascaraDespesa(lstr_cdNaturezaDespesa, lstr_Mascara)

      If glfVigenciaNegocio.BDNatDespesaNiveis.Dados.Locate("nrNivel", lng_nivel) Then
         llng_Codigo = glfVigenciaNegocio.BDNatDespesaNiveis.Dados.FieldByName("idNaturezaDespesaNivel").AsInteger
      End If

      Return llng_Codigo

   End Function

   ''' <summary>
   ''' True when any nature row joins to a group whose vigência matches the vigência of the nature's
   ''' level. The query is not limited to the current record. False when the query fails or returns
   ''' nothing.
   ''' </summary>
   Public Function ExisteRegistroAplicacaoFinanceira() As Boolean
      Dim lrecAplic As New RecordSetFinanceira
      Dim lstrSQL As String = "SELECT NatRec.cdNaturezaDespesa "

      ExisteRegistroAplicacaoFinanceira = False

      lstrSQL = lstrSQL & " FROM PPANaturezaDespesa NatRec,PPANaturezaDespesaNivel NatNivel, PPANaturezaDespesaGrupos PPG , PPANaturezaDespesaGruposDesp PPGD "
      lstrSQL = lstrSQL & " WHERE NatRec.idNaturezaDespesaNivel = NatNivel.idNaturezaDespesaNivel "
  
      lstrSQL = lstrSQL & " AND NatRec.idNaturezaDespesa = PPGD.IdNaturezaDespesa "
      lstrSQL = lstrSQL & " AND PPGD.idNaturezaDespesaGrupos = PPG.idNaturezaDespesaGrupos "
      lstrSQL = lstrSQL & " AND NatNivel.idNaturezaDespesaVigencia = PPG.IdNaturezaDespesaVigencia "
  
      With lrecAplic
         .setSQL(lstrSQL, enuBancoFinanceira.BDFinanceiro)
         If .Exec Then
            If Not .EOF Then
               ExisteRegistroAplicacaoFinanceira = (.RecordCount > 0)
               lrecAplic = Nothing
            End If
         Else
            Exit Function
         End If
      End With
   End Function

   Public Function EhRegistroPrimeiroNivelDespesa() As Boolean
      Dim lcdNaturezaDespesa As String = ""

      Dim lMascaraDespesa As String = ""

      If glfObjetosVinculados.Count = 0 Then
         lcdNaturezaDespesa = glfServicosDB.Data.FieldByName(PPANaturezaDespesa.cdNaturezaDespesa).AsString
      Else
         lcdNaturezaDespesa = glfCdNaturezaDespesa.Text
      End If

      lMascaraDespesa ="1;2;3;4;5;6;7;8;9" 'Esse array pode mudar de tamanho de acordo com mudança da versao_a partir de 2020 passa a ter 9 digitos

      EhRegistroPrimeiroNivelDespesa = InStr(1, lMascaraDespesa, fugRetornaValorNivel(lcdNaturezaDespesa, 1), vbTextCompare) > 0 And funMascaraZeradaAPartirNivel(2) 'ha despesas que so possui ate o nivel 4
   End Function

   ''' <summary>
   ''' Returns False at the first level, from parNivel up to the count of loaded level rows, whose
   ''' value is above zero. If parNivel exceeds that count, the loop does not run and the result is
   ''' True.
   ''' </summary>
   Private Function funMascaraZeradaAPartirNivel(ByVal parNivel As Short) As Boolean
      Dim lcdNaturezaDespesa As String = ""
      Dim nivelAtual      As Short

      If glfObjetosVinculados.Count = 0 Then
         lcdNaturezaDespesa = glfServicosDB.Data.FieldByName(PPANaturezaDespesa.cdNaturezaDespesa).AsString
      Else
         lcdNaturezaDespesa = glfCdNaturezaDespesa.Text
      End If

      funMascaraZeradaAPartirNivel = False

      For nivelAtual = parNivel To glfVigenciaNegocio.BDNatDespesaNiveis.Dados.Count
         If fugRetornaValorNivel(lcdNaturezaDespesa, nivelAtual) > 0 Then
            Exit Function
         End If
      Next

      funMascaraZeradaAPartirNivel = True
   End Function
   
   Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento
      
   End Function

   ''' <summary>
   ''' Passes when the current occurrence has idOrigemNatureza = 1 or the year is 2015 or earlier.
   ''' Otherwise it passes only if no other active (idSituacao = 0) nature of origin 1 shares this
   ''' record's parent in the hierarchy. That query runs on the movement database, and if it fails
   ''' the result stays False.
   ''' </summary>
   Private Function funValidaNivelTCE(Optional ByVal parAnoValidacao As Short = 0) As Boolean

      ' A year of 0 means the exercise year.
      Dim lshort_Ano As Short = If(parAnoValidacao = 0, glbExercicio, parAnoValidacao)

      If glfOcorrenciaBD.DadosDB.Item("idOrigemNatureza").AsInteger = 1 Or lshort_Ano <= 2015 Then
         funValidaNivelTCE = True
      Else
         Dim lcStrSql As String = "         SELECT TOP 1 1 "
         Dim lrsqValidaExist As New RecordSetFinanceira

         lcStrSql += "  FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HND "
         lcStrSql += "  JOIN DATAVIEW_NATUREZA_DESPESA ND "
         lcStrSql += "    ON ND.idNaturezaDespesa = HND.idNaturezaDespesa "
         lcStrSql += " WHERE HND.idNaturezaDespesaPai = " & glfServicosDB.Data.FieldByName("idNaturezaDespesaPai").AsInteger
         lcStrSql += "   AND HND.idNaturezaDespesa <> HND.idNaturezaDespesaPai "
         lcStrSql += "   AND ND.idOrigemNatureza = 1 "
         lcStrSql += "   AND ND.idSituacao = 0 "
         lcStrSql += "   AND ND.idNaturezaDespesa <> " & glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger

         If lrsqValidaExist.ExecSQL(lcStrSql, enuBancoFinanceira.BDMovimento) Then
            funValidaNivelTCE = lrsqValidaExist.EOF
            lrsqValidaExist = Nothing
         End If
      End If

   End Function

   ''' <summary>
   ''' Runs after a save, for codes not starting with '9'. It updates the relation through
   ''' NaturezaDespesaSiopsSRV when that service initializes for the save date and has occurrences
   ''' registered, passing the code, the id, the type letter and whether the occurrence is active.
   ''' </summary>
   Private Sub RelacionaNaturezaDespesaComSIOPS()

      Dim lOBNatureza As New NaturezaDespesaSiopsSRV

      ' AsString(0) is the first character of the code.
      If (glfServicosDB.Item("cdNaturezaDespesa").AsString(0) <> "9") Then 'exceto intraorçamentaria
         ' Não trata intraorçamentária
         If lOBNatureza.Inicializar(funRetDataVigencia,enuOrigemNatureza.Siops,enuTipoRelacionamento.BaseOrigem,False) AndAlso lOBNatureza.ExisteOcorrenciaCadastrada Then
            lOBNatureza.TrataRelacionamento(glfServicosDB.Item("cdNaturezaDespesa").AsString,glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger,TipoNatureza,glfOcorrenciaBD.Dados.FieldByName("idSituacao").AsInteger = 0)
         End If
      End If

   End Sub

   ''' <summary>
   ''' Called first in IContainerObjeto_Exclui, while the master id can still be read, to remove
   ''' this nature's relation when occurrences are registered for the date.
   ''' </summary>
   Private Sub ApagaRelacionamentoComSiops()

      Dim lOBCanalRelac As New NaturezaDespesaSiopsDAO

      if lOBCanalRelac.Inicializar(funRetDataVigencia,funRetDataVigencia,enuTipoRelacionamento.Inexistente,False) AndAlso lOBCanalRelac.existeOcorrenciaCadastrada Then
         lOBCanalRelac.ExcluirRelacionamentoComNaturezaSistema(glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger,True)   
      End If

   End Sub
   
   ''' <summary>
   ''' Maps idTipo 0 to 'A' and any other value to 'S'.
   ''' </summary>
   Private Function TipoNatureza() As String

      If (glfOcorrenciaBD.Dados.FieldByName("idTipo").AsInteger = 0) Then
         TipoNatureza = "A"
      Else
         TipoNatureza = "S"
      End If

   End Function

   ''' <summary>
   ''' Runs Class_Initialize_VB6 so the vigência and occurrence objects are wired before any
   ''' property or load is used.
   ''' </summary>
   Public Sub New()
      MyBase.New()

      Call Class_Initialize_VB6
   
   End  Sub
End Class
