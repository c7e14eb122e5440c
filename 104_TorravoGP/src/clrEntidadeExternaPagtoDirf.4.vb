' Handles part of a form controller for recording payments to an external entity: lookup buttons,
' change events and query buttons fill the entity, branch, location, payment method, date,
' sequence and contract fields. Each lookup fills shared glb* variables (connection, table,
' columns, SQL, return fields) and then calls supConsultaTabela, which reads them. It then takes
' the choice back from glbItemSelect (and supRetiraRetorno when two fields come back). Choosing an
' entity sets glfProdutorRural. Choosing a payment method derives the contribution rate, INSS
' ceiling and maximum discount into form-level glf* values. CalculaTotalPagto sums the value grid
' into the total label and glfxVlBruto.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrEntidadeExternaPagtoDirf
    Inherits SUControlador

    ''' <summary>
    ''' Holds True or False, set only by mskCdEntidade_ButtonClick from the entity's inProdutorRural
    ''' column; any failed lookup leaves it False.
    ''' </summary>
    Private glfProdutorRural As Object

    ''' <summary>
    ''' Shows the payment method's vlAliquotaDescontoContribuicao, formatted "0.00" when a method is
    ''' chosen.
    ''' </summary>
    Public WithEvents txtAliquotaDescContrib As ISUMask
    ''' <summary>
    ''' Shows the running payment total written by CalculaTotalPagto.
    ''' </summary>
    Public WithEvents lbltotal As ISULabel
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskcdFilialPagamento As ISUMask
    Public WithEvents mskcdLocal As ISUMask

    ''' <summary>
    ''' Rebuilds the total from scratch on each call, so it stays right after rows are edited or
    ''' removed. The loop starts at index 1, so element 0 of glfDescricaoValores is never counted.
    ''' Entries whose campo2 is not numeric are skipped. For example, campo2 values "10.5", "" and
    ''' "4" give 14.5, which shows as "Valor Total --&gt; 14.50". The same total is copied to
    ''' glfxVlBruto.
    ''' </summary>
    Private Sub CalculaTotalPagto()
        glfTotalPagto = 0
        For glfX = 1 To UBound6(glfDescricaoValores, 1)
            If IsNumeric6(glfDescricaoValores(glfX).campo2) Then
                glfTotalPagto += (glfDescricaoValores(glfX).campo2)
            End If
        Next
        lbltotal.Caption = "Valor Total --> " & Format6(glfTotalPagto, "#,##0.00", 0, 0)
        glfxVlBruto = glfTotalPagto
    End Sub

    Sub HabilitaBotoes(ByVal parEdicao As Boolean)
        ' Both buttons are switched off by name on the button bar.
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
    End Sub

    ''' <summary>
    ''' Returns inTipoNum from the first row of EntidadeExternaParametros. It returns 0 if the table
    ''' is empty or if supCreateRecordset reports a non-zero result, because achou and the function
    ''' value then keep their default.
    ''' </summary>
    Function verificaTipoNumeracao() As Short
        Dim SNP As DAORecordset
        Dim achou As Short

        If supCreateRecordset("SELECT inTipoNum 
                        FROM EntidadeExternaParametros", DAOGP.OpenMode.dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockReadOnly, glbPlataforma, SNP) <> 0 Then Exit Function

        If Not SNP.EOF Then
            achou = SNP("inTipoNum").Value
        End If
        SNP.Close()

        verificaTipoNumeracao = achou
    End Function

    Sub mskcdEntidade_Change()
        Try
            ' Clearing the code also clears its description, so an old name is not left showing
            ' beside an empty field. The three handlers below follow the same rule for their
            ' fields.
            If mskcdEntidade.Text = "" Then
                mskcdEntidade.Description = ""
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskcdFilialPagamento_Change()
        Try
            If mskcdFilialPagamento.Text = "" Then
                mskcdFilialPagamento.Description = ""
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskcdFormaPagamento_Change()
        Try
            If mskcdFormaPagamento.Text = "" Then
                mskcdFormaPagamento.Description = ""
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskcdLocal_Change()
        Try
            If mskcdLocal.Text = "" Then
                mskcdLocal.Description = ""
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskDtPagamento_ButtonClick()

        Try

            ' glbdtCalendario is passed both ways: it seeds the calendar with the current text,
            ' and after the modal Show(1, ...) returns it holds the chosen value.
            DoEvents6()

            glbdtCalendario = mskDtPagamento.Text
            If supAmbienteDesktop() Then
                ' Only on the desktop is the calendar placed at the date field's left edge, 1600
                ' units below the form top plus the field top.
                glbTopCalendario = CObj(Form).Top + CObj(mskDtPagamento).Top + 1600
                glbLeftCalendario = CObj(Form).Left + CObj(mskDtPagamento).Left
            End If
            Call GPForms.frmCalendario.Show(1, CType(Nothing, System.Windows.Forms.Control))

            ' A non-date result, such as a cancelled pick, leaves the field text as it was; both
            ' branches return focus to the date field.
            If IsDate6(glbdtCalendario) Then
                mskDtPagamento.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
                Call supVoltaCampo(mskDtPagamento)
            Else
                Call supVoltaCampo(mskDtPagamento)
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub cmdConsultaDataPagamento_Click()

        Try
            ' Ignores the click unless the button itself has focus.
            If Not Form.ActiveControl6 Is cmdConsultaDataPagamento Then
                Exit Sub
            End If

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Pagamentos á Entidade Externa"

            glbNomeTabela = "ENTIDADEEXTERNAPAGAMENTOOUTROS"
            ' glbCampo, glbTamanhoColunas and glbNomeColunas list columns in the same order, so
            ' the grid shows Data, Serviço, Seq. and Filial, with widths 12, 45, 5 and 5.
            glbCampo = "[dtPagamento] [dsServico] [sqPagamento] [cdFilialPagamento]"
            glbTamanhoColunas = "12 45 5 5"
            glbNomeColunas = "[Data] [Serviço] [Seq.] [Filial]"
            glbRetorno = "dtPagamento sqPagamento"
            ' Val turns an empty or non-numeric entity code into 0, so the query still runs and
            ' simply lists that code's payments.
            glbSQL = "SELECT * 
                         FROM ENTIDADEEXTERNAPAGAMENTOOUTROS
                        WHERE cdEntidade = " & Val(mskcdEntidade.Text) & "
                     ORDER BY dtPagamento"

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' glbRetorno names two fields. The date is taken through supRetiraRetorno before
                ' glbItemSelect is read for the sequence, so these two lines must stay in this
                ' order. Leitura then loads the chosen record.
                mskDtPagamento.Text = supRetiraRetorno()
                msksqPagamento.Text = glbItemSelect
                Call Leitura()

            Else

                Call supVoltaCampo(mskDtPagamento)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

            ' After a record is loaded, focus goes to the service description, unless the date
            ' came back empty.
            If mskDtPagamento.Text = "" Then
                Call supVoltaCampo(mskDtPagamento)
            Else
                Call supVoltaCampo(txtdsServico)
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub mskCdEntidade_ButtonClick()

        Dim SNPProdutorRural As DAORecordset

        Try

            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Each path that leaves early resets the hourglass cursor by hand, because this
            ' handler has no Finally block.
            Call ConsultaTabela("Entidade Externa Outros", "")

            If glbItemSelect <> "" Then
                mskcdEntidade.Text = glbItemSelect
            Else
                Call supVoltaCampo(mskcdEntidade)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdEntidade.Text = "" Then
                Call supVoltaCampo(mskcdEntidade)
            Else
                ' Description and cdPessoa come from two separate lookups on the same
                ' ENTIDADEEXTERNAOUTROS row.
                mskcdEntidade.Description = BuscaDescricao("ENTIDADEEXTERNAOUTROS", mskcdEntidade.Text, "cdEntidade", "nmEntidade", "")
                glfcdpessoa = Val(BuscaDescricao("ENTIDADEEXTERNAOUTROS", mskcdEntidade.Text, "cdEntidade", "cdPessoa", ""))
                Call supVoltaCampo(mskDtPagamento)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' The query runs with whatever code is now in the field. If the recordset cannot be
            ' created, the flag is forced to False.
            If supCreateRecordset("SELECT inProdutorRural 
                            FROM ENTIDADEEXTERNAOUTROS 
                           WHERE cdEntidade = " & Val(mskcdEntidade.Text), DAOGP.OpenMode.dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockReadOnly, glbPlataforma, SNPProdutorRural) <> 0 Then
                glfProdutorRural = False
                Exit Sub
            End If
            ' A stored -1, the usual True value for a database Boolean, marks the entity as a
            ' rural producer; any other value counts as not.
            If SNPProdutorRural("inProdutorRural").Value = -1 Then
                glfProdutorRural = True
            Else
                glfProdutorRural = False
            End If
            SNPProdutorRural.Close()
        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub mskcdFilialPagamento_ButtonClick()

        Try

            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ConsultaTabela("Filial", "")

            If glbItemSelect <> "" Then
                mskcdFilialPagamento.Text = glbItemSelect
                ' The description comes from LeituraFilial, not BuscaDescricao, and focus moves on
                ' to the location field.
                mskcdFilialPagamento.Description = LeituraFilial(mskcdFilialPagamento.Text)

                Call supVoltaCampo(mskcdLocal)

            Else
                Call supVoltaCampo(mskcdFilialPagamento)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub mskcdFormaPagamento_ButtonClick()

        Try

            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Forma de Pagamento"

            glbNomeTabela = "EntidadeExternaFormaPagamento"
            glbCampo = "[cdFormaPagamento] [dsFormaPagamento]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdFormaPagamento"
            glbSQL = "SELECT * 
                        FROM EntidadeExternaFormaPagamento 
                    ORDER BY dsFormaPagamento"

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdFormaPagamento.Text = glbItemSelect
                mskcdFormaPagamento.Description = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "dsFormaPagamento", "")
                ' The rate is kept in glfAliquotaDescContrib for the discount formulas below, and
                ' is also shown with two decimals.
                glfAliquotaDescContrib = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaDescontoContribuicao", "")
                txtAliquotaDescContrib.Text = Format6(glfAliquotaDescContrib, "0.00", 0, 0)
                ' The INSS table is read only when no ceiling is loaded yet and
                ' glbcdFormaPagamentoPessoaFisica is set. Otherwise the ceiling comes from the
                ' gross INSS field.
                If glfVlTetoINSS = 0 And glbcdFormaPagamentoPessoaFisica Then
                    ' The payment date is cut to month and year and rebuilt as day 01 of that
                    ' month, then written as mm/dd/yyyy between # delimiters. Sorting by
                    ' sqIntervalo DESC with TOP 1 takes the highest interval row for that month.
                    If supCreateRecordset("SELECT TOP 1 * 
                                     FROM INSS 
                                    WHERE DtReferencia =#" & Format6("01/" & Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# 
                                 ORDER BY sqIntervalo DESC", DAOGP.OpenMode.dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockReadOnly, glbPlataforma, snpINSS) <> 0 Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    If snpINSS.EOF Then
                        ' With no INSS row for the month, the form is cleared by LimpaForm and the
                        ' handler stops before any ceiling is set.
                        Call supSMsgBox("Tabela de INSS não cadastrada.", MsgBoxStyle.OkOnly + 48)
                        snpINSS.Close()
                        Call LimpaForm()
                        Exit Sub
                    End If
                    glfVlTetoINSS = snpINSS("VlFinalIntervalo").Value
                    ' The maximum discount is the ceiling times the rate as a percentage. For
                    ' example, a 5000 ceiling with rate 11 gives 5000 * 11 / 100 = 550.
                    glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescContrib / 100
                    snpINSS.Close()
                Else
                    If Trim(mskvlBrutoINSS.Text) = "" Then
                        glfVlTetoINSS = 0
                    Else
                        glfVlTetoINSS = mskvlBrutoINSS.Text
                    End If
                    ' On this branch an existing maximum discount is kept, and it is only computed
                    ' when still zero.
                    If glfVlDescontoContribMax = 0 Then
                        glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescContrib / 100
                    End If
                End If
            Else
                Call supVoltaCampo(mskcdFormaPagamento)
                Exit Sub
            End If

            ' This is reached only after a successful pick. The same inRazaoSocial value is stored
            ' in both glfTPRzSocial and glfTpRazaoSocial.
            glfTPRzSocial = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "inRazaoSocial", "")
            glfTpRazaoSocial = glfTPRzSocial

            Exit Sub

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            ' Finally resets the cursor on every exit, including the early Exit Sub paths above.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    Sub mskcdLocal_ButtonClick()

        Try

            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ConsultaTabela("Local", "")

            If glbItemSelect <> "" Then
                mskcdLocal.Text = glbItemSelect
                mskcdLocal.Description = ProcuraLocalLotacao(mskcdLocal.Text)
                ' Focus goes back to the location field whether or not a location was chosen.
                Call supVoltaCampo(mskcdLocal)
            Else
                Call supVoltaCampo(mskcdLocal)
                Exit Sub
            End If

            Exit Sub

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when a payment already uses receipt number Val(pNum). The nrReciboRPA &gt; 0
    ''' test means an input of 0, empty or non-numeric text never matches. The check covers one
    ''' entity only when VerificaNumporEntidade is true, and otherwise all entities. If the
    ''' recordset cannot be created, the result is False.
    ''' </summary>
    Function ProcuraNumRPA(ByVal pNum As String) As Boolean
        Dim SNP As DAORecordset, strSQL As String

        Dim achou As Boolean
        achou = False

        strSQL = ("SELECT * 
                        FROM ENTIDADEEXTERNAPAGAMENTOOUTROS
                       WHERE nrReciboRPA > 0 
                         AND nrReciboRPA = " & Val(pNum))

        If VerificaNumporEntidade() Then
            strSQL = strSQL & "   AND cdEntidade  = " & Val(mskcdEntidade.Text)
        End If

        If supCreateRecordset(strSQL, DAOGP.OpenMode.dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockReadOnly, glbPlataforma, SNP) <> 0 Then
            Exit Function
        End If

        If Not SNP.EOF Then
            achou = True
        End If
        SNP.Close()

        ProcuraNumRPA = achou
    End Function

    Sub cmdConsultaSequencia_Click()

        Try
            If Not Form.ActiveControl6 Is cmdConsultaSequencia Then
                Exit Sub
            End If

            ' The date must be valid first, since it is formatted into the SQL date literal below.
            If Not IsDate6(mskDtPagamento.Text) Then
                Call supSMsgBox("Informe a Data de Pagamento.", MsgBoxStyle.OkOnly + 48)
                Call supVoltaCampo(mskDtPagamento)
                Exit Sub
            End If

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Pagamentos á Entidade Externa"

            glbNomeTabela = "ENTIDADEEXTERNAPAGAMENTOOUTROS"
            glbCampo = "[dtPagamento] [dsServico] [sqPagamento] [cdFilialPagamento]"
            ' Only two widths are given here for four columns, unlike the date lookup.
            glbTamanhoColunas = "12 45"
            glbNomeColunas = "[Data] [Serviço] [Seq.] [Filial]"
            glbRetorno = "dtPagamento sqPagamento"
            ' The list is limited to the current entity and the exact payment date, and is ordered
            ' by sequence.
            glbSQL = "SELECT * 
                         FROM ENTIDADEEXTERNAPAGAMENTOOUTROS 
                        WHERE cdEntidade  = " & Val(mskcdEntidade.Text) & "
                          AND dtPagamento =#" & Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0) & "#
                     ORDER BY sqPagamento"

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskDtPagamento.Text = supRetiraRetorno()
                msksqPagamento.Text = glbItemSelect
                Call Leitura()
                Call supVoltaCampo(txtdsServico)
            Else
                ' When nothing is chosen, focus returns to the sequence field rather than the
                ' date.
                Call supVoltaCampo(msksqPagamento)
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    Sub mskDtPagamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' Any other key resets the flag to False, so it stays True only right after the Menu
            ' (Alt) key.
            glfLimpando = (KeyCode = System.Windows.Forms.Keys.Menu)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskNrContrato_ButtonClick()

        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Contrato"

            glbNomeTabela = "EntidadeExternaContrato"
            glbCampo = "@[nrContrato] [dsServicos]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "nrContrato"
            ' Only contracts of the current entity are offered, and an empty entity code becomes 0
            ' through Val.
            glbSQL = "SELECT nrContrato, dsServicos 
                         FROM EntidadeExternaContrato
                        WHERE cdEntidade = " & Val(mskcdEntidade.Text) & "
                     ORDER BY nrContrato"
            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskNrContrato.Text = glbItemSelect
                mskNrContrato.Description = BuscaDescricao("EntidadeExternaContrato", mskNrContrato.Text, "nrContrato", "dsServicos", "")
                ' glbItemSelect is cleared once the contract is taken, so a later check against it
                ' does not see this selection. Sending TAB then moves focus past the contract
                ' field.
                glbItemSelect = VB6VariantMethods.Null6
                Call supVoltaCampo(mskNrContrato)
                Call modRotinas.SendKeys("{TAB}", False)
            Else
                Call supVoltaCampo(mskNrContrato)
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
