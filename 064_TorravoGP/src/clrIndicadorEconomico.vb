' Maintains economic indicators and their dated quote values on one data-entry form, and prints
' one indicator's quotes from a chosen start date. The indicator code drives the flow. Leaving or
' looking up the code calls Leitura, which decides between insert and update and picks a daily or
' monthly date mask. Leaving or navigating the quote date then decides whether that quote is new
' or already stored. The Loc* flags carry this insert/update state from the loading handlers to
' GravaIndicadorEconomico and GravaCotacao. Query results come back through the shared
' glbSnapShot, and lookup dialogs are set up through the glb* globals. Saves and deletes run
' between supBeginTrans and supCommitTrans, and a delete first checks every company database for
' setups that use the indicator.
Option Explicit On
Imports SULibrary
Imports VBLibrary
Imports SUControls
Public Class clrIndicadorEconomico
   Inherits SUControlador

   ''' <summary>
   ''' Flags in this class hold -1 (True) or 0 (False) in a Short. This one is set to True at the
   ''' start of GravaIndicadorEconomico and set to False when its statement fails or the user
   ''' declines to re-insert. sbbButtonBar_Grava writes the quote only while it is still True.
   ''' </summary>
   Private locGravouIndicadorEcon As Short
   ''' <summary>
   ''' Follows the same pattern for GravaCotacao: it is True on entry and False when the statement
   ''' fails, when the user declines to re-insert a deleted quote, or when supVerificaErro returns
   ''' CTN_PULAR.
   ''' </summary>
   Private locGravouCotacao As Short
   ''' <summary>
   ''' Passed to supTiraMascara whenever the value field gains focus.
   ''' </summary>
   Private locRetorno As Short
   ''' <summary>
   ''' Set to -1 when Leitura finds no IndicadorEconomico row for the typed code, so the next save
   ''' inserts. Set to 0 whenever an existing row is loaded. GravaIndicadorEconomico resets it after
   ''' a successful write, so a second save of the same indicator updates instead of inserting
   ''' again.
   ''' </summary>
   Private LocIncluiIndicadorEconomico As Short
   ''' <summary>
   ''' Set to -1 by mskDtCotacaoDia_Leave when no quote exists on the entered date. Set to 0
   ''' whenever a stored quote is loaded by leaving the date, by the lookup or by the four
   ''' navigation buttons. GravaCotacao chooses between INSERT and UPDATE from it.
   ''' </summary>
   Private LocIncluiCotacao As Short
   ''' <summary>
   ''' Keeps the numeric value of the quote most recently loaded into txtVlCotacao. It is set at
   ''' every point that loads a quote.
   ''' </summary>
   Private LocValorAux As Double

   Public WithEvents mskDtCotacaoDia As ISUMask
   Public WithEvents mskcdIndicador As ISUMask
   Public WithEvents cboIndicador As ISUComboBox
   Public WithEvents cmdCancela As ISUCommandButton
   Public WithEvents picCadastramento As ISUPictureBox
   Public WithEvents fraImpressao As ISUFrame
   Public WithEvents mskDtInicioImpressao As ISUMask
   Public WithEvents mskCdIndicadorImp As ISUMask
   Public WithEvents lblDsIndicadorImp As ISULabel
   Public WithEvents cmdConfirma As ISUCommandButton
   Public WithEvents txtVlCotacao As ISUMask
   Public WithEvents mskCdMotivo As ISUMask
   Public WithEvents cmdCotacaoAnterior As ISUCommandButton
   Public WithEvents sbbButtonBar As ISUButtonBar
   Public WithEvents txtdsIndicador As ISUMask
   Public WithEvents cmdIndEconAnterior As ISUCommandButton
   Public WithEvents cmdPrimeiraCotacao As ISUCommandButton
   Public WithEvents cmdPrimeiroIndEcon As ISUCommandButton
   Public WithEvents cmdProximaCotacao As ISUCommandButton
   Public WithEvents cmdProximoIndEcon As ISUCommandButton
   Public WithEvents cmdUltimaCotacao As ISUCommandButton
   Public WithEvents cmdUltimoIndEcon As ISUCommandButton
   ''' <summary>
   ''' Returns True only when no company in RolEmpresas has a setup that still depends on the
   ''' indicator, or on the quote, about to be deleted. For each company it points
   ''' glbDatabaseEmpresaODBC at that company's database and runs the checks, collecting one
   ''' critique row per rule that matches. Every critique is shown before the result is decided. An
   ''' error reports the message and returns the False set at the start.
   ''' </summary>
   Private Function funVerificaIntegridade() As Boolean
      Dim rsValidacao As New clsContainer
      funVerificaIntegridade = False
      On Error GoTo TrataErro

      Dim rsEmpresas As New clsContainer
      CarregaSQL_GPEmpresa("SELECT cdEmpresa FROM RolEmpresas ORDER BY cdEmpresa", rsEmpresas)

      Dim tmpCriticasIntegridade As New clsContainer
      With tmpCriticasIntegridade
         .AddField("cdEmpresa", enuContainerDataType.ctn_Integer)
         .AddField("Mensagem", enuContainerDataType.ctn_String)
      End With

      ' Saved so the logged company's own connection can be reused for its row and put back
      ' afterwards. ProcuraIndicadorTipoMediaIncidencia and ProcuraIndicadorXMedia read this
      ' global, which is why it is swapped company by company.
      Dim tmpDatabaseEmpresa = glbDatabaseEmpresaODBC

      With rsEmpresas
         .MoveFirst()
         While Not .EOF

            ' Cleared before each company. If AbreDatabaseEmpresa leaves it unset, the Nothing
            ' test below skips that company without adding a critique.
            glbDatabaseEmpresaODBC = Nothing

            ' The logged company reuses the connection that is already open; every other company
            ' is opened by its code.
            If .FieldByName("cdEmpresa").AsInteger = glbCdEmpresa Then
               glbDatabaseEmpresaODBC = tmpDatabaseEmpresa
            Else
               AbreDatabaseEmpresa(.FieldByName("cdEmpresa").AsString)
            End If

            If glbDatabaseEmpresaODBC IsNot Nothing Then

               ' An empty quote date means the whole indicator is being deleted. Only then are the
               ' average-incidence, branch-average and termination setups checked; with a date,
               ' only the competence check below applies.
               If mskDtCotacaoDia.Text = "" Then
                  If ProcuraIndicadorTipoMediaIncidencia(Me.mskcdIndicador.Text) <> 0 Then
                     Call subAdicionaCritica(tmpCriticasIntegridade, .FieldByName("cdEmpresa").AsInteger, "Este indicador está cadastrado para Verbas Média")
                  End If
               End If

               If mskDtCotacaoDia.Text = "" Then
                  If ProcuraIndicadorXMedia(Me.mskcdIndicador.Text) <> 0 Then
                     Call subAdicionaCritica(tmpCriticasIntegridade, .FieldByName("cdEmpresa").AsInteger, "Este indicador está cadastrado para instalação de média")
                  End If
               End If
               ' Val turns the typed code into a number, so a blank field becomes 0 inside the
               ' query text.
               Dim sSQL As String = "SELECT TOP 1 cdIndEconomico FROM HabilitacaoCalculo WHERE cdIndEconomico = " & Val(Me.mskcdIndicador.Text)
               ' With a date, only calculation setups for that exact competence date count. A
               ' quote can therefore be deleted while other dates of the same indicator are in
               ' use.
               If mskDtCotacaoDia.Text <> "" Then
                  sSQL = sSQL + " AND dtCompetencia = " & funSQLAjustaData(mskDtCotacaoDia.FormattedText)
                  CarregaSQL_GPEmpresa(sSQL, rsValidacao)
                  If Not rsValidacao.EOF Then Call subAdicionaCritica(tmpCriticasIntegridade, .FieldByName("cdEmpresa").AsInteger, "Esta cotação está sendo usada na Folha Complementar")
               Else
                  CarregaSQL_GPEmpresa(sSQL, rsValidacao)
                  If Not rsValidacao.EOF Then Call subAdicionaCritica(tmpCriticasIntegridade, .FieldByName("cdEmpresa").AsInteger, "Este indicador está cadastrado para Folha Complementar")
               End If
               If mskDtCotacaoDia.Text = "" Then
                  sSQL = "SELECT TOP 1 cdIndEconomico FROM InstalacaoRescisao WHERE cdIndEconomico = " & Val(Me.mskcdIndicador.Text)
                  CarregaSQL_GPEmpresa(sSQL, rsValidacao)
                  If Not rsValidacao.EOF Then Call subAdicionaCritica(tmpCriticasIntegridade, .FieldByName("cdEmpresa").AsInteger, "Este indicador está cadastrado para Rescisão Complementar")
               End If
            End If

            .MoveNext()
         End While

         ' Shows one message box per company and rule, so the user sees every blocking company at
         ' once rather than only the first.
         tmpCriticasIntegridade.MoveFirst()
         While Not tmpCriticasIntegridade.EOF
            supSMsgBox(tmpCriticasIntegridade.FieldByName("Mensagem").AsString, vbExclamation)
            tmpCriticasIntegridade.MoveNext()
         End While

         ' True only with zero critiques. Both delete paths in sbbButtonBar_Exclui stop when this
         ' is False.
         funVerificaIntegridade = (tmpCriticasIntegridade.Count = 0)
      End With

      tmpCriticasIntegridade = Nothing
      ' Puts the logged company's connection back after the loop has pointed the global at other
      ' companies.
      glbDatabaseEmpresaODBC = tmpDatabaseEmpresa
      rsValidacao = Nothing
      Exit Function

' The global connection is not put back on this path, and the function returns False.
TrataErro:
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
   End Function
   ''' <summary>
   ''' Appends one critique row. The company code is padded to four digits, so company 7 produces a
   ''' message ending in "- Empresa 0007.".
   ''' </summary>
   Private Sub subAdicionaCritica(parCriticasIntegridade As clsContainer, parcdEmpresa As Short, pardsMensagem As String)

      parCriticasIntegridade.Insert()
      parCriticasIntegridade.FieldByName("cdEmpresa").AsInteger = parcdEmpresa
      parCriticasIntegridade.FieldByName("Mensagem").AsString = pardsMensagem & " - Empresa " & Format6(parcdEmpresa, "0000") & "."

   End Sub

    ''' <summary>
    ''' Runs when the type combo loses focus, and only while the quote date is still editable. An
    ''' empty type shows a message and returns focus. "Mensal" gives the date field a month/year
    ''' mask, and any other type gives day/month/year. Other handlers test the resulting mask to
    ''' decide how to build date literals.
    ''' </summary>
    Public Sub cboIndicador_Leave()
        On Error GoTo TrataErro

        If Not supValidaCampo(cboIndicador) Then
            Exit Sub
        End If

        If Not mskDtCotacaoDia.Enabled Then
            Exit Sub
        End If
        If cboIndicador.Text = "" Then
            supSMsgBox("Falta informar o indicador.", vbExclamation)
            supVoltaCampo(cboIndicador)
        ElseIf cboIndicador.Text = "Mensal" Then
            ' Two Mask values are assigned in a row, and the second one is what stays in effect.
            mskDtCotacaoDia.Mask = "##/####"
            mskDtCotacaoDia.Mask = "mm/yyyy"
        Else
            mskDtCotacaoDia.Mask = "##/##/####"
            mskDtCotacaoDia.Mask = "dd/mm/yyyy"
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Leaves the print panel without printing. It shows the entry panel again, empties the print
    ''' fields and label, and proposes the next free code through sequencia. Focus goes back to the
    ''' code.
    ''' </summary>
    Public Sub cmdCancela_Click()

        On Error GoTo TrataErro
        picCadastramento.Visible = True
        fraImpressao.Visible = False
        mskDtInicioImpressao.Clear()
        mskCdIndicadorImp.Clear()
        lblDsIndicadorImp.Caption = ""
        sequencia()
        supVoltaCampo(mskcdIndicador)

        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Prints the quotes of the indicator in mskCdIndicadorImp from the date in
    ''' mskDtInicioImpressao onward, in ascending date order. Both fields must be filled. A query
    ''' with no rows shows a message and sends focus back to the start date. After printing, the
    ''' form returns to the entry panel.
    ''' </summary>
    Public Sub cmdConfirma_Click()

        Dim rs As DAORecordset

        On Error GoTo TrataErro

        If Not supCampoPreenchido(mskDtInicioImpressao) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskCdIndicadorImp) Then
            Exit Sub
        End If

        Dim strSQL As String
        strSQL = "SELECT  IndicadorEconomico.DsIndicador, IndicadorEconomico.CdIndicador, Cotacao.VlCotacao, Cotacao.DtCotacao "
        strSQL = strSQL & "FROM IndicadorEconomico, Cotacao where IndicadorEconomico.CdIndicador = " & Val(mskCdIndicadorImp.Text)
        strSQL = strSQL & " and Cotacao.CdIndicador = IndicadorEconomico.CdIndicador "
        ' The typed start date is reordered to mm/dd/yyyy and wrapped in # delimiters, the same
        ' date-literal form every date filter in this class uses.
        strSQL = strSQL & " and Cotacao.DtCotacao >= #" & Format6(mskDtInicioImpressao.Text, "mm/dd/yyyy") & "# order by cotacao.DtCotacao"

        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma, rs) Then
            Exit Sub
        End If

        If rs.EOF Then
            supSMsgBox("Não existe cotação para este período.", vbExclamation)
            rs.Close()
            supVoltaCampo(mskDtInicioImpressao)
            Exit Sub
        End If
        Screen6.MousePointer = vbHourglass

        ' The report tokens carry the company name and the reference month as mm/yyyy. When
        ' initialisation fails, no row is printed, but the recordset is still closed and the form
        ' reset below.
        If supInicializaRelatorio(ID_INDICADOR_ECONOMICO, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy") & "@>") Then
            Call ImprimeCabecalho()

            While Not rs.EOF

                ' glbRelatorioCancelado lets the user stop partway through; rows already sent stay
                ' printed.
                If glbRelatorioCancelado Then Exit While

                ' Prints the column header again after each page break signalled through
                ' glbSaltouPagina.
                If glbSaltouPagina = True Then
                    Call ImprimeCabecalho()
                End If

                ' The detail line has three columns: the raw date value, a blank spacer, and the
                ' value formatted to five decimals (1.5 prints as 1.50000).
                glbColunas(1).dsTexto = rs("dtCotacao").Value
                glbColunas(2).dsTexto = " "
                glbColunas(3).dsTexto = Format6(rs("VlCotacao").Value, "0.00000")

                Call supMontaImprimeLinhaDetalhe()

                rs.MoveNext()

            End While

            Call supFinalizaRelatorio()
        End If

        ' Resets to the entry state the same way cmdCancela_Click does, including proposing the
        ' next code.
        rs.Close()
        Screen6.MousePointer = vbDefault
        picCadastramento.Visible = True
        fraImpressao.Visible = False
        mskDtInicioImpressao.Clear()
        mskCdIndicadorImp.Clear()
        lblDsIndicadorImp.Caption = ""
        sequencia()
        Exit Sub

TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Opens the calendar dialog. glbdtCalendario carries the current start date in and the chosen
    ''' date out, and a returned "0" means the user cancelled. On cancel, focus stays on the start
    ''' date; a chosen date is written back and focus moves to the indicator code.
    ''' </summary>
    Public Sub mskDtInicioImpressao_ButtonClick()

        On Error GoTo TrataErro

        glbdtCalendario = Format6(mskDtInicioImpressao.Text, "dd/mm/yyyy")

        'Exibe o calendário e inicializa sua propriedades
        GPForms.frmCalendario.Show(vbModal)

        'Verifica se o usuário pressionou o botão cancelar
        If glbdtCalendario = "0" Then
            supVoltaCampo(mskDtInicioImpressao)
        Else
            'Exibe a data selecionada
            mskDtInicioImpressao.Text = Format6(glbdtCalendario, "dd/mm/yyyy")
            supVoltaCampo(mskCdIndicadorImp)
        End If
        Exit Sub

TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Opens the quote lookup for the current indicator, newest first, by filling the glb* globals
    ''' that supConsultaTabela reads. After a pick, the quote is read again by indicator and date to
    ''' fill the value and reason, and the form switches to update mode. When nothing is picked or
    ''' no row matches, focus returns to the date.
    ''' </summary>
    Public Sub mskDtCotacaoDia_ButtonClick()

        glbTituloConsulta = "Cotação"
        glbNomeTabela = "Cotacao"
        glbCampo = "DtCotacao VlCotacao"
        glbNomeColunas = "[Data] [Cotação]"
        glbRetorno = "DtCotacao"
        glbTamanhoColunas = "15, 15"

        ' The SBD platform is reached by database name and other platforms by the ODBC connect
        ' string. Each lookup in this class sets one of the two and blanks the other.
        If glbPlataforma = PLT_SBD Then
            glbConnect = ""
            glbNomeDatabase = glbDatabase.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
        End If

        Dim strSQL As String
        strSQL = "Select Cotacao.DtCotacao, Cotacao.VlCotacao "
        strSQL = strSQL & "From IndicadorEconomico,Cotacao "
        strSQL = strSQL & "Where IndicadorEconomico.CdIndicador = Cotacao.CdIndicador "
        strSQL = strSQL & " and IndicadorEconomico.CdIndicador = " & Val(mskcdIndicador.Text)
        strSQL = strSQL & " order by dtCotacao desc"
        ' From here on, runtime errors are ignored instead of handled, so a failed conversion or
        ' query simply continues with the next statement.
        On Error Resume Next
        glbSQL = strSQL

        supConsultaTabela()

        If glbItemSelect <> "" Then
            ' For monthly indicators on platforms other than SBD, Mid keeps characters 4 to 10 of
            ' the returned text, which for a dd/mm/yyyy text is its mm/yyyy part.
            If cboIndicador.Text = "Mensal" Then
                If glbPlataforma = PLT_SBD Then
                    Me.mskDtCotacaoDia.Text = glbItemSelect
                Else
                    Me.mskDtCotacaoDia.Text = Format6(Mid(glbItemSelect, 4, 7), "mm/yyyy")
                End If
            Else
                Me.mskDtCotacaoDia.Text = glbItemSelect
            End If
            strSQL = "Select VlCotacao, cdMotivo from Cotacao where "
            ' CShort converts the typed code here, whereas other queries use Val.
            strSQL = strSQL & "CdIndicador = " & CShort(mskcdIndicador.Text) & " And "
            strSQL = strSQL & "DtCotacao = #"
            ' Monthly quotes are stored on day 01 of their month, so "01/" is put in front of the
            ' month/year before it is reordered to mm/dd/yyyy.
            If mskDtCotacaoDia.Mask = "MM/YYYY" Then
                strSQL = strSQL & Format6("01/" & mskDtCotacaoDia.FormattedText, "mm/dd/yyyy")
            Else
                strSQL = strSQL & Format6(mskDtCotacaoDia.FormattedText, "mm/dd/yyyy")
            End If
            strSQL = strSQL & "#"

            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
                Exit Sub
            End If

            ' A match sets both flags to update mode and locks the date, so the quote key cannot
            ' change while its value is edited.
            If Not glbSnapShot.EOF Then
                LocIncluiCotacao = 0
                LocIncluiIndicadorEconomico = 0
                mskDtCotacaoDia.Enabled = False
                txtVlCotacao.Text = Format6(glbSnapShot("VlCotacao").Value, "0.00000")
                LocValorAux = glbSnapShot("VlCotacao").Value
                mskCdMotivo.Text = glbSnapShot("CdMotivo").Value
                mskCdMotivo.Description = ProcuraMotivo(CStr(Val(mskCdMotivo.Text)), False)
                supVoltaCampo(txtVlCotacao)
                glbSnapShot.Close()
                Exit Sub
            Else
                glbSnapShot.Close()
            End If
        End If
        supVoltaCampo(mskDtCotacaoDia)
        Screen6.MousePointer = vbDefault

    End Sub
    ''' <summary>
    ''' Opens the reason lookup on MotivoEvolucao, leaving out rows whose inSistema is 'S' and
    ''' ordering by description. A picked code also fills the description shown beside it through
    ''' ProcuraMotivo. Cancelling returns focus to the reason field.
    ''' </summary>
    Public Sub mskcdMotivo_ButtonClick()

        On Error GoTo TrataErro
        Screen6.MousePointer = vbHourglass

        glbTituloConsulta = "Motivo da Alteração"
        glbNomeTabela = "MotivoEvolucao"
        glbCampo = "[CdMotivo][DsMotivo]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "CdMotivo"

        Dim strSQL As String
        strSQL = "Select * from MotivoEvolucao where inSistema <> 'S' order by DsMotivo"
        If glbPlataforma = PLT_SBD Then
            glbConnect = ""
            glbNomeDatabase = glbDatabase.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
        End If

        glbSQL = strSQL

        supConsultaTabela()

        If glbItemSelect <> "" Then
            mskCdMotivo.Text = glbItemSelect
            mskCdMotivo.Description = ProcuraMotivo(CStr(Val(mskCdMotivo.Text)), False)
        Else
            supVoltaCampo(mskCdMotivo)
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If mskCdMotivo.Text = "" Then
            supVoltaCampo(mskCdMotivo)
        End If

        Screen6.MousePointer = vbDefault
        Exit Sub

TrataErro:
        supTrataErro(Err)

    End Sub
    ''' <summary>
    ''' Opens the indicator lookup ordered by description. A pick loads the indicator through
    ''' Leitura, which locks the code field, and moves focus to the quote date. Cancelling returns
    ''' focus to the code.
    ''' </summary>
    Public Sub mskcdIndicador_ButtonClick()

        On Error GoTo TrataErro
        Screen6.MousePointer = vbHourglass

        glbTituloConsulta = "Indicador Econômico"
        glbNomeTabela = "IndicadorEconomico"
        glbCampo = "[CdIndicador][DsIndicador]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "CdIndicador"

        If glbPlataforma = PLT_SBD Then
            glbConnect = ""
            glbNomeDatabase = glbDatabase.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
        End If

        glbSQL = "Select * from IndicadorEconomico order by DsIndicador"

        supConsultaTabela()

        If glbItemSelect <> "" Then
            Me.mskcdIndicador.Text = glbItemSelect
            Call Leitura()
            supVoltaCampo(mskDtCotacaoDia)
        Else
            supVoltaCampo(mskcdIndicador)
        End If

        Screen6.MousePointer = vbDefault
        Exit Sub

TrataErro:
        supTrataErro(Err)

    End Sub
    ''' <summary>
    ''' Opens the same indicator lookup for the print panel. A pick fills the description label
    ''' through LeituraIndicadorImp and jumps to the confirm button.
    ''' </summary>
    Public Sub mskCdIndicadorImp_ButtonClick()

        On Error GoTo TrataErro
        Screen6.MousePointer = vbHourglass

        glbTituloConsulta = "Indicador Econômico"
        glbNomeTabela = "IndicadorEconomico"
        glbCampo = "[CdIndicador][DsIndicador]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "CdIndicador"
        Dim strSQL As String
        strSQL = "Select CdIndicador,DsIndicador from IndicadorEconomico order by DsIndicador"
        If glbPlataforma = PLT_SBD Then
            glbConnect = ""
            glbNomeDatabase = glbDatabase.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
        End If

        glbSQL = strSQL

        supConsultaTabela()

        If glbItemSelect <> "" Then
            Me.mskCdIndicadorImp.Text = glbItemSelect
            Call LeituraIndicadorImp()
            supVoltaCampo(cmdConfirma)
        Else
            supVoltaCampo(mskCdIndicadorImp)
        End If

        Screen6.MousePointer = vbDefault
        Exit Sub

TrataErro:
        supTrataErro(Err)

    End Sub
    ''' <summary>
    ''' Steps back to the quote just before the date on screen. A first probe checks that the
    ''' indicator has any quotes at all, so an empty set gets the "Tabela vazia!" message. The
    ''' second query takes dates strictly earlier than the one shown, newest first; with no date on
    ''' screen there is no date filter, so it returns the newest quote.
    ''' </summary>
    Public Sub cmdCotacaoAnterior_Click()

        Dim strSQL As String

        On Error GoTo TrataErro

        ' Disabled while working to block repeated clicks, and re-enabled on each normal exit
        ' below.
        Me.cmdCotacaoAnterior.Enabled = False

        Screen6.MousePointer = vbHourglass
        strSQL = "Select Top 1 CdIndicador From Cotacao where "
        strSQL = strSQL & "CdIndicador = " & Val(Me.mskcdIndicador.Text)

        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
            Me.cmdCotacaoAnterior.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' A count of zero means the indicator has no quotes at all. Focus goes back to the date if
        ' it is still editable, or otherwise to the value.
        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela vazia!", vbExclamation)
            If mskDtCotacaoDia.Enabled = True Then
                supVoltaCampo(mskDtCotacaoDia)
            Else
                supVoltaCampo(txtVlCotacao)
            End If
            Me.cmdCotacaoAnterior.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        Else
            glbSnapShot.Close()

            strSQL = "Select DtCotacao,VlCotacao,cdMotivo From Cotacao Where "
            strSQL = strSQL & "CdIndicador = " & Val(Me.mskcdIndicador.Text) & " "

            ' For a monthly indicator the shown month is compared as day 01 of that month, so only
            ' earlier months qualify.
            If mskDtCotacaoDia.Mask = "MM/YYYY" Then
                If mskDtCotacaoDia.Text <> "" Then
                    strSQL = strSQL & " and DtCotacao < " & "#" & Format6("01/" & mskDtCotacaoDia.FormattedText, "mm/dd/yyyy") & "# "
                End If
            Else
                If mskDtCotacaoDia.Text <> "" Then
                    strSQL = strSQL & " and DtCotacao < " & "#" & Format6(mskDtCotacaoDia.FormattedText, "mm/dd/yyyy") & "# "
                End If
            End If

            strSQL = strSQL & "Order by DtCotacao Desc"

            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
                Me.cmdCotacaoAnterior.Enabled = True
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' When there is no earlier quote, the record on screen stays as it is and no message
            ' is shown.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                If mskDtCotacaoDia.Enabled = True Then
                    supVoltaCampo(mskDtCotacaoDia)
                Else
                    supVoltaCampo(txtVlCotacao)
                End If
                Me.cmdCotacaoAnterior.Enabled = True
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' Because of the descending order, the first row is the nearest earlier date.
            glbSnapShot.MoveFirst()

            If mskDtCotacaoDia.Mask = "MM/YYYY" Then
                Me.mskDtCotacaoDia.Text = Format6(glbSnapShot("dtCotacao").Value, "mm/yyyy")
            Else
                Me.mskDtCotacaoDia.Text = Format6(glbSnapShot("dtCotacao").Value, "dd/mm/yyyy")
            End If
            Me.txtVlCotacao.Text = Format6(glbSnapShot("VlCotacao").Value, "0.00000")
            LocValorAux = glbSnapShot("VlCotacao").Value
            Me.mskCdMotivo.Text = glbSnapShot("CdMotivo").Value
            Me.mskCdMotivo.Text = glbSnapShot("CdMotivo").Value
            Me.mskCdMotivo.Description = ProcuraMotivo(CStr(Val(mskCdMotivo.Text)), False)
            glbSnapShot.Close()
            ' A loaded quote puts the form into update mode and locks its date.
            LocIncluiCotacao = 0
            Me.mskDtCotacaoDia.Enabled = False
            supVoltaCampo(txtVlCotacao)
        End If

        Me.cmdCotacaoAnterior.Enabled = True
        Screen6.MousePointer = vbDefault
        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Deletes data. With a quote date on screen, only that quote is deleted. Without one, and
    ''' after a yes/no prompt, the indicator and all its quotes are deleted. Both paths run the
    ''' cross-company check, then the authorisation check, and then delete inside a transaction, log
    ''' the change and clear the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        On Error GoTo TrataErro

        ' And binds tighter than Or, so this condition reads as "a date is entered", whichever of
        ' the two masks is active.
        If mskDtCotacaoDia.Mask = "DD/MM/YYYY" And mskDtCotacaoDia.Text <> "" Or mskDtCotacaoDia.Mask = "MM/YYYY" And mskDtCotacaoDia.Text <> "" Then
            If Not supConfirmaExclusao() Then Screen6.MousePointer = vbDefault : Exit Sub

            ' Compara campos "Data de Referência" (Indicador Econômico e Cotação) do Geral com os campos "Data Competência" no Empresa
            If Not funVerificaIntegridade() Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If
            ' A True result from eSocial_TemFichaFinanceira_FolhaPagamento stops the deletion.
            ' This check is made only on the single-quote path.
            If eSocial_TemFichaFinanceira_FolhaPagamento() = True Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            supBeginTrans()

            Dim strSQL As String

            strSQL = "DELETE FROM Cotacao WHERE "
            strSQL = strSQL & "CdIndicador = " & Val(Me.mskcdIndicador.Text)
            strSQL = strSQL & " AND DtCotacao = #"
            If mskDtCotacaoDia.Mask = "MM/YYYY" Then
                strSQL = strSQL & Format6("01/" & mskDtCotacaoDia.FormattedText, "mm/dd/yyyy")
            Else
                strSQL = strSQL & Format6(Me.mskDtCotacaoDia.Text, "mm/dd/yyyy")
            End If
            strSQL = strSQL & "#"

            ' The DELETE runs through supCreateRecordset. A False return rolls the transaction
            ' back, so nothing is logged or kept.
            If supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_EDITABLE_RECORDSET, glbPlataforma) Then
                supLogAtualizacao(sbbButtonBar.Menu, "EXC INDICADORECONOMICO-cdIndicador:" & Me.mskcdIndicador.Text & ";tpIndicador:" & Me.cboIndicador.Text & ";dtCotacao:" & Me.mskDtCotacaoDia.Text)
                Call eSocial_LogParametrosCalculo_GPG_Grava("Indicador Econômico", "EXC INDICADORECONOMICO-cdIndicador:" & Me.mskcdIndicador.Text & ";tpIndicador:" & Me.cboIndicador.Text & ";dtCotacao:" & Me.mskDtCotacaoDia.Text)
                supCommitTrans()
            Else
                supRollback()
            End If
            supLimpaForm(Form)
        Else
            If supFMsgBox("Será excluído o índice financeiro e suas cotações, confirma?", vbYesNo + vbQuestion) = vbYes Then
                Screen6.MousePointer = vbHourglass
                ' Compara campos "Data de Referência" (Indicador Econômico e Cotação) do Geral com os campos "Data Competência" no Empresa
                If Not funVerificaIntegridade() Then
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If

                supBeginTrans()

                Dim strSQL As String

                ' The indicator row is deleted first and then its quotes. If either statement
                ' fails, the rollback undoes both, so an indicator is never left half-deleted by
                ' this path.
                strSQL = "DELETE FROM IndicadorEconomico WHERE "
                strSQL = strSQL & "CdIndicador = " & Val(Me.mskcdIndicador.Text)
                If supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_EDITABLE_RECORDSET, glbPlataforma) Then
                    strSQL = "DELETE FROM Cotacao WHERE "
                    strSQL = strSQL & "CdIndicador = " & Val(Me.mskcdIndicador.Text)
                    If supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_EDITABLE_RECORDSET, glbPlataforma) Then
                        supLogAtualizacao(sbbButtonBar.Menu, "EXC INDICADORECONOMICO-cdIndicador:" & Me.mskcdIndicador.Text & ";tpIndicador:" & Me.cboIndicador.Text & " e Cotações")
                        Call eSocial_LogParametrosCalculo_GPG_Grava("Indicador Econômico", "EXC INDICADORECONOMICO-cdIndicador:" & Me.mskcdIndicador.Text & ";tpIndicador:" & Me.cboIndicador.Text & " e Cotações")
                        supCommitTrans()
                    Else
                        supRollback()
                    End If
                Else
                    supRollback()
                End If
                supLimpaForm(Form)
                Screen6.MousePointer = vbDefault
            Else
                ' After a "No", focus goes back to the description and nothing changes.
                supVoltaCampo(txtdsIndicador)
            End If
        End If
        Screen6.MousePointer = vbDefault
        Exit Sub
