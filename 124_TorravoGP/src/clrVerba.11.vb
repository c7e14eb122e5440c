' Loads a verb's record from snpVerba into the eSocial rubric controls and reconciles it with
' rubric defaults, resets the whole form, walks the pending-verb array to rework calculation
' sequences, and handles clicks and drops on the incidence list. RubricaCarrega reads the record
' first, then lets buscaCamposRubricaseSocial override the incidence codes, then clears process
' fields that are no longer needed, and only then calls RubricaHabilitaCampos. Limpa_form ends by
' calling RubricaLimpa, the same reset RubricaCarrega starts with. The incidence list handlers
' share the locProcessando re-entry guard and the locBotao1 flag with the rest of the class.
Option Strict Off
Option Explicit On

Imports GP
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GP.Comum
Imports LayoutsESocial
Imports System.StringComparison
Imports GARMETIX.GP.Utils

Partial Public Class clrVerba
    Inherits SULibrary.SUControlador

#Region "Rotinas do FORML"

    ''' <summary>
    ''' Fills the rubric controls in three passes: stored record values, then rubric defaults from
    ''' buscaCamposRubricaseSocial, then clearing of process links whose incidence no longer
    ''' requires one. The order matters because each pass reads the codes that the previous one left
    ''' in the controls.
    ''' </summary>
    Private Sub RubricaCarrega()

        Dim lo_eSocialRubrica As Object = Nothing

        ' Starts from empty controls, so when snpVerba is at EOF only the rubric defaults below
        ' are shown.
        RubricaLimpa()

        If Not snpVerba.EOF Then
            ' Each nullable column falls back to 0 through the If(IsNull(...), 0, ...) pattern
            ' used throughout this block; the process IDs are kept in fields so they can be reset
            ' to 0 further down.
            mskRubrica.Text = If(IsNull(snpVerba("cdNaturezaRubrica").Value), 0, snpVerba("cdNaturezaRubrica").Value)
            mskRubrica.Description = BuscaDescricaoGPG("eSocial_NATUREZARUBRICA", Val(snpVerba("cdNaturezaRubrica").Value), "cdNaturezaRubrica", "NM_CAMPO", "")
            locRubricaeSocial = mskRubrica.Text
            IDProcessoCP = If(IsNull(snpVerba("ID_PROCESSO_CP").Value), 0, snpVerba("ID_PROCESSO_CP").Value)
            mskNrProcessoINSS.Text = RetornaNumeroProcesso(IDProcessoCP)
            IDSuspensaoCP = If(IsNull(snpVerba("ID_PROCESSO_SUSPENSAO_CP").Value), 0, snpVerba("ID_PROCESSO_SUSPENSAO_CP").Value)
            mskcdSuspensaoINSS.Text = RetornaNumeroSuspensaoProcesso(IDSuspensaoCP)
            Dim extDecisao As String
            extDecisao = IIf(IsNull(snpVerba("extDecisao").Value), 0, snpVerba("extDecisao").Value)
            glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboextDecisao, extDecisao)
            IDProcessoIRRF = If(IsNull(snpVerba("ID_PROCESSO_IRRF").Value), 0, snpVerba("ID_PROCESSO_IRRF").Value)
            mskNrProcessoIRRF.Text = RetornaNumeroProcesso(IDProcessoIRRF)
            IDSuspensaoIRRF = If(IsNull(snpVerba("ID_PROCESSO_SUSPENSAO_IRRF").Value), 0, snpVerba("ID_PROCESSO_SUSPENSAO_IRRF").Value)
            mskcdSuspensaoIRRF.Text = RetornaNumeroSuspensaoProcesso(IDSuspensaoIRRF)
            IDProcessoFGTS = If(IsNull(snpVerba("ID_PROCESSO_FGTS").Value), 0, snpVerba("ID_PROCESSO_FGTS").Value)
            mskNrProcessoFGTS.Text = RetornaNumeroProcesso(IDProcessoFGTS)
            IDProcessoCS = If(IsNull(snpVerba("ID_PROCESSO_CS").Value), 0, snpVerba("ID_PROCESSO_CS").Value)
            mskNrProcessoSindical.Text = RetornaNumeroProcesso(IDProcessoCS)
            ' Maps the category letter to a rubric type: P and V give "1", D gives "2", F gives
            ' "3", anything else gives "0". Text, Tag and Description of mskTipo are always
            ' replaced after this block by the buscaCamposRubricaseSocial result, which runs
            ' whether or not a record was read.
            Select Case snpVerba("TpCategoria").Value
                Case "P"
                    mskTipo.Text = "1"
                Case "D"
                    mskTipo.Text = "2"
                Case "F"
                    mskTipo.Text = "3"
                Case "V"
                    mskTipo.Text = "1"
                Case Else
                    mskTipo.Text = "0"
            End Select

            ' Tag holds the item ID of the code in Text, and Description is looked up from that
            ' ID; the incidence fields below follow the same Tag/Text/Description pattern in the
            ' opposite direction, reading the ID from the record and deriving the code.
            mskTipo.Tag = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("tpRubr"), mskTipo.Text)
            mskTipo.Description = glfclseSocialValida.RetornaCampoitemDS(mskTipo.Tag)

            mskPrevidencia.Tag = If(IsNull(snpVerba("codIncCP").Value), 0, snpVerba("codIncCP").Value)
            mskPrevidencia.Text = glfclseSocialValida.RetornaCampoItemCD(glfclseSocialValida.RetornaCampoID("codIncCP"), mskPrevidencia.Tag)
            mskPrevidencia.Description = glfclseSocialValida.RetornaCampoitemDS(mskPrevidencia.Tag)

            mskCodIncCPRP.Tag = If(IsNull(snpVerba("codIncCPRP").Value), 0, snpVerba("codIncCPRP").Value)
            mskCodIncCPRP.Text = glfclseSocialValida.RetornaCampoItemCD(glfclseSocialValida.RetornaCampoID("codIncCPRP"), mskCodIncCPRP.Tag)
            mskCodIncCPRP.Description = glfclseSocialValida.RetornaCampoitemDS(mskCodIncCPRP.Tag)

            chkCompoeTetoRemuneratorio.Checked = Convert.ToBoolean(snpVerba("compoeTetoRemun").Value)

            mskIRRF.Tag = If(IsNull(snpVerba("codIncIRRF").Value), 0, snpVerba("codIncIRRF").Value)

            ' Verb "553" always gets this fixed IRRF item ID, whatever the record holds.
            If mskcdVerba.Text = "553" Then
                mskIRRF.Tag = 19048
            End If

            mskIRRF.Text = glfclseSocialValida.RetornaCampoItemCD(glfclseSocialValida.RetornaCampoID("codIncIRRF"), mskIRRF.Tag)
            mskIRRF.Description = glfclseSocialValida.RetornaCampoitemDS(mskIRRF.Tag)

            mskFGTS.Tag = If(IsNull(snpVerba("codIncFGTS").Value), 0, snpVerba("codIncFGTS").Value)
            mskFGTS.Text = glfclseSocialValida.RetornaCampoItemCD(glfclseSocialValida.RetornaCampoID("codIncFGTS"), mskFGTS.Tag)
            mskFGTS.Description = glfclseSocialValida.RetornaCampoitemDS(mskFGTS.Tag)

            mskSindical.Tag = If(IsNull(snpVerba("codIncSIND").Value), 0, snpVerba("codIncSIND").Value)
            mskSindical.Text = glfclseSocialValida.RetornaCampoItemCD(glfclseSocialValida.RetornaCampoID("codIncSIND"), mskSindical.Tag)
            mskSindical.Description = glfclseSocialValida.RetornaCampoitemDS(mskSindical.Tag)

            mskFator.Text = If(IsNull(snpVerba("fatorRubr").Value), 0, snpVerba("fatorRubr").Value)
        End If

        ' Runs even with no current record; Val of an empty verb code gives 0.
        lo_eSocialRubrica = glfclseSocialRubrica.buscaCamposRubricaseSocial(Val(mskcdVerba.Text))

        mskTipo.Text = lo_eSocialRubrica("tpRubr")
        mskTipo.Tag = lo_eSocialRubrica("IDtpRubr")
        mskTipo.Description = glfclseSocialValida.RetornaCampoitemDS(mskTipo.Tag)

        ' The rubric default replaces the loaded code unless the shown code is "0" and
        ' IncidenciaTributaria_PermiteAlterar allows changes, e.g. a loaded "0" that may be
        ' altered is kept, while a loaded "11" is replaced. The three checks after the IRRF one
        ' use the same rule.
        If Not glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncCP", VB6SpecialMethods.ByVal6(mskPrevidencia.Text)) Or mskPrevidencia.Text <> "0" Then
            mskPrevidencia.Text = lo_eSocialRubrica("codIncCP")
            mskPrevidencia.Tag = lo_eSocialRubrica("IDcodIncCP")
            mskPrevidencia.Description = glfclseSocialValida.RetornaCampoitemDS(mskPrevidencia.Tag)
        End If

        If Not glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncCPRP", VB6SpecialMethods.ByVal6(mskCodIncCPRP.Text)) Or mskCodIncCPRP.Text <> "0" Then
            mskCodIncCPRP.Text = lo_eSocialRubrica("codIncCPRP")
            mskCodIncCPRP.Tag = lo_eSocialRubrica("IDcodIncCPRP")
            mskCodIncCPRP.Description = glfclseSocialValida.RetornaCampoitemDS(mskCodIncCPRP.Tag)
        End If

        'TASK #15165 - eSocial - Erro ao fazer manutenção de verba de cálculo
        'Alterar a validação para não recuperar da SP caso seja alterada alguma parte dos critérios tributários.

        If (Not glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncIRRF", VB6SpecialMethods.ByVal6(mskIRRF.Text)) Or mskIRRF.Text <> "0") AndAlso (Not lo_eSocialRubrica("codIncIRRF") = "79" And mskIRRF.Text <> "0") Then
            ' Reached only when mskIRRF.Text is not "0" and the rubric's codIncIRRF is not "79";
            ' since Not binds more loosely than =, it negates the whole comparison. So a "0" code
            ' is never overwritten here.
            mskIRRF.Text = lo_eSocialRubrica("codIncIRRF")
            mskIRRF.Tag = lo_eSocialRubrica("IDcodIncIRRF")
            mskIRRF.Description = glfclseSocialValida.RetornaCampoitemDS(mskIRRF.Tag)
        End If

        If Not glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncFGTS", VB6SpecialMethods.ByVal6(mskFGTS.Text)) Or mskFGTS.Text <> "0" Then
            mskFGTS.Text = lo_eSocialRubrica("codIncFGTS")
            mskFGTS.Tag = lo_eSocialRubrica("IDcodIncFGTS")
            mskFGTS.Description = glfclseSocialValida.RetornaCampoitemDS(mskFGTS.Tag)
        End If

        If Not glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncSIND", VB6SpecialMethods.ByVal6(mskSindical.Text)) Or mskSindical.Text <> "0" Then
            mskSindical.Text = lo_eSocialRubrica("codIncSIND")
            mskSindical.Tag = lo_eSocialRubrica("IDcodIncSIND")
            mskSindical.Description = glfclseSocialValida.RetornaCampoitemDS(mskSindical.Tag)
        End If

        ' Releases the rubric result before the process checks, which read only the controls.
        lo_eSocialRubrica = Nothing

        ' When the final CP code needs no process, the process number, decision combo, suspension
        ' code and both CP IDs are reset so no stale link remains. This check uses ByVal6 of Text,
        ' while the IRRF, FGTS and union checks below pass FormattedText.
        If Not glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso("codIncCP", VB6SpecialMethods.ByVal6(mskPrevidencia.Text)) Then
            mskNrProcessoINSS.Clear()
            cboextDecisao.ListIndex = -1
            mskcdSuspensaoINSS.Clear()
            IDProcessoCP = 0
            IDSuspensaoCP = 0
        End If

        If Not glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso("codIncIRRF", mskIRRF.FormattedText) Then
            mskNrProcessoIRRF.Clear()
            mskcdSuspensaoIRRF.Clear()
            IDProcessoIRRF = 0
            IDSuspensaoIRRF = 0
        End If

        If Not glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso("codIncFGTS", mskFGTS.FormattedText) Then
            mskNrProcessoFGTS.Clear()
            IDProcessoFGTS = 0
        End If

        If Not glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso("codIncSIND", mskSindical.FormattedText) Then
            mskNrProcessoSindical.Clear()
            IDProcessoCS = 0
        End If

        ' Called last so field enablement reflects the codes settled above.
        RubricaHabilitaCampos()

    End Sub

    ''' <summary>
    ''' Returns the form to its new-verb state: lists cleared and enabled, fields emptied, buttons
    ''' disabled and focus on the verb code.
    ''' </summary>
    Private Sub Limpa_form()
        Try

            cboTipo.Enabled = True
            cboCategoria.Enabled = True
            lstVerbaIncidenciaPositivo.Clear()
            lstVerbaIncidenciaNegativo.Clear()
            lstIncidencia.Clear()

            'TASK #15165 - eSocial - Erro ao fazer manutenção de verba de cálculo
            'Limpar outras duas listas.
            lstTipoProcesso.Clear()
            lstProcesso.Clear()

            ' The lists are re-enabled only on desktop and only when the form caption is "Verba".
            If supAmbienteDesktop() Then
                If CObj(MyBase.Form).Caption = "Verba" Then
                    lstVerbaIncidenciaPositivo.Enabled = True
                    lstVerbaIncidenciaNegativo.Enabled = True
                    lstIncidencia.Enabled = True

                    'TASK #15165 - eSocial - Erro ao fazer manutenção de verba de cálculo
                    'Voltar outras duas listas para estado "Enabled".
                    lstTipoProcesso.Enabled = True
                    lstProcesso.Enabled = True
                End If
            End If

            mskcdVerba.Clear()
            ' The next sequence comes from Maior_Sequencia; an empty caption is stored as 0 in
            ' locSequencia.
            lblSequencia.Caption = Maior_Sequencia()
            locSequencia = If(lblSequencia.Caption = "", 0, lblSequencia.Caption)
            txtdsVerba.Clear()
            txtDsAbreviada.Clear()
            mskFormula.Clear()
            lblFormula.Caption = ""
            cboTipo.ListIndex = -1
            cboCategoria.ListIndex = -1
            cboReferencia.ListIndex = -1
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdVerba.Enabled = True
            cmdAtoLegal.Enabled = False
            Dim v_contador As Short
            ' Starts at index 1, so element 0 of locArrayProporcional is left unchanged; the grid
            ' is refreshed afterwards to show the reset "Não" values.
            For v_contador = 1 To VB6ArrayMethods.UBound6(locArrayProporcional, 1)
                locArrayProporcional(v_contador).campo2 = "Não"
                locArrayProporcional(v_contador).campo3 = "Não"
                locArrayProporcional(v_contador).campo4 = "Não"
                locArrayProporcional(v_contador).campo5 = "Não"
                locArrayProporcional(v_contador).campo6 = "Não"
            Next
            trgProporcional.Enabled = True
            trgProporcional.Refresh(0)
            TrocaTab(picTabs, 0)
            sequencia()

            RubricaLimpa()

            supVoltaCampo(mskcdVerba)
            supSelecionaCampo(mskcdVerba)

        Catch ex As Exception
            ' Any failure is passed to supTrataErro with the Err object, and the rest of the reset
            ' is skipped.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 after every pending entry has been visited, or -1 as soon as one sequence
    ''' computation fails. Each entry still marked "N" is switched to "S" before work starts, so it
    ''' is handled only once. Because this is a Do...Loop While, element 0 is read before any bound
    ''' check, so the array must hold at least one element.
    ''' </summary>
    Private Function Loop_Verba_Pendente_Work() As Short

        Dim v_contador As Short
        Dim v_sequencia As Short
        Dim v_retorno As Short

        'leitura dos dados da sequencia ja montada
        v_contador = 0
        v_retorno = -1
        Do
            If locVerbaPendente(v_contador).InAlterouSequencia.Value = "N" Then
                locVerbaPendente(v_contador).InAlterouSequencia.Value = "S"
                v_sequencia = Sequencia_Verba_Pendente_Work(locVerbaPendente(v_contador).cdVerba, locVerbaPendente(v_contador).CdFormula)
                If supAmbienteDesktop() Then
                    pnlAviso.Caption = "Aguarde... Verificando Sequência de Cálculo (" & VB6Methods.Format6(locVerbaPendente(v_contador).cdVerba, "0000", 0, 0) & ")"
                End If
                ' -1 marks the entry "ERRO" and stops the loop; 0 means no change, so the entry is
                ' just skipped; any other value is handed to Verba_Pendente_Work with the entry's
                ' index.
                If v_sequencia = -1 Then
                    locVerbaPendente(v_contador).InAlterouSequencia.Value = "ERRO"
                    v_retorno = -1
                    Exit Do
                ElseIf v_sequencia = 0 Then
                Else
                    Verba_Pendente_Work(locVerbaPendente(v_contador).cdVerba, v_sequencia, v_contador)
                End If

            End If
            v_contador = v_contador + 1
            ' The upper bound is read again on every pass, so the array's size at that moment
            ' decides when the loop ends.
            If v_contador > VB6ArrayMethods.UBound6(locVerbaPendente, 1) Then
                v_retorno = 0
            End If
        Loop While v_retorno = -1

        Loop_Verba_Pendente_Work = v_retorno

    End Function

#End Region

#Region "Manipulacao da Lista de Incidencias - OCX, DLR"

    ''' <summary>
    ''' Resets locBotao1 and, on desktop only, calls Drag(2) on the incidence list.
    ''' </summary>
    Public Sub lstIncidencia_Click()

        Try

            locBotao1 = False

            If supAmbienteDesktop() Then
                Call CObj(lstIncidencia).Drag(2)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moves the selected incidence to the positive list, but only when the formula check returns 0
    ''' and RubricaIncidenciaCriticaINCLUI returns False.
    ''' </summary>
    Public Sub lstIncidencia_DblClick()

        Dim v_alterou As Boolean
        Dim v_descricao As String = ""
        Dim v_listindex As Short
        Dim v_cdIncidencia As Short

        Try

            v_alterou = False

            're-entrancia - bloqueio
            If locProcessando Then Exit Sub

            ' Incidences "3242", "3243" and "3244" are each allowed only for one category index
            ' (0, 1 and 3). "3243" is also refused for verbs 1245, 1252 and 1045, and "3244" for
            ' verbs 1005 and 1007.
            If InStr(lstIncidencia.Text, "3242") > 0 Then
                If cboCategoria.ListIndex <> 0 Then Exit Sub
            ElseIf InStr(lstIncidencia.Text, "3243") > 0 Then
                If cboCategoria.ListIndex <> 1 Or mskcdVerba.Text = "1245" Or mskcdVerba.Text = "1252" Or mskcdVerba.Text = "1045" Then Exit Sub
            ElseIf InStr(lstIncidencia.Text, "3244") > 0 Then
                If cboCategoria.ListIndex <> 3 Or mskcdVerba.Text = "1005" Or mskcdVerba.Text = "1007" Then Exit Sub
            End If

            'codigo da incidencia
            v_listindex = lstIncidencia.ListIndex
            ' Takes the four characters after the first "- " as the code, e.g. "ABC - 0012 #x"
            ' yields 12; the description is the trimmed text before the first "#".
            v_cdIncidencia = Trim(Mid(lstIncidencia.List(v_listindex), InStr(lstIncidencia.List(v_listindex), "- ") + 2, 4))
            v_descricao = lstIncidencia.Text
            v_descricao = Trim(Mid(v_descricao, 1, InStr(v_descricao, "#") - 1))

            'verifica existencia da incidencia na formula
            If VerificaFormulaIncidencia(mskcdVerba.Text, v_cdIncidencia, v_descricao) = 0 Then
                If Not RubricaIncidenciaCriticaINCLUI(v_cdIncidencia, v_descricao) Then
                    'jogando para a lista positiva a incidencia
                    lstVerbaIncidenciaPositivo.AddItem(lstIncidencia.Text)
                    lstIncidencia.RemoveItem(v_listindex)
                    v_alterou = True
                End If
            Else
                Exit Sub
            End If

            ' Runs even when nothing moved, so an empty or zero formula always becomes "0" here.
            If Val(mskFormula.Text) = 0 Then
                mskFormula.Text = "0"
            End If

            ' Fields are updated and re-enabled only after an actual move, keeping them in step
            ' with the positive list.
            If v_alterou Then
                RubricaAtualizaCampos()
                'inclusao de verba na fórmula
                RubricaHabilitaCampos()
            End If

            'tratamento de erro
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A drop on the incidence list runs Move_VerbaIncidenciaPositivo and then
    ''' Move_VerbaIncidenciaNegativo, in that order. After that it calls Drag(2) on the positive
    ''' list on desktop and clears locBotao1. It does nothing while locProcessando is set.
    ''' </summary>
    Public Sub lstIncidencia_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)
        Try

            're-entrancia - bloqueio
            If locProcessando Then Exit Sub
            Call Move_VerbaIncidenciaPositivo()
            Call Move_VerbaIncidenciaNegativo()
            If supAmbienteDesktop() Then
                Call CObj(lstVerbaIncidenciaPositivo).Drag(2)
            End If
            locBotao1 = False

            'tratamento de erro
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

End Class
