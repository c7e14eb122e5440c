' Helpers for the main MDI window: they open or bring forward screens from a per-user button
' setup, exchange WM_COPYDATA text commands between running instances, and run lookups against the
' company database. Tela_CarregaFuncionalidade finds a configured button, Tela_ChamaFuncModulo
' runs its menu entry, and Tela_AtivaFuncionalidadeAberta checks first whether the form is already
' open. An incoming message goes from Mensageria_SubclassProc to Mensageria_ChamaFuncao, which
' answers the sender through Mensageria_EnviaPorHwnd with an "ATIVAR:" command that the sender
' handles by activating this window. The lookups share global state (glbSQL, glbSnapShot, the
' database handles, glbCdEmpresa and mdiPrincipal), so each call overwrites glbSQL and may leave
' the global snapshot in use.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports GP.modCalculo
Imports SULibrary
Imports VBLibrary
Imports System.Runtime.InteropServices
Imports GP.Infra
Imports System.Reflection
Imports System.Windows.Forms

Partial Public Module modGPLIB

#Region " Declaracoes API/Funções Windows API"

#End Region

#Region " Declaracoes Mensageria"


#End Region

   ''' <summary>
   ''' Searches Application.OpenForms for a form whose Name equals parNomeForm. On a match it brings
   ''' that form forward and selects it, then returns True, so callers skip opening a second copy.
   ''' </summary>
   Private Function Tela_AtivaFuncionalidadeAberta(ByVal parNomeForm As String) As Boolean

      Dim F As Form

      'usado para verificar se uma funcionalidade esta aberta ou nao
      F = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(currentForm) currentForm.Name = parNomeForm)
      ' FirstOrDefault gives Nothing when no open form matches, and only the first match is
      ' activated when several forms share a name.
      If F IsNot Nothing Then
         F.BringToFront()
         F.Select()
         Return True
      End If

      Tela_AtivaFuncionalidadeAberta = False

   End Function

   ''' <summary>
   ''' Opens the screen through its menu entry only when no form with parNomeForm is open. The main
   ''' window's menu handle, -1 and the menu item name are passed to ExecutaMenu.
   ''' </summary>
   Private Sub Tela_ChamaFuncModulo(ByVal parNomeForm As String, ByVal parMenu As String)

      ' FAZ APENAS SE NAO ACHOU NO OPEN FORMS
      If Tela_AtivaFuncionalidadeAberta(parNomeForm) = False Then
         Dim objClsBarraBotoes As New clsPersonalizacaoBarraBotoes
         objClsBarraBotoes.ExecutaMenu(GetMenu(mdiPrincipal.hWnd), -1, parMenu)
      End If

   End Sub

   ''' <summary>
   ''' Lists the button rows for the current user and opens the first one whose DS_TOOLTIP equals
   ''' parNmBotao. The match is on the tooltip text, not on NM_BOTAO, and it uses the row's
   ''' NM_FORMULARIO and NM_MENU.
   ''' </summary>
   Public Sub Tela_CarregaFuncionalidade(ByVal parNmBotao As String)
      Dim snpBotao As DAORecordset

      ' The query is forward-only, so the rows can be read in one pass only. If it cannot be
      ' opened, the method returns silently and opens nothing.
      If Not supCreateRecordset("SELECT b.NM_MENU, b.NM_BOTAO, b.DS_TOOLTIP, b.NM_FORMULARIO, b.NM_MODULO, b.NM_EXE, " &
                                " i.id, i.NM_IMAGEM, i.IMAGEM, b.ID as ID_BOTAO " &
                                " FROM BOTAO_IMAGEM bi " &
                                " JOIN BOTAO b on (b.ID = bi.ID_BOTAO) " &
                                " JOIN IMAGEM i on (i.ID = bi.ID_IMAGEM) " &
                                " WHERE bi.ID_USUARIO = " & VB6Methods.Str6(glbCdUsuario),
                                0, glbDatabase,
                                glbDataBaseODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpBotao) Then

         Exit Sub
      End If

      'se a conf. nao eh padrao, entao carrega algumas imagens personalizadas
      If snpBotao.EOF Then

         'se nao tem configuracao, deve buscar a personalizacao padrao
         snpBotao.Close()
         ' A user with no rows of their own falls back to the setup stored under ID_USUARIO = 0.
         ' For example, if user 15 has no rows, the rows of user 0 are scanned instead.
         If Not supCreateRecordset("SELECT b.NM_MENU, b.NM_BOTAO, b.DS_TOOLTIP, b.NM_FORMULARIO, b.NM_MODULO, b.NM_EXE, " &
                                   " i.id, i.NM_IMAGEM, i.IMAGEM, b.ID as ID_BOTAO " &
                                   " FROM BOTAO_IMAGEM bi " &
                                   " JOIN BOTAO b on (b.ID = bi.ID_BOTAO) " &
                                   " JOIN IMAGEM i on (i.ID = bi.ID_IMAGEM) " &
                                   " WHERE bi.ID_USUARIO = 0",
                                   0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpBotao) Then
            Exit Sub
         End If

         ' When even the default setup is empty, the recordset is closed and nothing is opened.
         If snpBotao.EOF Then
            snpBotao.Close()
            Exit Sub
         End If
      End If

      ' The scan stops at the first matching tooltip. If no row matches, the loop runs to EOF and
      ' only the close below happens.
      While Not snpBotao.EOF
         If snpBotao("DS_TOOLTIP").Value = parNmBotao Then

            Call Tela_ChamaFuncModulo(snpBotao("NM_FORMULARIO").Value, snpBotao("NM_MENU").Value)
            Exit While
         End If

         snpBotao.MoveNext()
      End While
      snpBotao.Close()

   End Sub

#Region " Mensageria "

   '--------------------------------------------------------------------------------------------------------------------
   Friend Sub Mensageria_SubclassProc(ByRef m As System.Windows.Forms.Message)
      'Apos o SubClassir a window:

      'Tratamento de mensagens
      If m.Msg = WM_COPYDATA Then
         ' Only WM_COPYDATA is acted on; every other message passes through this handler
         ' untouched.
         Mensageria_ChamaFuncao(m)
      End If
   End Sub

   '--------------------------------------------------------------------------------------------------------------------
   Private Sub Mensageria_ChamaFuncao(ByRef m As System.Windows.Forms.Message)

      ' The expected text is "menu|form#": only the part before the first "#" is used. For
      ' example, "MENU_X|FORM_Y#" gives the command "MENU_X|FORM_Y", which splits into menu
      ' "MENU_X" and form "FORM_Y".
      Dim strMensagem As String, lngPID As Integer
      Dim strParam As String
      Dim blnJaAberta As Boolean
      ' Any exception inside the handler goes to supTrataErro, so a bad message does not end the
      ' message loop.
      Try
         ''recebe dados da outra aplicacao
         strMensagem = CType(m.GetLParam(GetType(COPYDATASTRUCT)), COPYDATASTRUCT).lpData

         'Trata parametro
         If strMensagem <> "" Then
            ' Text without any "#" leaves strParam empty. No command runs, but the window is still
            ' maximized and a reply is still sent.
            strParam = ""
            If InStr(strMensagem, "#") > 0 Then
               strParam = Left(strMensagem, InStr(strMensagem, "#") - 1)
            End If

            ' The "ATIVAR:" reply carries a window caption from position 8 onward; for example,
            ' "ATIVAR:Title#" activates "Title". Returning here, before the maximize and the
            ' reply, keeps the two instances from answering each other endlessly.
            If Left(strParam, 7) = "ATIVAR:" Then
               'essa aplicacao, que recebe o sinal
               'ativa a aplicacao que enviou o sinal
               Call VB6Methods.AppActivate6(Mid(strParam, 8), False)
               Exit Sub
            End If

            'verifica se o formulario esta disabled
            'pois quando com algum formulario modal, nao eh possivel o
            'outro formulario alterar ele
            If GetWindowLong(mdiPrincipal.hWnd, GWL_STYLE) And WS_DISABLED Then
               ' While a modal form has disabled the main window, the message is dropped without
               ' maximizing or replying.
               Exit Sub
            End If

            'executa o comando passado via mensageria
            If strParam <> "" Then

               ' A limit of -1 keeps every part, so element 0 is the menu name and element 1, when
               ' present, is the form name.
               Dim lstrComando() As String = VB6Methods.Split6(strParam, "|", -1, CompareMethod.Binary)

               'verifica se ja esta aberta a funcionalidade
               'ja precisa enviar ja aberta
               If VB6ArrayMethods.UBound6(lstrComando, 1) > 0 Then
                  ' The open-form check runs only when a form name was sent. With a menu name
                  ' alone, blnJaAberta stays False and the menu always runs.
                  blnJaAberta = Tela_AtivaFuncionalidadeAberta(lstrComando(1))
               End If

               'caso nao esteja, chama a funcionalidade
               If blnJaAberta = False Then
                  Dim objClsBarraBotoes As New clsPersonalizacaoBarraBotoes
                  objClsBarraBotoes.ExecutaMenu(GetMenu(mdiPrincipal.hWnd), -1, lstrComando(0))
               End If

            End If

         End If

         ' This step and the reply below run for every message that is not "ATIVAR:" and not
         ' dropped, including one with an empty command.
         mdiPrincipal.WindowState = FormWindowState.Maximized

         'Busca o ID do processo que enviou a mensagem
         GetWindowThreadProcessId(m.WParam.ToInt32, lngPID)

         'Permite que a Janela (Preocesso) origem a solicitar que este programa receba o foco de janela
         AllowSetForegroundWindow(lngPID)

         'Requisita a Janela (Preocesso) origem a ativar esta aplicacao
         Mensageria_EnviaPorHwnd(mdiPrincipal.hWnd, m.WParam.ToInt32, "ATIVAR:" & mdiPrincipal.Caption & "#")

      Catch exError As Exception
         ' The error is reported through the VB Err object and is not rethrown to the window
         ' procedure.
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   '--------------------------------------------------------------------------------------------------------------------
   Public Sub Mensageria_EnviaPorCaption(ByVal parHwndOrigem As Integer, ByVal parTituloDestino As String, ByVal parMensagem As String)
      Dim lngNewHwnd As Integer

      ' FindWindow with no class name matches a top-level window by its exact title. A result of 0
      ' means no such window, and nothing is sent.
      lngNewHwnd = FindWindow(vbNullString, parTituloDestino)
      If lngNewHwnd <> 0 Then

         Mensageria_EnviaPorHwnd(parHwndOrigem, lngNewHwnd, parMensagem)

      End If

   End Sub

   '--------------------------------------------------------------------------------------------------------------------
   Public Sub Mensageria_EnviaPorHwnd(ByVal parHwndOrigem As Integer, ByVal parHwndDestino As Integer, ByVal parMensagem As String)

      ' Packs the text into a COPYDATASTRUCT. cbData is the byte count in the system default
      ' encoding plus one for the terminating null; for example, "ATIVAR:GP#" (10 single-byte
      ' characters) gives 11. The sender's handle goes in wParam, which the receiver uses to find
      ' the process it answers. SendMessage waits until the target window has handled the message.
      Dim envioMsgPorHwnd As COPYDATASTRUCT

      envioMsgPorHwnd.dwData = 3
      envioMsgPorHwnd.cbData = System.Text.Encoding.Default.GetByteCount(parMensagem) + 1
      envioMsgPorHwnd.lpData = parMensagem
      Call SendMessage(parHwndDestino, WM_COPYDATA, parHwndOrigem, envioMsgPorHwnd)


   End Sub

#End Region

   '--------------------------------------------------------------------------------------------------------------------
   Public Function funArredonda_ABNT(ByVal parValor As Object, ByVal parDecimais As Short) As String
      ' First formats with one extra decimal and looks at that extra digit. When it is "5" and the
      ' last kept digit from funFormataValor is even, that result is kept. In every other case the
      ' value is formatted with a mask built from parDecimais; for example, 2 decimals gives
      ' Mid(..., 1, 4) = "0.00".
      Dim strValor As String

      strValor = funFormataValor(parValor, parDecimais + 1)
      If Right(strValor, 1) = "5" Then
         strValor = (funFormataValor(parValor, parDecimais))
         ' InStr returns a position greater than 0 when the last digit is one of 0, 2, 4, 6 or 8,
         ' and VB treats that as True.
         If InStr("02468", Right(strValor, 1)) Then
            strValor = (funFormataValor(parValor, parDecimais))
         Else
            strValor = VB6Methods.Format6(parValor, Mid("0.000000000000", 1, parDecimais + 2), 0, 0)
         End If
      Else
         strValor = VB6Methods.Format6(parValor, Mid("0.000000000000", 1, parDecimais + 2), 0, 0)
      End If
      funArredonda_ABNT = strValor
   End Function

   '----------------------------------------------------------------------------------------------------
   Public Function funDiaUtil(ByVal PData As String, ByVal PMatricula As Object, ByVal PContrato As Object) As String

      ' Starting at PData, returns the first date whose calendar row for the employee's schedule
      ' is a working day. Days that are not working days are skipped one at a time. When a date
      ' has no row, the schedule is generated for it and the same date is checked again.
      Dim penSnpInstalacao As DAORecordset
      Dim penSnpHistoricoCalendario As DAORecordset
      Dim lstrcdFilial As String
      Dim lstrTipoCalendario As String
      Dim lvarIndicador As Object
      Dim lvarContrato As Object

      'BUSCA INICIAL, PARA VERIFICAR O TIPO DE CALENDARIO UTILIZADO PELO FUNCIONARIO E SUA FILIAL
      lstrcdFilial = modComum.BuscaInformacaoFuncionario(PMatricula, PContrato, "CdFilial")
      ' Despite its name, lstrTipoCalendario holds the date being tested, and lvarContrato holds
      ' the work schedule code.
      lstrTipoCalendario = PData
      lvarIndicador = Nothing
      lvarContrato = Val(modComum.BuscaInformacaoFuncionario(PMatricula, PContrato, "cdEscalaTrabalho"))

      lvarIndicador = modComum.BuscaInstalacaoFeriado(PMatricula, PContrato, lstrcdFilial)

      'caso seja o calendario do funcionario, e o feriado seja compartilhado,
      'muda o filtro para o feriado da filial
      If Mid(lvarIndicador, InStr(lvarIndicador, "@") + 1) = "0" Then
         lstrcdFilial = "0"
      End If
      lvarIndicador = Mid(lvarIndicador, 1, InStr(lvarIndicador, "@") - 1)

' Control comes back here after each skipped day and after the schedule is generated.
Able:
      glbSQL = "Select * From HistoricoCalendarioDia"

      glbSQL = glbSQL & " Where cdMatricula = 0 "
      glbSQL = glbSQL & " and sqContrato = " & lvarContrato
      ' The date is written as a #...# literal in month/day/year order, which the query text
      ' expects whatever the local date format.
      glbSQL = glbSQL & " and dtAfastAusen = #" & VB6Methods.Format6(lstrTipoCalendario, "mm/dd/yyyy", 0, 0) & "#"

      glbSQL = glbSQL & " and tpCalendario = " & lstrcdFilial
      glbSQL = glbSQL & " and nrSequenciaIndicador = " & lvarIndicador

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, penSnpHistoricoCalendario) Then Exit Function

      If Not penSnpHistoricoCalendario.EOF Then
         ' A row is a working day only when tpDia is "T" and inFeriado is "N". Any other tpDia, or
         ' a holiday flag other than "N", moves the test to the next day.
         If (penSnpHistoricoCalendario("tpDia").Value <> "T") Or (penSnpHistoricoCalendario("inFeriado").Value <> "N") Then
            lstrTipoCalendario = VB6VariantMethods.DateAdd6("d", 1, lstrTipoCalendario)
            penSnpHistoricoCalendario.Close()
            GoTo Able
         End If
      Else
         glbSQL = "select cdescalatrabalho from FUNCIONARIO "
         glbSQL = glbSQL & " WHERE cdMatricula = " & Val(CStr(PMatricula))
         glbSQL = glbSQL & " AND sqContrato = " & Val(CStr(PContrato))
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, penSnpInstalacao) Then Exit Function
         If penSnpInstalacao.EOF Then
            ' An employee with no schedule row stops the search with a warning, and the function
            ' returns no date.
            supSMsgBox("Funcionário não possúi escala de trabalho cadastrada.", vbExclamation + vbOKOnly)
            Exit Function
         Else
            ' Builds the calendar rows for the tested date from the employee's schedule so that
            ' the retry at Able can find a row.
            Calendario_A0_GeraEscala(lstrTipoCalendario, penSnpInstalacao("cdEscalaTrabalho").Value, 0, 0, False, True)
            GoTo Able
         End If

      End If
      penSnpHistoricoCalendario.Close()
      funDiaUtil = lstrTipoCalendario

   End Function

   ''' <summary>
   ''' A two-step lookup: the country and UF codes of the company's branch come from the company
   ''' database, then the UF abbreviation comes from the main database. It returns Nothing when a
   ''' query fails or finds no row.
   ''' </summary>
   Public Function RetornaSiglaUFEmpresa() As String
      Dim penSnpFilial As DAORecordset

      RetornaSiglaUFEmpresa = Nothing
      glbSQL = "SELECT cdPais, cdUF FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, penSnpFilial) Then Exit Function
      If Not penSnpFilial.EOF Then
         glbSQL = "SELECT sgUF FROM UnidadeFederacao"
         glbSQL = glbSQL & " WHERE cdPais = " & penSnpFilial("cdPais").Value
         glbSQL = glbSQL & " AND   cdUF =" & penSnpFilial("cdUF").Value

         ' This call takes no output recordset, so the next lines read its result from the shared
         ' glbSnapShot.
         If Not supCreateRecordset(glbSql, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then Exit Function

         If Not glbSnapShot.EOF Then RetornaSiglaUFEmpresa = glbSnapShot("sgUF").Value
         glbSnapShot.Close()
      End If
      penSnpFilial.Close()

   End Function

   ''' <summary>
   ''' The same UF lookup using funCreateRecordsetEx. It returns String.Empty when the
   ''' UnidadeFederacao row is missing, and the default Nothing when the company has no branch row.
   ''' Finally closes whichever recordsets were opened.
   ''' </summary>
   Private Function RetornaUFEmpresa() As String
      Dim rsFILIAL As DAORecordset = Nothing
      Dim rsUNIDADEFEDERACAO As DAORecordset = Nothing

      Try
         funCreateRecordsetEx(" SELECT FILIAL.cdPais, FILIAL.cdUF FROM Empresa" &
                              " INNER JOIN FILIAL ON( FILIAL.CdFilial = Empresa.CdFilial)",
                          0, glbDatabase, glbDatabaseEmpresaODBC,
                          TipoRecordset.snpForwardOnly, glbPlataforma, rsFILIAL)

         If Not rsFILIAL.EOF Then

            funCreateRecordsetEx(String.Format("SELECT SGUF FROM UnidadeFederacao" &
                                               " WHERE cdPais = {0} AND cdUF ={1}", rsFILIAL("cdPais").Value, rsFILIAL("cdUF").Value),
                                 128,
                                 glbDatabase, glbDataBaseODBC,
                                 TipoRecordset.snpForwardOnly, glbPlataforma, rsUNIDADEFEDERACAO)

            ' AndAlso guards the EOF test, so a Nothing recordset is never read. It yields an
            ' empty string instead.
            RetornaUFEmpresa = If(IsNothing(rsUNIDADEFEDERACAO) Or (Not IsNothing(rsUNIDADEFEDERACAO) AndAlso rsUNIDADEFEDERACAO.EOF),
                                  String.Empty, rsUNIDADEFEDERACAO("SGUF").Value)

         End If

      Finally
         If Not IsNothing(rsFILIAL) Then rsFILIAL.Close()
         If Not IsNothing(rsUNIDADEFEDERACAO) Then rsUNIDADEFEDERACAO.Close()
      End Try
   End Function

   ''' <summary>
   ''' Picks one company code other than cdEmpresaAtual from ROLEMPRESAS. With no ORDER BY, which
   ''' one is returned depends on the database. When no other company exists, the current code is
   ''' returned.
   ''' </summary>
   Private Function ObterCodigoOutraEmpresa(ByVal cdEmpresaAtual As Short) As Integer

      Dim RsEmpresas As DAORecordset
      Try

         funCreateRecordsetEx(String.Format("SELECT TOP(1) CdEmpresa FROM ROLEMPRESAS WHERE CdEmpresa <> {0}", cdEmpresaAtual),
                  0,
                  glbDatabase,
                  glbDataBaseODBC,
                  TipoRecordset.snpForwardOnly,
                  glbPlataforma,
                  RsEmpresas)


         Return CShort(If(RsEmpresas.EOF, cdEmpresaAtual, RsEmpresas.Item("CdEmpresa").Value))
      Finally
         If Not IsNothing(RsEmpresas) Then RsEmpresas.Close()
      End Try
   End Function

   ''' <summary>
   ''' Reads the UF of another company by switching glbCdEmpresa and reopening the company database.
   ''' It then restores the code and reopens the database again, so later calls see the original
   ''' company. With no other company, it returns Nothing without switching.
   ''' </summary>
   Private Function ObterUFOutraEmpresa() As String

      Dim CdEmpresaAtual As Short = glbCdEmpresa
      Dim CdOutraEmpresa As Short = ObterCodigoOutraEmpresa(CdEmpresaAtual)
      Dim SiglaUF As String = Nothing

      ' Caso o CdEmpresaAtual seja igual a CdOutraEmpresa, não será feita a mundaça que está sendo pela glbCdEmpresa
      ' Tornando desnecessário o comparativo
      If CdEmpresaAtual <> CdOutraEmpresa Then
         glbCdEmpresa = CdOutraEmpresa
         Abre_DataBaseEmpresaFisico()
         SiglaUF = RetornaUFEmpresa()
         glbCdEmpresa = CdEmpresaAtual
         Abre_DataBaseEmpresaFisico()
      End If

      Return SiglaUF
   End Function
   ''' <summary>
   ''' Faz uma busca para tentar recuperar um valor não nulo 
   ''' para a sigla da unidade de federação
   ''' 
   ''' Ao final, libera o snpWork
   ''' </summary>
   Public Function RetornaSiglaUFAberturaSistema() As String

      Try
         RetornaSiglaUFAberturaSistema = RetornaUFEmpresa()
         ' An empty or whitespace result for the current company triggers the fallback to another
         ' company's UF.
         If String.IsNullOrWhiteSpace(RetornaSiglaUFAberturaSistema) Then
            RetornaSiglaUFAberturaSistema = ObterUFOutraEmpresa()
         End If
      Finally
         If Not IsNothing(snpWork) Then snpWork.Close()
      End Try
   End Function

   '----------------------------------------------------------------------------------------------------
   Public Function ShitTabPressionado() As Boolean

      ' GetKeyState returns a negative value while a key is held down. Both Tab and Shift must be
      ' down for the result to be True.
      ShitTabPressionado = (GetKeyState(VK_TAB) < 0) And (GetKeyState(VK_SHIFT) < 0)

   End Function

   '-----------------------------------------------------------------------------------------------------
   Public Sub MostraNovidadesGP(ByVal parArquivo As String, ByVal parContextID As Integer, ByVal parExercicio As Short, ByVal parUF As String, ByVal parTodas As Boolean)

      ' Delegates to clsSobre.MostraJanelaNovidades and passes 0 in place of the exercise year.
      Dim objSobre As New clsSobre
      objSobre.MostraJanelaNovidades(parArquivo, parContextID, 0, parUF, parTodas)

   End Sub

   '----------------------------------------------------------------------------------------------------
   Public Function OrganogramaPrincipalPorCompetencia(ByVal parData As String)

      ' Returns the organogram that was principal in the month of parData. Months on or after the
      ' reference date use the current principal, and earlier months use the latest organogram
      ' that became principal by that date.
      Dim rsOrganograma As DAORecordset

      'Verificar se Organograma é o principal em parData
      If VB6Methods.Format6(parData, "yyyymm", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
         ' Both sides are fixed-length "yyyymm" strings, so comparing them as text orders them by
         ' year and then month.
         Return glbcdOrganogramaPrincipal
      End If


      'O processo irá varrer os organogramas em ordem de vigência e buscar um anterior ao da competencia parData
      OrganogramaPrincipalPorCompetencia = glbcdOrganogramaPrincipal

      ' With ORDER BY DT_INICIO_PRINCIPAL DESC and TOP 1, the query returns the most recent start
      ' date not after parData. If the query fails or finds nothing, the current principal set
      ' above is returned.
      glbSQL = "SELECT TOP 1 cdOrganograma, DT_INICIO_PRINCIPAL" & _
               " FROM ORGANOGRAMA" & _
               " WHERE DT_INICIO_PRINCIPAL <= #" & VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#" & _
               " ORDER BY DT_INICIO_PRINCIPAL DESC"

      If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rsOrganograma) Then Exit Function
      If Not rsOrganograma.EOF Then OrganogramaPrincipalPorCompetencia = rsOrganograma("cdOrganograma").Value
      rsOrganograma.Close()

   End Function

   '----------------------------------------------------------------------------------------------------
   Public Function Transita13SalarioNaFolha(Optional ByVal parNomeEmpresaDB As String = "") As Boolean

      ' Returns the negation of the stored InNaoTransita13Folha flag. It stays False when the
      ' query fails or the table has no row.
      Dim rsTransita13 As DAORecordset

      Dim strSQL As String = ""
      Transita13SalarioNaFolha = False

      If parNomeEmpresaDB = "" Then
         strSQL = "Select InNaoTransita13Folha From Instalacao13Salario"
      Else
         ' A database name turns the query into a three-part bracketed name, with any "]" doubled
         ' to keep the brackets intact; for example, "Emp]1" becomes
         ' [Emp]]1].dbo.Instalacao13Salario.
         strSQL = "Select InNaoTransita13Folha From [" & Replace(parNomeEmpresaDB, "]", "]]") & "].dbo.Instalacao13Salario"
      End If

      If supConsultaSQL(strSQL, 0, glbDatabaseEmpresaODBC, rsTransita13) Then
         If Not rsTransita13.EOF Then
            Transita13SalarioNaFolha = Not rsTransita13("inNaoTransita13Folha").Value
         End If
         rsTransita13.Close()
      End If

   End Function

   '-----------------------------------------------------------------------------------------------------------
   Public Function ChamaAplicativoAssociado(ByVal Frm As VB6Form, ByVal URL As Object, ByVal WindowStyle As Object, ByVal parMostraMensagem As Boolean) As Integer

      ' Abre o endereço de Internet no browser ou um arquivo
      ' com o aplicativo associado.
      Dim Resp As Integer, retVal As Short
      ' Opens the URL or file with its associated program through a ShellExecute-style call.
      ' Values above 32 mean success, and 32 or below are error codes.
      Dim acao As String
      Dim add As String

      Resp = Frm.hWnd
      acao = "open"
      add = CStr(URL)
      retVal = ShellExecuteForExplore(Resp, acao, add, 0, 0, 1)
      ChamaAplicativoAssociado = 0
      ChamaAplicativoAssociado = retVal
      ' Success, or a negative value, returns 0. Any other value is returned as the error code and
      ' is shown as a message only when parMostraMensagem is True.
      If retVal < 0 Or retVal > 32 Then
         ChamaAplicativoAssociado = 0
      ElseIf parMostraMensagem Then
         Select Case retVal
            'Não há espaço na memória ou a memória está corrompida
            Case 0
               supSMsgBox("Não há espaço em memória para abrir o aplicativo.", vbExclamation + vbOKOnly)
            Case 2
               ' Arquivo não encontrado
               supSMsgBox("Arquivo não encontrado.", vbExclamation + vbOKOnly)
            Case 3
               ' Pasta não encontrada
               supSMsgBox("Diretório não encontrado.", vbExclamation + vbOKOnly)
            Case 11
               ' Erro de Formatação
               supSMsgBox("Arquivo inválido ou corrompido.", vbExclamation + vbOKOnly)
            Case 5
               ' Este S.O. não permite acesso
               supSMsgBox("Sem permissão de acesso ao arquivo ou pasta.", vbExclamation + vbOKOnly)
            Case 27
               ' Não há programa associado a este arquivo
               supSMsgBox("Não há nenhum aplicativo associado a este formato de arquivo.", vbExclamation + vbOKOnly)
            Case 30
               ' O arquivo pode estar sendo usado por outro programa
               supSMsgBox("O arquivo não pode ser aberto porque está em uso.", vbExclamation + vbOKOnly)
            Case 29
               ' Erro de DDE
               supSMsgBox("O arquivo não pode ser aberto, ocorreu erro de DDE.", vbExclamation + vbOKOnly)
            Case 28
               ' Time-out de DDE
               supSMsgBox("O arquivo não pode ser aberto, esgotou o tempo de espera.", vbExclamation + vbOKOnly)
            Case 32
               ' A DLL bibliteca não pode ser encontrada
               supSMsgBox("O arquivo não pode ser aberto, dynamic-link library não foi encontrada.", vbExclamation + vbOKOnly)
            Case 31
               ' Não há programa associado a este arquivo
               supSMsgBox("Não há nenhum aplicativo associado a este formato de arquivo.", vbExclamation + vbOKOnly)
            Case 8
               supSMsgBox("Não há espaço em memória para abrir o aplicativo.", vbExclamation + vbOKOnly)
            Case 26
               ' Violação de compartilhamento
               supSMsgBox("Ocorreu violação de compartilhamento de memória.", vbExclamation + vbOKOnly)
            Case Else
               supSMsgBox(" O seu aplicativo está com problemas. Verifique se o seu aplicativo esta corretamente instalado!(Error " & retVal & ")", vbExclamation + vbOKOnly)
         End Select
      End If

   End Function

   'Traz o nome origem do banco de dados
   'Traz a @@SPID do proprio processo e verifica se existe outra hostname com program_name GP - que não seja GP - Principal, que seja igual a do processo atual do usuário, no banco de dados da empresa
   Public Function VerificaSeTemOutrosModulosAcessandoEmpresa(ByVal parcdEmpresa As Short) As Boolean

      ' Resolves the company's database name and checks SQL Server's sysprocesses for other
      ' sessions whose program name starts with "GP". It returns True if such a session comes from
      ' another host, or from this host under a name other than "GP - Principal". If the first
      ' query fails, it returns False.
      Dim strBanco As String = TraduzBancoDadosINI(parcdEmpresa, "")
      Dim strSQL As String = "SELECT spid, hostname FROM master.dbo.sysprocesses WHERE hostname <> '' and spid = (select @@spid)"
      Dim rs As DAORecordset
      Dim rs2 As DAORecordset
      VerificaSeTemOutrosModulosAcessandoEmpresa = False

      ' First confirms that the current session (@@spid) has a hostname, since both later checks
      ' compare other sessions with that hostname.
      If supConsultaSQL(strSQL, 512, glbDataBaseODBC, rs) Then
         'Existem usuários de outras estações logados com programa GP, no banco de dados da empresa
         If supConsultaSQL("SELECT spid, hostname, master.dbo.sysdatabases.name FROM master.dbo.sysprocesses, master.dbo.sysdatabases" _
                         & " WHERE hostname <> ''" _
                         & " and master.dbo.sysdatabases.dbid = master.dbo.sysprocesses.dbid " _
                         & " and master.dbo.sysdatabases.name = '" & Replace(strBanco, "'", "''") & "'" _
                         & " and hostname <> (SELECT hostname FROM master.dbo.sysprocesses WHERE hostname <> '' and spid = (select @@spid))" _
                         & " and program_name like 'GP%'", 512, glbDataBaseODBC, rs2) Then

            If Not rs2.EOF Then
               VerificaSeTemOutrosModulosAcessandoEmpresa = True
            End If

            'Existem outros usuários logados com programa GP que não seja o GP Principal e com o mesmo hostname, no banco de dados da empresa
            If supConsultaSQL("SELECT spid, hostname, master.dbo.sysdatabases.name FROM master.dbo.sysprocesses, master.dbo.sysdatabases" _
                            & " WHERE hostname <> ''" _
                            & " and master.dbo.sysdatabases.dbid = master.dbo.sysprocesses.dbid " _
                            & " and master.dbo.sysdatabases.name = '" & Replace(strBanco, "'", "''") & "'" _
                            & " and hostname = (SELECT hostname FROM master.dbo.sysprocesses WHERE hostname <> '' and spid = (select @@spid))" _
                            & " and (program_name <> 'GP - Principal' and program_name like 'GP%')", 512, glbDataBaseODBC, rs2) Then
               If Not rs2.EOF Then
                  VerificaSeTemOutrosModulosAcessandoEmpresa = True
               End If

               rs.Close()
               rs2.Close()
            Else
               rs.Close()
            End If
         Else
            rs.Close()
         End If

      End If

   End Function

   ''' <summary>
   ''' Copies the query's field layout into parDados, then adds one record per row. Insert must come
   ''' before LoadRecordFromRecordset so that each row fills a new record. A failed query returns
   ''' False and leaves parDados untouched; an empty result returns True with fields but no records.
   ''' </summary>
   Public Function LoadFromSQLGP(ByVal parDados As clsContainer, ByVal parSQL As String, ByVal parDataBase As DAODatabase, ByVal parParametros As Integer) As Boolean

      Dim snpRecordset As DAORecordset
      'Abre a rs
      If Not supConsultaSQL(parSQL, parParametros, parDataBase, snpRecordset) Then
         LoadFromSQLGP = False

      Else

         'Abre a tabela de destino, loopando na consulta SQL e inserindo cada linha na tabela
         parDados.LoadFieldsFromRecordset(snpRecordset)

         While Not snpRecordset.EOF
            parDados.Insert()
            parDados.LoadRecordFromRecordset(snpRecordset)
            snpRecordset.MoveNext()
         End While

         snpRecordset.Close()
         LoadFromSQLGP = True

      End If

   End Function

End Module