' supVerificaErro decides what happens: CTN_RESUME re-executes the failing statement, and CTN_EXIT
' clears the form. Any other answer leaves the form as it is.
TrataErro:
        Select Case supVerificaErro(Err)
            Case CTN_RESUME
                Resume
            Case CTN_EXIT
                supLimpaForm(Form)
                Screen6.MousePointer = vbDefault
        End Select

    End Sub
    ''' <summary>
    ''' Saves the indicator, and optionally a quote with it. It validates the description and type,
    ''' then classifies the date and value pair. If both are empty, only the indicator is saved. A
    ''' value without a date, or a date without a value, stops with a message. A reason is always
    ''' required before authorisation. The indicator is written first, then the quote, in one
    ''' transaction, and the form is cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        If Trim(Me.txtdsIndicador.Text) = "" Then
            supSMsgBox("Falta informar a descrição do indicador econômico.", vbExclamation)
            supVoltaCampo(Me.txtdsIndicador)
            Exit Sub
        ElseIf Me.cboIndicador.Text = "" Then
            supSMsgBox("Falta informar o tipo de indicador econômico.", vbExclamation)
            supVoltaCampo(Me.cboIndicador)
            Exit Sub
        End If
        If eSocial_TemFichaFinanceira_FolhaPagamento() = True Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        Dim intIncluiCotacao As Short
        ' -1 means "write the quote as well". The comparison with True below matches, because True
        ' converts to -1 in a Short.
        intIncluiCotacao = -1
        If Me.cboIndicador.Text = "Mensal" Then
            ' "0,00000" is what txtVlCotacao_Leave writes into an empty value field, so it counts
            ' as "no value" in the same way as an empty field.
            If Me.mskDtCotacaoDia.Text = "" And Me.txtVlCotacao.Text = "0,00000" Or Me.mskDtCotacaoDia.Text = "" And Me.txtVlCotacao.Text = "" Then
                intIncluiCotacao = 0
            Else
                If Me.mskDtCotacaoDia.Text = "" And Me.txtVlCotacao.Text <> "0,00000" Or Me.mskDtCotacaoDia.Text = "" And Me.txtVlCotacao.Text <> "" Then
                    supSMsgBox("Falta informar a data da cotação.", vbExclamation)
                    supVoltaCampo(Me.mskDtCotacaoDia)
                    Exit Sub
                End If
                If Me.mskDtCotacaoDia.Text <> "" And Me.txtVlCotacao.Text = "0,00000" Or Me.mskDtCotacaoDia.Text <> "" And Me.txtVlCotacao.Text = "" Then
                    supSMsgBox("Falta informar o valor da cotação.", vbExclamation)
                    supVoltaCampo(Me.txtVlCotacao)
                    Exit Sub
                End If
            End If
        Else
            If Me.mskDtCotacaoDia.Text = "" And Me.txtVlCotacao.Text = "0,00000" Or Me.mskDtCotacaoDia.Text = "" And Me.txtVlCotacao.Text = "" Then
                intIncluiCotacao = 0
            Else
                If Me.mskDtCotacaoDia.Text = "" And Me.txtVlCotacao.Text <> "0,00000" Or Me.mskDtCotacaoDia.Text = "" And Me.txtVlCotacao.Text <> "" Then
                    supSMsgBox("Falta informar a data da cotação.", vbExclamation)
                    supVoltaCampo(Me.mskDtCotacaoDia)
                    Exit Sub
                End If
                If Me.mskDtCotacaoDia.Text <> "" And Me.txtVlCotacao.Text = "0,00000" Or Me.mskDtCotacaoDia.Text <> "" And Me.txtVlCotacao.Text = "" Then
                    supSMsgBox("Falta informar o valor da cotação.", vbExclamation)
                    supVoltaCampo(Me.txtVlCotacao)
                    Exit Sub
                End If
            End If
        End If

        ' Verifica se os campos referentes ao motivo foram preenchidos, caso tenha sido informado a cotação
        If Not supCampoPreenchido(mskCdMotivo) Then
            Exit Sub
        End If

        On Error GoTo TrataErro
        Screen6.MousePointer = vbHourglass

        ' Authorisation is checked after all field validation, so the user fixes the input before
        ' permission is tested.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        supBeginTrans()
        Call GravaIndicadorEconomico()

        ' The quote is written only when the indicator write kept locGravouIndicadorEcon True.
        ' Delete is enabled again here according to the delete permission.
        If locGravouIndicadorEcon = True Then
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False)
            If intIncluiCotacao = True Then
                Call GravaCotacao()
            End If
        End If

        ' Commits after both writes. On a duplicate retry, GravaCotacao's handler may already have
        ' committed and begun a new transaction, and this commit closes that one.
        supCommitTrans()

        supLimpaForm(Form)
        Screen6.MousePointer = vbDefault
        Exit Sub

