' Implements the field events of the financial transfer register form, where each record is keyed
' by a transfer code plus a change date (dtAlteracao). Lookup buttons pass filters and read back
' choices through shared globals such as glbWhere, glbItemSelect and glbDtCalendario. Leaving the
' date field checks its year, then loads the exact version, an earlier version or a blank one
' through subCarregaDados. Entering the key fields turns printing off, and in this file printing
' is turned back on only when subCarregaDados finds an existing record.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmCadTransferenciaFinanceira
    Inherits SUControls.SUForm

#Region "[Variáveis]"

#End Region

#Region "[Eventos]"
    ''' <summary>
    ''' Turns printing off while the key is being edited, so the printed record cannot differ from
    ''' what the fields show; the other Enter handlers below do the same.
    ''' </summary>
    Private Sub mskcdUGDestino_Enter() Handles mskcdUGDestino.Enter
        sbbButtonBar.ButtonEnabled("Imprime") = False

    End Sub

    Private Sub mskcdUGOrigem_Enter() Handles mskcdUGOrigem.Enter
        sbbButtonBar.ButtonEnabled("Imprime") = False

    End Sub

    ''' <summary>
    ''' A unit can only be picked once an origin organ is filled; Val of an empty or non-numeric
    ''' code is 0, so the handler warns and returns focus to mskcdUGOrigem.
    ''' </summary>
    Private Sub mskcdUnidadeConcessora_ButtonClick() Handles mskcdUnidadeConcessora.ButtonClick
        If Val(mskcdUGOrigem.Text) = 0 Then
            supSMsgBox("M1301 - Informe o código do Órgão!", vbExclamation)
            supVoltaCampo(mskcdUGOrigem)
            Exit Sub
        End If
        ' funConsultaTabela reads the origin organ from the shared global glbWhere rather than
        ' from a parameter.
        glbWhere = mskcdUGOrigem.Text
        funConsultaTabela("Unidade", True)
        ' An empty glbItemSelect means nothing was chosen. It is reset after use so a later lookup
        ' cannot reuse a stale choice, and the TAB moves focus on, which fires the Leave handler
        ' that checks the chosen unit.
        If glbItemSelect <> "" Then
            mskcdUnidadeConcessora.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdUnidadeConcessora_Enter() Handles mskcdUnidadeConcessora.Enter
        sbbButtonBar.ButtonEnabled("Imprime") = False

    End Sub

    ''' <summary>
    ''' DoEvents lets pending UI messages run before validation. The unit is looked up only when the
    ''' date, the origin organ and the unit are all filled, and an empty description means the pair
    ''' is not registered.
    ''' </summary>
    Private Sub mskcdUnidadeConcessora_Leave() Handles mskcdUnidadeConcessora.Leave
        VB6Methods.DoEvents6()
        If supValidaCampo(mskcdUnidadeConcessora) Then
            If supCampoPreenchido(mskdtAlteracao) Then
                If supCampoPreenchido(mskcdUGOrigem) Then
                    If supCampoPreenchido(mskcdUnidadeConcessora) Then
                        mskcdUnidadeConcessora.Description = funBuscaDadosOrgaoUnidade(mskcdUGOrigem.Text, mskcdUnidadeConcessora.Text, 0, "", -1)
                        If mskcdUnidadeConcessora.Description = "" Then
                            supSMsgBox("M1302 - Unidade não cadastrada!", vbExclamation)
                            supVoltaCampo(mskcdUnidadeConcessora)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same flow as the granting-unit lookup, but the filter comes from the destination organ.
    ''' </summary>
    Private Sub mskcdUnidadeRecebedora_ButtonClick() Handles mskcdUnidadeRecebedora.ButtonClick
        If Val(mskcdUGDestino.Text) = 0 Then
            supSMsgBox("M1301 - Informe o código do Órgão!", vbExclamation)
            supVoltaCampo(mskcdUGDestino)
            Exit Sub
        End If

        glbWhere = mskcdUGDestino.Text
        funConsultaTabela("Unidade", True)
        If glbItemSelect <> "" Then
            mskcdUnidadeRecebedora.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdUnidadeRecebedora_Enter() Handles mskcdUnidadeRecebedora.Enter
        sbbButtonBar.ButtonEnabled("Imprime") = False

    End Sub

    ''' <summary>
    ''' Same check as the granting unit, using the destination organ and mskcdUnidadeRecebedora.
    ''' </summary>
    Private Sub mskcdUnidadeRecebedora_Leave() Handles mskcdUnidadeRecebedora.Leave
        VB6Methods.DoEvents6()
        If supValidaCampo(mskcdUnidadeRecebedora) Then
            If supCampoPreenchido(mskdtAlteracao) Then
                If supCampoPreenchido(mskcdUGDestino) Then
                    If supCampoPreenchido(mskcdUnidadeRecebedora) Then
                        mskcdUnidadeRecebedora.Description = funBuscaDadosOrgaoUnidade(mskcdUGDestino.Text, mskcdUnidadeRecebedora.Text, 0, "", -1)
                        If mskcdUnidadeRecebedora.Description = "" Then
                            supSMsgBox("M1302 - Unidade não cadastrada!", vbExclamation)
                            supVoltaCampo(mskcdUnidadeRecebedora)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Seeds the calendar with the movement date and places it from the field's position plus the
    ''' form's, with fixed offsets. For example, a field Top of 500 on a form at Top 1000 gives 500
    ''' + 1000 + 1350 = 2850.
    ''' </summary>
    Private Sub mskdtAlteracao_ButtonClick() Handles mskdtAlteracao.ButtonClick
        glbDtCalendario = VariaveisGlobais.glbDtMovimento
        glbTopCalendario = mskdtAlteracao.Top + Me.Top + 1350
        glbLeftCalendario = mskdtAlteracao.Left + mskdtAlteracao.Width + Me.Left + 100

        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        ' Show(1) opens the calendar modally, so the next line runs only after it closes. The
        ' result is read back from glbDtCalendario and copied only if it is a valid date.
        CPGeral.frmCalendario.Show(1, Nothing)
        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtAlteracao.Text = glbDtCalendario
        End If

    End Sub

    ''' <summary>
    ''' Returns the name of the management unit from PPAUnidadeGestora, or "" when no row is found.
    ''' A failed query raises error 3, which jumps to trata.
    ''' </summary>
    Function funBuscaUGLocal(parUnidadeGestora As Short) As String
        On Error GoTo trata

        funBuscaUGLocal = ""
        glbSQL = "  select  dsUnidadeGestora from PPAUnidadeGestora "
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parUnidadeGestora

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoRecordsetOdbc, glbPlataforma) Then Err.Raise(3)
        If Not glbSnapShot.EOF Then
            funBuscaUGLocal = glbSnapShot("dsUnidadeGestora").Value
        End If
        glbSnapShot.Close()

