' Modal search form that lets the user pick a legal alteration (a PPAVersao row) by filtering on
' alteration date, legal basis and status. MostraJanela sets the primary key, disables the parent,
' shows the form and then spins in a DoEvents loop while glfEmExecucao stays True. Form_Load
' raises that flag and Form_QueryUnload clears it. The Consulta button builds a SQL query from the
' filters and hands it, with the column layout in shared glb globals, to sugConsultaTabela. A
' selection unloads the form, which ends the wait; no selection clears the filters and the user
' can search again.
Imports System.Windows.Forms
Imports System.Data.Odbc
Imports SydaVan.Forms.Validation
Imports System.Linq
Imports VBLibrary
Imports GARMETIX.Core.Extensions
Imports GARMETIX.Financeira.PL.Aplicacao

Public Class frmParametroConsultaAlteracaoLegal

    Private glfCdChavePrimaria As Short    'Chave do programa
    ''' <summary>
    ''' Reference year used only by the LDO branch of funObterSQL_Consulta; zero means it was not
    ''' supplied and is replaced with glbDadosLDO.DtAnoReferencia.
    ''' </summary>
    Private glfdtAnoReferencia As Short
    ''' <summary>
    ''' Polled by MostraJanela's wait loop; the caller stays blocked while this is True.
    ''' </summary>
    Private glfEmExecucao As Boolean
    ''' <summary>
    ''' Helper bound to the legal-basis input controls; its selected model's Id becomes a query
    ''' filter.
    ''' </summary>
    Private glfFundamentoLegal As FundamentoLegalPadraoCamposTela
    Public Function MostraJanela(ByVal parParente As VBLibrary.VB6Form, ByVal parChavePrimaria As Short) As Boolean

        '+------------------------------------------------------------------------+
        '| Objetivo: Apresentar a tela de Pesquisa de Alteração Legal (FCP09)     |
        '|           de forma MODAL e realizar o retorno de dados                 |
        '| Data: Maio/2003
        '+------------------------------------------------------------------------+

        'Cancela descarregamento deste FORM, para permitir Retorno de valores selecionados
        fugMdiPrincipal().CancelaUnload = True

        'Chave primária do programa
        cdChavePrimaria = parChavePrimaria
        ' The parent is disabled for the whole wait and re-enabled after the loop, giving modal
        ' behaviour without a modal Show.
        parParente.Enabled = False

        'Apresenta o FORM de Resultado aguardando o retorno de dados
        Show(0, Nothing)
        ZOrder(0)

        ' Relies on Form_Load having set glfEmExecucao during Show; if it were still False here
        ' the loop would end at once and the caller would not wait.
        Do While EmExecucao
            DoEvents6()
            ' The short sleep keeps this polling loop from using a full CPU core while the form is
            ' open.
            Threading.Thread.Sleep(20)
        Loop

        parParente.Enabled = True
        parParente.ZOrder(0)
        parParente.SetFocus()
        DoEvents6()

        'Permite descarregamento deste FORM posteriormente
        fugMdiPrincipal().CancelaUnload = False

        ' Always True; whatever the user picked is read by the caller from glbItemSelect, not from
        ' this return value.
        Return True

    End Function
    Private Sub cboidStatusPPA_Leave() Handles cboidStatusPPA.Leave
        supValidaCampo(cboidStatusPPA)
    End Sub
    Private Sub Form_Load()

        'Configura o formulario com propriedades (tamanho, posição e cor)
        subPoeHelpContexIdObjetos(Me)
		' Resets the shared help context id while this form is active.
		glbContextIDFuncao = 0
        supAtribuiPermissaoBotoes(Me)

        supTornaLabelTransparente(Me)
        supCentralizaForm(Me)

        glfEmExecucao = True
        ' The labels must match the Select Case strings in funObterSQL_Consulta exactly, or the
        ' chosen status produces no matching filter value.
        cboidStatusPPA.Clear()
        cboidStatusPPA.AddItem("Em Elaboração", -1)
        cboidStatusPPA.AddItem("Em Tramitação", -1)
        cboidStatusPPA.AddItem("Em Inclusão de Emendas", -1)
        cboidStatusPPA.AddItem("Em Revisão", -1)
        cboidStatusPPA.AddItem("Aprovada", -1)
        cboidStatusPPA.AddItem("Aprovada na Íntegra", -1)
        cboidStatusPPA.AddItem("Aprovada com Emendas", -1)
        cboidStatusPPA.AddItem("Arquivada Pelo Legislativo", -1)
        cboidStatusPPA.AddItem("Arquivada Pelo Executivo", -1)

        glfFundamentoLegal = New FundamentoLegalPadraoCamposTela
        ' Val6 turns the global creation unit code into a number before the narrowing CShort
        ' conversion.
        glfFundamentoLegal.UnidadeGestora = CShort(VB6VariantMethods.Val6(glbCdUgCriacao))
        glfFundamentoLegal.subAssociaCamposTela(Nothing,
                                                 mskNumeroFundamento, cboIdNumeroFundamento, mskdtCriacaoNumeroFundamento,
                                                 mskdtPublicacaoNumeroFundamento, mskdtInicioVigenciaNumeroFundamento, mskCdEmentaNumeroFundamento,
                                                 enumTipoPesquisaFundamentoLegal.Publicacao)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
    Public WriteOnly Property cdChavePrimaria() As Short
        Set(ByVal Value As Short)

            '| Objetivo: Assinala Chave Primária da Tela
            '| Data: Maio/2003
            '+------------------------------------------------------------------------+
            Try

                ' The setters only store the value; the Try block reports any error through the
                ' translated-message box rather than raising it.
                glfCdChavePrimaria = Value

            Catch ex As System.Exception
                supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

            End Try

        End Set
    End Property
    Public WriteOnly Property DtAnoReferencia() As Short
        Set(ByVal Value As Short)

            '| Objetivo: Ano de Referência
            '| Data: Maio/2003
            '+------------------------------------------------------------------------+
            Try

                ' Set this before querying in LDO mode, or the zero default makes the query use
                ' the LDO global year.
                glfdtAnoReferencia = Value

            Catch ex As System.Exception
                supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

            End Try

        End Set
    End Property
    Public ReadOnly Property EmExecucao() As Boolean

        '+------------------------------------------------------------------------+
        '| Objetivo: Retorna Verdadeiro se está em execução
        '| Data: Maio/2003
        '+------------------------------------------------------------------------+

        Get
            EmExecucao = glfEmExecucao

        End Get
    End Property
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        ' Clearing this flag is what releases the wait loop in MostraJanela.
        glfEmExecucao = False

    End Sub
    Private Sub mskdtAlteracao_ButtonClick() Handles mskdtAlteracao.ButtonClick

 glbDtCalendario = Now
 ' Positions the calendar next to the date field, offset by the form's own position.
 glbTopCalendario = mskdtAlteracao.Top + Me.Top
 glbLeftCalendario = mskdtAlteracao.Left + mskdtAlteracao.Width + Me.Left + 100

' Buscar Screen.Height em pixels
 If glbLeftCalendario > Screen6.Height Then
  glbLeftCalendario = glbLeftCalendario - 2655
 End If

        CPGeral.frmCalendario.Show(VBRUN.FormShowConstants.vbModal, Nothing)

        ' glbDtCalendario is shared with the calendar form and pre-seeded with Now, so the field
        ' is filled only when it holds a valid date afterwards.
        If IsDate6(glbDtCalendario) Then
            mskdtAlteracao.Text = glbDtCalendario
        End If

    End Sub
    Private Sub mskdtAlteracao_Leave() Handles mskdtAlteracao.Leave
        '+------------------------------------------------------------------------+
        '| Objetivo: Valida Data Informada
        '| Data: Maio/2003
        '+------------------------------------------------------------------------+
        If supValidaCampo(mskdtAlteracao) Then
            ' An empty field is allowed and simply means no date filter.
            If Not mskdtAlteracao.Text = "" Then
                ' Dates earlier than 1/1/1900 are rejected and focus is sent back to the field.
                If CDate6(mskdtAlteracao.Text) < #1/1/1900# Then
                    supSMsgBox("Data inválida!", vbExclamation)
                    supVoltaCampo(mskdtAlteracao)

                End If

            End If

        End If

    End Sub
    '|------------------------------------------------------------------------
    '| Objetivo: formata SQL para consulta em funcao do tipo de ordenacao selecionada
    '| Retorno: valor para SQL
    '| Data: maio/2003
    '+------------------------------------------------------------------------

    Private Function funObterSQL_Consulta() As String

        Dim strSQL As String

        'Verifica se existe um valor válido para o parâmetro ano de referência
        If (glbModuloLDO And (glfdtAnoReferencia = 0)) Then
            ' The fallback is written into the field, so later queries in the same form reuse the
            ' LDO year.
            glfdtAnoReferencia = glbDadosLDO.DtAnoReferencia
        End If

        ' Style 103 formats the alteration date for display as dd/mm/yyyy.
        strSQL = "SELECT DISTINCT PPAVersao.nrVersao, PPAVersao.dsAlteracao, FUNDAMENTO_LEGAL.NR_FUNDAMENTO_LEGAL, CONVERT(VARCHAR(10),PPAVersao.dtAlteracao,103) AS dtAlteracao, "
        strSQL = strSQL & " CASE PPAVersao.idStatusPPA "
        ' Maps each numeric idStatusPPA to its label. Status 1 is split by idComEmendas, for
        ' example status 1 with idComEmendas 1 shows "Aprovada com Emendas". Any unlisted code
        ' shows "Não Definido".
        strSQL = strSQL & "        WHEN " & Val(0) & " THEN " & """" & supDuplicaAspas("Em Elaboração") & """"
        strSQL = strSQL & "        WHEN " & Val(1200) & " THEN " & """" & supDuplicaAspas("Em Tramitação") & """"
        strSQL = strSQL & "        WHEN " & Val(1300) & " THEN " & """" & supDuplicaAspas("Em Inclusão de Emendas") & """"
        strSQL = strSQL & "        WHEN " & Val(3) & " THEN " & """" & supDuplicaAspas("Em Revisão") & """"
        strSQL = strSQL & "        WHEN " & Val(1) & " THEN "
        strSQL = strSQL & "        CASE PPAVersao.idComEmendas "
        strSQL = strSQL & "             WHEN 0 THEN " & """" & supDuplicaAspas("Aprovada na Íntegra") & """"
        strSQL = strSQL & "             WHEN 1 THEN " & """" & supDuplicaAspas("Aprovada com Emendas") & """"
        strSQL = strSQL & "        END"
        strSQL = strSQL & "        WHEN " & Val(3100) & " THEN " & """" & supDuplicaAspas("Arquivada Pelo Legislativo") & """"
        strSQL = strSQL & "        WHEN " & Val(3200) & " THEN " & """" & supDuplicaAspas("Arquivada Pelo Executivo") & """"
        strSQL = strSQL & "        ELSE " & """" & supDuplicaAspas("Não Definido") & """" & " END As dsSituacao"

        strSQL = strSQL & " FROM PPAVersao LEFT JOIN FUNDAMENTO_LEGAL "

        ' LDO mode joins on the LDO-specific legal basis columns and filters by reference year;
        ' otherwise the join uses the general columns and the program key.
        If glbModuloLDO = True Then

            strSQL = strSQL & " ON PPAVersao.nrFundamentoLegalLDO=FUNDAMENTO_LEGAL.NR_FUNDAMENTO_LEGAL "
            strSQL = strSQL & " AND PPAVersao.idFundamentoLegalLDO=FUNDAMENTO_LEGAL.TIPO "

            strSQL = strSQL & " WHERE PPAVersao.dtAnoReferencia = " & glfdtAnoReferencia
            strSQL = strSQL & "   AND PPAVERSAO.DtAnoReferencia > 0"
            ' Excludes versions with no LDO legal basis number.
            strSQL = strSQL & "   AND PPAVersao.nrFundamentoLegalLDO <> '' "

        Else

            strSQL = strSQL & " ON PPAVersao.nrFundamentoLegal=FUNDAMENTO_LEGAL.NR_FUNDAMENTO_LEGAL "
            strSQL = strSQL & " AND PPAVersao.idFundamentoLegal=FUNDAMENTO_LEGAL.TIPO "

            strSQL = strSQL & " WHERE cdChavePrimaria = " & glfCdChavePrimaria
            ' Keeps only the earliest reference year for each version. If version 2 exists for
            ' years A and B with A < B, only the A row is listed, so each version appears once.
            strSQL = strSQL & "    AND PPAVERSAO.dtAnoReferencia = (SELECT MIN(PPV1.dtAnoreferencia) "
            strSQL = strSQL & "                                     FROM PPAVERSAO PPV1 "
            strSQL = strSQL & "                                     WHERE  PPV1.cdChavePrimaria=PPAVERSAO.cdChavePrimaria"
            strSQL = strSQL & "                                     AND PPV1.nrVersao = PPAVERSAO.nrVersao)"
        End If

        If mskdtAlteracao.Text <> "" Then
            ' Style 101 renders the stored date as mm/dd/yyyy text, and that text is compared with
            ' the adjusted value of the typed date.
            strSQL = strSQL & " AND CONVERT(VARCHAR(10),PPAVersao.dtAlteracao,101) = " & funSQLAjustaData_SQLSemConversao(mskdtAlteracao.Text)

        End If

        ' Filters by legal basis only when the helper holds a selected model with a positive Id;
        ' otherwise every legal basis, including none from the LEFT JOIN, is kept.
        If Not glfFundamentoLegal.FundamentoLegalSelecionadoModel Is Nothing AndAlso
            glfFundamentoLegal.FundamentoLegalSelecionadoModel.Id > 0 Then
            strSQL = strSQL & " AND FUNDAMENTO_LEGAL.ID = " & glfFundamentoLegal.FundamentoLegalSelecionadoModel.Id
        End If

        If cboidStatusPPA.Text <> "" Then
            strSQL = strSQL & " AND idStatusPPA = "
            Select Case cboidStatusPPA.Text
                Case "Em Elaboração" : strSQL = strSQL & 0
                Case "Em Tramitação" : strSQL = strSQL & 1200
                Case "Em Inclusão de Emendas" : strSQL = strSQL & 1300
                Case "Em Revisão" : strSQL = strSQL & 3
                ' Plain "Aprovada" matches status 1 with or without amendments; the next two cases
                ' also narrow by idComEmendas.
                Case "Aprovada" : strSQL = strSQL & 1
                Case "Aprovada na Íntegra" : strSQL = strSQL & 1 & " AND idComEmendas = 0"
                Case "Aprovada com Emendas" : strSQL = strSQL & 1 & " AND idComEmendas = 1"
                Case "Arquivada Pelo Legislativo" : strSQL = strSQL & 3100
                Case "Arquivada Pelo Executivo" : strSQL = strSQL & 3200
            End Select
        End If
        Return strSQL

    End Function
    '|------------------------------------------------------------------------
    '| OBJETIVO: Chama procedimento para Selecao e retorno de valores
    '|           do Banco de Dados
    '| Data: maio/2003
    '+------------------------------------------------------------------------
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        ' These globals describe the connection, title, table, columns, widths and return field
        ' that sugConsultaTabela reads, so they must be set before the call.
        glbConnect = glbDataBasePAODBC.Connect
        glbTituloConsulta = "Alteração Legal"
        glbNomeTabela = "PPAVersao"
        glbCampo = "nrVersao @dsAlteracao FUNDAMENTO_LEGAL.NR_FUNDAMENTO_LEGAL dtALteracao dsSituacao"
        glbNomeColunas = "[Alt. Legal] [Descrição] [Fund. Legal] [Data da Alteração] [Situação]"
        glbTamanhoColunas = "10 40 16 15 25"
        ' The selected row's nrVersao is what the search returns through glbItemSelect.
        glbRetorno = "nrVersao"
        glbWhere = ""

        sugConsultaTabela(funObterSQL_Consulta, 10500)

        ' An empty or Null selection means the user left the search without choosing; the filters
        ' are reset and focus goes back to the date field.
        If Trim(glbItemSelect) = "" Or IsNull(glbItemSelect) Then
            sbbButtonBar_Limpa()
            supVoltaCampo(mskdtAlteracao)
        Else
            'Descarrega Formulário (tira da memória)
            Unload6(Me)

        End If

    End Sub
    '|------------------------------------------------------------------------
    '| OBJETIVO: Limpa os campos da pesquisa
    '| Data: Maio/2003
    '+------------------------------------------------------------------------
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        mskdtAlteracao.Text = ""

        ' The helper clears its own bound fields and selection, which removes the legal basis
        ' filter.
        glfFundamentoLegal.subLimpaCampos()

        ' Deselecting the status combo leaves its Text empty, so the next query skips the status
        ' filter.
        cboidStatusPPA.ListIndex = -1
        glbWhere = ""
        supVoltaCampo(mskdtAlteracao)

    End Sub
End Class