' CTN_PULAR falls through to clear the form, CTN_RESUME retries the failing statement, and any
' other answer leaves without clearing.
TrataErro:
        Select Case supVerificaErro(Err)
            Case CTN_RESUME
                Resume
            Case CTN_PULAR
            Case Else
                Exit Sub
        End Select

        supLimpaForm(Form)
        Screen6.MousePointer = vbDefault
    End Sub
    ''' <summary>
    ''' Switches to the print panel. Limpa_Form empties the entry fields, the entry panel is hidden,
    ''' and focus goes to the start date.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        On Error GoTo TrataErro

        If mskDtCotacaoDia.Mask = "MM/YYYY" Then
            mskDtCotacaoDia.Clear()
        Else
            mskDtCotacaoDia.Clear()
        End If
        Call Limpa_Form()
        picCadastramento.Visible = False
        fraImpressao.Visible = True
        supVoltaCampo(mskDtInicioImpressao)

        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Loads the indicator with the highest code below the current one. It first clears the quote
    ''' fields, then checks that the table has any rows. The matching row fills the code,
    ''' description, type and date mask. The type combo is locked, the form is put in update mode,
    ''' and HabilitaDados prepares it for a new quote.
    ''' </summary>
    Public Sub cmdIndEconAnterior_Click()

        Dim strSQL As String

        On Error GoTo TrataErro

        Me.cmdIndEconAnterior.Enabled = False
        Screen6.MousePointer = vbHourglass

        Call ReabreArquivo()
        strSQL = "Select Top 1 CdIndicador From IndicadorEconomico"

        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
            Me.cmdIndEconAnterior.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            supSMsgBox("Tabela vazia!", vbExclamation)
            supVoltaCampo(mskcdIndicador)
            Me.cmdIndEconAnterior.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        Else
            glbSnapShot.Close()
            strSQL = "Select * From IndicadorEconomico Where "
            ' With an empty code, Val gives 0, so only codes below 0 would qualify.
            strSQL = strSQL & "CdIndicador < " & Val(Me.mskcdIndicador.Text)
            strSQL = strSQL & " Order by CdIndicador Desc"
            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
                Me.cmdIndEconAnterior.Enabled = True
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                If mskcdIndicador.Enabled = True Then
                    supVoltaCampo(mskcdIndicador)
                Else
                    supVoltaCampo(txtdsIndicador)
                End If
                Me.cmdIndEconAnterior.Enabled = True
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            glbSnapShot.MoveFirst()

            Me.mskcdIndicador.Text = glbSnapShot("cdIndicador").Value
            Me.txtdsIndicador.Text = glbSnapShot("DsIndicador").Value

            ' TpIndicador "D" selects index 0 and any other value selects index 1, matching the
            ' Diário/Mensal order set in Form_Load.
            If glbSnapShot("TpIndicador").Value = "D" Then
                Me.cboIndicador.ListIndex = 0
            Else
                Me.cboIndicador.ListIndex = 1
            End If

            ' Only TpIndicador "M" gets the month/year mask; every other value gets
            ' day/month/year.
            If glbSnapShot("TpIndicador").Value = "M" Then
                mskDtCotacaoDia.Mask = "##/####"
                mskDtCotacaoDia.Mask = "mm/yyyy"
            Else
                mskDtCotacaoDia.Mask = "##/##/####"
                mskDtCotacaoDia.Mask = "dd/mm/yyyy"

            End If

            glbSnapShot.Close()
            Me.cboIndicador.Enabled = False
            LocIncluiIndicadorEconomico = 0
            Call HabilitaDados()
            supVoltaCampo(mskDtCotacaoDia)
        End If
        Me.cmdIndEconAnterior.Enabled = True
        Screen6.MousePointer = vbDefault
        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Clears the form through Limpa_Form and then places focus by panel. On the entry panel, if
    ''' the code was also cleared, the next free code is proposed. Otherwise the indicator stays and
    ''' focus goes to the date, ready for another quote.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        On Error GoTo TrataErro

        Call Limpa_Form()

        If (fraImpressao.Visible = True) Then
            supVoltaCampo(mskDtInicioImpressao)
        Else
            If mskcdIndicador.Text = "" Then
                Call sequencia()
                supVoltaCampo(mskcdIndicador)
            Else
                supVoltaCampo(mskDtCotacaoDia)
            End If
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Loads the earliest quote of the current indicator in update mode and locks its date. With no
    ''' quotes it shows "Tabela vazia!" and returns focus.
    ''' </summary>
    Public Sub cmdPrimeiraCotacao_Click()

        On Error GoTo TrataErro
        Me.cmdPrimeiraCotacao.Enabled = False
        Screen6.MousePointer = vbHourglass

        Dim strSQL As String
        strSQL = "Select top 1 * from Cotacao Where "
        strSQL = strSQL & "CdIndicador = " & Val(Me.mskcdIndicador.Text) & " "
        strSQL = strSQL & "Order by DtCotacao"

        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
            Me.cmdPrimeiraCotacao.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela vazia!", vbExclamation)
            If mskDtCotacaoDia.Enabled = True Then
                supVoltaCampo(mskDtCotacaoDia)
            Else
                supVoltaCampo(txtVlCotacao)
            End If
            Me.cmdPrimeiraCotacao.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' The stored date is shown as mm/yyyy or dd/mm/yyyy to match the active mask.
        If mskDtCotacaoDia.Mask = "MM/YYYY" Then
            Me.mskDtCotacaoDia.Text = Format6(glbSnapShot("dtCotacao").Value, "mm/yyyy")
        Else
            Me.mskDtCotacaoDia.Text = Format6(glbSnapShot("dtCotacao").Value, "dd/mm/yyyy")
        End If
        Me.txtVlCotacao.Text = Format6(glbSnapShot("VlCotacao").Value, "0.00000")
        Me.mskCdMotivo.Text = glbSnapShot("CdMotivo").Value
        LocValorAux = glbSnapShot("VlCotacao").Value
        Me.mskCdMotivo.Text = glbSnapShot("CdMotivo").Value
        Me.mskCdMotivo.Description = ProcuraMotivo(CStr(Val(mskCdMotivo.Text)), False)
        glbSnapShot.Close()
        LocIncluiCotacao = 0
        Me.mskDtCotacaoDia.Enabled = False
        supVoltaCampo(txtVlCotacao)
        Me.cmdPrimeiraCotacao.Enabled = True
        Screen6.MousePointer = vbDefault

        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Loads the indicator with the lowest code, after clearing the quote fields. It shows "Tabela
    ''' vazia!" when the table has no rows.
    ''' </summary>
    Public Sub cmdPrimeiroIndEcon_Click()

        On Error GoTo TrataErro

        Me.cmdPrimeiroIndEcon.Enabled = False
        Screen6.MousePointer = vbHourglass

        Call ReabreArquivo()

        If Not supCreateRecordset("Select top 1 * from IndicadorEconomico Order by CdIndicador", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Me.cmdPrimeiroIndEcon.Enabled = True
            Exit Sub
        End If

        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela vazia!", vbExclamation)
            If mskcdIndicador.Enabled = True Then
                supVoltaCampo(mskcdIndicador)
            Else
                supVoltaCampo(txtdsIndicador)
            End If
            Me.cmdPrimeiroIndEcon.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        Else
            Me.mskcdIndicador.Text = glbSnapShot("cdIndicador").Value
            Me.txtdsIndicador.Text = glbSnapShot("DsIndicador").Value

            If glbSnapShot("TpIndicador").Value = "D" Then
                Me.cboIndicador.ListIndex = 0
            Else
                Me.cboIndicador.ListIndex = 1
            End If

            If glbSnapShot("TpIndicador").Value = "M" Then
                mskDtCotacaoDia.Mask = "##/####"
                mskDtCotacaoDia.Mask = "mm/yyyy"
            Else
                mskDtCotacaoDia.Mask = "##/##/####"
                mskDtCotacaoDia.Mask = "dd/mm/yyyy"
            End If

            Me.cboIndicador.Enabled = False
            glbSnapShot.Close()
            LocIncluiIndicadorEconomico = 0
            Call HabilitaDados()
            supVoltaCampo(mskDtCotacaoDia)
            Me.cmdPrimeiroIndEcon.Enabled = True
            Screen6.MousePointer = vbDefault
        End If
        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Steps forward to the first quote strictly after the date on screen, in ascending date order.
    ''' With no date on screen there is no date filter, so it gives the earliest quote. The typed
    ''' date is validated before it goes into the query.
    ''' </summary>
    Public Sub cmdProximaCotacao_Click()

        On Error GoTo TrataErro

        Me.cmdProximaCotacao.Enabled = False
        Screen6.MousePointer = vbHourglass

        Dim strSQL As String
        strSQL = "Select Top 1 CdIndicador From Cotacao where "
        strSQL = strSQL & "CdIndicador = " & Val(Me.mskcdIndicador.Text)
        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
            Me.cmdProximaCotacao.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If
        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela vazia!", vbExclamation)
            If mskDtCotacaoDia.Enabled = True Then
                supVoltaCampo(mskDtCotacaoDia)
            Else
                supVoltaCampo(txtVlCotacao)
            End If
            Me.cmdProximaCotacao.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        Else
            glbSnapShot.Close()

            strSQL = "Select Top 1 DtCotacao,VlCotacao,cdMotivo from Cotacao Where "
            strSQL = strSQL & "CdIndicador = " & Val(Me.mskcdIndicador.Text) & " "

            If mskDtCotacaoDia.Mask = "MM/YYYY" Then
                If mskDtCotacaoDia.Text <> "" Then
                    ' A monthly entry is validated as day 01 of its month. An invalid date stops
                    ' with "Data inválida!" before any query runs.
                    If Not IsDate6("01/" & mskDtCotacaoDia.FormattedText) Then
                        supSMsgBox("Data inválida!", vbExclamation)
                        Me.cmdProximaCotacao.Enabled = True
                        Screen6.MousePointer = vbDefault
                        supVoltaCampo(mskDtCotacaoDia)
                        Exit Sub
                    End If
                    strSQL = strSQL & " and DtCotacao > "
                    strSQL = strSQL & "#" & Format6("01/" & mskDtCotacaoDia.FormattedText, "mm/dd/yyyy") & "# "
                End If
            Else
                If mskDtCotacaoDia.Text <> "" Then
                    If Not IsDate6(mskDtCotacaoDia.FormattedText) Then
                        supSMsgBox("Data inválida!", vbExclamation)
                        Me.cmdProximaCotacao.Enabled = True
                        Screen6.MousePointer = vbDefault
                        supVoltaCampo(mskDtCotacaoDia)
                        Exit Sub
                    End If
                    strSQL = strSQL & " and DtCotacao > "
                    strSQL = strSQL & "#" & Format6(mskDtCotacaoDia.FormattedText, "mm/dd/yyyy") & "# "
                End If
            End If

            strSQL = strSQL & "Order by DtCotacao"
            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
                Me.cmdProximaCotacao.Enabled = True
                Screen6.MousePointer = vbDefault
                Exit Sub

            End If

            ' When there is no later quote, the record on screen stays and no message is shown.
            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                If mskDtCotacaoDia.Enabled = True Then
                    supVoltaCampo(mskDtCotacaoDia)
                Else
                    supVoltaCampo(txtVlCotacao)
                End If
                Me.cmdProximaCotacao.Enabled = True
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If mskDtCotacaoDia.Mask = "MM/YYYY" Then
                Me.mskDtCotacaoDia.Text = Format6(glbSnapShot("dtCotacao").Value, "mm/yyyy")
            Else
                Me.mskDtCotacaoDia.Text = Format6(glbSnapShot("dtCotacao").Value, "dd/mm/yyyy")
            End If
            Me.txtVlCotacao.Text = Format6(glbSnapShot("VlCotacao").Value, "0.00000")
            LocValorAux = glbSnapShot("VlCotacao").Value
            Me.mskCdMotivo.Text = glbSnapShot("CdMotivo").Value
            Me.mskCdMotivo.Text = glbSnapShot("CdMotivo").Value
            Me.mskCdMotivo.Description = ProcuraMotivo(CStr(Val(mskCdMotivo.Text)), False)
            glbSnapShot.Close()
            LocIncluiCotacao = 0
            Me.mskDtCotacaoDia.Enabled = False
            supVoltaCampo(txtVlCotacao)
        End If
        Me.cmdProximaCotacao.Enabled = True
        Screen6.MousePointer = vbDefault
        Exit Sub

