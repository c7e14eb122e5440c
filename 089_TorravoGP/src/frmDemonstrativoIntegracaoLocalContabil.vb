' Generates the accounting movements of one exercise month from a payroll calculation, then prints
' the report. On load, CarregarSelecao reads the earliest integration configuration and uses it to
' fill the date range and the organogram, and the calculation type and sequence combos are filled.
' Imprime first validates the dates. VerificaMesExercicio then confirms that the month has a
' configuration and stores its totalization level. After that the inputs are disabled and
' subGeraMovimento passes the form's choices and dadosSelecaoFuncionario to clsMovimentoContabil.
' The same lazily created clsMovimentoContabil instance carries the cancel flag and the interrupt
' flag between the buttons.
Option Strict Off
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDemonstrativoIntegracaoLocalContabil
    Inherits frmBase

    'Control Array SUFrame1 
    Public Frame1 As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)

    ''' <summary>
    ''' Selection criteria shared by the whole form. CarregarSelecao fills its dates and organogram,
    ''' the selection dialog edits it, and VerificaMesExercicio sets its totalization level. It is
    ''' then handed unchanged to GeraMovimentoContabil.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona

    Private glfArrayTamanho() As typTamanhoColunas
    Private glfArrayColunas() As typColunas
    Private glfLinha As String
    Private glfNomeTabela As String
    Private glfUG As String
    Private glfcdContabil As Short
    Private glfMascaraOrganograma As String


    ''' <summary>
    ''' Code of the chosen calculation type. It is set to 9 on load and on Limpa, and
    ''' subTesteTpCalculo also uses 9 when the combo text matches no row.
    ''' </summary>
    Private glfTpCalculo As Short
    Private glfNrAnoExercicio As Short
    Private glfNrMesExercicio As Short
    Private locImprimeCabecalho As Boolean
    Private glfTotalD As Decimal
    Private glfTotalC As Decimal
    Private snpValores As DAORecordset

    Private glfGeracaoMovimentoContabil_lazy As clsMovimentoContabil

    Private locCdUnidadeGestora As String
    Private locTamanhoCampoUnidadeGestora As Short
    Private locTabelaWork As String

    ''' <summary>
    ''' Creates the instance on first read. cmdCancela, Imprime and subGeraMovimento therefore all
    ''' work on one object, so a flag set by one is seen by the others.
    ''' </summary>
    Private Property glfGeracaoMovimentoContabil() As clsMovimentoContabil
        Get
            If glfGeracaoMovimentoContabil_lazy Is Nothing Then
                glfGeracaoMovimentoContabil_lazy = New clsMovimentoContabil
            End If
            Return glfGeracaoMovimentoContabil_lazy
        End Get
        Set(ByVal value As clsMovimentoContabil)
            glfGeracaoMovimentoContabil_lazy = value
        End Set
    End Property


    ''' <summary>
    ''' Fills the combo with descriptions ordered by code. If the recordset cannot be opened, the
    ''' combo stays empty. List positions follow this ordering, so subTesteTpCalculo maps the text
    ''' back to a code by description.
    ''' </summary>
    Private Sub subCarregaTpCalculo()
        Dim rsTpCalc As DAORecordset

        glbSQL = "SELECT dsTipoCalculo FROM TipoCalculo "
        glbSQL += " ORDER BY cdtipoCalculo "

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DAO, glbPlataforma, rsTpCalc) = -1 Then

            While Not rsTpCalc.EOF

                cboTipoCalculo.AddItem(rsTpCalc("dsTipoCalculo").Value, -1)
                rsTpCalc.MoveNext()
            End While
            rsTpCalc.Close()
        End If

    End Sub

    Private Sub cmdSeleciona_Click()
        Try

            ' Passing True refreshes only the organogram, so the dates the user already chose are
            ' kept.
            CarregarSelecao(True)

            ' A level of 0 means no level was chosen. It is replaced by 7, and glbPreencheNrNivel
            ' records that this was done.
            If dadosSelecaoFuncionario.nrNivelOrganograma = 0 Then
                dadosSelecaoFuncionario.nrNivelOrganograma = 7
                glbPreencheNrNivel = True
            End If

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = True
            ' Repeats the dialog while the month of the De date has no configuration and the user
            ' answers yes. When De and Até fall in different months or years, Até keeps its first
            ' three characters (day and slash) and takes its last seven characters (mm/yyyy) from
            ' De, so both dates stay in one month.
            Do
                GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
                mskdtDe.Text = dadosSelecaoFuncionario.dtDe
                mskDtAte.Text = dadosSelecaoFuncionario.dtAte
                If Month(mskdtDe.FormattedText) <> Month(mskDtAte.FormattedText) Or _
                   Year(mskdtDe.FormattedText) <> Year(mskDtAte.FormattedText) Then
                    mskDtAte.Text = VB.Left(mskDtAte.Text, 3) & VB.Right(mskdtDe.Text, 7)
                End If
            Loop While Not VerificaMesExercicio() AndAlso _
                       supFMsgBox("Deseja informar outro Mês e Ano do Exercício?", vbQuestion + vbYesNo, 0) = vbYes

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Picking the "Folha Mensal" entry also selects the matching option button. Other entries
    ''' leave the options as they are.
    ''' </summary>
    Private Sub cboTipoCalculo_Click() Handles cboTipoCalculo.Click
        Try
            Dim locFolhaMensal As Short


            locFolhaMensal = Procura_listindex(cboTipoCalculo, "Folha Mensal")

            If cboTipoCalculo.ListIndex = locFolhaMensal Then
                optFolhaMensal.Value = True
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After validation, the description is resolved to a code. For code 9 the HabilitacaoCalculo
    ''' check is run and the dates are reformatted as dd/mm/yyyy and written back to the selection.
    ''' The sequence combo is then reloaded for the type and the De date.
    ''' </summary>
    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Try

            If Not supValidaCampo(cboTipoCalculo) Then
                Exit Sub
            End If

            subTesteTpCalculo()

            If glfTpCalculo = 9 Then
                glbSQL = "SELECT * FROM HabilitacaoCalculo"
                ' The # date literal is written as mm/dd/yyyy because DAO SQL reads # literals in
                ' month-first order, whatever the regional settings.
                glbSQL = glbSQL & " where dtCompetencia =#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and TpCalculo = 9"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAO, glbPlataforma) Then
                    Exit Sub
                End If
                mskdtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                mskDtAte.Text = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
                dadosSelecaoFuncionario.dtDe = mskdtDe.Text
                dadosSelecaoFuncionario.dtAte = mskDtAte.Text
                glbSnapShot.Close()
            End If

            cboSqCalculoCarregarTabela(cboSqCalculo, glfTpCalculo, mskdtDe.Text)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub subTesteTpCalculo()

        ' Single quotes are doubled so that a description containing an apostrophe stays one SQL
        ' string literal.
        glbSQL = "SELECT * FROM TipoCalculo WHERE DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'"

        Dim rsTpCalc As DAORecordset
        ' If the query itself fails, glfTpCalculo keeps its previous value. Only an empty result
        ' falls back to 9.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DAO, glbPlataforma, rsTpCalc) = -1 Then
            If rsTpCalc.EOF = False Then
                glfTpCalculo = CShort(rsTpCalc("cdTipoCalculo").Value)
            Else
                glfTpCalculo = 9
            End If
            rsTpCalc.Close()
        End If
    End Sub


    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Try

            ' Only sets the flag on the shared generation object. Nothing else here stops the
            ' work.
            glfGeracaoMovimentoContabil.CancelaProcesso = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Dates are loaded before the sequences, because cboSqCalculoCarregarTabela reads mskdtDe.
    ''' </summary>
    Private Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Me)

            glbTipoFormatacao = 1

            CarregarSelecao(False)
            glfTpCalculo = 9

            subCarregaTpCalculo()
            cboTipoCalculo.ListIndex = Procura_listindex(cboTipoCalculo, "Folha Mensal")

            cboSqCalculoCarregarTabela(cboSqCalculo, glfTpCalculo, mskdtDe.Text)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub CarregarSelecao(ByVal somenteOrganograma As Boolean)
        Dim mskDtString As String

        ' Ascending order with top 1 picks the earliest exercise whose status is 'A' or 'F'.
        glbSQL = "SELECT top 1 nrAnoExercicio ,nrMesExercicio,cdOrganogramaContabil FROM ICTipo"
        glbSQL = glbSQL & " WHERE insituacao in ('A','F')"
        glbSQL = glbSQL & " ORDER BY nrAnoExercicio,nrMesExercicio"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAO, glbPlataforma) = -1 Then

            If glbSnapShot.EOF Then
                ' With no configuration the form cannot work. The window is shrunk to nothing and
                ' Ctrl+F4 is sent so that it closes.
                supSMsgBox("Não foram encontradas configurações para Integração Contábil.", vbExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Width = 0
                Height = 0
                SendKeys("^{F4}", False)
            Else
                If Not somenteOrganograma Then

                    ' Builds De as mm/yyyy, for example month 2 gives "02/" followed by the year.
                    ' Até is De plus one month minus one day, which is the last day of that month.
                    mskDtString = Format6(glbSnapShot("nrMesExercicio").Value, "00", 0, 0) & "/"
                    mskdtDe.Text = mskDtString & glbSnapShot("nrAnoExercicio").Value
                    mskDtAte.Text = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, mskdtDe.Text))
                    dadosSelecaoFuncionario.dtDe = mskdtDe.Text
                    dadosSelecaoFuncionario.dtAte = mskDtAte.Text


                End If
                dadosSelecaoFuncionario.cdOrganograma = CShort(glbSnapShot("cdOrganogramaContabil").Value)

            End If
        Else
            ' When the query fails, only the mouse pointer is reset and the fields keep whatever
            ' they held.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next
        ' The progress panel is visible only while subGeraMovimento runs, so closing the form is
        ' refused during generation.
        If pnlPercentual.Visible = True Then
            Cancel = -1
            Exit Sub
        End If

        dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = False
        InstanciaProgressoDestroi()
    End Sub


    Private Sub mskDtAte_ButtonClick() Handles mskDtAte.ButtonClick
        Try
            glbTopCalendario = Me.Top + mskDtAte.Top
            glbLeftCalendario = Me.Left + mskDtAte.Left
            GPForms.frmCalendario.Show(VBRUN.FormShowConstants.vbModal, Nothing)
            ' An empty glbdtCalendario means no date was picked, so the field is left as it was.
            If glbdtCalendario <> "" Then
                mskDtAte.Text = glbdtCalendario
            End If

            supVoltaCampo(mskDtAte)
            ' The TAB moves focus out of the field so that MskDtAte_Leave validates the picked
            ' date.
            SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub MskDtAte_Leave() Handles mskDtAte.Leave
        Try
            If Not supValidaCampo(mskDtAte) Then Exit Sub

            If Not supCampoPreenchido(mskDtAte) Then Exit Sub

            If Not IsDate6(mskDtAte.FormattedText) Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskDtAte)
                Exit Sub
            End If

            ' Both dates are compared as yyyy/mm/dd strings, whose text order matches date order.
            If Format6(mskDtAte.FormattedText, "yyyy/mm/dd", 0, 0) < Format6(mskdtDe.FormattedText, "yyyy/mm/dd", 0, 0) Then
                supSMsgBox("Data (Até) menor que Data (De).", vbExclamation)
                supVoltaCampo(mskDtAte)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Try
            ' Year and month come from De before it is validated.
            glfNrAnoExercicio = Year(Format6(mskdtDe.FormattedText, "DD/MM/YYYY", 0, 0))
            glfNrMesExercicio = Month(Format6(mskdtDe.FormattedText, "DD/MM/YYYY", 0, 0))
            ' Clears the interrupt flag left by a previous run so that this run can reach the
            ' report.
            glfGeracaoMovimentoContabil.locInterrompe = False

            If Not IsDate6(mskdtDe.Text) Then
                supSMsgBox("Data (De) não informada.", vbExclamation)
                Exit Sub
            End If

            If Not IsDate6(mskDtAte.Text) Then
                supSMsgBox("Data (Até) não informada.", vbExclamation)
                supVoltaCampo(mskDtAte)
                Exit Sub
            End If

            If Format6(mskDtAte.FormattedText, "yyyy/mm/dd", 0, 0) < Format6(mskdtDe.FormattedText, "yyyy/mm/dd", 0, 0) Then
                supSMsgBox("Data (Até) menor que Data (De).", vbExclamation)
                supVoltaCampo(mskDtAte)
                Exit Sub
            End If

            ' Besides the check, this stores the month's totalization level in
            ' dadosSelecaoFuncionario before generation reads it.
            If Not VerificaMesExercicio() Then Exit Sub

            subDesabilitaObjetos(False)

            subGeraMovimento()

            subDesabilitaObjetos(True)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' True enables the controls and False disables them. Imprime passes False before generation
    ''' and True after it.
    ''' </summary>
    Public Sub subDesabilitaObjetos(ByVal pEnabled As Boolean)
        cboTipoCalculo.Enabled = pEnabled
        Label3.Enabled = pEnabled
        Label4.Enabled = pEnabled
        cboSqCalculo.Enabled = pEnabled
        optDtCompetencia.Enabled = pEnabled
        optDtPagto.Enabled = pEnabled
        optFolhaMensal.Enabled = pEnabled
        optLocFun.Enabled = pEnabled
        optLocDesp.Enabled = pEnabled
        sbbButtonBar.Enabled = pEnabled
    End Sub

    ''' <summary>
    ''' Returns a Short, so True is stored as -1 and False as 0, and callers using Not get the
    ''' expected result. If the query fails, the result stays 0 and no message is shown.
    ''' </summary>
    Function VerificaMesExercicio() As Short


        glbSQL = "Select nrNivelIntegracao from ICTipo"
        glbSQL = glbSQL & " where cdTipoIntegracao = 1"
        ' Month and year are taken from De only. Até is kept within the same month elsewhere in
        ' the form.
        glbSQL = glbSQL & "   and nrMesExercicio = " & Month(mskdtDe.FormattedText)
        glbSQL = glbSQL & "   and nrAnoExercicio = " & Year(mskdtDe.FormattedText)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAO, glbPlataforma) = -1 Then
            VerificaMesExercicio = True

            If Not glbSnapShot.EOF Then
                dadosSelecaoFuncionario.nrNivelTotalizacao = CShort(glbSnapShot("nrNivelIntegracao").Value)
            Else
                supSMsgBox("Não foram encontradas configurações para Integração Contábil para este mês.", vbInformation)
                VerificaMesExercicio = False
            End If

            glbSnapShot.Close()

        End If

    End Function


    ''' <summary>
    ''' Restores the default calculation type, options and sequences, and re-enables the Imprime
    ''' button.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            dadosSelecaoFuncionario.dtDe = mskdtDe.Text
            sbbButtonBar.ButtonEnabled("Imprime") = True

            glfTpCalculo = 9

            cboTipoCalculo.ListIndex = Procura_listindex(cboTipoCalculo, "Folha Mensal")
            cboSqCalculoCarregarTabela(cboSqCalculo, glfTpCalculo, mskdtDe.Text)
            optDtCompetencia.Value = True
            optFolhaMensal.Value = True
            optLocFun.Value = True

            supVoltaCampo(cboTipoCalculo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            ' Only "Seleciona" is handled. Here errors are shown as a translated message box
            ' rather than through supTrataErro.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub subGeraMovimento()

        ' Showing the panel also blocks Form_Unload until generation ends.
        pnlPercentual.Visible = True

        glfGeracaoMovimentoContabil.GeraMovimentoContabil(mskdtDe, _
                                                          glfTpCalculo, _
                                                          CShort(cboSqCalculo.Text), _
                                                          optDtCompetencia.Value, _
                                                          pnlPercentual, _
                                                          0, _
                                                          optProvisao.Value, _
                                                          dadosSelecaoFuncionario)

        pnlPercentual.Visible = False

        ' The report is skipped when generation set locInterrompe.
        If Not glfGeracaoMovimentoContabil.locInterrompe Then
            subImprimeRelatorio()
        End If

        pnlPercentual.Visible = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


    End Sub

End Class
