' Drives a form for a health-plan operator. The grid trgPlanoSaudePerc shows or hides columns
' according to two checkboxes. Lookup buttons load the shared glb* globals (title, table, columns,
' return field, SQL and connection) before calling supConsultaTabela, then read the chosen code
' back from glbItemSelect. When a verba field loses focus it is checked in a fixed order: category
' through Procuraverba, then use by another operator in the month/year in MonthYearMask, then, for
' months from glbDtRef onward, presence in MovimentoVariavel and MovimentoFixo. Four of the five
' lookups require MonthYearMask to be filled first, because their queries or later checks are
' dated from it.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class clrOperadoraConvenioSaude2
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Its value decides whether grid column 4 is visible (see subAjustaOpt1).
    ''' </summary>
    Public WithEvents chkAdiConjuge As SUControls.ISUCheckBox
    ''' <summary>
    ''' Its value decides whether grid columns 5 and 6 are visible, always as a pair (see
    ''' subAjustaOpt2).
    ''' </summary>
    Public WithEvents chkLimMens As SUControls.ISUCheckBox
    ''' <summary>
    ''' Grid whose columns 4, 5 and 6 are shown or hidden by the two checkboxes; the other columns
    ''' are not touched here.
    ''' </summary>
    Public WithEvents trgPlanoSaudePerc As SUControls.ISUGrid
    Public WithEvents mskdsOperadora As SUControls.ISUMask
    Public WithEvents mskcdVerbaBaseEmpresa As SUControls.ISUMask
    Public WithEvents mskcdVerbaBaseFaixaPart As SUControls.ISUMask
    Public WithEvents mskcdVerbaBaseFuncionario As SUControls.ISUMask

    ''' <summary>
    ''' Reapplies column visibility from the checkbox's current value, so the grid follows each
    ''' toggle of the checkbox.
    ''' </summary>
    Public Sub chkLimMens_Click()
        Try
            Call subAjustaOpt2()
        Catch objException As Exception
            ' supTrataErro receives the VB Err object rather than objException, as in every
            ' handler in this class.
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows column 4 only when chkAdiConjuge.Value is exactly 1; any other value hides it.
    ''' </summary>
    Private Sub subAjustaOpt1()
        Try
            ''Acerta as colunas
            If chkAdiConjuge.Value = 1 Then
                trgPlanoSaudePerc.ColumnVisible(4) = True
            Else
                trgPlanoSaudePerc.ColumnVisible(4) = False
            End If
        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as subAjustaOpt1, but one checkbox controls columns 5 and 6 together, so they are
    ''' never out of step.
    ''' </summary>
    Private Sub subAjustaOpt2()

        Try
            ''Acerta as colunas
            If chkLimMens.Value = 1 Then
                trgPlanoSaudePerc.ColumnVisible(5) = True
                trgPlanoSaudePerc.ColumnVisible(6) = True
            Else
                trgPlanoSaudePerc.ColumnVisible(5) = False
                trgPlanoSaudePerc.ColumnVisible(6) = False
            End If
        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Lookup for the company-base plan. It lists only plans of the operator in mskcdOperadora that
    ''' have a FaixaParticipacaoEmpresaFaixa row for the month in MonthYearMask, joined through
    ''' OperadoraPlanoMes on operator and month.
    ''' </summary>
    Private Sub Command1_Click()

        Try

            ' The query filters on the month/year, so the lookup stops silently when that field is
            ' empty.
            If Not supCampoPreenchido(MonthYearMask) Then Exit Sub

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbTituloConsulta = "Plano Base da Parte da Empresa"
            glbNomeTabela = "OperadoraPlano"
            glbCampo = "[cdPlano] [dsPlano]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdPlano"
            glbSQL = ""
            ' glbPlataforma 1 selects the company database by name and clears the connect string;
            ' any other value uses the ODBC connect string and clears the name. Every lookup here
            ' repeats this choice.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            ' The "01/" prefix turns a mm/yyyy mask value into the first day of that month, which
            ' is reformatted month-first inside # delimiters as a date literal. Val on a blank
            ' operator code gives 0, so no plan rows match.
            glbSQL = "SELECT DISTINCT OperadoraPlano.cdPlano,OperadoraPlano.dsPlano " & vbNewLine &
                     "                         FROM FaixaParticipacaoEmpresaFaixa," &
                     "OperadoraPlano, OperadoraPlanoMes " & vbNewLine &
                     "                        WHERE OperadoraPlano.cdOperadora                = " & Val(mskcdOperadora.Text) &
                           vbNewLine &
                     "                          AND OperadoraPlano.cdOperadora                = OperadoraPlanoMes.cdOperadora" &
                           vbNewLine &
                     "                          AND FaixaParticipacaoEmpresaFaixa.cdOperadora = OperadoraPlanoMes.cdOperadora" &
                           vbNewLine &
                     "                          AND FaixaParticipacaoEmpresaFaixa.cdPlano     = OperadoraPlano.cdPlano" & vbNewLine &
                     "                          AND FaixaParticipacaoEmpresaFaixa.dtMesAno    = OperadoraPlanoMes.dtMesAno" &
                           vbNewLine &
                     "                          AND FaixaParticipacaoEmpresaFaixa.dtMesAno    = #" &
                     VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "MM/DD/YYYY", 0, 0) & "#" & vbNewLine &
                     "                     ORDER BY OperadoraPlano.dsPlano"

            ' supConsultaTabela takes everything it needs from the glb* globals set above and
            ' leaves the chosen value in glbItemSelect.
            Call supConsultaTabela("", Nothing)

            ' With no selection, the handler restores the field and the cursor and returns early,
            ' so subBuscaPlano is never reached.
            If glbItemSelect <> "" Then
                mskPlanoBaseEmp.Text = glbItemSelect
            Else
                supVoltaCampo(mskPlanoBaseEmp)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Covers the case where the field is still empty after the assignment.
            If mskPlanoBaseEmp.Text = "" Then
                supVoltaCampo(mskPlanoBaseEmp)
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

            ' Runs only after a plan code has been placed in mskPlanoBaseEmp.
            Call subBuscaPlano()

        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Operator lookup over the whole OperadoraConvenio table, ordered by description. Unlike the
    ''' other lookups, it does not need the month/year.
    ''' </summary>
    Public Sub mskcdOperadora_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbTituloConsulta = "Operadora de Convênio"
            glbNomeTabela = "OperadoraConvenio"
            glbCampo = "[cdOperadora] [dsOperadora]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdOperadora"
            glbSQL = ""
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbSQL = "SELECT DISTINCT cdOperadora, dsOperadora " & vbNewLine &
                     "                        FROM OperadoraConvenio " & vbNewLine &
                     "                    ORDER BY dsOperadora"

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdOperadora.Text = glbItemSelect
                ' Moving focus onward with TAB makes the field's Leave handler run its checks on
                ' the chosen code. False means the keystroke is sent without waiting for it to be
                ' processed.
                SendKeys("{TAB}", False)
                ' Clears the shared selection so a later lookup cannot read this value as its own.
                glbItemSelect = VB6VariantMethods.Null6
            Else
                supVoltaCampo(mskcdOperadora)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdOperadora.Text = "" Then
                supVoltaCampo(mskcdOperadora)
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' The handler stops at the first failure of supValidaCampo or supCampoPreenchido. When
    ''' funLeitura returns True it sets glfInclui and passes MonthYearMask to supVoltaCampo;
    ''' otherwise it passes the description field.
    ''' </summary>
    Public Sub mskcdOperadora_Leave()

        Try

            If Not supValidaCampo(mskcdOperadora) Then Exit Sub

            If Not supCampoPreenchido(mskcdOperadora) Then Exit Sub

            If funLeitura() Then
                glfInclui = True
                supVoltaCampo(MonthYearMask)
            Else
                supVoltaCampo(mskdsOperadora)
            End If

        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup for the company-base verba. It offers only categories P and F, the same two
    ''' categories the Leave handler accepts.
    ''' </summary>
    Public Sub mskcdVerbaBaseEmpresa_ButtonClick()

        Try

            ' The lookup returns without action when the month/year is empty, because the checks
            ' that follow on Leave are dated from it.
            If Not supCampoPreenchido(MonthYearMask) Then Exit Sub

            glbTituloConsulta = "Verba"
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba dsVerba"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            glbSQL = "SELECT cdVerba,dsVerba " & vbNewLine &
                     "                        FROM Verba " & vbNewLine &
                     "                       WHERE TpCategoria IN ('P','F')" & vbNewLine &
                     "                    ORDER BY dsVerba"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)

            ' There is no else branch, so an empty selection leaves the field unchanged. This
            ' lookup never changes the mouse pointer.
            If glbItemSelect <> "" Then
                mskcdVerbaBaseEmpresa.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Entering this field always switches SSTab1 to tab 0.
    ''' </summary>
    Public Sub mskcdVerbaBaseEmpresa_Enter()

        Try

            Call TrocaTab(SSTab1, 0)

        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Checks run in order: known verba with category P or F, not used by another operator for the
    ''' month, then, from glbDtRef onward, not in MovimentoVariavel and not in MovimentoFixo. The
    ''' first failure shows its message, sends focus back to this field on tab 0 and ends the
    ''' handler.
    ''' </summary>
    Public Sub mskcdVerbaBaseEmpresa_Leave()

        Dim decTipoCategoria As String

        Try

            decTipoCategoria = ""
            If Not supValidaCampo(mskcdVerbaBaseEmpresa) Then Exit Sub

            ' A blank or zero code skips all checks, so the field can be left empty.
            If Val(mskcdVerbaBaseEmpresa.Text) = 0 Then Exit Sub

            ' Procuraverba is called twice: "" returns the description and "C" returns the
            ' category. An empty description is treated as an unknown code.
            mskcdVerbaBaseEmpresa.Description = Procuraverba(CShort(mskcdVerbaBaseEmpresa.Text), "")
            decTipoCategoria = Procuraverba(CShort(Val(mskcdVerbaBaseEmpresa.Text)), "C")

            ' Both sides of Or are always evaluated. A code is accepted only with a non-empty
            ' description and category P or F; for example, category "D" is rejected even when the
            ' description exists.
            If mskcdVerbaBaseEmpresa.Description = "" Or (decTipoCategoria <> "P" And decTipoCategoria <> "F") Then
                Call supSMsgBox("A verba informada é inválida para o campo. Somente serão aceitas verbas de categorias Provento ou Formadora.", vbExclamation)
                ''Muda de faixa se estiver na outra TAB
                If SSTab1.Tab = 0 Then
                    supVoltaCampo(mskcdVerbaBaseEmpresa)
                Else
                    Call TrocaTab(SSTab1, 0)
                    supVoltaCampo(mskcdVerbaBaseEmpresa)
                End If
                Exit Sub

            Else
                ' The current operator code is passed along with the month/year and verba; the
                ' message reports a clash with another operator for that same month/year.
                If fugVerificaVerbaUtilizadaOperadoraConvenio(MonthYearMask.FormattedText, CShort(Val(mskcdVerbaBaseEmpresa.Text)), CShort(Val(mskcdOperadora.Text))) Then
                    Call supSMsgBox("A verba informada já está sendo utilizada por outra operadora de convênios no mês/ano " &
                                    MonthYearMask.FormattedText & " e não poderá ser selecionada.", vbExclamation)
                    ''Muda de faixa se estiver na outra TAB
                    If SSTab1.Tab = 0 Then
                        supVoltaCampo(mskcdVerbaBaseEmpresa)
                    Else
                        Call TrocaTab(SSTab1, 0)
                        supVoltaCampo(mskcdVerbaBaseEmpresa)
                    End If
                    Exit Sub
                End If
                ' Both dates are compared as yyyymmdd strings, which sort the same way as the
                ' dates themselves. The movement checks run only when the first day of the chosen
                ' month is on or after glbDtRef; earlier months skip them.
                If VB6Methods.Format6(VB6Methods.CDate6("01/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyymmdd", 0, 0) Then
                    If funVerificaMovimentoVariavel(mskcdVerbaBaseEmpresa.Text) Then
                        Call supSMsgBox("A verba informada já está sendo utilizada no Movimento Variável, e não " &
                                        "poderá ser selecionada.", vbExclamation)
                        ''Muda de faixa se estiver na outra TAB
                        If SSTab1.Tab = 0 Then
                            supVoltaCampo(mskcdVerbaBaseEmpresa)
                        Else
                            Call TrocaTab(SSTab1, 0)
                            supVoltaCampo(mskcdVerbaBaseEmpresa)
                        End If
                        Exit Sub

                    Else
                        ' MovimentoFixo is checked only when MovimentoVariavel found nothing. This
                        ' is the last check, so no Exit Sub is needed.
                        If funVerificaMovimentoFixo(mskcdVerbaBaseEmpresa.Text) Then
                            Call supSMsgBox("A verba informada já está sendo utilizada no Movimento Fixo, e não " &
                                            "poderá ser selecionada.", vbExclamation)
                            ''Muda de faixa se estiver na outra TAB
                            If SSTab1.Tab = 0 Then
                                supVoltaCampo(mskcdVerbaBaseEmpresa)
                            Else
                                Call TrocaTab(SSTab1, 0)
                                supVoltaCampo(mskcdVerbaBaseEmpresa)
                            End If
                        End If
                    End If
                End If
            End If

        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when MovimentoVariavel has at least one row with this verba and dtCompetencia
    ''' equal to the first day of the month in MonthYearMask. It returns False when the recordset
    ''' cannot be created or when an error is caught after the initial assignment.
    ''' </summary>
    Private Function funVerificaMovimentoVariavel(ByVal Verba As Short) As Boolean

        Dim rsVerbas As DAORecordset

        Try
            funVerificaMovimentoVariavel = False
            If Not supCreateRecordset("SELECT * " & vbNewLine &
                                  "                                     FROM MovimentoVariavel " & vbNewLine &
                                  "                                    WHERE cdVerba       = " & Verba &
                                  " " & vbNewLine &
                                  "                                      AND dtCompetencia = #" &
                                  VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R, glbPlataforma,
                                  rsVerbas) Then _
                Exit Function

            If Not rsVerbas.EOF Then funVerificaMovimentoVariavel = True
            ' The recordset is closed only on the path where it was opened successfully.
            rsVerbas.Close()

        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Function

    ''' <summary>
    ''' Returns True when a MovimentoFixo row for this verba has a validity range containing the
    ''' first day of the chosen month, both bounds inclusive. For example, a row whose
    ''' dtFinalValidade equals that day still counts.
    ''' </summary>
    Private Function funVerificaMovimentoFixo(ByVal Verba As Short) As Boolean

        Dim rsVerbas As DAORecordset

        Try
            funVerificaMovimentoFixo = False
            If Not supCreateRecordset("SELECT * " & vbNewLine &
                                  "                                     FROM MovimentoFixo " & vbNewLine &
                                  "                                    WHERE cdVerba = " & Verba & "  " & vbNewLine &
                                  "                                      AND #" &
                                  VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) &
                                  "# >= dtInicioValidade " & vbNewLine &
                                  "                                      AND #" &
                                  VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) &
                                  "# <= dtFinalValidade", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.R,
                                  glbPlataforma, rsVerbas) Then _
                Exit Function

            If Not rsVerbas.EOF Then funVerificaMovimentoFixo = True
            rsVerbas.Close()

        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Function

    ''' <summary>
    ''' Lookup for the participation-band base verba. It lists only category F, matching what its
    ''' Leave handler accepts.
    ''' </summary>
    Public Sub mskcdVerbaBaseFaixaPart_ButtonClick()

        Try


            If Not supCampoPreenchido(MonthYearMask) Then Exit Sub

            glbTituloConsulta = "Verba"
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba dsVerba"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            glbSQL = "SELECT cdVerba,dsVerba " & vbNewLine &
                     "                        FROM Verba  " & vbNewLine &
                     "                       WHERE TpCategoria = 'F'" & vbNewLine &
                     "                    ORDER BY dsVerba"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdVerbaBaseFaixaPart.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Same check chain as the company-base verba, except that only category F is accepted. A
    ''' category "P" code that the company field would accept is rejected here.
    ''' </summary>
    Public Sub mskcdVerbaBaseFaixaPart_Leave()

        Dim decTipoCategoria As String

        Try

            decTipoCategoria = ""
            If Not supValidaCampo(mskcdVerbaBaseFaixaPart) Then Exit Sub

            ' As with the company field, a blank or zero code skips every check.
            If Val(mskcdVerbaBaseFaixaPart.Text) = 0 Then Exit Sub

            mskcdVerbaBaseFaixaPart.Description = Procuraverba(CShort(Val(mskcdVerbaBaseFaixaPart.Text)), "")
            decTipoCategoria = Procuraverba(CShort(Val(mskcdVerbaBaseFaixaPart.Text)), "C")

            If mskcdVerbaBaseFaixaPart.Description = "" Or decTipoCategoria <> "F" Then
                Call supSMsgBox("A verba informada é inválida para o campo. Somente serão aceitas verbas de " &
                                "categoria Formadora.", vbExclamation)
                ''Muda de faixa se estiver na outra TAB
                If SSTab1.Tab = 0 Then
                    supVoltaCampo(mskcdVerbaBaseFaixaPart)
                Else
                    Call TrocaTab(SSTab1, 0)
                    supVoltaCampo(mskcdVerbaBaseFaixaPart)
                End If
                Exit Sub

            Else

                If fugVerificaVerbaUtilizadaOperadoraConvenio(MonthYearMask.FormattedText, CShort(Val(mskcdVerbaBaseFaixaPart.Text)),
                                                              CShort(Val(mskcdOperadora.Text))) Then
                    Call supSMsgBox("A verba informada já está sendo utilizada por outra operadora de convênios no mês/ano " &
                                    MonthYearMask.FormattedText & " e não poderá ser selecionada.", vbExclamation)
                    ''Muda de faixa se estiver na outra TAB
                    If SSTab1.Tab = 0 Then
                        supVoltaCampo(mskcdVerbaBaseFaixaPart)
                    Else
                        Call TrocaTab(SSTab1, 0)
                        supVoltaCampo(mskcdVerbaBaseFaixaPart)
                    End If
                    Exit Sub
                End If
                If VB6Methods.Format6(VB6Methods.CDate6("01/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyymmdd", 0, 0) Then
                    ' The code passes through Val before reaching the Short parameter, so blank
                    ' text becomes 0.
                    If funVerificaMovimentoVariavel(Val(mskcdVerbaBaseFaixaPart.Text)) Then
                        Call supSMsgBox("A verba informada já está sendo utilizada no Movimento Variável, e não poderá " &
                                        "ser selecionada.", vbExclamation)
                        If SSTab1.Tab = 0 Then
                            supVoltaCampo(mskcdVerbaBaseFaixaPart)
                        Else
                            Call TrocaTab(SSTab1, 0)
                            supVoltaCampo(mskcdVerbaBaseFaixaPart)
                        End If
                        Exit Sub

                    Else
                        If funVerificaMovimentoFixo(Val(mskcdVerbaBaseFaixaPart.Text)) Then
                            Call supSMsgBox("A verba informada já está sendo utilizada no Movimento Fixo, e não poderá " &
                                            "ser selecionada.", vbExclamation)
                            If SSTab1.Tab = 0 Then
                                supVoltaCampo(mskcdVerbaBaseFaixaPart)
                            Else
                                Call TrocaTab(SSTab1, 0)
                                supVoltaCampo(mskcdVerbaBaseFaixaPart)
                            End If
                        End If
                    End If
                End If
            End If

        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' The verba list depends on the month. Before glbDtRef it offers categories D and F with extra
    ''' category and reference columns; from glbDtRef onward it offers only D. glbTamanhoColunas
    ''' must give one width per listed column: four widths in the first case, two in the second.
    ''' </summary>
    Public Sub mskcdVerbaBaseFuncionario_ButtonClick()

        Try

            If Not supCampoPreenchido(MonthYearMask) Then Exit Sub

            ' Uses the same yyyymmdd string comparison as the Leave handlers, but reversed: here
            ' the earlier months get the wider list.
            If VB6Methods.Format6(VB6Methods.CDate6("01/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyymmdd", 0, 0) Then

                glbTituloConsulta = "Verba"
                glbNomeTabela = "Verba"
                glbCampo = "cdVerba @dsVerba TpCategoria tpReferencia"
                glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.]"
                glbTamanhoColunas = "9 45 4 4"
                glbRetorno = "cdVerba"
                glbSQL = "SELECT cdVerba,dsVerba,TpCategoria,tpReferencia FROM Verba " & vbNewLine &
                         "                           WHERE TpCategoria IN ('D', 'F') " & vbNewLine &
                         "                        ORDER BY dsVerba"

            Else

                glbTituloConsulta = "Verba"
                glbNomeTabela = "Verba"
                glbCampo = "cdVerba @dsVerba"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "9 45"
                glbRetorno = "cdVerba"
                glbSQL = "SELECT cdVerba,dsVerba FROM Verba  " & vbNewLine &
                         "                           WHERE TpCategoria = 'D' " & vbNewLine &
                         "                        ORDER BY dsVerba"

            End If

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)

            ' As in the other verba lookups, an empty selection leaves the field and the cursor as
            ' they were.
            If glbItemSelect <> "" Then
                mskcdVerbaBaseFuncionario.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Entering this field switches SSTab1 to tab 0, as the company-base verba field does.
    ''' </summary>
    Public Sub mskcdVerbaBaseFuncionario_Enter()

        Try

            Call TrocaTab(SSTab1, 0)

        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

End Class