TrataErro:
        supTrataErro(Err)

    End Sub

    ''' <summary>
    ''' Loads an indicator whose code is greater than the current one, after confirming the table is
    ''' not empty. Its fields and mask are filled in the same way as the other indicator navigation
    ''' buttons.
    ''' </summary>
    Public Sub cmdProximoIndEcon_Click()

        On Error GoTo TrataErro

        Me.cmdProximoIndEcon.Enabled = False
        Screen6.MousePointer = vbHourglass

        Call ReabreArquivo()

        If Not supCreateRecordset("Select Top 1 CdIndicador From IndicadorEconomico", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
            Me.cmdProximoIndEcon.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela vazia!", vbExclamation)
            supVoltaCampo(mskcdIndicador)
            Me.cmdProximoIndEcon.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        Else
            Call glbSnapShot.Close()

            ' The query has no ORDER BY.
            If Not supCreateRecordset("Select Top 1 * from IndicadorEconomico Where " & "CdIndicador > " & Val(mskcdIndicador.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
                Me.cmdProximoIndEcon.Enabled = True
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                If mskcdIndicador.Enabled = True Then
                    supVoltaCampo(mskcdIndicador)
                Else
                    supVoltaCampo(txtdsIndicador)
                End If
                Me.cmdProximoIndEcon.Enabled = True
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            Me.mskcdIndicador.Text = glbSnapShot("cdIndicador").Value
            Me.txtdsIndicador.Text = glbSnapShot("DsIndicador").Value
            If glbSnapShot("TpIndicador").Value = "D" Then
                Me.cboIndicador.ListIndex = 0
            Else
                Me.cboIndicador.ListIndex = 1
            End If

            If glbSnapShot("TpIndicador").Value = "M" Then
                mskDtCotacaoDia.Mask = "##/####"
                mskDtCotacaoDia.Mask = "mm/yyyy"
            Else
                mskDtCotacaoDia.Mask = "##/##/####"
                mskDtCotacaoDia.Mask = "dd/mm/yyyy"
            End If

            glbSnapShot.Close()
            Me.cboIndicador.Enabled = False
            LocIncluiIndicadorEconomico = 0
            Call HabilitaDados()
            supVoltaCampo(mskDtCotacaoDia)
        End If
        Me.cmdProximoIndEcon.Enabled = True
        Screen6.MousePointer = vbDefault
        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub

    ''' <summary>
    ''' Loads the newest quote of the current indicator in update mode and locks its date.
    ''' </summary>
    Public Sub cmdUltimaCotacao_Click()

        On Error GoTo TrataErro

        Me.cmdUltimaCotacao.Enabled = False
        Screen6.MousePointer = vbHourglass

        Dim strSQL As String
        strSQL = "Select Top 1 * from Cotacao where "
        strSQL = strSQL & "CdIndicador = " & Val(Me.mskcdIndicador.Text) & " "
        strSQL = strSQL & "Order by DtCotacao Desc"
        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
            Me.cmdUltimaCotacao.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela vazia!", vbExclamation)
            If mskDtCotacaoDia.Enabled = True Then
                supVoltaCampo(mskDtCotacaoDia)
            Else
                supVoltaCampo(txtVlCotacao)
            End If
            Me.cmdUltimaCotacao.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If mskDtCotacaoDia.Mask = "MM/YYYY" Then
            Me.mskDtCotacaoDia.Text = Format6(glbSnapShot("dtCotacao").Value, "mm/yyyy")
        Else
            Me.mskDtCotacaoDia.Text = Format6(glbSnapShot("dtCotacao").Value, "dd/mm/yyyy")
        End If
        Me.txtVlCotacao.Text = Format6(glbSnapShot("VlCotacao").Value, "0.00000")
        LocValorAux = glbSnapShot("VlCotacao").Value
        Me.mskCdMotivo.Text = glbSnapShot("CdMotivo").Value
        Me.mskCdMotivo.Text = glbSnapShot("CdMotivo").Value
        Me.mskCdMotivo.Description = ProcuraMotivo(CStr(Val(mskCdMotivo.Text)), False)

        glbSnapShot.Close()
        LocIncluiCotacao = 0
        Me.mskDtCotacaoDia.Enabled = False
        supVoltaCampo(txtVlCotacao)
        Me.cmdUltimaCotacao.Enabled = True
        Screen6.MousePointer = vbDefault
        Exit Sub

