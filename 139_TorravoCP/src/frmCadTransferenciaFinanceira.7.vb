' Loads the fund-source rows of one financial transfer into the shared grid dataset glfGridData
' and validates each cell as it is typed or picked from a lookup. Lookup functions write the
' chosen code into the current dataset row, refresh the grid and send a Tab. Validators check that
' the code is registered and not repeated in another row, then put the row cursor back. The
' validators read masks and flags from glfParametrosMovimento, so subInicializaParametrosMovimento
' has to load it first. Value formatting, header-before-grid focus order and the report option
' panel are handled here too.
Imports CP.Geral
Imports FluentValidation
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmCadTransferenciaFinanceira
    Inherits SUControls.SUForm

#Region "Declaração de variáveis globais"

#End Region


    ''' <summary>
    ''' Rebuilds the grid for one transfer and keeps an "_Old" copy of each editable column holding
    ''' the values as loaded.
    ''' </summary>
    Private Sub subCarregaGrid(ByVal paridTransferenciaFinanceira As Short)
        Dim vcontainer As New clsContainer
        Dim vSQL As String
        Dim vCriterio As Object = Nothing

        vSQL = "SELECT * FROM PPATransferenciaFinanceiraFR "

        ' Both containers are emptied first, so rows from a transfer shown earlier do not stay
        ' behind.
        glfGridData.Dados.DeleteAll()
        glfContainerAuxGridExcluiLinha.DeleteAll()

        ' The id is put straight into the SQL text. Ordering by the row id keeps the grid order
        ' stable between loads.
        CarregaSQL_PA(vSQL & "WHERE idTransferenciaFinanceira = " & paridTransferenciaFinanceira & " ORDER BY idTransferenciaFinanceiraFR", vcontainer, False)
        glfGridData.Dados.LoadFromContainer(vcontainer, "", False)
        glfGridData.Dados.MoveFirst()
        ' For each row, the fund source is stored unmasked in its _Old column, and cdAplicacao is
        ' unmasked and passed through fugRetornaCdAplicacaoID.
        Do While Not glfGridData.Dados.EOF
            glfGridData.Dados.FieldByName("CdFonteRecurso_Old").AsInteger = supTiraMascara(glfGridData.Dados.FieldByName("CdFonteRecurso").AsInteger, vCriterio)
            glfGridData.Dados.FieldByName("cdAplicacao").AsString = fugRetornaCdAplicacaoID(supTiraMascara(glfGridData.Dados.FieldByName("cdAplicacao").AsString, vCriterio))
            ' The copy is taken after cdAplicacao has been converted, so the _Old value matches
            ' the converted form shown in the grid.
            glfGridData.Dados.FieldByName("cdAplicacao_Old").AsString = glfGridData.Dados.FieldByName("cdAplicacao").AsString
            glfGridData.Dados.FieldByName("nmTransferencia_Old").AsString = glfGridData.Dados.FieldByName("nmTransferencia").AsString
            glfGridData.Dados.FieldByName("vlTransferidoFR_Old").AsCurrency = glfGridData.Dados.FieldByName("vlTransferidoFR").AsCurrency
            glfGridData.Dados.MoveNext()
        Loop
        glfGridData.Atualiza()
        ' The first row is selected only when rows exist, so an empty grid is left without a
        ' selection.
        If glfGridData.Dados.Count > 0 Then trgTransferenciaFinanceiraFR.RowIndex = 1
    End Sub


    Private Sub txtVlMovimento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlMovimento.KeyDown
        ' Any key in the value field turns off the print button while the value is being edited.
        sbbButtonBar.ButtonEnabled("Imprime") = False
        supVerificaTeclasEspeciais(txtVlMovimento, KeyCode)
    End Sub

    Private Sub txtVlMovimento_KeyPress(ByRef KeyAscii As Short) Handles txtVlMovimento.KeyPress
        supInputNumerico(txtVlMovimento, KeyAscii)
    End Sub

    Private Sub txtVlMovimento_Leave() Handles txtVlMovimento.Leave
        ' Pending window events are processed before the field is validated.
        VB6Methods.DoEvents6()

        If (supValidaCampo(txtVlMovimento)) Then
            ' Formatting happens only when the date is filled and the value is numeric and filled.
            ' For example, 1234.5 becomes 1,234.50, with separators from the current locale.
            If (supCampoPreenchido(mskdtAlteracao) AndAlso supNumericoPreenchido(txtVlMovimento, False) AndAlso supCampoPreenchido(txtVlMovimento)) Then
                txtVlMovimento.Text = VB6Methods.Format6(txtVlMovimento.Text, "#,###,###,###,##0.00", 0, 0)
            End If
        End If
    End Sub

    ' Rotina para inicializar cada um dos objetos relacionados à Entrada de Movimentações. 
    Private Sub subInicializaParametrosMovimento()
        Dim vExercicio As String

        Try
            ' The object is created before the load is attempted, so if CarregaVigencia throws,
            ' the shared field still holds a new but unloaded object.
            glfParametrosMovimento = New clsParametrosPL
            ' The validity is loaded from the first day of the exercise year: "01/01/" followed by
            ' glbExercicio.
            vExercicio = "01/01/" & glbExercicio
            glfParametrosMovimento.CarregaVigencia(vExercicio)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the form and then releases the shared parameter and service objects. The validators
    ''' dereference glfParametrosMovimento, so they cannot run after this.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Hide()
        'Libera objetos
        glfParametrosMovimento = Nothing
        glfServicoTransfFinanc = Nothing
    End Sub

    Private Sub trgTransferenciaFinanceiraFR_Enter() Handles trgTransferenciaFinanceiraFR.Enter
        VB6Methods.DoEvents6()

        ' Focus goes back to the first empty header field, in this order: date, origin UG,
        ' destination UG, purpose, value. The grid cannot be edited until all of them are filled.
        If mskdtAlteracao.Text = "" Then
            subVoltaCampo(mskdtAlteracao)
        ElseIf mskcdUGOrigem.Text = "" Then
            subVoltaCampo(mskcdUGOrigem)
        ElseIf mskcdUGDestino.Text = "" Then
            subVoltaCampo(mskcdUGDestino)
        ElseIf txtdsFinalidade.Text = "" Then
            subVoltaCampo(txtdsFinalidade)
        ElseIf txtVlMovimento.Text = "" Then
            ' The value field is checked once more with supCampoPreenchido before focus is sent
            ' back to it.
            If Not supCampoPreenchido(txtVlMovimento) Then subVoltaCampo(txtVlMovimento)
        End If
    End Sub

#Region "Manutenção grid"
    Public Function subClickConsultacdFonteRecurso() As Boolean
        Try
            ' These globals are the parameters that sugConsultaTabela reads. The selected code
            ' comes back in glbItemSelect, which is empty when nothing was chosen.
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
            glbTituloConsulta = "Fonte de Recursos"
            glbNomeTabela = "QueryFonteRecurso"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[cdFonteRecurso] [dsFonteRecurso]"
            glbRetorno = "cdFonteRecurso"
            glbTamanhoColunas = "8 46"

            ' With glbUsaAudesp the list stops at code 7, matching the 1 to 7 range that
            ' subValidateCellcdFonteRecurso enforces.
            If glbUsaAudesp Then
                glbSQL = "SELECT * FROM QueryFonteRecurso WHERE cdFonteRecurso <= 7 ORDER BY cdFonteRecurso"
            Else
                glbSQL = "SELECT * FROM QueryFonteRecurso ORDER BY cdFonteRecurso"
            End If
            sugConsultaTabela(glbSQL)
            If glbItemSelect <> "" Then
                glfGridData.Dados.FieldByName("cdFonteRecurso").AsInteger = glbItemSelect
                glfGridData.Atualiza()
                glfGridData.PreencheCelulaAtiva(glbItemSelect)
                ' The Tab moves the grid to the next cell after the code has been filled in.
                modRotinas.SendKeys("{TAB}", False)
            End If
            ' Returns True even when nothing was selected. It is False only when an exception was
            ' caught.
            subClickConsultacdFonteRecurso = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Function

    Public Function subValidateCellcdFonteRecurso(ByVal parValue As String) As Boolean
        Dim vdsFonteRecurso As String = ""
        Dim vCriterio As Object = Nothing
        Dim vWhere As String = ""
        Dim vRegistro As Short

        Try
            If (glbUsaAudesp) Then
                ' Under glbUsaAudesp, values such as 0 or 8 are rejected before any lookup.
                If Val(parValue) < 1 Or Val(parValue) > 7 Then
                    supSMsgBox("M1846 - Fonte de Recurso deve ser entre 1 e 7.", vbExclamation)
                    Exit Function
                End If
            End If
            ' An empty description from funBuscaFonteRecurso means the code is not registered.
            vdsFonteRecurso = Trim(funBuscaFonteRecurso(CInt(Val(parValue)), False, False, 0, ""))
            If vdsFonteRecurso = "" Then
                supSMsgBox("Fonte de Recurso " & parValue & " não cadastrada!", vbExclamation)
                Exit Function
            End If
            ' The cursor is saved here because LocateWhere moves it to the matching row.
            vRegistro = glfGridData.Dados.Index
            ' When an application code is present, or either zero flag is set, the fund source and
            ' application code must be unique together.
            If (Val(parValue) > 0 And glfGridData.Dados.FieldByName("cdAplicacao").AsString <> "") Or _
                                glfExisteFonteRecursoZero Or glfExisteDetalhamentoZero Then
                vWhere = ""
                ' Each code is matched in three forms: as typed, unmasked, and masked with every 0
                ' in the mask turned into #. A row stored in any of these forms is found.
                vWhere = vWhere & "(cdFonteRecurso = " & parValue & " OR"
                vWhere = vWhere & " cdFonteRecurso = " & supTiraMascara(parValue, vCriterio) & " OR"
                vWhere = vWhere & " cdFonteRecurso = " & supEditaMascara(parValue, Replace(glfParametrosMovimento.MascaraFonteRecursos, "0", "#")) & ")"
                vWhere = vWhere & " AND "
                vWhere = vWhere & "(cdAplicacao = '" & glfGridData.Dados.FieldByName("cdAplicacao").AsString & "' OR"
                vWhere = vWhere & " cdAplicacao = '" & supTiraMascara(glfGridData.Dados.FieldByName("cdAplicacao").AsString, vCriterio) & "' OR"
                vWhere = vWhere & " cdAplicacao = '" & supEditaMascara(glfGridData.Dados.FieldByName("cdAplicacao").AsString, Replace(glfMascaraAplicacao, "0", "#")) & "')"
                If glfGridData.Dados.LocateWhere(vWhere, True) Then
                    ' A match on the row being edited is that row itself, not a duplicate.
                    If vRegistro <> glfGridData.Dados.Index Then
                        supSMsgBox("Fonte de Recurso " & parValue & " e Código de Aplicação/Detalhamento da Fonte " & _
                                    glfGridData.Dados.FieldByName("cdAplicacao").AsString & " já informado!", vbExclamation)
                        Exit Function
                    End If
                End If

            ElseIf Not (glfParametrosMovimento.UtilizaCodigoAplicacao Or glfParametrosMovimento.UtilizaDetalhamentoFR) Then
                ' When neither application codes nor FR detailing are in use, the fund source
                ' alone must be unique. This branch searches using the value already stored in the
                ' current row, not parValue.
                vWhere = ""
                vWhere = vWhere & "(cdFonteRecurso = " & glfGridData.Dados.FieldByName("cdFonteRecurso").AsInteger & " OR"
                vWhere = vWhere & " cdFonteRecurso = " & supTiraMascara(glfGridData.Dados.FieldByName("cdFonteRecurso").AsInteger, vCriterio) & " OR"
                vWhere = vWhere & " cdFonteRecurso = " & supEditaMascara(glfGridData.Dados.FieldByName("cdFonteRecurso").AsInteger, Replace(glfParametrosMovimento.MascaraFonteRecursos, "0", "#")) & ")"
                If glfGridData.Dados.LocateWhere(vWhere, True) Then
                    If vRegistro <> glfGridData.Dados.Index Then
                        supSMsgBox("Fonte de Recurso " & glfGridData.Dados.FieldByName("cdFonteRecurso").AsInteger & " já informado!", vbExclamation)
                        Exit Function
                    End If
                End If
            End If

            ' The cursor is moved back to the row being edited after the duplicate search.
            glfGridData.Dados.Index = vRegistro

            subValidateCellcdFonteRecurso = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Abre a tela de consulta para seleção do Codigo Aplicação (1 a 4 Dig)
    ''' </summary>
    Public Function subClickConsultacdAplicacao() As Boolean

        Try
            ' glbWhere limits the lookup to application records with idAplicacao = 1, the same id
            ' that subValidateCellcdAplicacao passes to funBuscaCodigoAplicacao.
            glbWhere = "idAplicacao = 1"
            funConsultaTabela("CodigoAplicacao", True)

            If glbItemSelect <> "" Then
                glfGridData.Dados.FieldByName("cdAplicacao").AsString = glbItemSelect
                glfGridData.Atualiza()
                glfGridData.PreencheCelulaAtiva(glbItemSelect)
                modRotinas.SendKeys("{TAB}", False)
            End If

            subClickConsultacdAplicacao = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Valida o campo do código de Aplicação
    ''' </summary>
    Public Function subValidateCellcdAplicacao(ByRef parValue As String) As Boolean
        Dim vWhere As String = ""
        Dim vciCodigoAplic As Integer
        Dim vCriterio As Object = Nothing
        Dim vRegistro As Short

        Try
            ' An empty value or "0" is accepted only when glfExisteDetalhamentoZero is set.
            ' Otherwise the function returns False without showing a message.
            If (parValue <> "" And parValue <> "0") Or glfExisteDetalhamentoZero Then

                parValue = supTiraMascara(parValue, vCriterio)

                If (glfParametrosMovimento.UtilizaCodigoAplicacao Or glfParametrosMovimento.UtilizaDetalhamentoFR) And Trim(glfMascaraAplicacao) <> "" Then
                    ' Right-pads the value with zeros up to the length of the unmasked mask. For
                    ' example, with a 4-digit unmasked mask, "12" becomes "12" & "00" = "1200".
                    parValue = Trim(parValue) & VB6Methods.String6(VB6Methods.Len6(supTiraMascara(glfMascaraAplicacao, vCriterio)) - VB6Methods.Len6(parValue), "0")
                End If

                ' A value whose Val is zero is reset to 0 before the conversion below.
                If Val(parValue) = 0 Then
                    parValue = 0
                End If

                ' The string is converted implicitly to Integer for the registry lookup.
                vciCodigoAplic = parValue

                If Trim(funBuscaCodigoAplicacao(vciCodigoAplic, False, 1, 0, 0)) = "" Then
                    supSMsgBox("Código de aplicação " & parValue & " não cadastrado!", vbExclamation)
                    Exit Function
                End If
                ' The cursor is saved because the LocateWhere below moves it.
                vRegistro = glfGridData.Dados.Index

                ' The fund source is read as text and converted with CDbl to test whether it is
                ' positive.
                If (CDbl(glfGridData.Dados.FieldByName("cdFonteRecurso").AsString) > 0 And parValue <> "") Or
                    glfExisteFonteRecursoZero Or glfExisteDetalhamentoZero Then

                    'aqui a aplicaçao já esta com o cod aplicacao tudo junto, e pode ter mascara ou nao.
                    vWhere = ""
                    vWhere = vWhere & "(cdFonteRecurso = " & glfGridData.Dados.FieldByName("cdFonteRecurso").AsInteger & " OR"
                    vWhere = vWhere & " cdFonteRecurso = " & supTiraMascara(glfGridData.Dados.FieldByName("cdFonteRecurso").AsInteger, vCriterio) & " OR"
                    vWhere = vWhere & " cdFonteRecurso = " & supEditaMascara(glfGridData.Dados.FieldByName("cdFonteRecurso").AsInteger, Replace(glfParametrosMovimento.MascaraFonteRecursos, "0", "#")) & ")"
                    vWhere = vWhere & " AND "
                    vWhere = vWhere & "(cdAplicacao = '" & parValue & "' OR"
                    vWhere = vWhere & " cdAplicacao = '" & supTiraMascara(parValue, vCriterio) & "' OR"
                    vWhere = vWhere & " cdAplicacao = '" & supEditaMascara(parValue, Replace(glfMascaraAplicacao, "0", "#")) & "')"

                    If glfGridData.Dados.LocateWhere(vWhere, True) Then
                        If vRegistro <> glfGridData.Dados.Index Then
                            supSMsgBox("Fonte de Recurso " & glfGridData.Dados.FieldByName("cdFonteRecurso").AsInteger & " e Código de Aplicação/Detalhamento da Fonte " & parValue & " já informado!", vbExclamation)
                            Exit Function
                        End If
                    End If
                End If

                ' The cursor is moved back to the edited row before the value is masked again.
                glfGridData.Dados.Index = vRegistro

                If (glfParametrosMovimento.UtilizaCodigoAplicacao Or glfParametrosMovimento.UtilizaDetalhamentoFR) And Trim(glfMascaraAplicacao) <> "" Then
                    ' parValue is passed ByRef, so the caller receives the value in its masked
                    ' form.
                    parValue = supEditaMascara(parValue, Replace(glfMascaraAplicacao, "0", "#"))
                End If

            Else
                Exit Function
            End If

            glfGridData.Atualiza()
            subValidateCellcdAplicacao = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Function

#End Region

    Private Sub trgTransferenciaFinanceiraFR_ColumnChange() Handles trgTransferenciaFinanceiraFR.ColumnChange
        Dim vCriterio As Object = Nothing

        ' Column 4 holds the application code. When the grid column changes, the code stored in
        ' the dataset is replaced by its unmasked form and the grid is refreshed.
        Select Case trgTransferenciaFinanceiraFR.ColumnIndex
            Case 4
                glfGridData.Dados.FieldByName("cdAplicacao").AsString = supTiraMascara(glfGridData.Dados.FieldByName("cdAplicacao").AsString, vCriterio)
                glfGridData.Atualiza()
        End Select
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        If ActiveControl6 Is cmdCancela Then 'true when enter is pressed
            Try
                ' Hides the report options panel without printing.
                PanRelatorio.Visible = False
            Catch ex As Exception
                supSMsgBox(supRetornaErroTraduzido(Err(), True), vbInformation)
            End Try
        End If
    End Sub


    Private Sub cmdOK_Click() Handles cmdOK.Click
        'Personalização do relatório PPA
        If (optOpcaoRelatorio(0).Value) Then
            ' Option 0 prints annex XI and any other option prints the registration report. The
            ' panel is hidden before printing in both cases.
            Me.PanRelatorio.Visible = False
            ImprimeAnexoXI()
        Else
            Me.PanRelatorio.Visible = False
            ImprimeCadastral()
        End If
    End Sub
End Class
