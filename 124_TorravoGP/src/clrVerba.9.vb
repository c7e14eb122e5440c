' Sets up and prints the Verba form, sharing form controls, glb* globals and loc* fields with the
' rest of the partial class. Form_Load decides whether the form is read-only (from the security
' lock and the calculation state) and fills the combos, tab panels and grids. It also makes sure
' the TipoProcesso rows it needs exist, and it uses the trigger object that
' FactoryTriggerTCE_Initialize picks by the company's state abbreviation. Form_Unload closes
' recordsets and releases the lock taken at load. The two print routines read joined tables and
' write each report line through glbColunas, then supMontaImprimeLinhaDetalhe.
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrVerba
    Inherits SULibrary.SUControlador

    Public WithEvents cboTipo As SUControls.ISUComboBox
    ''' <summary>
    ''' These five panels act as tab pages: desktop mode gives them the same size and no border, and
    ''' TrocaTab switches between them.
    ''' </summary>
    Public WithEvents picIncidencia As SUControls.ISUPictureBox
    Public WithEvents picProcesso As SUControls.ISUPictureBox
    Public WithEvents picDefinicao As SUControls.ISUPictureBox
    Public WithEvents picProporcional As SUControls.ISUPictureBox
    Public WithEvents picRubrica As SUControls.ISUPictureBox
    Public WithEvents lblProporcional As SUControls.ISULabel
    ''' <summary>
    ''' Each pair of option buttons picks the ORDER BY of one report; if neither button of a pair is
    ''' set, the query runs with no ORDER BY clause.
    ''' </summary>
    Public WithEvents optIncidenciaNumerica As SUControls.ISUOptionButton
    Public WithEvents optIncidenciaalfabetica As SUControls.ISUOptionButton
    Public WithEvents optTipoNumerico As SUControls.ISUOptionButton
    Public WithEvents optTipoAlfabetico As SUControls.ISUOptionButton


    ''' <summary>
    ''' Runs in a fixed order: Form_Initialize and the default properties come first, then read-only
    ''' mode, combos, layout, the trigger Init, the tab switch and grid setup, with the hourglass
    ''' cursor showing for the whole load.
    ''' </summary>
    Sub Form_Load()

        Try

            Call Form_Initialize()

            Call ajustaPropriedadesPadrao(Me.Form)

            If supAmbienteDesktop() Then
                pnlAviso.BackColor = Color.Yellow
            End If

            locLerFichaFinanceira = -1

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            locPrimeira = True

            ' Segurança: Bloqueia Verba quando a mesma está em processo de Cálculo ou Interrompido --------------------------------------

            If SegurancaVerbaCreate() = 0 Then
                ' Any non-empty text from Verifica_Seguranca_Calculo means a calculation is
                ' running or was interrupted, so the main fields are disabled and the user is
                ' warned.
                somenteConsulta = Verifica_Seguranca_Calculo(dadosSelecaoFuncionario) <> "" ' Segurança Verba
                If somenteConsulta Then
                    If supAmbienteDesktop() Then
                        Me.Form.Caption = "Verba (Consulta)"
                    End If
                    txtdsVerba.Enabled = False
                    txtDsAbreviada.Enabled = False
                    mskFormula.Enabled = False
                    cboTipo.Enabled = False
                    cboCategoria.Enabled = False
                    If supAmbienteDesktop() Then
                        mskcdVerba.ForeColor = System.Drawing.Color.Blue
                        mskcdVerba.BackColor = VB6Support.FromOleColor6(&H80FFFF)
                    End If
                    Call supSMsgBox("Existe um Processo de Cálculo em andamento ou interrompido.", 16)
                Else
                    If supAmbienteDesktop() Then
                        Me.Form.Caption = "Verba"
                    End If
                End If
            Else
                ' When SegurancaVerbaCreate returns anything but 0, the form opens read-only
                ' whatever the calculation state is, and no message is shown.
                somenteConsulta = True
                If supAmbienteDesktop() Then
                    Me.Form.Caption = "Verba (Consulta)"
                End If
                txtdsVerba.Enabled = False
                txtDsAbreviada.Enabled = False
                mskFormula.Enabled = False
                cboTipo.Enabled = False
                cboCategoria.Enabled = False
                If supAmbienteDesktop() Then
                    mskcdVerba.ForeColor = System.Drawing.Color.Blue
                    mskcdVerba.BackColor = VB6Support.FromOleColor6(&H80FFFF)
                End If
            End If

            ' -------------------------- Segurança
            If supAmbienteDesktop() Then
                ' Centers the notice panel on the form, for example a form 8000 high with a
                ' 2000-high panel gives Top = 3000.
                pnlAviso.Top = (Me.Form.Height - pnlAviso.Height) / 2
                pnlAviso.Left = (Me.Form.Width - pnlAviso.Width) / 2
                pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)
                pnlAviso.ForeColor = System.Drawing.Color.Blue
            End If
            'Preenchimento de Combos
            cboClassificacao.AddItem("Código", -1)
            ' Items keep the order they are added in, so ListIndex 0 on the next line selects
            ' "Código".
            cboClassificacao.AddItem("Descrição", -1)
            cboClassificacao.AddItem("Sequência", -1)
            cboClassificacao.ListIndex = 0
            cboTipo.AddItem("Folha", -1)
            cboCategoria.AddItem("Provento", -1)
            cboCategoria.AddItem("Desconto", -1)
            cboCategoria.AddItem("Formadora", -1)
            cboCategoria.AddItem("Vantagem", -1)
            cboReferencia.AddItem("Horas", -1)
            cboReferencia.AddItem("Valor", -1)
            cboReferencia.AddItem("Dias", -1)
            cboReferencia.AddItem("Percentual", -1)
            cboReferencia.AddItem("Unidade", -1)


            If supAmbienteDesktop() Then

                ' Sizes are in the form's own units; the panels are 240 narrower and 500 shorter
                ' than picTabs so they fit inside it.
                picTabs.Width = 13635
                picTabs.Height = 6950
                picIncidencia.Width = 13395
                picIncidencia.Height = 6450
                picProcesso.Width = 13395
                picProcesso.Height = 6450

                picDefinicao.Width = 13395
                picDefinicao.Height = 6450
                picProporcional.Width = 13395
                picProporcional.Height = 6450
                picRubrica.Width = 13395
                picRubrica.Height = 6450

                picDefinicao.BorderStyle = 0
                picProcesso.BorderStyle = 0
                picIncidencia.BorderStyle = 0
                picProporcional.BorderStyle = 0
                picRubrica.BorderStyle = 0

                fraImpressao.Top = 1
                fraImpressao.Left = 1
                fraImpressao.Height = Me.Form.Height
                fraImpressao.Width = Me.Form.Width
            End If

            ' locFactoryTriggerTCE must already hold an instance, as FactoryTriggerTCE_Initialize
            ' creates, or this call raises and falls to the Catch.
            locFactoryTriggerTCE.Init(Me.Form)

            Call TrocaTab(Me.picTabs, 0)


            ' ---------------------------------------------------
            ReDim locArrayProporcional(1)

            ' The proportional grid starts with a single row, and its backing array is resized to
            ' indexes 0 and 1 just above.
            trgProporcional.Rows = 1

            Call CarregaTipoCalculo()

            locLimite = 999
            If supAmbienteDesktop() Then
                lblProporcional.ForeColor = SystemColors.ActiveCaptionText
                lblProporcional.BackStyle = 1
            End If


            ReDim locMatrizVerbasFicha(0)

            ' Type 16 is checked through the shared glbSnapShot; if the query fails the load stops
            ' here and the grids are never set up.
            If Not supCreateRecordset("Select * from TipoProcesso" &
                                " where cdTipoProcesso = 16",
                                0, glbDatabase, glbDataBaseODBC,
                                TipoRecordset.trdbOpenSnapshot, glbPlataforma) Then Exit Sub
            ' Type 17 is inserted only together with a missing type 16, so a database that already
            ' has 16 but lacks 17 is left as it is.
            If glbSnapShot.EOF Then
                If Not supCreateRecordset("insert into TipoProcesso(cdTipoProcesso,dsTipoProcesso)" &
                                    " values (16,'Críticas Mensais')",
                                    0, glbDatabase, glbDataBaseODBC,
                                    TipoRecordset.trdbOpenDynaset, glbPlataforma) Then Exit Sub
                If Not supCreateRecordset("insert into TipoProcesso(cdTipoProcesso,dsTipoProcesso)" &
                                    " values (17,'Mvto Fixo(Geral) Automático')",
                                    0, glbDatabase, glbDataBaseODBC,
                                    TipoRecordset.trdbOpenDynaset, glbPlataforma) Then Exit Sub
            End If
            ' The shared snapshot is closed so later calls that reuse glbSnapShot start fresh.
            glbSnapShot.Close()

            glfTiposProcessoAnterior = New SULibrary.clsContainer()
            glfTiposProcessoAnterior.AddField("cdTipoProcesso", SULibrary.enuContainerDataType.ctnINTEGER)

            glfclseSocialValida = New clseSocialValida()
            glfclseSocialValida.CarregaItensCombo(Me.cboextDecisao, "extDecisao", "")

            Call subInicializaGridAfastamentos()
            ' Both grids are filled for the verba code currently in mskcdVerba, which Val turns
            ' into a number (text with no leading digits gives 0).
            Call subPopularGridAfastamentos(9, CType(Val(mskcdVerba.Text), Short))

            Call subInicializaGridFaltas()
            Call subPopularGridFaltas(9, CType(Val(mskcdVerba.Text), Short))

            Call supVoltaCampo(mskcdVerba)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Picks the state-specific trigger class by the company's UF: SC, RS, MG and SP each get their
    ''' own class, and any other value gets the base TriggerTCE.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()
        Try
            siglaUFEmpresa = RetornaSiglaUFEmpresa()
            If siglaUFEmpresa = "SC" Then
                locFactoryTriggerTCE = New clsTriggerFENRETECVerba
            ElseIf siglaUFEmpresa = "RS" Then
                locFactoryTriggerTCE = New clsTriggerTCERSVerba
            ElseIf siglaUFEmpresa = "MG" Then
                locFactoryTriggerTCE = New clsTriggerTCEMG_Verba
            ElseIf siglaUFEmpresa = "SP" Then
                locFactoryTriggerTCE = New clsTriggerTCESP_Verba
            Else
                locFactoryTriggerTCE = New TriggerTCE
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' On Error Resume Next lets each cleanup step run even if an earlier one fails, so the
    ''' security lock is still dropped when closing snpVerba raises.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        Call supFechaForm(Me.Form)

        If Not snpVerba Is Nothing Then snpVerba.Close()


        ' Releases the lock taken by SegurancaVerbaCreate during Form_Load.
        Call SegurancaVerbaDrop() 'Segurança

        glfTiposProcessoAnterior = Nothing
        glfclseSocialValida = Nothing
        glfclseSocialRubrica = Nothing
    End Sub
    ''' <summary>
    ''' Returns True (-1 as Short) when the stored composition of formula PFormula has "AR" at
    ''' characters 5 to 6 and "F" at character 14; it returns False (0) if the query fails or no row
    ''' matches.
    ''' </summary>
    Private Function FormulaDeArredondamento(PFormula As Object) As Short

        Dim locSQL As String
        Dim snp As DAORecordset
        ' PFormula is joined straight into the SQL text, so it must hold a plain numeric code.
        locSQL = "SELECT dsComposicaoFormula from Formula where cdFormula = " & PFormula
        FormulaDeArredondamento = False

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.trdbOpenSnapshot, glbPlataforma, snp) Then
            Exit Function
        End If

        If Not snp.EOF Then
            If Mid(CStr(snp("dsComposicaoFormula").Value), 5, 2) = "AR" And
               Mid(CStr(snp("dsComposicaoFormula").Value), 14, 1) = "F" Then
                FormulaDeArredondamento = True
            End If
        End If

        snp.Close()

    End Function

    ''' <summary>
    ''' Prints one block per incidência, listing every linked verba with its sign; the rows must
    ''' arrive grouped by cdIncidencia, which both ORDER BY choices ensure.
    ''' </summary>
    Private Sub Imprime_Incidencia()
        'Imprime a Amarração da Incidência x Verba
        Dim locSQLAux As String = ""
        Dim snpAux As DAORecordset
        Dim locTipoOrdem As String = ""

        Try

            ' The LEFT JOINs keep incidências that have no verba; such rows carry nulls in cdVerba
            ' and TpCategoria.
            locSQLAux = "SELECT incidenciaCalculo.cdincidencia, incidenciaCalculo.dsIncidencia, Verba.cdVerba, Verba.TpCategoria,VerbaIncidencia.inOperacao from IncidenciaCalculo "
            locSQLAux = locSQLAux & "LEFT JOIN "
            locSQLAux = locSQLAux & "(VerbaIncidencia LEFT JOIN Verba ON VerbaIncidencia.cdVerba = Verba.cdVerba) "
            locSQLAux = locSQLAux & "ON VerbaIncidencia.cdIncidencia  = incidenciaCalculo.cdincidencia "

            If optIncidenciaNumerica.Value = True Then
                locSQLAux = locSQLAux & "ORDER BY incidenciaCalculo.cdincidencia, Verba.cdVerba"
                locTipoOrdem = "Ordem Numérica"
            ElseIf optIncidenciaalfabetica.Value = True Then
                locSQLAux = locSQLAux & "ORDER BY incidenciaCalculo.dsincidencia, Verba.cdVerba"
                locTipoOrdem = "Ordem Alfabética"
            End If

            If Not supCreateRecordset(locSQLAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.trdbOpenSnapshot, glbPlataforma, snpAux) Then Exit Sub


            If snpAux.EOF Then
                supSMsgBox("Tabela Incidência X Verba está Vazia.", 16)
            Else

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' Report 32 gets its header values as <@...@> segments: company name, sort order
                ' and the reference month as mm/yyyy.
                If supInicializaRelatorio(32, "<@" & glbNomeEmpresa & "@><@" & locTipoOrdem & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                    Dim locIncidencia As Short = 0
                    Dim locCont As Short

                    While Not snpAux.EOF

                        glbColunas(1).dsTexto = CStr(snpAux("cdIncidencia").Value)   'Código da Incidência
                        glbColunas(2).dsTexto = " "
                        glbColunas(3).dsTexto = CStr(snpAux("dsIncidencia").Value)   'Descricao da incidencia
                        glbColunas(4).dsTexto = "  =  "
                        locIncidencia = CType(snpAux("cdIncidencia").Value, Short)
                        glbColunas(5).dsTexto = "" ' Verba da Incidência
                        locCont = 0
                        ' Gathers every consecutive row with the same incidência code; leaving the
                        ' loop on EOF stops the code from reading a field past the last row.
                        Do While locIncidencia = snpAux("cdIncidencia").Value

                            ' At most 10 verbas fit on a printed line, so an incidência with 23
                            ' verbas prints lines of 10, 10 and 3, and the follow-on lines have
                            ' blank code and description.
                            If locCont > 9 Then
                                supMontaImprimeLinhaDetalhe()
                                glbColunas(1).dsTexto = " "   'Código da Incidência
                                glbColunas(2).dsTexto = " "
                                glbColunas(3).dsTexto = " "   'Descricao da incidencia
                                glbColunas(4).dsTexto = "  =  "
                                glbColunas(5).dsTexto = "" ' Verba da Incidência
                                locCont = 0
                            End If

                            ' A row with no linked verba puts a single blank in the verba column
                            ' in place of any codes.
                            If IsNull(snpAux("TpCategoria").Value) Or IsNull(snpAux("cdVerba").Value) Then

                                glbColunas(5).dsTexto = " "  ' Verba da Incidência

                            ElseIf snpAux("inOperacao").Value = "+" Then

                                ' The sign comes from inOperacao and the code is padded to four
                                ' digits, so verba 7 with "+" adds " +0007".
                                glbColunas(5).dsTexto =
                                        glbColunas(5).dsTexto & " +" & VB6Methods.Format6(snpAux("cdVerba").Value, "0000", 0, 0)

                            Else

                                glbColunas(5).dsTexto =
                                        glbColunas(5).dsTexto & " -" & VB6Methods.Format6(snpAux("cdVerba").Value, "0000", 0, 0)

                            End If

                            snpAux.MoveNext()
                            locCont = locCont + 1
                            If snpAux.EOF Then Exit Do
                        Loop

                        ' Prints the last partial line of the group, then a blank line to separate
                        ' incidências.
                        Call supMontaImprimeLinhaDetalhe()

                        Call supImprimeLinha(" ", " ")
                        If Not snpAux.EOF Then
                            snpAux.MovePrevious()
                            snpAux.MoveNext()
                        End If
                    End While
                    Call supFinalizaRelatorio(Nothing)
                End If
            End If
            snpAux.Close()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the verbas linked to the calculation type chosen in cmbTipoCalculo, with a Sim column
    ''' for each event flag set to "S".
    ''' </summary>
    Private Sub Imprime_TipoCalculo()
        'Imprime a Amarração do Tipo de Calculo x Verba
        Dim locSQLAux As String = ""
        Dim snpAux As DAORecordset
        Dim locCodTipoCalculo As Short
        Dim locDesTipoCalculo As String = ""
        Dim locOrdemSequencia As String = ""

        Try

            ' The code is taken from the text before the first "-", for example "3 - Mensal" gives
            ' "3 ", trimmed to 3; text with no "-" makes Mid get a length of -1 and raises, which
            ' the Catch handles.
            locCodTipoCalculo = CType(Trim(Mid(cmbTipoCalculo.Text, 1, InStr(cmbTipoCalculo.Text, "-") - 1)), Short)
            locDesTipoCalculo = cmbTipoCalculo.Text
            locSQLAux = "SELECT VerbaTipoCalculo.*, Verba.dsVerba from VerbaTipoCalculo, Verba "
            locSQLAux = locSQLAux & " where VerbaTipoCalculo.cdTipoCalculo = " & CStr(locCodTipoCalculo)
            locSQLAux = locSQLAux & " and VerbaTipoCalculo.cdVerba = Verba.cdVerba"

            If optTipoNumerico.Value = True Then
                locSQLAux = locSQLAux & " ORDER BY Verba.cdVerba"
                locOrdemSequencia = "  (ordem Numérica)"
            ElseIf optTipoAlfabetico.Value = True Then
                locSQLAux = locSQLAux & " ORDER BY Verba.dsVerba"
                locOrdemSequencia = "  (ordem Alfabética)"
            End If

            locDesTipoCalculo = locDesTipoCalculo & locOrdemSequencia

            If Not supCreateRecordset(locSQLAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.trdbOpenSnapshot, glbPlataforma, snpAux) Then Exit Sub


            If snpAux.EOF Then
                supSMsgBox("Nenhum registro selecionado na Tabela Tipo Calculo X Verba.", 16)
            Else

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' Report 89 gets the company name, the combo text plus the sort label, and the
                ' reference month as its header segments.
                If supInicializaRelatorio(89, "<@" & glbNomeEmpresa & "@><@" & locDesTipoCalculo & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                    While Not snpAux.EOF

                        glbColunas(1).dsTexto = CStr(snpAux("cdVerba").Value) 'Código da Verba
                        glbColunas(2).dsTexto = " "
                        glbColunas(3).dsTexto = CStr(snpAux("DsVerba").Value)  'Descricao da Verba
                        glbColunas(4).dsTexto = " "
                        ' Each flag column shows "Sim" only for the value "S"; any other value,
                        ' including "N", prints a blank.
                        glbColunas(5).dsTexto = If(snpAux("inAdmissao").Value = "S", "Sim", " ")
                        glbColunas(6).dsTexto = " "
                        glbColunas(7).dsTexto = If(snpAux("inDemissao").Value = "S", "Sim", " ")
                        glbColunas(8).dsTexto = " "
                        glbColunas(9).dsTexto = If(snpAux("inAfastamento").Value = "S", "Sim", " ")
                        glbColunas(10).dsTexto = " "
                        glbColunas(11).dsTexto = If(snpAux("inAusencia").Value = "S", "Sim", " ")
                        glbColunas(12).dsTexto = " "
                        glbColunas(13).dsTexto = If(snpAux("InFerias").Value = "S", "Sim", " ")

                        Call supMontaImprimeLinhaDetalhe()

                        snpAux.MoveNext()
                        If snpAux.EOF Then Exit While
                    End While
                    Call supFinalizaRelatorio(Nothing)
                End If
            End If
            snpAux.Close()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