TrataErro:
        supTrataErro(Err)
    End Sub

    ''' <summary>
    ''' Loads the indicator with the highest code, after clearing the quote fields.
    ''' </summary>
    Public Sub cmdUltimoIndEcon_Click()

        On Error GoTo TrataErro
        Me.cmdUltimoIndEcon.Enabled = False
        Screen6.MousePointer = vbHourglass

        Call ReabreArquivo()
        If Not supCreateRecordset("Select Top 1 * from IndicadorEconomico Order by CdIndicador Desc", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
            Me.cmdUltimoIndEcon.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela vazia!", vbExclamation)
            supVoltaCampo(mskcdIndicador)
            Me.cmdUltimoIndEcon.Enabled = True
            Screen6.MousePointer = vbDefault
            Exit Sub
        Else
            Me.mskcdIndicador.Text = glbSnapShot("cdIndicador").Value
            Me.txtdsIndicador.Text = glbSnapShot("DsIndicador").Value

            If glbSnapShot("TpIndicador").Value = "D" Then
                Me.cboIndicador.ListIndex = 0
            Else
                Me.cboIndicador.ListIndex = 1
            End If

            If glbSnapShot("TpIndicador").Value = "M" Then
                mskDtCotacaoDia.Mask = "##/####"
                mskDtCotacaoDia.Mask = "mm/yyyy"
            Else
                mskDtCotacaoDia.Mask = "##/##/####"
                mskDtCotacaoDia.Mask = "dd/mm/yyyy"
            End If

            Me.cboIndicador.Enabled = False
            glbSnapShot.Close()
            LocIncluiIndicadorEconomico = 0
            Call HabilitaDados()
            supVoltaCampo(mskDtCotacaoDia)
            Me.cmdUltimoIndEcon.Enabled = True
            Screen6.MousePointer = vbDefault
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Prepares the form. The combo items go in the order Diário (index 0) then Mensal (index 1),
    ''' which the ListIndex mapping of TpIndicador relies on. The form is then cleared, the next
    ''' code is proposed, and the button bar is passed to eSocial_Desabilita_Botoes_CalculoFechado.
    ''' </summary>
    Public Sub Form_Load()

        On Error GoTo TrataErro

        Call ajustaPropriedadesPadrao(Form)

        Screen6.MousePointer = vbHourglass

        cboIndicador.AddItem("Diário")
        cboIndicador.AddItem("Mensal")

        If supAmbienteDesktop() Then
            ' Only in the desktop environment, the combo font bold setting is turned off through a
            ' late-bound call on the control.
            CObj(cboIndicador).FontBold = False
        End If

        ' Limpa is called before sequencia, so the fields are empty when the next code is written
        ' into mskcdIndicador.
        sbbButtonBar_Limpa()
        sequencia()

        Screen6.MousePointer = vbDefault

        eSocial_Desabilita_Botoes_CalculoFechado(Me.sbbButtonBar)

        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
   ''' <summary>
   ''' Writes the quote shown on screen. LocIncluiCotacao chooses between INSERT and UPDATE. Monthly
   ''' dates are written as day 01 of their month, and the value goes through
   ''' supConverteNumeroFormatoAmericano before it enters the SQL text. The handler covers a
   ''' duplicate insert and a record deleted in the meantime.
   ''' </summary>
   Private Sub GravaCotacao()

      Dim strIfTrans As String

      On Error GoTo TrataErro

      ' Assumed to succeed at the start; only the failing branches below set it to False.
      locGravouCotacao = True

