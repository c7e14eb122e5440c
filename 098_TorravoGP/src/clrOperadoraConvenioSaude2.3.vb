' Drives the health-plan operator form's field events by validating payroll codes ("verba"), the
' month/year field, the ANS code and the day field, and filling fields through a shared lookup
' dialog. Each Leave handler either accepts the value or shows a message and sends focus back,
' switching to tab 0 first when needed. Comparing the chosen month with glbDtRef decides which
' verba categories are allowed and whether fixed and variable movement conflicts are checked.
' Lookups pass their query through glb* globals and read the result from glbItemSelect. Entering a
' month enables the tabs and the Grava and Exclui buttons, and clearing header fields disables
' them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VBRUN
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrOperadoraConvenioSaude2
    Inherits SUControlador

    'Variáveis Globais


    Dim _calculationDate As Object

    Public WithEvents mskcdVerbaInscricaoFunc As SUControls.ISUMask
    Public WithEvents trgPlanoSaude As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents CnpjMask As SUControls.ISUMask

    ''' <summary>
    ''' Validates the employee base verba. The description must be found, the category must fit the
    ''' month's rule, no other operator may use the code in that month, and for current or later
    ''' months it must not appear in variable or fixed movement. Each rejection refocuses the field.
    ''' </summary>
    Public Sub mskcdVerbaBaseFuncionario_Leave()
        Dim wAux As String
        Dim vAtend As String

        wAux = ""

        Try

            If Not supValidaCampo(mskcdVerbaBaseFuncionario) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdVerbaBaseFuncionario) Then
                Call supVoltaCampo(mskcdVerbaBaseFuncionario)
                Exit Sub
            End If

            ' Procuraverba is called twice on the same code: with "" it returns the description,
            ' and with "C" it returns the category letter compared below. An empty description is
            ' treated as an unknown code.
            mskcdVerbaBaseFuncionario.Description = modComum.Procuraverba(CStr(CShort(mskcdVerbaBaseFuncionario.Text)), "")
            wAux = Procuraverba(CStr(CShort(Val(mskcdVerbaBaseFuncionario.Text))), "C")

            ' The month text gets day "01" prepended, and both dates are formatted as eight-digit
            ' yyyymmdd strings, so this string comparison orders them chronologically. Months
            ' earlier than glbDtRef take this branch.
            If VB6Methods.Format6(VB6Methods.CDate6("01/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyymmdd", 0, 0) Then
                ' For earlier months both category "D" (Desconto) and "F" (Formadora) are
                ' accepted, as the message states.
                If mskcdVerbaBaseFuncionario.Description = "" Or (wAux <> "D" And wAux <> "F") Then
                    Call supSMsgBox("A verba informada é inválida para o campo. Somente serão aceitas verbas de categoria Desconto ou Formadora.", vbExclamation + vbOKOnly)
                    ' When the user is on another tab, the form switches to tab 0 before
                    ' refocusing the field. The same pattern repeats after every rejection in
                    ' these handlers.
                    If SSTab1.Tab = 0 Then
                        Call supVoltaCampo(mskcdVerbaBaseFuncionario)
                    Else
                        Call TrocaTab(SSTab1, 0)
                        Call supVoltaCampo(mskcdVerbaBaseFuncionario)
                    End If
                    Exit Sub
                End If
            Else
                ' From the glbDtRef month onward, only category "D" is accepted.
                If mskcdVerbaBaseFuncionario.Description = "" Or wAux <> "D" Then
                    Call supSMsgBox("A verba informada é inválida para o campo. Somente serão aceitas verbas de categoria Desconto.", vbExclamation + vbOKOnly)
                    If SSTab1.Tab = 0 Then
                        Call supVoltaCampo(mskcdVerbaBaseFuncionario)
                    Else
                        Call TrocaTab(SSTab1, 0)
                        Call supVoltaCampo(mskcdVerbaBaseFuncionario)
                    End If

                    Exit Sub
                End If
            End If
            ' Passes the month, the verba code and the current operator code, so the check can
            ' tell whether a different operator already holds the code in that month.
            If fugVerificaVerbaUtilizadaOperadoraConvenio(CDate(MonthYearMask.FormattedText), CShort(Val(mskcdVerbaBaseFuncionario.Text)), CShort(Val(mskcdOperadora.Text))) Then
                Call supSMsgBox("A verba informada já está sendo utilizada por outra operadora de convênios no mês/ano " & CStr(MonthYearMask.FormattedText) & " e não poderá ser selecionada.", vbExclamation + vbOKOnly)
                If SSTab1.Tab = 0 Then
                    Call supVoltaCampo(mskcdVerbaBaseFuncionario)
                Else
                    Call TrocaTab(SSTab1, 0)
                    Call supVoltaCampo(mskcdVerbaBaseFuncionario)
                End If
                Exit Sub
            End If

            ' The movement checks run only for months at or after glbDtRef, which is the same
            ' comparison as above with the opposite outcome.
            If VB6Methods.Format6(VB6Methods.CDate6("01/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyymmdd", 0, 0) Then

                If funVerificaMovimentoVariavel(CShort(mskcdVerbaBaseFuncionario.Text)) Then
                    Call supSMsgBox("A verba informada já está sendo utilizada no Movimento Variável, e não poderá ser selecionada.", vbExclamation + vbOKOnly)
                    If SSTab1.Tab = 0 Then
                        Call supVoltaCampo(mskcdVerbaBaseFuncionario)
                    Else
                        Call TrocaTab(SSTab1, 0)
                        Call supVoltaCampo(mskcdVerbaBaseFuncionario)
                    End If
                    Exit Sub
                End If

                If funVerificaMovimentoFixo(CShort(mskcdVerbaBaseFuncionario.Text)) Then
                    Call supSMsgBox("A verba informada já está sendo utilizada no Movimento Fixo, e não poderá ser selecionada.", vbExclamation + vbOKOnly)
                    If SSTab1.Tab = 0 Then
                        Call supVoltaCampo(mskcdVerbaBaseFuncionario)
                    Else
                        Call TrocaTab(SSTab1, 0)
                        Call supVoltaCampo(mskcdVerbaBaseFuncionario)
                    End If
                    Exit Sub
                End If
            End If

            Exit Sub

        Catch ex As Exception
            ' Every handler in this class routes exceptions, including failed CShort or CDate
            ' conversions of field text, to supTrataErro with the VB Err object.
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Opens the shared lookup for the employee enrolment verba. The month/year must be filled
    ''' first, otherwise nothing happens.
    ''' </summary>
    Public Sub mskcdVerbaInscricaoFunc_ButtonClick()
        'mskcdVerbaInscricaoFunc'ButtonClick
        Try

            If Not supCampoPreenchido(MonthYearMask) Then
                Exit Sub
            End If

            ' supConsultaTabela reads these globals as its parameters: title, table, field list,
            ' column headers, return field and SQL.
            glbTituloConsulta = "Verba"
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba dsVerba"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            ' Only category 'D' codes are listed, which matches the single category accepted by
            ' mskcdVerbaInscricaoFunc_Leave.
            glbSQL = "SELECT cdVerba,dsVerba FROM Verba
                       WHERE TpCategoria = 'D' 
                    ORDER BY dsVerba"
            ' When glbPlataforma is 1 the lookup uses the company database name with an empty
            ' connect string; otherwise it uses the ODBC connect string with an empty database
            ' name.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)

            ' glbItemSelect holds the chosen code after the dialog closes, and stays empty when
            ' nothing was picked.
            If glbItemSelect <> "" Then
                mskcdVerbaInscricaoFunc.Text = glbItemSelect
                ' Sending TAB moves focus off the field, so its Leave validation runs on the
                ' picked code just as it would for a typed one.
                Call modRotinas.SendKeys("{TAB}", False)
                ' Clearing the global keeps a later lookup from seeing this selection as its own.
                glbItemSelect = VB6VariantMethods.Null6
            End If

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Validates the employee enrolment verba. The code must be category "D", unused by other
    ''' operators in the month and, for current or later months, absent from variable and fixed
    ''' movement. It also opens the plan grid for editing.
    ''' </summary>
    Public Sub mskcdVerbaInscricaoFunc_Leave()
       'mskcdVerbaInscricaoFunc'Leave
        Dim wAux As String
        Dim vAtend As String

        wAux = ""

        Try

            If Not supValidaCampo(mskcdVerbaInscricaoFunc) Then
                Exit Sub
            End If
            ' Val of blank text is 0, so an empty field or a zero code is accepted without any
            ' checks, which makes this field optional.
            If Val(mskcdVerbaInscricaoFunc.Text) = 0 Then
                Exit Sub
            End If

            mskcdVerbaInscricaoFunc.Description = modComum.Procuraverba(CStr(CShort(Val(mskcdVerbaInscricaoFunc.Text))), "")
            wAux = Procuraverba(CStr(CShort(Val(mskcdVerbaInscricaoFunc.Text))), "C")

            ' Unlike the base-employee field, there is no earlier-month exception here: only "D"
            ' is ever accepted.
            If mskcdVerbaInscricaoFunc.Description = "" Or wAux <> "D" Then
                Call supSMsgBox("A verba informada é inválida para o campo. Somente serão aceitas verbas de categoria Desconto.", vbExclamation + vbOKOnly)
                If SSTab1.Tab = 0 Then
                    Call supVoltaCampo(mskcdVerbaInscricaoFunc)
                Else
                    Call TrocaTab(SSTab1, 0)
                    Call supVoltaCampo(mskcdVerbaInscricaoFunc)
                End If
                Exit Sub
            End If

            ' The month comes from CDate on the mask text, and the operator code goes through Val,
            ' so a blank operator is passed as 0.
            If fugVerificaVerbaUtilizadaOperadoraConvenio(CDate(MonthYearMask.FormattedText), CShort(Val(mskcdVerbaInscricaoFunc.Text)), CShort(Val(mskcdOperadora.Text))) Then
                Call supSMsgBox("A verba informada já está sendo utilizada por outra operadora de convênios no mês/ano " & CStr(MonthYearMask.FormattedText) & " e não poderá ser selecionada.", vbExclamation + vbOKOnly)
                If SSTab1.Tab = 0 Then
                    Call supVoltaCampo(mskcdVerbaInscricaoFunc)
                Else
                    Call TrocaTab(SSTab1, 0)
                    Call supVoltaCampo(mskcdVerbaInscricaoFunc)
                End If
                Exit Sub
            End If

        ' ---------------------------------------------------------------------
        ' Efetua leitura do Plano de Saude do Funcionario, caso exista
        ' ---------------------------------------------------------------------
            trgPlanoSaude.Enabled = True
        ' The grid is enabled and given a first row when empty, and this happens before the
        ' movement checks below. A later rejection therefore leaves the grid enabled.
        If trgPlanoSaude.Rows = 0 Then
            Call subIncluiNovaLinha()
        End If

            ' Same yyyymmdd comparison as in the other handlers: movement conflicts are checked
            ' only for months at or after glbDtRef.
            If VB6Methods.Format6(VB6Methods.CDate6("01/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyymmdd", 0, 0) Then

                If funVerificaMovimentoVariavel(CShort(Val(mskcdVerbaInscricaoFunc.Text))) Then
                    Call supSMsgBox("A verba informada já está sendo utilizada no Movimento Variável, e não poderá ser selecionada.", vbExclamation + vbOKOnly)
                    If SSTab1.Tab = 0 Then
                        Call supVoltaCampo(mskcdVerbaInscricaoFunc)
                    Else
                        Call TrocaTab(SSTab1, 0)
                        Call supVoltaCampo(mskcdVerbaInscricaoFunc)
                    End If
                    Exit Sub
                End If


                If funVerificaMovimentoFixo(CShort(Val(mskcdVerbaInscricaoFunc.Text))) Then
                    Call supSMsgBox("A verba informada já está sendo utilizada no Movimento Fixo, e não poderá ser selecionada.", vbExclamation + vbOKOnly)
                    If SSTab1.Tab = 0 Then
                        Call supVoltaCampo(mskcdVerbaInscricaoFunc)
                    Else
                        Call TrocaTab(SSTab1, 0)
                        Call supVoltaCampo(mskcdVerbaInscricaoFunc)
                    End If
                    Exit Sub
                End If
            End If

        ' --------------------------------------------------------------------------
            If Me.Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the day for full discount between 1 and 30. For example, "31" gives Val 31 and the
    ''' "maior que 30" message, while a blank or "0" gives Val 0 and the "menor que 1" message.
    ''' Either way focus returns to the field.
    ''' </summary>
    Public Sub mskDiaRecisaoDescontoMensalidade_Leave()
        'mskDiaRecisaoDescontoMensalidade'Leave
        Dim wAux As String = ""

        Try

            wAux = ""
            If Val(mskDiaRecisaoDescontoMensalidade.Text) > 30 Then
                wAux = "Dia para Desconto Integral não pode ser maior que 30."
            ElseIf Val(mskDiaRecisaoDescontoMensalidade.Text) < 1 Then
                wAux = "Dia para Desconto Integral não pode ser menor que 1."
            End If
            If wAux <> "" Then
                Call supSMsgBox(wAux, vbExclamation + vbOKOnly)
                Call supVoltaCampo(mskDiaRecisaoDescontoMensalidade)
            End If

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Validates the operator description field. Leaving toward the button bar skips the fill
    ''' check, so clicking a button does not trigger the prompt.
    ''' </summary>
    Public Sub mskdsOperadora_Leave()
        'mskdsOperadora_Leave
        Try

            'Checando preenchimento
            If Not supValidaCampo(mskdsOperadora) Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If
            ' The return value is ignored here, so an empty description does not disable the
            ' buttons or tabs the way msknrANS_Leave does.
            Call supCampoPreenchido(mskdsOperadora)

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Acts only while the tabs are enabled. If the month/year is missing it disables Grava and
    ''' Exclui, clears the form through sbbButtonBar_Limpa, unchecks and disables the check boxes,
    ''' locks trgPartEmpresa and disables the tabs.
    ''' </summary>
    Private Sub subChecaPreenchimento()
        If SSTab1.Enabled = True Then
            'Checando preenchimento
            If Not supCampoPreenchido(MonthYearMask) Then
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
                Call sbbButtonBar_Limpa()
                chkDeAteNumDep.Value = 0
                chkDeAteNumDep.Enabled = False
                chkDefPartSeqFaSal.Enabled = False
                trgPartEmpresa.Editable = False
                SSTab1.Enabled = False
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lists the distinct months already stored for the current operator and copies the chosen one
    ''' into the month mask. The four glfTab arrays are reset first, so no earlier month's data is
    ''' kept.
    ''' </summary>
    Public Sub mskdtMesAno_ButtonClick()
        'mskdtMesAno'ButtonClick

        Try
            ReDim glfTabPlano(0)
            ReDim glfTabNovo(0)
            ReDim glfTabFaixa(0)
            ReDim glfTabPercentual(0)


            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Mês/Ano"
            glbNomeTabela = "OperadoraConvenioVerba"
            glbCampo = "@dtMesAno"
            glbNomeColunas = "[Mês/Ano]"
            glbTamanhoColunas = "30"
            glbRetorno = "dtMesAno"
            glbSQL = ""

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            ' Val on the operator code turns a blank field into 0, so the query stays valid and
            ' simply finds no rows.
            glbSQL = "SELECT DISTINCT dtMesAno AS dtMesAno 
                        FROM OperadoraConvenioVerba 
                       WHERE cdOperadora = " & Val(mskcdOperadora.Text)
            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' Mid(…, 4, 7) takes characters 4 to 10. For a DD/MM/YYYY string this is the
                ' MM/YYYY part the mask expects.
                MonthYearMask.Text = Mid(CStr(glbItemSelect), 4, 7)
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when operator code, description, CNPJ, ANS and month/year all have
    ''' non-empty Text, and stops at the first empty one. After an exception the function keeps its
    ''' default value, False.
    ''' </summary>
    Private Function funChecaDadosPreenchidos() As Boolean
        'funChecaDadosPreenchidos
        Try

            If mskcdOperadora.Text = "" Then
                funChecaDadosPreenchidos = False
                Exit Function
            End If
            If mskdsOperadora.Text = "" Then
                funChecaDadosPreenchidos = False
                Exit Function
            End If
            If CnpjMask.Text = "" Then
                funChecaDadosPreenchidos = False
                Exit Function
            End If
            If AnsMask.Text = "" Then
                funChecaDadosPreenchidos = False
                Exit Function
            End If
            If MonthYearMask.Text = "" Then
                funChecaDadosPreenchidos = False
                Exit Function
            End If
            funChecaDadosPreenchidos = True

            Exit Function

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Main month/year handler. It resets the glfTab arrays and the closed flag, checks the header
    ''' fields, reads the calculation setup for the month, and marks the month closed when
    ''' VerificaCalculoFechado says so. It then enables the tabs, loads the month's details and sets
    ''' focus.
    ''' </summary>
    Public Sub mskdtMesAno_Leave()
        'mskdtMesAno'Leave
        Dim iv As Object
        Dim wAux As Date
        Dim vAtend As String
        Dim wFecha As Object
        Dim rsCalculo As DAORecordset = Nothing

        Try

            ' These arrays and glfChecaFechado are cleared before anything else, so an early exit
            ' never leaves the previous month's data or closed state in place.
            ReDim glfTabPlano(0)
            ReDim glfTabNovo(0)
            ReDim glfTabFaixa(0)
            ReDim glfTabPercentual(0)

            glfChecaFechado = False

            If Not supValidaCampo(MonthYearMask) Then
                Exit Sub
            End If

            ' An empty month locks the form in the same way subChecaPreenchimento and
            ' msknrANS_Leave do: buttons off, check boxes off, partner grid read-only and tabs
            ' disabled.
            If Not supCampoPreenchido(MonthYearMask) Then
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
                chkDeAteNumDep.Value = 0
                chkDefPartSeqFaSal.Value = 0
                chkDeAteNumDep.Enabled = False
                chkDefPartSeqFaSal.Enabled = False
                trgPartEmpresa.Editable = False
                SSTab1.Enabled = False
                Exit Sub
            End If

            If Not ValidaData(MonthYearMask) Then
                Exit Sub
            End If

            ' ---------------------------------------------------------------------
            ' Checando se já foram preenchidos os demais campos
            ' ---------------------------------------------------------------------
            If funChecaDadosPreenchidos() = True Then
                ' With every header field filled, focus jumps straight into the details. On tab 0
                ' it goes to whichever monthly-fee option is selected; otherwise it goes to the
                ' grid of the visible page.
                SSTab1.Enabled = True
                If SSTab1.Tab = 0 Then

                    If optMensValor.Value = True Then
                        Call supVoltaCampo(optMensValor)
                    Else
                        Call supVoltaCampo(optMensPerc)
                    End If
                Else
                    If Pagina2.Visible Then
                        Call supVoltaCampo(trgPlanoSaude)
                    ElseIf Pagina3.Visible Then
                        Call supVoltaCampo(trgPlanoSaudePerc)
                    End If
                End If

            Else
                ' Otherwise each header field is checked in screen order, and the handler stops at
                ' the first empty one.
                If Not supCampoPreenchido(mskcdOperadora) Then
                    Exit Sub
                End If
                If Not supCampoPreenchido(mskdsOperadora) Then
                    Exit Sub
                End If
                If Not supCampoPreenchido(CnpjMask) Then
                    Exit Sub
                End If
                If Not supCampoPreenchido(AnsMask) Then
                    Exit Sub
                End If
            End If

            If Not ValidaData(MonthYearMask) Then
                Exit Sub
            End If

            If MonthYearMask.Text <> "" Then
                ' The mask holds only month and year, so "01/" is prepended to form a full date
                ' before IsDate6 tests it.
                If Not VB6Methods.IsDate6("01/" & MonthYearMask.FormattedText) Then
                    Call supSMsgBox("Data inválida " & MonthYearMask.FormattedText, vbExclamation + vbOKOnly)
                    Call supVoltaCampo(MonthYearMask)
                    Exit Sub
                End If
            Else
                Call supSMsgBox("Informe a data!", vbExclamation + vbOKOnly)
                Call supVoltaCampo(MonthYearMask)
            End If

            If MonthYearMask.Mask = "MM/YYYY" Then
                If Not VB6Methods.IsDate6("01/" & MonthYearMask.FormattedText) Then
                    Exit Sub
                End If
            End If

            _calculationDate = ""

            ' The competence date is written as MM/DD/YYYY between # signs, which is the
            ' Access/Jet SQL date literal format. A failed query exits the handler.
            If Not supCreateRecordset("SELECT * 
                             FROM HabilitacaoCalculo  
                            WHERE HabilitacaoCalculo.dtCompetencia = #" & VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "MM/DD/YYYY", 0, 0) & "#
                         ORDER BY dtCompetencia,tpCalculo,sqHabilitacao desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rsCalculo) Then Exit Sub

            ' All rows share the same dtCompetencia, so any matching row sets _calculationDate to
            ' the same value. If no row matches it stays "".
            If Not rsCalculo.EOF Then
                Do While Not rsCalculo.EOF
                    If rsCalculo!tpCalculo.Value = 9 Then                                'Operadora Convênio
                        If rsCalculo!inOpcaoFiltragem.Value = "T" Then                   'Calculo de Todos os funcionarios
                            If rsCalculo!INSITUACAO.Value = "C" Or rsCalculo!INSITUACAO.Value = "E" Or rsCalculo!INSITUACAO.Value = "I" Then
                                _calculationDate = VB6Methods.Format6(rsCalculo!DtCompetencia.Value, "DD/MM/YYYY", 0, 0)
                            End If
                        End If
                    End If
                    rsCalculo.MoveNext()
                Loop
            End If
            rsCalculo.Close()

            ' ---------------------------------------------------------------------
            ' Verifica se o mês/ano é de um calculo em aberto ou fechado
            ' ---------------------------------------------------------------------
            If VB6Methods.Format6(VB6Methods.CDate6("01/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyymmdd", 0, 0) Then
                ' glbDtRef is temporarily set to the chosen month so that
                ' VerificaCalculoFechado(0, 9) checks that month, and it is restored on both
                ' paths. A closed month sets glfChecaFechado and disables Grava and Exclui.
                wAux = glbDtRef
                glbDtRef = VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "DD/MM/YYYY", 0, 0)
                If VerificaCalculoFechado(0, 9) Then
                    glfChecaFechado = True
                    glbDtRef = wAux
                    sbbButtonBar.Buttons("Grava").Enabled = False
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                End If
                glbDtRef = wAux

            End If

            ' Disabled again on every month change; nothing shown here turns them back on, so that
            ' is left to the code that loads the details.
            chkDeAteNumDep.Enabled = False
            chkDefPartSeqFaSal.Enabled = False
            trgPartEmpresa.Editable = False

            SSTab1.Enabled = True

            ' Details are enabled before subLeituraDetalhes reads them for the month's formatted
            ' text, so the loaded values go into editable controls.
            Call subHabilitaDetalhes(True)
            Call subLeituraDetalhes(MonthYearMask.FormattedText)

            ' Final focus: the selected fee option on tab 0, or on tab 1 the grid of whichever
            ' page is visible.
            If SSTab1.Tab = 0 And SSTab1.Enabled = True Then
                If optMensValor.Value = True Then
                    Call supVoltaCampo(optMensValor)
                Else
                    Call supVoltaCampo(optMensPerc)
                End If
            End If

            If SSTab1.Tab = 1 And SSTab1.Enabled = True Then
                If Pagina2.Visible = True Then
                    Call supVoltaCampo(trgPlanoSaude)
                End If
                If Pagina3.Visible = True Then
                    Call supVoltaCampo(trgPlanoSaudePerc)
                End If
            End If

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub
    
    
    ''' <summary>
    ''' Enables or disables, as one group, the verba fields, the base plan field and the fraVerba
    ''' frame of the details area.
    ''' </summary>
    Private Sub subHabilitaDetalhes(ByVal parAcao As Boolean)
        'subHabilitaDetalhes
        Try

            mskcdVerbaBaseEmpresa.Enabled = parAcao
            mskcdVerbaBaseFaixaPart.Enabled = parAcao
            mskcdVerbaBaseFuncionario.Enabled = parAcao
            mskPlanoBaseEmp.Enabled = parAcao
            mskcdVerbaInscricaoFunc.Enabled = parAcao
            fraVerba.Enabled = parAcao

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub

        End Try
    End Sub
  
    
    
    ''' <summary>
    ''' Validates the ANS code. Leaving toward the button bar skips the checks, an empty value locks
    ''' the form, and a value shorter than six characters is rejected.
    ''' </summary>
    Public Sub msknrANS_Leave()
        'msknrANS_Leave
        Try

            'Checando preenchimento
            If Not supValidaCampo(AnsMask) Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If
            If Not supCampoPreenchido(AnsMask) Then
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
                chkDeAteNumDep.Value = 0
                chkDeAteNumDep.Enabled = False
                chkDefPartSeqFaSal.Enabled = False
                trgPartEmpresa.Editable = False
                SSTab1.Enabled = False
                Exit Sub
            End If

            ' The length is measured after Trim, so "12345" or "12345 " with a trailing space both
            ' fail with the "menos de 6 posições" message.
            If VB6Methods.Len6(Trim(AnsMask.Text)) < 6 Then
                supSMsgBox("O código ANS tem menos de 6 posições!", vbInformation + vbOKOnly)
                Call supVoltaCampo(AnsMask)
                Exit Sub
            End If

            'Checando preenchimento
            Call subChecaPreenchimento()

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub
    
End Class
