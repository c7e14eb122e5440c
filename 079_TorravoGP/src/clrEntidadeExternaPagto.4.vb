' Runs the payment form for external entities. Lookup buttons fill code fields and their
' description labels, and Leitura loads an existing payment picked by date and sequence. Most
' lookups set shared globals (glbTituloConsulta, glbSQL, glbRetorno and others) before calling
' supConsultaTabela or ConsultaTabela, and the choice comes back in glbItemSelect. Form-level
' fields carry state between handlers: glfCdPessoa, set by the entity lookup, decides whether
' HabilitaBotoes checks for a closed calculation, and the payment-form lookup fills the INSS
' ceiling and maximum contribution discount. Some queries reuse the shared recordset snpWork,
' while others declare a local one.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrEntidadeExternaPagto
    Inherits SUControlador
    ''' <summary>
    ''' Sums the numeric campo3 values of glfDescricaoValores, shows the total in lbltotal and
    ''' copies it to glfXVlBruto for the code that reads that field.
    ''' </summary>
    Private Sub CalculaTotalPagto()
        Dim cont As Integer

        ' Reset before summing so repeated calls do not accumulate.
        glfTotalPagto = 0
        ' Starts at index 1, so element 0 is never summed.
        For cont = 1 To VB6ArrayMethods.UBound6(glfDescricaoValores, 1)
            ' Non-numeric or blank entries are skipped rather than raising, e.g. campo3 values
            ' "100", "" and "50.5" give 150.5.
            If VB6Methods.IsNumeric6(glfDescricaoValores(cont).campo3) Then
                glfTotalPagto = glfTotalPagto + glfDescricaoValores(cont).campo3
            End If
        Next

        ' The format forces two decimals with group separators, e.g. 1234.5 shows as 1,234.50,
        ' with separators following the regional settings.
        lbltotal.Caption = "Valor Total --> " & VB6Methods.Format6(glfTotalPagto, "#,##0.00", 0, 0)
        glfXVlBruto = glfTotalPagto
    End Sub
    ''' <summary>
    ''' Enables Grava and Exclui from the user's permissions. parEdicao True means an existing
    ''' record is loaded, and only then can Exclui be enabled. Both start disabled, so each path
    ''' turns on only what it allows.
    ''' </summary>
    Public Sub HabilitaBotoes(parEdicao As Boolean)
        Dim inCalculoFechado As Short
        '-----------------------------------------------------------------
        'So habilita botoes de gravacao apos leitura do arquivo
        '-----------------------------------------------------------------

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        '------------------------------------------------------------
        'Se Calculo estiver fechado desabilita as opcoes de gravacao
        '------------------------------------------------------------
        If glfCdPessoa > 0 Then
            ' Both arguments are the first day of the payment month built from mskDtPagamento, so
            ' the check covers that single month. It runs only for an entity with a linked person
            ' (glfCdPessoa > 0).
            If VerificaDataMovimentoFolha("01/" & VB6Methods.Format6(Me.mskDtPagamento.Text, "mm/yyyy", 0, 0), "01/" & VB6Methods.Format6(Me.mskDtPagamento.Text, "mm/yyyy", 0, 0)) Then
                ' When the month's calculation is closed, the method leaves with both buttons
                ' still disabled from the lines above.
                If VerificaCalculoFechado(True, 9) Then
                    inCalculoFechado = True
                    Exit Sub
                End If
            End If

            ' Reached only when no closed calculation was found, since that case exits earlier.
            If Not inCalculoFechado Then
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                If parEdicao Then
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                End If
            End If

        Else
            ' Entities without a person code skip the closed-calculation check and get buttons
            ' from permissions alone.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            If parEdicao Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Offers to copy the entity's latest previous payment into the form. The ORDER BY makes the
    ''' first row the newest by date, then by sequence.
    ''' </summary>
    Private Sub SugereDados()
        Dim strSQL As String

        strSQL = "SELECT * FROM EntidadeExternaPagamento"
        ' Val turns the entity text into a number, so a blank or non-numeric code queries
        ' cdEntidade = 0.
        strSQL &= String.Format(" WHERE cdEntidade = {0}", Val(Me.mskcdEntidade.Text))
        strSQL &= " ORDER by dtPagamento DESC,sqPagamento DESC"
        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
            If Not snpWork.EOF Then
                ' Every path inside the Yes branch exits, so glfInIncluir is set only when there
                ' is no previous payment or the user declines.
                If supFMsgBox("Entidade possui pagamento anterior. Deseja copiar as informações?", vbYesNo, My.Application.Info.Title) = vbYes Then
                    ' Called with False, so only Grava may be enabled while the copied data is
                    ' treated as a new entry.
                    HabilitaBotoes(False)

                    txtdsServico.Text = Trim(snpWork("dsServico").Value)
                    mskcdFilialPagamento.Text = Trim(snpWork("cdFilialPagamento").Value)
                    Me.lbldsFilialPagamento.Caption = BuscaDescricao("Filial", Me.mskcdFilialPagamento.Text, "cdFilial", "nmFilial", "")
                    mskcdLocal.Text = Trim(snpWork("cdlocal").Value)
                    ' A copied local that ProcuraLocal cannot resolve is blanked after a warning
                    ' instead of being kept.
                    Me.lbldsLocal.Caption = ProcuraLocal(mskcdLocal.Text)
                    If lbldsLocal.Caption = "" Then
                        supSMsgBox("Local " & mskcdLocal.Text & " não foi copiado, pois não é um Local cadastrado.", vbExclamation, My.Application.Info.Title)
                        mskcdLocal.Text = ""
                    End If
                    mskcdFormaPagamento.Text = Trim(snpWork("cdFormaPagamento").Value)
                    lbldsFormaPagamento.Caption = BuscaDescricao("EntidadeExternaFormaPagamento", Me.mskcdFormaPagamento.Text, "cdFormaPagamento", "dsFormaPagamento", "")
                    ' Runs the payment-form leave logic as if the user had left the field, so
                    ' values tied to the form of payment follow the copied code.
                    mskcdFormaPagamento_Leave()

                    ' Each blank retention field defaults to "0"; filled ones keep what the
                    ' preceding steps left in them.
                    If txtVlrPIS.Text = "" Then txtVlrPIS.Text = "0"
                    If txtVlrIRPJ.Text = "" Then txtVlrIRPJ.Text = "0"
                    If txtVlrCofins.Text = "" Then txtVlrCofins.Text = "0"
                    If txtVlrCSLL.Text = "" Then txtVlrCSLL.Text = "0"

                    ' Without a sequence, the user is sent to the first tab and the payment date
                    ' to complete date and sequence.
                    If msksqPagamento.Text = "" Then
                        TrocaTab(Me.picTabs, 0)
                        supVoltaCampo(mskDtPagamento)
                        Exit Sub
                    End If

                    ' Focus goes to the first missing piece: the local field if it was cleared,
                    ' otherwise the values grid once the key fields are locked.
                    If mskcdLocal.Text = "" Then
                        supVoltaCampo(mskcdLocal)
                        Exit Sub
                    Else
                        ' Locking entity, date, sequence and their lookup buttons keeps the key
                        ' fixed while values are typed in the grid.
                        Me.mskcdEntidade.Enabled = False
                        Me.mskDtPagamento.Enabled = False
                        Me.msksqPagamento.Enabled = False
                        Me.cmdConsultaSequencia.Enabled = False
                        Me.cmdConsultaDataPagamento.Enabled = False
                        Me.tgrDescricaoValores.Enabled = True

                        supVoltaCampo(tgrDescricaoValores)

                        Exit Sub
                    End If
                End If
            End If

            ' Marks the form as an insert when no copy was made.
            glfInIncluir = True
        End If
    End Sub
    ''' <summary>
    ''' True when GPSControle already has a row for this entity and sequence. Val makes a
    ''' non-numeric cdEntidade query as 0.
    ''' </summary>
    Public Function verificaRPAEmitido(ByVal cdEntidade As Object, ByVal sqEntidade As Short) As Boolean
        Dim strSQL As String

        verificaRPAEmitido = False

        strSQL = "SELECT * FROM GPSControle" & _
                 " WHERE " & _
                 "  cdEntidade = " & CStr(Val(cdEntidade)) & _
                 "  AND sqEntidade = " & CStr(sqEntidade)
        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
            If Not snpWork.EOF Then
                verificaRPAEmitido = True
            End If
            ' Closed only when the recordset was created.
            snpWork.Close()
        End If
    End Function
    ''' <summary>
    ''' Returns the numbering mode from EntidadeExternaParametros. A missing row and a failed query
    ''' both give 0, the function's default.
    ''' </summary>
    Public Function verificaTipoNumeracao() As Short
        Dim snpWork As DAORecordset

        Try
            If supCreateRecordset("SELECT inTipoNum FROM EntidadeExternaParametros",
                                        0,
                                        glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                If snpWork.EOF Then
                    '-----------------------------------------------------------------------------------------------------------------------------------------
                    '   ** VERSAO 1.11 **
                    '   Numeração de Recibo de RPA será efetuado pela tabela EntidadeExternaParametros
                    '   0 = Inexistente ou em branco  A numeração será como efetuada na versao anterior (Por Ano)
                    '   1 = Por Empresa/Mês
                    '   2 = Por Empresa/Ano
                    verificaTipoNumeracao = 0
                Else
                    ' The first row's value is returned as is, with no range check.
                    verificaTipoNumeracao = snpWork("inTipoNum").Value
                End If
            End If
        Finally
            ' Finally closes the local recordset on every exit, including errors.
            If Not snpWork Is Nothing Then snpWork.Close()
        End Try
    End Function
    ''' <summary>
    ''' Clearing the entity code also clears its name label; the other _Change handlers below do the
    ''' same for their own fields.
    ''' </summary>
    Sub mskcdEntidade_Change()
        Try
            If Me.mskcdEntidade.Text = "" Then
                Me.lblnmEntidade.Caption = ""
            End If

        Catch excpError As Exception
            ' Errors go to supTrataErro through Err rather than through the caught exception.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub mskcdFilialPagamento_Change()
        Try
            If Me.mskcdFilialPagamento.Text = "" Then
                Me.lbldsFilialPagamento.Caption = ""
            End If

        Catch excpError As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub mskcdFormaPagamento_Change()
        Try
            If Me.mskcdFormaPagamento.Text = "" Then
                Me.lbldsFormaPagamento.Caption = ""
            End If

        Catch excpError As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub mskcdLocal_Change()
        Try
            If Me.mskcdLocal.Text = "" Then
                Me.lbldsLocal.Caption = ""
            End If

        Catch excpError As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Puts the current date in glbdtCalendario and reads the chosen date back from the same global
    ''' after the calendar closes.
    ''' </summary>
    Sub mskDtPagamento_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            glbdtCalendario = mskDtPagamento.Text

            If supAmbienteDesktop() Then
                'Posiciona o formulário de calendário abaixo do campo de data
                glbTopCalendario = Me.Form.Top + mskDtPagamento.Top + 1600
                glbLeftCalendario = Me.Form.Left + mskDtPagamento.Left
            End If

            ' Show(1) opens the calendar modally, so the next line runs only after it closes.
            GPForms.frmCalendario.Show(1, Nothing)
            ' An invalid or cancelled value leaves the field unchanged; focus returns to it either
            ' way.
            If VB6Methods.IsDate6(glbdtCalendario) Then
                mskDtPagamento.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
                supVoltaCampo(mskDtPagamento)
            Else
                supVoltaCampo(mskDtPagamento)
            End If

        Catch excpError As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up this entity's payments ordered by date. Nothing happens unless the button itself is
    ''' the active control.
    ''' </summary>
    Public Sub cmdConsultaDataPagamento_Click()
        Try
            If Me.Form.ActiveControl6 Is Me.cmdConsultaDataPagamento Then
                ' These globals configure the shared lookup read by supConsultaTabela: title,
                ' table, shown fields, column widths and headers, return fields and the query.
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Pagamentos á Entidade Externa"
                glbNomeTabela = "EntidadeExternaPagamento"
                glbCampo = "[dtPagamento] [dsServico] [sqPagamento] [cdFilialPagamento]"
                glbTamanhoColunas = "12 40 5 5"
                glbNomeColunas = "[Data] [Serviço] [Seq.] [Filial]"
                ' Two return fields: after the lookup, the date is taken from supRetiraRetorno and
                ' the sequence from glbItemSelect.
                glbRetorno = "dtPagamento sqPagamento"
                glbSQL = "SELECT dtPagamento, dsServico, sqPagamento, cdFilialPagamento " & _
                         " FROM EntidadeExternaPagamento" & _
                         " WHERE cdEntidade = " & Val(mskcdEntidade.Text)
                glbSQL &= " ORDER BY dtPagamento"
                supConsultaTabela("", Nothing)

                '----------------------------------------------------------------
                If glbItemSelect <> "" Then
                    Me.mskDtPagamento.Text = supRetiraRetorno()
                    Me.msksqPagamento.Text = glbItemSelect
                    ' Leitura loads the chosen payment using the date and sequence just set.
                    Call Leitura()
                Else
                    supVoltaCampo(mskDtPagamento)
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' Focus moves to the service description once a date is present.
                If mskDtPagamento.Text = "" Then
                    supVoltaCampo(mskDtPagamento)
                Else
                    supVoltaCampo(txtdsServico)
                End If
            End If

        Catch excpError As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Picks an external entity and shows its name, then loads glfCdPessoa and glfProdutorRural for
    ''' later use.
    ''' </summary>
    Sub mskCdEntidade_ButtonClick()
        Dim snpWork As DAORecordset

        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call ConsultaTabela("Entidade Externa", "")

            '------------------------------------------
            If glbItemSelect <> "" Then
                mskcdEntidade.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdEntidade)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            '------------------------------------------
            '   Mostra descrição da Entidade
            '------------------------------------------
            If mskcdEntidade.Text = "" Then
                supVoltaCampo(mskcdEntidade)
            Else
                lblnmEntidade.Caption = BuscaDescricao("EntidadeExterna", Me.mskcdEntidade.Text, "cdEntidade", "nmEntidade", "")
                ' Val yields 0 when the entity has no person code, which makes HabilitaBotoes skip
                ' the closed-calculation check.
                glfCdPessoa = Val(BuscaDescricao("EntidadeExterna", Me.mskcdEntidade.Text, "cdEntidade", "cdPessoa", ""))

                supVoltaCampo(mskDtPagamento)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            '----------------------------------------------------
            '--  Verifica se Business 2.374
            '----------------------------------------------------
            If Not supCreateRecordset(String.Format("SELECT inProdutorRural FROM EntidadeExterna WHERE cdEntidade = {0}", Val(Me.mskcdEntidade.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                glfProdutorRural = False
                Exit Sub
            Else
                ' Only a stored value equal to True marks a rural producer; any other value gives
                ' False.
                If snpWork("inProdutorRural").Value = True Then
                    glfProdutorRural = True
                Else
                    glfProdutorRural = False
                End If
            End If
            ' Closed and released only on the path where the recordset was created.
            snpWork.Close()
            snpWork = Nothing

        Catch excpError As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Picks a branch, shows its name through LeituraFilial and moves focus on to the local field.
    ''' A cancelled lookup keeps focus on the branch field.
    ''' </summary>
    Sub mskcdFilialPagamento_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ConsultaTabela("Filial", "")

            '------------------------------------------
            If glbItemSelect <> "" Then
                Me.mskcdFilialPagamento.Text = glbItemSelect
                Me.lbldsFilialPagamento.Caption = LeituraFilial(Me.mskcdFilialPagamento.Text)
                Call supVoltaCampo(mskcdLocal)
            Else
                supVoltaCampo(mskcdFilialPagamento)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excpError As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Picks a form of payment and loads its description, contribution discount rate, INSS ceiling,
    ''' maximum discount and inRazaoSocial value into form fields.
    ''' </summary>
    Sub mskcdFormaPagamento_ButtonClick()
        Dim snpWork As DAORecordset

        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            '---------------------------------
            'Consulta de Forma de Pagamento
            '---------------------------------
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Forma de Pagamento"
            glbNomeTabela = "EntidadeExternaFormaPagamento"
            glbCampo = "[cdFormaPagamento][dsFormaPagamento]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdFormaPagamento"
            glbSQL = "SELECT * FROM EntidadeExternaFormaPagamento ORDER BY dsFormaPagamento"
            supConsultaTabela("", Nothing)

            '-------------------------------------------
            '   Mostra descrição da Forma de Pagamento
            '-------------------------------------------
            If glbItemSelect <> "" Then
                Me.mskcdFormaPagamento.Text = glbItemSelect
                lbldsFormaPagamento.Caption = BuscaDescricao("EntidadeExternaFormaPagamento", Me.mskcdFormaPagamento.Text, "cdFormaPagamento", "dsFormaPagamento", "")
                ' The rate comes back from BuscaDescricao, is stored in glfAliquotaDescContrib and
                ' is then shown with two decimals.
                glfAliquotaDescContrib = BuscaDescricao("EntidadeExternaFormaPagamento", Me.mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaDescontoContribuicao", "")
                txtAliquotaDescContrib.Text = VB6Methods.Format6(glfAliquotaDescContrib, "0.00", 0, 0)

                '-----------------------------------------------------
                '   Lê Dados da INSS
                '-----------------------------------------------------
                If (glfVlTetoINSS = 0) And glfCdFormaPagamentoPessoaFisica Then
                    ' Looks up the INSS table of the payment month. The date becomes the first day
                    ' of that month, written as mm/dd/yyyy between # signs, and the row with the
                    ' highest sqIntervalo comes first.
                    If Not supCreateRecordset(String.Format("SELECT TOP 1 * FROM INSS WHERE DtReferencia = #{0}# ORDER BY sqIntervalo DESC", VB6Methods.Format6(String.Format("01/{0}", VB6Methods.Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    ' If that month has no table, the method warns, clears the form through
                    ' LimpaForm and stops.
                    If snpWork.EOF Then
                        supSMsgBox("Tabela de INSS não cadastrada.", vbExclamation)
                        snpWork.Close()
                        LimpaForm()
                        Exit Sub
                    End If
                    ' The top interval's final value becomes the ceiling. The maximum discount is
                    ' that ceiling times the rate in percent, e.g. 5000 at 8.00 gives 400.
                    glfVlTetoINSS = snpWork("VlFinalIntervalo").Value
                    glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescContrib / 100
                    snpWork.Close()
                    snpWork = Nothing
                Else
                    ' Otherwise the ceiling comes from the gross INSS field, with blank giving 0.
                    ' An existing maximum discount is kept and is computed only while it is still
                    ' 0.
                    If Trim(Me.mskvlBrutoINSS.Text) = "" Then
                        glfVlTetoINSS = 0
                    Else
                        glfVlTetoINSS = CDbl(Me.mskvlBrutoINSS.Text)
                    End If
                    If glfVlDescontoContribMax = 0 Then
                        glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescContrib / 100
                    End If
                End If

            Else
                supVoltaCampo(mskcdFormaPagamento)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Reached only after a successful selection that did not stop on the INSS table.
            glfTPRzSocial = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "inRazaoSocial", "")
            glfTpRazaoSocial = glfTPRzSocial

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excpError As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Picks a local and shows its description through ProcuraLocalLotacao. Focus stays on the
    ''' local field whether or not something was chosen.
    ''' </summary>
    Sub mskcdLocal_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ConsultaTabela("Local", "")

            '------------------------------------------
            If glbItemSelect <> "" Then
                Me.mskcdLocal.Text = glbItemSelect
                lbldsLocal.Caption = ProcuraLocalLotacao(mskcdLocal.Text)
                supVoltaCampo(mskcdLocal)
            Else
                supVoltaCampo(mskcdLocal)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excpError As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' True when receipt number pNum is already stored on some payment. Because of the nrReciboRPA
    ''' &gt; 0 test, a pNum that is 0, blank or non-numeric never matches.
    ''' </summary>
    Function ProcuraNumRPA(ByVal pNum) As Boolean
        Dim strSQL As String

        ProcuraNumRPA = False

        strSQL = "SELECT * FROM EntidadeExternaPagamento WHERE "
        strSQL &= String.Format("   nrReciboRPA > 0 AND nrReciboRPA = {0}", Val(pNum))
        ' When VerificaNumporEntidade is True, the search covers only the current entity, so each
        ' entity has its own numbering. Otherwise numbers are checked across all entities.
        If VerificaNumporEntidade() Then strSQL &= String.Format("   AND cdEntidade = {0}", Val(Me.mskcdEntidade.Text))

        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
            If Not snpWork.EOF Then
                ProcuraNumRPA = True
            End If
            snpWork.Close()
        End If
    End Function
    ''' <summary>
    ''' Lists this entity's payments on the chosen date, ordered by sequence. It requires the button
    ''' to be the active control and a valid payment date.
    ''' </summary>
    Public Sub cmdConsultaSequencia_Click()
        Try
            If Me.Form.ActiveControl6 Is Me.cmdConsultaSequencia Then
                If Not VB6Methods.IsDate6(mskDtPagamento.Text) Then
                    supSMsgBox("Informe a Data de Pagamento.", vbExclamation)
                    supVoltaCampo(mskDtPagamento)
                    Exit Sub
                End If
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Pagamentos á Entidade Externa"
                glbNomeTabela = "EntidadeExternaPagamento"
                glbCampo = "[dtPagamento] [dsServico] [sqPagamento] [cdFilialPagamento]"
                glbTamanhoColunas = "12 45"
                glbNomeColunas = "[Data] [Serviço] [Seq.] [Filial]"
                glbRetorno = "dtPagamento sqPagamento"
                glbSQL = "SELECT * FROM EntidadeExternaPagamento "
                glbSQL = glbSQL & " WHERE cdEntidade =" & Val(mskcdEntidade.Text)
                ' The date enters the query as mm/dd/yyyy between # signs.
                glbSQL = glbSQL & " AND dtPagamento =#" & VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL &= " ORDER BY sqPagamento"
                supConsultaTabela("", Nothing)

                '----------------------------------------------------------------
                If glbItemSelect <> "" Then
                    Me.mskDtPagamento.Text = supRetiraRetorno()
                    Me.msksqPagamento.Text = glbItemSelect
                    Call Leitura()
                    supVoltaCampo(Me.txtdsServico)
                Else
                    supVoltaCampo(msksqPagamento)
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                End If
            End If

        Catch excpError As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