101:  If LocIncluiCotacao = True Then
         strIfTrans = "Insert into Cotacao (CdIndicador,DtCotacao,VlCotacao,cdMotivo) "
         strIfTrans = strIfTrans & "Values (" & Val(Me.mskcdIndicador.Text) & ","
         If Me.cboIndicador.Text = "Mensal" Then
            strIfTrans = strIfTrans & "#" & Format6("01/" & Me.mskDtCotacaoDia.FormattedText, "mm/dd/yyyy") & "#"
         Else
            strIfTrans = strIfTrans & "#" & Format6(Me.mskDtCotacaoDia.FormattedText, "mm/dd/yyyy") & "#"
         End If

         strIfTrans = strIfTrans & ","

         ' The value text goes through supConverteNumeroFormatoAmericano, and the reason code goes
         ' through Val, so an empty reason is written as 0.
         strIfTrans = strIfTrans & supConverteNumeroFormatoAmericano(txtVlCotacao.Text) & ","
         strIfTrans = strIfTrans & Val(Me.mskCdMotivo.Text)
         strIfTrans = strIfTrans & ")"
         Call eSocial_LogParametrosCalculo_GPG_Grava("Indicador Econômico", "INC Cotacao-cdIndicador:" & Me.mskcdIndicador.Text & ";DtCotacao:" & Format6(Me.mskDtCotacaoDia.FormattedText, "mm/dd/yyyy"))
      Else
         strIfTrans = "Update Cotacao Set  "
         strIfTrans = strIfTrans & "VlCotacao = " & supConverteNumeroFormatoAmericano(txtVlCotacao.Text)
         strIfTrans = strIfTrans & ", cdMotivo =" & Val(Me.mskCdMotivo.Text)
         ' The UPDATE is keyed by indicator and date. The date on screen is locked whenever a
         ' stored quote is loaded, so the key matches the loaded row.
         strIfTrans = strIfTrans & " where cdIndicador =" & Val(Me.mskcdIndicador.Text)

         If Me.cboIndicador.Text = "Mensal" Then
            strIfTrans = strIfTrans & " and DtCotacao = #" & Format6("01/" & Me.mskDtCotacaoDia.FormattedText, "mm/dd/yyyy") & "#"
         Else
            strIfTrans = strIfTrans & " and DtCotacao =#" & Format6(Me.mskDtCotacaoDia.FormattedText, "mm/dd/yyyy") & "#"
         End If
         Call eSocial_LogParametrosCalculo_GPG_Grava("Indicador Econômico", "ALT Cotacao-cdIndicador:" & Me.mskcdIndicador.Text & ";DtCotacao:" & Format6(Me.mskDtCotacaoDia.FormattedText, "mm/dd/yyyy"))
      End If

      If Not supCreateRecordset(strIfTrans, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_EDITABLE_RECORDSET, glbPlataforma) Then
         locGravouCotacao = False
      End If
      Exit Sub

