' Runs a per-employee document print from a date range, an optional absence-group code and two
' check boxes. The Leave and ButtonClick handlers check each field as it is edited.
' sbbButtonBar_Imprime checks the fields again, builds an employee query from
' dadosSelecaoFuncionario, and shows the formatting form once per returned employee.
' dadosSelecaoFuncionario is shared state: Form_Load seeds it, the selection screen opened by
' cmdSeleciona_Click can change it, and Imprime reads it. Form_Paint clears the form only on its
' first call, using the locsupLimpaForm flag that Form_Load resets.
Imports SULibrary.modSULIB
Imports SULibrary.modSUGUI
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFDLIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUFORMS
Imports SULibrary.modSUREGISTRO
Imports VBLibrary
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Public Class clrCertidaoRemocao

    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Employee filter that the selection screen fills in and Imprime reads; its settings carry
    ''' over between prints.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Employee recordset that Imprime opens and walks, one printed document per row.
    ''' </summary>
    Dim snpPessoa As DAORecordset
    ''' <summary>
    ''' First-paint flag: Form_Load sets 0, and Form_Paint sets it to True (-1 as a Short) after
    ''' clearing the form once.
    ''' </summary>
    Dim locsupLimpaForm As Short

    ''' <summary>
    ''' Resets only the five inputs; the employee selection in dadosSelecaoFuncionario is kept.
    ''' </summary>
    Private Sub LimpaForm()

        mskDtDe.Clear()
        mskDtAte.Clear()
        mskcdGrupofaixaTempo.Clear()
        chkOutrosEmpregos.Checked = False
        chkFev28.Checked = False
    End Sub

    Public Sub chkOutrosEmpregos_Leave()

        On Error GoTo Trata_Erro

        supValidaCampo(chkOutrosEmpregos)
        Exit Sub


Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub mskcdGrupofaixaTempo_ButtonClick()


        On Error GoTo Trata_Erro

        ' The lookup takes its arguments through globals: title, table, column captions, fields
        ' and the returned field (cdGrupo).
        glbTituloConsulta = "Grupo de Faltas e Afastamentos"
        glbNomeTabela = "GRUPOFALTAAFAST"
        glbNomeColunas = "[Código] [Descrição]"
        glbCampo = "[cdGrupo] [nmGrupo]"
        glbRetorno = "cdGrupo"
        glbSQL = ""
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        supConsultaTabela("", Nothing)
        ' glbItemSelect holds the chosen code, or "" when the lookup was closed without a choice.
        If glbItemSelect <> "" Then
            mskcdGrupofaixaTempo.Text = CStr(glbItemSelect)
            supVoltaCampo(Me.mskcdGrupofaixaTempo)
            ' Tabbing out fires mskcdGrupofaixaTempo_Leave, which loads and checks the group
            ' description.
            SendKeys("{TAB}", False)
        Else
            supVoltaCampo(mskcdGrupofaixaTempo)
        End If
        Screen6.MousePointer = vbDefault
        Exit Sub


Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub mskcdGrupofaixaTempo_Leave()

        On Error GoTo Trata_Erro

        ' An empty code is allowed, so no group is required; Imprime then sends Val("") = 0.
        If supValidaCampo(mskcdGrupofaixaTempo) = False Then Exit Sub
        If mskcdGrupofaixaTempo.Text = "" Then Exit Sub

        ' Reads nmGrupo from GRUPOFALTAAFAST for the typed cdGrupo and also shows it as the
        ' field's description.
        glbRetorno = BuscaDescricao("GRUPOFALTAAFAST", mskcdGrupofaixaTempo.Text, _
         "cdGrupo", "nmGrupo", "")
        mskcdGrupofaixaTempo.Description = glbRetorno   ''carrega descricao

        ' An empty description means no row matched the code, so focus goes back to the field.
        If glbRetorno = "" Then
            supSMsgBox("Grupo de Faltas e Afastamentos não cadastrado.", vbExclamation)
            supVoltaCampo(mskcdGrupofaixaTempo)
        End If
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub mskDtAte_ButtonClick()

        On Error GoTo Trata_Erro

        If Me.mskDtAte.Text <> "" Then
            ' Rejects years before 1753 before the calendar opens, so an out-of-range seed date
            ' never reaches it.
            If Year(mskDtAte.Text) < 1753 Then
                supSMsgBox("Data inválida!", vbExclamation)
                supVoltaCampo(mskDtAte)
                supSelecionaCampo(mskDtAte)
                Exit Sub
            End If
        End If

        ' glbdtCalendario passes the current text to the calendar and brings back its choice.
        glbdtCalendario = mskDtAte.Text
        If supAmbienteDesktop() Then
            ' Places the modal calendar at the field's left edge, 2000 units below the field's
            ' top.
            glbTopCalendario = Form.Top + mskDtAte.Top + 2000
            glbLeftCalendario = Form.Left + mskDtAte.Left

            Call GPForms.frmCalendario.Show(vbModal, Nothing)
        End If

        ' Off the desktop no calendar is shown, so the field keeps its own text if that text is a
        ' valid date.
        If IsDate6(glbdtCalendario) Then
            mskDtAte.Text = glbdtCalendario
        Else
            supVoltaCampo(mskDtAte)
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub MskDtAte_Leave()

        On Error GoTo Trata_Erro

        If supValidaCampo(mskDtAte) = False Then Exit Sub
        If supCampoPreenchido(mskDtAte) = False Then Exit Sub

        If supValidaData(mskDtAte) = False Then
            supVoltaCampo(mskDtAte)
            Exit Sub
        End If

        If IsDate6(mskDtDe.Text) = True Then
            ' "yyyymmdd" strings sort in date order, e.g. "20240131" < "20240201", so a string
            ' comparison is enough.
            If Format6(mskDtDe.Text, "yyyymmdd") > Format6(mskDtAte.Text, "yyyymmdd") Then
                supSMsgBox("A data Até deve ser maior ou igual que a data De.", vbExclamation)
                supVoltaCampo(mskDtAte)
            End If
        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub mskDtDe_ButtonClick()

        On Error GoTo Trata_Erro

        If Me.mskDtDe.Text <> "" Then
            ' Same 1753 lower bound and calendar flow as mskDtAte_ButtonClick, applied to the
            ' start date.
            If Year((Me.mskDtDe.Text)) < 1753 Then
                supSMsgBox("Data inválida!", vbExclamation)
                supVoltaCampo(mskDtDe)
                supSelecionaCampo(mskDtDe)
                Exit Sub
            End If
        End If

        glbdtCalendario = mskDtDe.Text
        If supAmbienteDesktop() Then
            glbTopCalendario = Form.Top + mskDtDe.Top + 2000
            glbLeftCalendario = Form.Left + mskDtDe.Left

            Call GPForms.frmCalendario.Show(vbModal, Nothing)
        End If

        If IsDate6(glbdtCalendario) Then
            mskDtDe.Text = glbdtCalendario
        Else
            supVoltaCampo(mskDtDe)
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub mskDtDe_Leave()

        On Error GoTo Trata_Erro
        Dim strDATAAUX As String = ""

        If supValidaCampo(mskDtDe) = False Then Exit Sub
        If supCampoPreenchido(mskDtDe) = False Then Exit Sub

        ' strDATAAUX is not read again in this method.
        strDATAAUX = Format6(mskDtDe.Text, "yyyymmdd") > Format6(mskDtAte.Text, "yyyymmdd")
        If supValidaData(mskDtDe) = False Then
            supVoltaCampo(mskDtDe)
            Exit Sub
        End If

        ' A second date check after supValidaData; an invalid date shows its own message and
        ' refocuses the field.
        If IsDate6(mskDtDe.Text) = False Then
            supSMsgBox("Data inválida!", vbExclamation)
            supVoltaCampo(mskDtDe)
            Exit Sub
        End If

        If IsDate6(mskDtAte.Text) = True Then
            ' A "yyyy/mm/dd" string also sorts in date order, so this works like the yyyymmdd
            ' check in MskDtAte_Leave.
            If Format6(mskDtDe.Text, "yyyy/mm/dd") > Format6(mskDtAte.Text, "yyyy/mm/dd") Then
                supSMsgBox("Data De não deve ser maior que a data Até.", vbExclamation)
                supVoltaCampo(mskDtDe)
            End If
        End If
        Exit Sub


Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        On Error GoTo Trata_Erro

        ' Only "Seleciona" is handled; any other button-bar event is ignored.
        Select Case parEvento

            Case "Seleciona"
                Call cmdSeleciona_Click()
            Case Else
        End Select

        Exit Sub

Trata_Erro:
        ' Errors here show a translated message box instead of going through supTrataErro.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub sbbButtonBar_Imprime()


        On Error GoTo Trata_Erro

        Dim uClassifAgrup As Integer
        Dim varTipoCargo As Object
        Dim bPrimeiraVez As Boolean
        Dim StrDtDe As String = ""
        Dim StrDtAte As String = ""

        ' Both dates are required; the empty-field check comes before any date validation.
        If supCampoPreenchido(mskDtDe) = False Then Exit Sub
        If supCampoPreenchido(mskDtAte) = False Then Exit Sub

        '   campos invalidos
        If supValidaData(mskDtDe) = False Then
            supVoltaCampo(mskDtDe)
            Exit Sub
        End If
        If supValidaData(mskDtAte) = False Then
            supVoltaCampo(mskDtAte)
            Exit Sub
        End If

        StrDtDe = Format6(mskDtDe.Text, "yyyy/mm/dd")
        StrDtAte = Format6(mskDtAte.Text, "yyyy/mm/dd")
        ' Both range checks below test the same ordering; the first failure stops the print and
        ' returns focus to that field.
        If StrDtDe > StrDtAte Then
            Call supSMsgBox("Data De não deve ser maior que a data Até.", _
                    vbExclamation)
            supVoltaCampo(mskDtDe)
            Exit Sub
        End If
        If Format6(mskDtDe.Text, "yyyymmdd") > Format6(mskDtAte.Text, "yyyymmdd") Then
            Call supSMsgBox("A data Até deve ser maior ou igual que a data De.", _
                    vbExclamation)
            supVoltaCampo(mskDtAte)
            Exit Sub
        End If
        Screen6.MousePointer = vbHourglass

        ' An organogram code of 0 means none was chosen, so the main organogram is used in the
        ' Lotacao filter below.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        ' uClassifAgrup takes the larger of the two levels, e.g. totalization 2 and page break 3
        ' give 3.
        If dadosSelecaoFuncionario.nrNivelTotalizacao <= dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            uClassifAgrup = dadosSelecaoFuncionario.nrNivelSaltoPagina
        Else
            uClassifAgrup = dadosSelecaoFuncionario.nrNivelTotalizacao
        End If

        varTipoCargo = "Funcionario"
        ' Employee data comes from a temporary work table when the filter's end month differs from
        ' glbDtRef's month, or when the assignment or function flags are set.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or _
        dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The name gets a six-digit number from Timer6, e.g. 3723 gives "Work003723".
            varTipoCargo = "Work" + Format6(Timer6, "000000")
            Call subTabWorkFuncionarioCriacao(varTipoCargo, dadosSelecaoFuncionario, _
            False, False, False)
        End If

        'Buscar p/ cada funcionário selecionado
        glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.NmFuncionario, Pessoa.dtNascimento, Pessoa.tpSexo, "
        glbSQL += " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdAgenteNocivo, Funcionario.cdFilial, Funcionario.cdEscalaTrabalho,"
        glbSQL += " Funcionario.dtAdmissao, Funcionario.dtRescisao "
        glbSQL += " FROM Funcionario, Pessoa, Lotacao"
        glbSQL += " Where "
        ' The query includes dismissed employees here, although cmdSeleciona_Click sets this flag
        ' to "N" for the selection screen.
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        ' funSQLSelecao's clause has its first four characters dropped before it is appended after
        ' "Where".
        glbSQL += Mid(funSQLSelecao(CStr(varTipoCargo), dadosSelecaoFuncionario), 5)
        glbSQL += " And (Pessoa.CdPessoa = Funcionario.CdPessoa)"

        If Not dadosSelecaoFuncionario.inDemitidosMes Then
            ' Keeps employees with no dismissal date or one after dtAte plus one month minus one
            ' day, e.g. dtAte 31/01/2024 gives 29/02/2024 minus 1, i.e. 28/02/2024, written as a
            ' #mm/dd/yyyy# literal.
            glbSQL += " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" + Format6(DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy") + "#) "
        End If

        glbSQL += " And (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL += "  And Lotacao.cdLocal = Funcionario.cdLocal)"
        glbSQL += " ORDER BY Pessoa.NmFuncionario, Funcionario.cdMatricula, Funcionario.SqContrato"

        If varTipoCargo <> "Funcionario" Then
            ' Points the finished SQL at the work table created above in place of the employee
            ' table.
            glbSQL = subTabWorkFuncionarioSubstituicao(CStr(varTipoCargo), glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, csoNenhum, glbDataBaseEmpresa, _
                   glbDatabaseEmpresaODBC, csoTipoOpenRecordsetPadrao, _
                   glbPlataforma, snpPessoa) Then

            Screen6.MousePointer = vbDefault
            Exit Sub
        End If
        Screen6.MousePointer = vbDefault

        If snpPessoa.EOF Then
            Call supSMsgBox("Não existem Funcionários para emissão!", _
                  vbExclamation)
        Else
            bPrimeiraVez = True
            ' Stores the functional indicator for the document type (7, 6) in the fd_ global that
            ' the formatting code reads.
            fd_cdIndicadorFuncional = zzzConsultaIndicadorFuncional(7, 6, 49) 'GAP Movimentações sobre a Carreira e Remoção item 8
            If Not supInicializaImpressaoFormatacao(7, 6, 0, "", 0, True) Then Exit Sub
            ' The document repeat count is the number of employees, so every row in the recordset
            ' is printed.
            glbFormataDocumento.nrRepeticoes = snpPessoa.RecordCount
            Do While Not snpPessoa.EOF
                ' Cancelling from the print form stops the loop at the next employee; the
                ' recordset is still closed below.
                If glbRelatorioCancelado Then Exit Do
                fd_cdMatricula = snpPessoa("cdMatricula").Value
                fd_sqContrato = snpPessoa("sqContrato").Value
                fd_cdEscalaTrabalho = CStr(snpPessoa("cdEscalaTrabalho").Value)
                fd_DataCalculo = dadosSelecaoFuncionario.dtDe

                ' Drops this user's FDWORK35/36/37 tables before each employee's query; the
                ' results of these calls are not checked.
                glbSQL = "Drop Table FDWORK35_" & CStr(glbCdUsuario)
                Call supCreateRecordset(glbSQL, _
                        csoDB, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        csoForwardOnly, glbPlataforma)
                glbSQL = "Drop Table FDWORK36_" & CStr(glbCdUsuario)
                Call supCreateRecordset(glbSQL, _
                        csoDB, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        csoForwardOnly, glbPlataforma)
                glbSQL = "Drop Table FDWORK37_" & CStr(glbCdUsuario)
                Call supCreateRecordset(glbSQL, _
                        csoDB, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        csoForwardOnly, glbPlataforma)
                ' The pipe-separated parameters are 35, "Remoção", De, Até, the Fev28 box value,
                ' the group code as a number (0 when empty) and "True" or "False" from the
                ' other-jobs box.
                QueryHabilita(7, 6, snpPessoa("cdMatricula").Value, snpPessoa("sqContrato").Value, "", "", "35|Remoção|" & CStr(mskDtDe.Text) & "|" & CStr(mskDtAte.Text) & "|" & CStr(chkFev28.Value) & "|" & CStr(Val(Me.mskcdGrupofaixaTempo.Text)) & "|" & If(chkOutrosEmpregos.Value = 1, "True", "False"), False, dadosSelecaoFuncionario, False, -1)

                ' The informative-fields screen opens only for the first employee, and only when
                ' supUtilizaQuery(9999) is true.
                If supUtilizaQuery(9999) And bPrimeiraVez Then
                    If Not supCarregaCamposInformativos() Then Exit Do
                    frmImpressaoFormatacaoDocumento.txtServico.Text = "INFORMADOS"
                    frmImpressaoFormatacaoDocumento.Show(vbModal, Nothing)
                    bPrimeiraVez = False
                End If
                frmImpressaoFormatacaoDocumento.txtServico.Text = "FORMATAÇÃO"
                frmImpressaoFormatacaoDocumento.Show(vbModal, Nothing)

                ' glbErro is used as the loop counter; each snapshot opened for this employee is
                ' closed, then the array is emptied before the next row.
                For glbErro = 1 To UBoundGlbMatrizSnapShot
                    glbMatrizSnapShot(glbErro).Close()
                Next
                ReDimGlbMatrizSnapShot(0)
                snpPessoa.MoveNext()
            Loop

            snpPessoa.Close()
            ' With rows found, the method ends here after the print is finalized.
            supFinalizaImpressaoFormatacao(True)
            Exit Sub
        End If

        ' Reached only when the recordset was empty; the work table is then deleted below.
        snpPessoa.Close()

        If varTipoCargo <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(CStr(varTipoCargo))
        End If
        Screen6.MousePointer = vbDefault

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    Public Sub sbbButtonBar_Limpa()
        On Error GoTo Trata_Erro

        Call LimpaForm()
        supVoltaCampo(mskDtDe)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub cmdSeleciona_Click()

        On Error GoTo Trata_Erro

        ' Configures the selection screen: dismissed-employee option shown, dismissed employees
        ' excluded, no De/Até dates and no other tabs.
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub Form_Load()

        On Error GoTo Trata_Erro
        ajustaPropriedadesPadrao(Me.Form)
        ' Seeds the filter's end date with today; this feeds the month check in Imprime.
        dadosSelecaoFuncionario.dtAte = Now
        mskDtDe.Text = Format6(CDate6(Now), "dd/mm/yyyy")
        locsupLimpaForm = 0
        Calendario_A0_GeraEscala(glbDtRef, 0, 0, CStr(0), False, True)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub Form_Paint()

        On Error GoTo Trata_Erro
        ' Not 0 is True and Not True is False for the Short flag, so supLimpaForm runs only on the
        ' first paint after Form_Load.
        If Not locsupLimpaForm Then
            supLimpaForm(Me.Form)
            locsupLimpaForm = True
        End If
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents mskDtAte As SUControls.ISUMask
    Public WithEvents mskcdGrupofaixaTempo As SUControls.ISUMask
    Public WithEvents chkOutrosEmpregos As SUControls.ISUCheckBox
    Public WithEvents chkFev28 As SUControls.ISUCheckBox
End Class