' Both the normal path and the error path reach this label, so the warning appears whenever no
' name was obtained, whether the row is missing or the query failed.
trata:
        If funBuscaUGLocal = "" Then
            supSMsgBox("Unidade Gestora não cadastrada!", vbExclamation)
        End If


    End Function

    ''' <summary>
    ''' Fills the form from the PPATransferenciaFinanceira version that matches the code and change
    ''' date. It also sets which fields and buttons are usable, depending on whether the version
    ''' exists and whether its FR rows are already used.
    ''' </summary>
    Private Sub subCarregaDados(parcdTransferenciaFinanceira As Integer,
                                pardtAlteracao As Date)
        Dim rsTransferenciaFinanceira As DAORecordset
        Dim rsTransferenciaFinanceiraFR As DAORecordset

        Dim wIdTransferenciaFinanceiraFR As String = ""

        glbSQL = "SELECT * FROM PPATransferenciaFinanceira WHERE cdTransferenciaFinanceira = " & parcdTransferenciaFinanceira
        glbSQL &= " AND dtAlteracao = " & funSQLAjustaData(pardtAlteracao)

        ' If the query fails, the method exits silently and leaves every control as it was.
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoRecordsetOdbc, glbPlataforma, rsTransferenciaFinanceira) Then Exit Sub

        If Not rsTransferenciaFinanceira.EOF Then

            mskcdUGOrigem.Text = rsTransferenciaFinanceira("cdOrgaoUGOrigem").Value
            mskcdUGDestino.Text = rsTransferenciaFinanceira("cdOrgaoUGDestino").Value

            mskcdUnidadeConcessora.Text = rsTransferenciaFinanceira("cdUnidadeConcessora").Value
            mskcdUnidadeRecebedora.Text = rsTransferenciaFinanceira("cdUnidadeRecebedora").Value

            txtdsFinalidade.Text = rsTransferenciaFinanceira("dsFinalidade").Value
            ' Shows the value with group separators and two decimals; 1234567.5 becomes
            ' 1,234,567.50, with separators set by the locale. glfVlMovimentoOld keeps the value
            ' exactly as loaded.
            txtVlMovimento.Text = VB6Methods.Format6(rsTransferenciaFinanceira("vlTransferido").Value, "####,###,###,##0.00", 0, 0)
            glfVlMovimentoOld = txtVlMovimento.Text

            ' Organ descriptions come from one of three lookups. funBuscaOrgaoUnidade is used when
            ' the service works by organ, funBuscaUGLocal when the database type is sqlSUAFI, and
            ' funBuscaUG otherwise.
            If glfServicoTransfFinanc.UtilizaOrgao Then
                mskcdUGOrigem.Description = funBuscaOrgaoUnidade(mskcdUGOrigem.Text, 0, 9999, True)
                mskcdUGDestino.Description = funBuscaOrgaoUnidade(mskcdUGDestino.Text, 0, 9999, True)
            Else
                If fugRetornaTipoBaseDados = enuTipoBaseDados.sqlSUAFI Then
                    mskcdUGOrigem.Description = funBuscaUGLocal(CShort(Val(mskcdUGOrigem.Text)))
                    mskcdUGDestino.Description = funBuscaUGLocal(CShort(Val(mskcdUGDestino.Text)))
                Else
                    mskcdUGOrigem.Description = funBuscaUG(Val(mskcdUGOrigem.Text), True)
                    mskcdUGDestino.Description = funBuscaUG(Val(mskcdUGDestino.Text), True)
                End If
            End If

            ' Unit descriptions are filled on load only when glbUFPrefeitura is "ES". Otherwise
            ' they stay as they were until the unit fields' Leave handlers run.
            If glbUFPrefeitura = "ES" Then
                mskcdUnidadeConcessora.Description = funBuscaDadosOrgaoUnidade(mskcdUGOrigem.Text, mskcdUnidadeConcessora.Text, 0, "", -1)
                mskcdUnidadeRecebedora.Description = funBuscaDadosOrgaoUnidade(mskcdUGDestino.Text, mskcdUnidadeRecebedora.Text, 0, "", -1)
            End If

            ' The grid is loaded only in the LOA module and is keyed by the internal
            ' idTransferenciaFinanceira, not by the code.
            If glbModuloLOA Then
                subCarregaGrid(rsTransferenciaFinanceira("idTransferenciaFinanceira").Value)
            End If

            ' Collects the FR rows of this transfer to decide whether it is already used
            ' elsewhere. A failed query calls sugRollback and stops before the buttons are set.
            If Not supCreateRecordset("SELECT idTransferenciaFinanceiraFR FROM PPATransferenciaFinanceiraFR " &
                                  "WHERE idTransferenciaFinanceira = " & Val(rsTransferenciaFinanceira("idTransferenciaFinanceira").Value),
                                   0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoRecordsetOdbc, glbPlataforma, rsTransferenciaFinanceiraFR) Then
                sugRollback()
                Exit Sub
            End If

            ' Builds a comma-separated id list for an IN clause; ids 12, 15 and 20 give "12, 15,
            ' 20".
            While rsTransferenciaFinanceiraFR.EOF = False
                If wIdTransferenciaFinanceiraFR = "" Then
                    wIdTransferenciaFinanceiraFR = rsTransferenciaFinanceiraFR("idTransferenciaFinanceiraFR").Value
                Else
                    wIdTransferenciaFinanceiraFR = wIdTransferenciaFinanceiraFR & (", " & rsTransferenciaFinanceiraFR("idTransferenciaFinanceiraFR").Value)
                End If
                rsTransferenciaFinanceiraFR.MoveNext()
            End While

            rsTransferenciaFinanceiraFR.Close()

            ' Only when FR rows exist, the fields are first enabled and then locked if the ids
            ' appear in MovimentoTransferencia. TransferenciaAuxiliar is checked only when the
            ' first search finds nothing.
            If wIdTransferenciaFinanceiraFR <> "" Then

                txtVlMovimento.Enabled = True

                mskcdUGOrigem.Enabled = True
                mskcdUnidadeConcessora.Enabled = True
                mskcdUGDestino.Enabled = True
                mskcdUnidadeRecebedora.Enabled = True
                txtVlMovimento.Enabled = True
                trgTransferenciaFinanceiraFR.Enabled = True

                Dim wAlterouMovimento As Boolean = False

                If fugExisteRegistroemOutroExercicio("MovimentoTransferencia",
                                                " idTransferenciaFinanceiraFR IN (" & wIdTransferenciaFinanceiraFR & ")",
                                                 2013, 0, 0, enuBancoFinanceira.PPA) Then
                    wAlterouMovimento = True
                Else
                    If fugExisteRegistroemOutroExercicio("TransferenciaAuxiliar",
                                                         " idTransferenciaFinanceiraFR IN (" & wIdTransferenciaFinanceiraFR & ")",
                                                         2013, 0, 0, enuBancoFinanceira.PPA) Then
                        wAlterouMovimento = True
                    End If
                End If

                ' A used transfer keeps its data visible, but its organs, units, value and FR grid
                ' can no longer be edited.
                If wAlterouMovimento Then
                    mskcdUGOrigem.Enabled = False
                    mskcdUnidadeConcessora.Enabled = False
                    mskcdUGDestino.Enabled = False
                    mskcdUnidadeRecebedora.Enabled = False

                    txtVlMovimento.Enabled = False

                    trgTransferenciaFinanceiraFR.Enabled = False

                    supSMsgBox("Transferência Financeira já utilizada em movimento de Programação Inicial. Não poderá ser alterada!", vbInformation)
                End If
            End If

            ' An existing version can be saved, deleted and printed even when its fields were
            ' locked above.
            sbbButtonBar.ButtonEnabled("Grava") = True
            sbbButtonBar.ButtonEnabled("Exclui") = True
            sbbButtonBar.ButtonEnabled("Imprime") = True
        Else
            mskcdUGOrigem.Enabled = True
            mskcdUGDestino.Enabled = True
            txtVlMovimento.Enabled = True
            mskcdUnidadeConcessora.Enabled = True
            mskcdUnidadeRecebedora.Enabled = True


            trgTransferenciaFinanceiraFR.Enabled = True

            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Imprime") = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the latest change date earlier than parData for the current code. #12/30/1899# is
    ''' the fallback when the container is empty, and the caller treats only later dates as a real
    ''' earlier version.
    ''' </summary>
    Private Function funGetDataInferior(parData As Date) As Date
        Dim rsLocal As clsContainer

        rsLocal = New clsContainer

        CarregaSQL_PA("SELECT MAX(dtAlteracao) AS Data FROM PPATransferenciaFinanceira " &
                      " WHERE cdTransferenciaFinanceira = " & Val(mskcdTransferenciaFinanceira.Text) &
                      "   AND dtAlteracao < " & funSQLAjustaData(parData), rsLocal, False)

        If Not rsLocal.EOF Then
            funGetDataInferior = rsLocal.FieldByName("Data").AsDate

        Else
            funGetDataInferior = #12/30/1899#
        End If
        rsLocal = Nothing

    End Function


    Private Sub mskdtAlteracao_Enter() Handles mskdtAlteracao.Enter
        sbbButtonBar.ButtonEnabled("Imprime") = False

    End Sub

    ''' <summary>
    ''' Validates the change date and then loads the matching version; it returns early whenever the
    ''' year check fails.
    ''' </summary>
    Private Sub mskdtAlteracao_Leave() Handles mskdtAlteracao.Leave
        VB6Methods.DoEvents6()

        Dim rsPPATransferenciaFinanceira As DAORecordset
        Dim wData As Date
        If supValidaCampo(mskdtAlteracao) Then
            ' Skips validation when focus moved to the ocxdtAlteracao lookup button, so that
            ' lookup can fill the date first.
            If Me.ActiveControl6 IsNot ocxdtAlteracao Then
                If supCampoPreenchido(mskdtAlteracao) Then
                    If VB6Methods.CDate6(mskdtAlteracao.Text) < #1/1/1900# Then
                        supSMsgBox("Data inválida.", vbExclamation)
                        supVoltaCampo(mskdtAlteracao)
                    Else
                        ' In the PPA module the year must fall between DataInicial and DataFinal.
                        ' Otherwise it must equal the LDO reference year in the LDO module, or
                        ' Val(glbExercicio) outside it.
                        If glbModuloPPA Then
                            If Year(mskdtAlteracao.Text) < glbDadosPPA.DataInicial OrElse Year(mskdtAlteracao.Text) > glbDadosPPA.DataFinal Then
                                supSMsgBox("Data diferente do período do PPA!", vbExclamation)
                                supVoltaCampo(mskdtAlteracao)
                                Exit Sub
                            End If
                        ElseIf Year(mskdtAlteracao.Text) <> If(glbModuloLDO, glbDadosLDO.DtAnoReferencia, Val(glbExercicio)) Then
                            supSMsgBox("M1605 - Ano diferente do exercício!", vbExclamation)
                            supVoltaCampo(mskdtAlteracao)
                            Exit Sub
                        End If

                        ' Checks only whether a version with exactly this code and date exists.
                        glbSQL = "SELECT 1 FROM PPATransferenciaFinanceira WHERE cdTransferenciaFinanceira = " & Val(mskcdTransferenciaFinanceira.Text)
                        glbSQL = glbSQL & " AND dtAlteracao = " & funSQLAjustaData(mskdtAlteracao.Text)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoRecordsetOdbc, glbPlataforma, rsPPATransferenciaFinanceira) Then Exit Sub

                        If Not rsPPATransferenciaFinanceira.EOF Then
                            subCarregaDados(mskcdTransferenciaFinanceira.Text, mskdtAlteracao.Text)
                        Else
                            wData = funGetDataInferior(mskdtAlteracao.Text)
                            If wData > #12/30/1899# Then
                                If supFMsgBox("Deseja carregar os dados existentes referentes a data de vigência " & wData & "?", vbYesNo + vbQuestion, 0) = vbNo Then
                                    wData = VB6Methods.CDate6(mskdtAlteracao.Text)
                                End If
                            Else
                                wData = VB6Methods.CDate6(mskdtAlteracao.Text)
                            End If

                            subCarregaDados(mskcdTransferenciaFinanceira.Text, wData)
                        End If
                        rsPPATransferenciaFinanceira.Close()

                        ' After loading, the date and its lookup are disabled, so the key cannot
                        ' change while the loaded data is being edited.
                        mskdtAlteracao.Enabled = False
                        ocxdtAlteracao.Enabled = False
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets up the generic query entirely through globals: connection, title, field list, column
    ''' titles, widths and the returned column. The six widths in glbTamanhoColunas match the six
    ''' fields in glbCampo.
    ''' </summary>
    Private Sub ocxdtAlteracao_Click() Handles ocxdtAlteracao.Click
        glbConnect = glbDataBasePAODBC.Connect
        glbNomeDatabase = ""
        glbTituloConsulta = "Transferências Financeiras"
        glbCampo = "[cdTransferenciaFinanceira] [dtAlteracao] [cdOrgaoUGOrigem] [cdOrgaoUGDestino] [dsFinalidade] [vlTransferido]"

        ' Only the column titles differ by UtilizaOrgao; the queried columns are the same either
        ' way.
        If glfServicoTransfFinanc.UtilizaOrgao Then
            glbNomeColunas = "[Código][Data Alteração] [Órgão Concessor] [Órgão Recebedor] [Finalidade] [Valor Transferido]"
        Else
            glbNomeColunas = "[Código][Data Alteração] [UG Concessora] [UG Recebedora] [Finalidade] [Valor Transferido]"
        End If
        glbTamanhoColunas = "7 13 15 15 40 17"
        glbRetorno = "dtAlteracao"

        ' A typed code limits the list to that transfer's versions; otherwise every transfer is
        ' listed.
        If mskcdTransferenciaFinanceira.Text <> "" Then
            glbSQL = "SELECT * FROM PPATransferenciaFinanceira WHERE cdTransferenciaFinanceira = " & Val(mskcdTransferenciaFinanceira.Text) & " ORDER BY cdTransferenciaFinanceira"
        Else
            glbSQL = "SELECT * FROM PPATransferenciaFinanceira ORDER BY cdTransferenciaFinanceira"
        End If

        sugConsultaTabela(glbSQL)

        ' The chosen date goes into mskdtAlteracao, and focus plus TAB then fire
        ' mskdtAlteracao_Leave, which validates the date and loads that version.
        If glbItemSelect <> "" Then
            mskdtAlteracao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            mskdtAlteracao.SetFocus()
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub
#End Region

End Class