TrataErro:
      ' On a duplicate key, if the user agrees, the open transaction is committed, a new one
      ' begins, and execution restarts at label 101, which rebuilds the statement from the current
      ' fields.
      If Err.Number = CTN_ERR_DUPLICATE Then
         If supFMsgBox("Este registro foi incluído por outro usuário, deseja gravar novamente?", vbYesNo + vbQuestion) = vbYes Then
            supCommitTrans()
            supBeginTrans()
            Resume 101
         Else
            Exit Sub
         End If
      ElseIf Err.Number = CTN_ERR_DELETED_RECORD Or Err.Number = CTN_ERR_DELETED_OTHER_USER Then
         If supFMsgBox("Este registro foi excluído, deseja recadastrar?", vbYesNo + vbQuestion) = vbYes Then
            strIfTrans = "Insert into Cotacao (CdIndicador,DtCotacao,VlCotacao) "
            strIfTrans = strIfTrans & "Values (" & Val(Me.mskcdIndicador.Text) & ","
            strIfTrans = strIfTrans & supRetornaDataSQL(If(cboIndicador.Text = "Mensal", "01/" & Me.mskDtCotacaoDia.Text, Me.mskDtCotacaoDia.Text)) & ","
            strIfTrans = strIfTrans & supConverteNumeroFormatoAmericano(Me.txtVlCotacao.Text)
            strIfTrans = strIfTrans & ")"
            If Not supCreateRecordset(strIfTrans, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_EDITABLE_RECORDSET, glbPlataforma) Then
               locGravouCotacao = False
            End If
            Call eSocial_LogParametrosCalculo_GPG_Grava("Indicador Econômico", "INC Cotacao-cdIndicador:" & Me.mskcdIndicador.Text & ";DtCotacao:" & Format6(Me.mskDtCotacaoDia.FormattedText, "mm/dd/yyyy"))
         Else
            supCommitTrans()
            locGravouCotacao = False
         End If
      Else
         ' Any other error goes through supVerificaErro. CTN_RESUME retries, while CTN_PULAR and
         ' the other answers leave locGravouCotacao as set before.
         Select Case supVerificaErro(Err)
            Case CTN_RESUME
               Resume
            Case CTN_PULAR
            Case Else
               Exit Sub
         End Select
         locGravouCotacao = False
      End If

   End Sub
   ''' <summary>
   ''' Writes the indicator row. LocIncluiIndicadorEconomico chooses between INSERT and UPDATE. The
   ''' type is stored as the first character of the combo text, so "Diário" gives "D" and "Mensal"
   ''' gives "M". The description is wrapped in double quotes after supDuplicaAspas.
   ''' </summary>
   Private Sub GravaIndicadorEconomico()

      Dim strIfTrans As String

      locGravouIndicadorEcon = True

      On Error GoTo TrataErro

      If LocIncluiIndicadorEconomico = True Then
         strIfTrans = "Insert into IndicadorEconomico (CdIndicador,DsIndicador,TpIndicador) "
         strIfTrans = strIfTrans & "Values (" & Val(Me.mskcdIndicador.Text) & ","
         strIfTrans = strIfTrans & "" & Chr(34) & supDuplicaAspas(Me.txtdsIndicador.Text) & Chr(34) & ",'"
         strIfTrans = strIfTrans & Mid(Me.cboIndicador.Text, 1, 1)
         strIfTrans = strIfTrans & "')"
         Call eSocial_LogParametrosCalculo_GPG_Grava("Indicador Econômico", "INC IndicadorEconomico-cdIndicador:" & Me.mskcdIndicador.Text)
      Else
         strIfTrans = "Update IndicadorEconomico Set DsIndicador = "
         strIfTrans = strIfTrans & "" & Chr(34) & supDuplicaAspas(Me.txtdsIndicador.Text) & Chr(34) & ","
         strIfTrans = strIfTrans & "TpIndicador = '" & Mid(Me.cboIndicador.Text, 1, 1) & "' "
         strIfTrans = strIfTrans & "Where CdIndicador = " & Val(Me.mskcdIndicador.Text)
         Call eSocial_LogParametrosCalculo_GPG_Grava("Indicador Econômico", "ALT IndicadorEconomico-cdIndicador:" & Me.mskcdIndicador.Text)
      End If

      If Not supCreateRecordset(strIfTrans, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_EDITABLE_RECORDSET, glbPlataforma) Then
         locGravouIndicadorEcon = False
      Else
         ' The INC/ALT tag is read before the flag is reset. A fresh insert therefore logs "INC"
         ' and then turns the same indicator into update mode.
         supLogAtualizacao(sbbButtonBar.Menu, If(LocIncluiIndicadorEconomico = True, "INC", "ALT") & " INDICADORECONOMICO-cdIndicador:" & Me.mskcdIndicador.Text)
         LocIncluiIndicadorEconomico = False
      End If
      Exit Sub

TrataErro:
      If Err.Number = CTN_ERR_DUPLICATE Then
         ' On a duplicate key, the code text is advanced by one ("12" plus 1.0 gives 13), and
         ' Resume re-executes the statement that raised the error.
         Me.mskcdIndicador.Text = Me.mskcdIndicador.Text + 1.0#
         Resume
      ElseIf Err.Number = CTN_ERR_DELETED_RECORD Or Err.Number = CTN_ERR_DELETED_OTHER_USER Then
         ' If the row was deleted meanwhile and the user agrees, it is inserted again with the
         ' same code, description and type. Declining commits and reports failure.
         If supFMsgBox("Este registro foi excluído, deseja recadastrar?", vbYesNo + vbQuestion) = vbYes Then
            strIfTrans = "Insert into IndicadorEconomico (CdIndicador,DsIndicador,TpIndicador) "
            strIfTrans = strIfTrans & "Values (" & Val(Me.mskcdIndicador.Text) & ","
            strIfTrans = strIfTrans & "" & Chr(34) & supDuplicaAspas(Me.txtdsIndicador.Text) & Chr(34) & ",'"
            strIfTrans = strIfTrans & Mid(Me.cboIndicador.Text, 1, 1)
            strIfTrans = strIfTrans & "')"
            If Not supCreateRecordset(strIfTrans, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_EDITABLE_RECORDSET, glbPlataforma) Then
               locGravouIndicadorEcon = False
            Else
               Call eSocial_LogParametrosCalculo_GPG_Grava("Indicador Econômico", "INC IndicadorEconomico-cdIndicador:" & Me.mskcdIndicador.Text)
            End If
         Else
            supCommitTrans()
            locGravouIndicadorEcon = False
         End If
      Else
         Select Case supVerificaErro(Err)
            Case CTN_RESUME
               Resume
            Case CTN_PULAR
            Case Else
               Exit Sub
         End Select
         locGravouIndicadorEcon = False
      End If
   End Sub
   ''' <summary>
   ''' Prepares a loaded indicator for quote entry. Grava and Exclui follow the user's permissions,
   ''' the code field is locked, and the quote date is reopened and cleared together with the value.
   ''' </summary>
   Private Sub HabilitaDados()

      Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False)
      Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False)
      Me.sbbButtonBar.Buttons("Limpa").Enabled = True

      Me.mskcdIndicador.Enabled = False
      mskDtCotacaoDia.Enabled = True
      If mskDtCotacaoDia.Mask = "MM/YYYY" Then
         mskDtCotacaoDia.Clear()
      Else
         mskDtCotacaoDia.Clear()
      End If
      txtVlCotacao.Clear()
   End Sub
    ''' <summary>
    ''' Builds the report header with the same detail-line routine as the data rows: "Data" in
    ''' column 1 and the indicator description from the print label in column 3, followed by an
    ''' empty line.
    ''' </summary>
    Private Sub ImprimeCabecalho()
        glbColunas(1).dsTexto = "Data"
        glbColunas(3).dsTexto = lblDsIndicadorImp.Caption
        Call supMontaImprimeLinhaDetalhe()
        Call supImprimeLinha("", "")

    End Sub
    ''' <summary>
    ''' Loads the indicator typed in mskcdIndicador. An existing row fills the description, type and
    ''' mask, locks the type, enables Exclui by permission, and sets update mode. A missing row sets
    ''' insert mode, unless the code is above 899. Grava is enabled by permission before the result
    ''' is known.
    ''' </summary>
    Private Sub Leitura()

        Call ReabreArquivo()

        If Not supCreateRecordset("Select * from IndicadorEconomico where CdIndicador = " & Val(mskcdIndicador.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then Exit Sub

        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False)
        Me.mskcdIndicador.Enabled = False

        If Not glbSnapShot.EOF Then
            LocIncluiIndicadorEconomico = 0
            Me.txtdsIndicador.Text = glbSnapShot("DsIndicador").Value
            If glbSnapShot("TpIndicador").Value = "D" Then
                Me.cboIndicador.ListIndex = 0
            Else
                Me.cboIndicador.ListIndex = 1
            End If

            If glbSnapShot("TpIndicador").Value = "M" Then
                mskDtCotacaoDia.Mask = "##/####"
                mskDtCotacaoDia.Mask = "mm/yyyy"
            Else
                mskDtCotacaoDia.Mask = "##/##/####"
                mskDtCotacaoDia.Mask = "dd/mm/yyyy"
            End If
            Me.cboIndicador.Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False)
        Else
            ' Codes above 899, for example 900, are refused for new indicators. The code field is
            ' reopened so another code can be typed.
            If Val(mskcdIndicador.Text) > 899 Then
                glbSnapShot.Close()
                supSMsgBox("Código maior que 899 reservado para o sistema.", vbExclamation)
                Me.mskcdIndicador.Enabled = True
                supVoltaCampo(mskcdIndicador)
                Exit Sub
            End If
            ' Any code up to 899 that is not found becomes a new indicator on the next save.
            LocIncluiIndicadorEconomico = True
        End If
        glbSnapShot.Close()
        ' Runs after the permission-based enabling above, so
        ' eSocial_Desabilita_Botoes_CalculoFechado has the last word on the button bar.
        Call eSocial_Desabilita_Botoes_CalculoFechado(Me.sbbButtonBar)
    End Sub

   ''' <summary>
   ''' Fills the print panel's description label for the typed code. An unknown code shows a message
   ''' and returns focus to the field.
   ''' </summary>
   Private Sub LeituraIndicadorImp()

      Call ReabreArquivo()

      If Not supCreateRecordset("Select DsIndicador From IndicadorEconomico where " & "CdIndicador = " & Val(mskCdIndicadorImp.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
         Exit Sub
      End If

      If Not glbSnapShot.EOF Then
         lblDsIndicadorImp.Caption = glbSnapShot("DsIndicador").Value
      Else
         supSMsgBox("Índice financeiro não existe.", vbExclamation)
         supVoltaCampo(mskCdIndicadorImp)
      End If
      glbSnapShot.Close()
   End Sub
    ''' <summary>
    ''' On the print panel, it empties the start date and code. On the entry panel it clears in two
    ''' stages. When a quote date is on screen, only the quote part (date, value, reason) is cleared
    ''' and the indicator stays. When the date is already empty, the indicator fields are cleared
    ''' too, and code and type are reopened with Grava and Exclui disabled.
    ''' </summary>
    Private Sub Limpa_Form()

        On Error GoTo TrataErro
        If fraImpressao.Visible = True Then
            mskDtInicioImpressao.Clear()
            mskCdIndicadorImp.Clear()
        Else
            ' And binds tighter than Or, so this condition reads as "the date is empty", whichever
            ' mask is active.
            If mskDtCotacaoDia.Mask = "MM/YYYY" And mskDtCotacaoDia.Text = "" Or mskDtCotacaoDia.Mask = "DD/MM/YYYY" And mskDtCotacaoDia.Text = "" Then
                mskcdIndicador.Clear()
                txtdsIndicador.Clear()
                cboIndicador.ListIndex = -1
                cboIndicador.Enabled = True
                mskcdIndicador.Enabled = True
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            If mskDtCotacaoDia.Mask = "MM/YYYY" Then
                mskDtCotacaoDia.Clear()
            Else
                mskDtCotacaoDia.Clear()
            End If
            txtVlCotacao.Clear()
            mskCdMotivo.Clear()
            ' The date is reopened in both stages, because loading or leaving a quote locks it.
            mskDtCotacaoDia.Enabled = True
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err)


    End Sub
    ''' <summary>
    ''' Returns at once when focus is moving to an indicator navigation button or the button bar, so
    ''' those act without Leitura running for the typed code. Otherwise it requires a valid, filled
    ''' code and loads it.
    ''' </summary>
    Public Sub mskcdIndicador_Leave()

        On Error GoTo TrataErro
        If Me.Form.ActiveControl6 Is Me.cmdProximoIndEcon Then Exit Sub
        If Me.Form.ActiveControl6 Is Me.cmdIndEconAnterior Then Exit Sub
        If Me.Form.ActiveControl6 Is Me.cmdPrimeiroIndEcon Then Exit Sub
        If Me.Form.ActiveControl6 Is Me.cmdUltimoIndEcon Then Exit Sub
        If Me.Form.ActiveControl6 Is Me.sbbButtonBar Then Exit Sub

        If Not supValidaCampo(mskcdIndicador) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskcdIndicador) Then
            Exit Sub
        End If

        If Me.mskcdIndicador.Text = "" Then
            supSMsgBox("Informe o código do indicador econômico.", vbExclamation)
            supVoltaCampo(mskcdIndicador)
            Exit Sub
        End If

        Call Leitura()

        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Skips everything when focus moves to Cancel. A non-zero code fills the description label,
    ''' while an empty or zero code is shown as "0".
    ''' </summary>
    Public Sub mskCdIndicadorImp_Leave()

        On Error GoTo TrataErro
        If Me.Form.ActiveControl6 Is Me.cmdCancela Then Exit Sub

        If Not supValidaCampo(mskCdIndicadorImp) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskCdIndicadorImp) Then
            Exit Sub
        End If

        If mskCdIndicadorImp.Text <> "" And Val(Me.mskCdIndicadorImp.Text) <> CTN_ZERO Then
            LeituraIndicadorImp()
        Else
            Me.mskCdIndicadorImp.Text = "0"
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' A reason of 0 is accepted without a lookup. Any other code must produce a description
    ''' through ProcuraMotivo, or the user is told it is invalid and sent back.
    ''' </summary>
    Public Sub mskCdMotivo_Leave()

        On Error GoTo TrataErro
        If Not supValidaCampo(mskCdMotivo) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskCdMotivo) Then
            Exit Sub
        End If

        If Val(mskCdMotivo.Text) = CTN_ZERO Then
            Exit Sub
        End If

        mskCdMotivo.Description = ProcuraMotivo(CStr(Val(mskCdMotivo.Text)), False)

        If mskCdMotivo.Description = "" Then
            supSMsgBox("Motivo inválido!", vbExclamation)
            supVoltaCampo(mskCdMotivo)
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Looks up the quote for the entered date when leaving the date field, except when focus moves
    ''' to a quote navigation button. A monthly entry is matched as day 01 of its month. A found
    ''' quote fills the value and reason in update mode; a missing one sets insert mode and clears
    ''' the value.
    ''' </summary>
    Public Sub mskDtCotacaoDia_Leave()

        On Error GoTo TrataErro

        If Me.Form.ActiveControl6 Is Me.cmdProximaCotacao Then Exit Sub
        If Me.Form.ActiveControl6 Is Me.cmdCotacaoAnterior Then Exit Sub
        If Me.Form.ActiveControl6 Is Me.cmdPrimeiraCotacao Then Exit Sub
        If Me.Form.ActiveControl6 Is Me.cmdUltimaCotacao Then Exit Sub

        If Not supValidaCampo(mskDtCotacaoDia) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskDtCotacaoDia) Then
            Exit Sub
        End If

        If mskDtCotacaoDia.Mask = "MM/YYYY" Then
            If mskDtCotacaoDia.Text = "" Then
                Exit Sub
            End If
        Else
            If mskDtCotacaoDia.Text = "" Then
                Exit Sub
            End If
        End If

        If Not ValidaData(mskDtCotacaoDia) Then
            Exit Sub
        End If

        Dim strData As String
        Dim strSQL As String

        If mskDtCotacaoDia.Mask = "DD/MM/YYYY" Then
            ' CShort raises an error for a non-numeric code, and the handler below reports it.
            strSQL = "Select * from Cotacao where CdIndicador = " & CShort(mskcdIndicador.Text) & " and "
            strSQL = strSQL & "DtCotacao = #" & Format6(Me.mskDtCotacaoDia.Text, "mm/dd/yyyy") & "#"
        Else
            strData = "01/" & mskDtCotacaoDia.FormattedText
            strSQL = "Select * from Cotacao where CdIndicador = " & CShort(mskcdIndicador.Text) & " and "
            strSQL = strSQL & "DtCotacao = #" & Format6(strData, "mm/dd/yyyy") & "#"
        End If

        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then
            supVoltaCampo(mskDtCotacaoDia)
            Exit Sub
        End If

        ' Locked before the result is known, so the date stays fixed until Limpa whether the quote
        ' exists or is new.
        Me.mskDtCotacaoDia.Enabled = False

        If Not glbSnapShot.EOF Then
            LocIncluiCotacao = 0
            Me.txtVlCotacao.Text = Format6(glbSnapShot("VlCotacao").Value, "0.00000")
            LocValorAux = glbSnapShot("VlCotacao").Value
            Me.mskCdMotivo.Text = glbSnapShot("CdMotivo").Value
            Me.mskCdMotivo.Description = ProcuraMotivo(CStr(Val(mskCdMotivo.Text)), False)
            Me.mskDtCotacaoDia.Enabled = False
        Else
            LocIncluiCotacao = True
            Me.txtVlCotacao.Clear()
        End If
        glbSnapShot.Close()

        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    Public Sub mskDtInicioImpressao_Leave()

        On Error GoTo TrataErro

        If Me.Form.ActiveControl6 Is Me.cmdCancela Then Exit Sub

        If Not supValidaCampo(mskDtInicioImpressao) Then
            Exit Sub
        End If

        If Not ValidaData(mskDtInicioImpressao) Then
            Exit Sub
        End If

        Call supCampoPreenchido(mskDtInicioImpressao)

        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub

   ''' <summary>
   ''' Returns -1 when any TipoMediaIncidencia row refers to the indicator, and 0 when none does or
   ''' the query cannot run. It reads the company database globals that funVerificaIntegridade
   ''' points at each company in turn.
   ''' </summary>
   Private Function ProcuraIndicadorTipoMediaIncidencia(ByVal PIndicador) As Short

      ProcuraIndicadorTipoMediaIncidencia = 0
      If Not supCreateRecordset("SELECT * FROM TipoMediaIncidencia where cdIndicadorEconomico = " & Val(PIndicador), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then Exit Function

      If Not glbSnapShot.EOF Then
         ProcuraIndicadorTipoMediaIncidencia = -1
      End If

      glbSnapShot.Close()
   End Function

   ''' <summary>
   ''' Returns -1 when any Filial row uses the indicator in cdIndicadorMedia, and 0 otherwise or on
   ''' query failure. It uses the same per-company connection globals.
   ''' </summary>
   Private Function ProcuraIndicadorXMedia(ByVal PIndicador) As Short

      ProcuraIndicadorXMedia = 0
      If Not supCreateRecordset("SELECT * FROM Filial where cdIndicadorMedia = " & Val(PIndicador), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then Exit Function

      If Not glbSnapShot.EOF Then
         ProcuraIndicadorXMedia = -1
      End If

      glbSnapShot.Close()
   End Function
    ''' <summary>
    ''' Clears only the quote date and value. Code, description, type and reason are left as they
    ''' are.
    ''' </summary>
    Private Sub ReabreArquivo()
        If mskDtCotacaoDia.Mask = "MM/YYYY" Then
            mskDtCotacaoDia.Clear()
        Else
            mskDtCotacaoDia.Clear()
        End If
        txtVlCotacao.Clear()

    End Sub

    ''' <summary>
    ''' Proposes the next code as the highest stored code plus one; a maximum of 41 gives 42. An
    ''' empty table returns NULL from max, which gives "1". The quote fields are cleared first.
    ''' </summary>
    Private Sub sequencia()

        Call ReabreArquivo()

        If Not supCreateRecordset("Select max(CdIndicador) as ProxSeq from IndicadorEconomico", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CTN_SNAPSHOT_RECORDSET, glbPlataforma) Then Exit Sub

        If IsNull(glbSnapShot("ProxSeq").Value) Then
            mskcdIndicador.Text = "1"
        Else
            mskcdIndicador.Text = glbSnapShot("ProxSeq").Value + 1
        End If

        glbSnapShot.Close()

    End Sub
    ''' <summary>
    ''' Validates the description and checks that it is filled when the field loses focus.
    ''' </summary>
    Public Sub txtDsIndicador_Leave()

        On Error GoTo TrataErro
        If Not supValidaCampo(txtdsIndicador) Then
            Exit Sub
        End If
        supCampoPreenchido(txtdsIndicador)
        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Removes the display mask so the user edits the bare number, with supTiraMascara reporting
    ''' back through locRetorno.
    ''' </summary>
    Public Sub txtVlCotacao_Enter()
        On Error GoTo TrataErro
        txtVlCotacao.Text = supTiraMascara(txtVlCotacao.Text, locRetorno)
        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Passes each key press to supVerificaTeclasEspeciais, which decides how special keys act on
    ''' the value field.
    ''' </summary>
    Public Sub txtVlCotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo TrataErro
        supVerificaTeclasEspeciais(txtVlCotacao, KeyCode)
        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' An empty value becomes "0,00000", the text that sbbButtonBar_Grava treats as "no value
    ''' entered".
    ''' </summary>
    Public Sub txtVlCotacao_Leave()
        On Error GoTo TrataErro
        If Not supValidaCampo(txtVlCotacao) Then
            Exit Sub
        End If
        If txtVlCotacao.Text = "" Then
            txtVlCotacao.Text = "0,00000"
        End If
        Exit Sub
TrataErro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Hands the form to SUControlador. The Form used throughout this class refers to it.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
       MyBase.New(parForm)
    End Sub
End Class
