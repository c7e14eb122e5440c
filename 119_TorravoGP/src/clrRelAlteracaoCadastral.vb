' Prints a report of recorded field changes for one competence month, showing each record's
' previous and current content. The user picks the month, the year and one or more layout
' checkboxes. Form_Load fills the month combo and resets the fields to the reference date.
' sbbButtonBar_Imprime checks the period, turns the ticked boxes into a list of layout ids, and
' queries the change rows. It then walks them, printing a section header whenever the layout id
' changes or the page breaks. The checkbox handlers share glfControleFluxoEvento, so changes they
' make in code do not start a chain of further Click handling. Page state lives in
' glbSaltouPagina, glbLinhasRestantes and locImprimeCabecalho, which the print loop,
' VerificaLinhasRestantes and Cabecalho all read or set.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrRelAlteracaoCadastral
    Inherits SULibrary.SUControlador

    Dim glfTodosChecados As Boolean
    ''' <summary>
    ''' Re-entry guard for the checkbox handlers. It is True while a handler is changing checkbox
    ''' values in code, so any Click events those changes fire return at once instead of
    ''' recalculating.
    ''' </summary>
    Dim glfControleFluxoEvento As Boolean
    ''' <summary>
    ''' Short used as a flag: any nonzero value counts as true. The print loop sets it when the
    ''' layout id changes. The next header check then clears it after sending a form feed and either
    ''' the section header or a blank line.
    ''' </summary>
    Dim locImprimeCabecalho As Short
    Dim locLinhas As Short
    ''' <summary>
    ''' Shared line buffer for supMontaLinha, which places text at given columns. It is reset to 132
    ''' spaces before printing, a width that matches the 132-dash rules in Cabecalho.
    ''' </summary>
    Dim locLinha As String

    ''' <summary>
    ''' Recreated on each print run. It is only used to translate "Tipo de Cargo*" content codes in
    ''' layout 2.
    ''' </summary>
    Private WithEvents glfGeraAtosPessoal As clsGeraAtosPessoal

    ''' <summary>
    ''' Runs after each wrapped content block. When fewer than 5 lines remain on the page, it sends
    ''' a form-feed character (Chr 12) as a line. If a page jump happened or a header is pending, it
    ''' sends a further form feed when a header is pending. It then reprints the layout's column
    ''' header after a page jump, or a single blank line otherwise. pIdLayout picks which header
    ''' Cabecalho prints.
    ''' </summary>
    Private Sub VerificaLinhasRestantes(ByVal pIdLayout As Short)

        Dim varIndice As String

        If glbLinhasRestantes < 5 Then
            varIndice = VB6VariantMethods.Chr6(CShort(12))
            Call supImprimeLinha((varIndice), "")
        End If
        ' With Option Strict Off, Boolean Or Short is evaluated as numbers, so any nonzero
        ' locImprimeCabecalho makes the condition true.
        If glbSaltouPagina Or locImprimeCabecalho Then
            If locImprimeCabecalho Then
                varIndice = VB6VariantMethods.Chr6(CShort(12))
                Call supImprimeLinha((varIndice), "")
            End If
            locImprimeCabecalho = False
            If glbSaltouPagina Then
                Call Cabecalho(pIdLayout)
            Else
                varIndice = ""
                Call supImprimeLinha((varIndice), "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps chkTodos in step with the four individual boxes: ticked only when all four are ticked.
    ''' The guard matters because setting chkTodos.Value in code may fire chkTodos_Click, which
    ''' would otherwise flip every box.
    ''' </summary>
    Public Sub chkAgentes_Click()
        Try

            'UPGRADE_WARNING: Event chkAgentes.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            If Me.glfControleFluxoEvento Then
                Exit Sub
            End If
            Me.glfControleFluxoEvento = True

            If Me.TodosChecados Then
                Me.chkTodos.Value = 1
            Else
                Me.chkTodos.Value = 0
            End If

            Me.glfControleFluxoEvento = False
        Catch excErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same sync as chkAgentes_Click, run when the Atos box changes.
    ''' </summary>
    Public Sub chkAtos_Click()
        Try

            'UPGRADE_WARNING: Event chkAtos.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            If Me.glfControleFluxoEvento Then
                Exit Sub
            End If
            Me.glfControleFluxoEvento = True

            If Me.TodosChecados Then
                Me.chkTodos.Value = 1
            Else
                Me.chkTodos.Value = 0
            End If

            Me.glfControleFluxoEvento = False

        Catch excErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Same sync as chkAgentes_Click, run when the Cargo box changes.
    ''' </summary>
    Public Sub chkCargo_click()
        Try

            'UPGRADE_WARNING: Event chkCargo.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            If Me.glfControleFluxoEvento Then
                Exit Sub
            End If
            Me.glfControleFluxoEvento = True

            If Me.TodosChecados Then
                Me.chkTodos.Value = 1
            Else
                Me.chkTodos.Value = 0
            End If

            Me.glfControleFluxoEvento = False

        Catch excErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same sync as chkAgentes_Click, run when the Funcao box changes.
    ''' </summary>
    Public Sub chkFuncao_Click()
        Try

            'UPGRADE_WARNING: Event chkFuncao.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            If Me.glfControleFluxoEvento Then
                Exit Sub
            End If
            Me.glfControleFluxoEvento = True

            If Me.TodosChecados Then
                Me.chkTodos.Value = 1
            Else
                Me.chkTodos.Value = 0
            End If

            Me.glfControleFluxoEvento = False

        Catch excErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub chkTodos_Click()
        Try

            'UPGRADE_WARNING: Event chkTodos.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            If Me.glfControleFluxoEvento Then
                Exit Sub
            End If
            Me.glfControleFluxoEvento = True

            If Me.TodosChecados Then
                ' chkTodos itself is set here because its final state follows the four boxes, not
                ' the click that just changed it.
                Me.chkTodos.Value = 0
                chkAtos.Value = 0
                chkCargo.Value = 0
                chkFuncao.Value = 0
                chkAgentes.Value = 0
            Else
                Me.chkTodos.Value = 1
                chkAtos.Value = 1
                chkCargo.Value = 1
                chkFuncao.Value = 1
                chkAgentes.Value = 1
            End If
            Me.glfControleFluxoEvento = False

        Catch excErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' True only when chkAtos, chkCargo, chkFuncao and chkAgentes all equal 1. chkTodos is not part
    ''' of the test.
    ''' </summary>
    Public ReadOnly Property TodosChecados() As Boolean
        Get
            Dim varTodosChecados As Boolean

            varTodosChecados = False
            If chkAtos.Value = 1 AndAlso _
               chkCargo.Value = 1 AndAlso _
              chkFuncao.Value = 1 AndAlso _
              chkAgentes.Value = 1 Then

                varTodosChecados = True
            End If
            TodosChecados = varTodosChecados
        End Get
    End Property


    ''' <summary>
    ''' Applies the standard form settings, fills the month list, then resets the fields through
    ''' sbbButtonBar_Limpa.
    ''' </summary>
    Public Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(Me.Form)

            ' Months are added in calendar order, so ListIndex 0 is January. sbbButtonBar_Imprime
            ' relies on this when it uses ListIndex + 1 as the month number, and
            ' sbbButtonBar_Limpa when it uses month - 1 as the index.
            cboPeriodo.Clear()
            cboPeriodo.AddItem("Janeiro", -1)
            cboPeriodo.AddItem("Fevereiro", -1)
            cboPeriodo.AddItem("Março", -1)
            cboPeriodo.AddItem("Abril", -1)
            cboPeriodo.AddItem("Maio", -1)
            cboPeriodo.AddItem("Junho", -1)
            cboPeriodo.AddItem("Julho", -1)
            cboPeriodo.AddItem("Agosto", -1)
            cboPeriodo.AddItem("Setembro", -1)
            cboPeriodo.AddItem("Outubro", -1)
            cboPeriodo.AddItem("Novembro", -1)
            cboPeriodo.AddItem("Dezembro", -1)

            sbbButtonBar_Limpa()
        Catch excErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the input, runs one query, then streams rows into the report. The steps are: compare
    ''' the period with the payroll reference, make sure a layout is selected, build the id list,
    ''' load the rows, start the report, print each row by layout, and finish the report. Any
    ''' exception, such as non-numeric year text in CShort, goes to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim varSelect As String
        Dim varTipos As String
        Dim varFiltroSelecionado As Boolean
        Dim varDtComp As Integer
        Dim varExercicioCompetencia As Short
        Dim varPeriodoCompetencia As Short
        Dim DtComp As Date
        Dim varNMLayout As String
        Dim rstArquivos As New clsContainer
        Try
            glfGeraAtosPessoal = New clsGeraAtosPessoal

            varExercicioCompetencia = CShort(mskExercicio.Text)
            varPeriodoCompetencia = CShort((cboPeriodo.ListIndex) + 1)

            ' Encodes the period as YYYYMM so periods compare in order across years. December of
            ' year Y gives Y*100+12, which is less than (Y+1)*100+1 for January of the next year.
            varDtComp = (varExercicioCompetencia * 100) + varPeriodoCompetencia

            DtComp = leDataReferencia()
            Dim DtComp2 = CInt(VB6Methods.Format6(DtComp, "YYYYMM", 0, 0))
            ' A period after the reference month is refused. The year and month fields are reset
            ' from the YYYYMM value: the left 4 digits give the year, and the right 2 digits minus
            ' 1 give the combo index.
            If varDtComp > DtComp2 Then
                Call supFMsgBox("Periodo selecionado superior a referencia da folha", vbInformation, 0)
                mskExercicio.Text = Left(DtComp2, 4)
                cboPeriodo.ListIndex = CShort(Right(DtComp2, 2)) - 1
                Call supVoltaCampo(mskExercicio)
                Exit Sub
            End If

            ' Each line only tests its box while nothing has been found yet. The result is true if
            ' at least one of the four boxes is ticked.
            varFiltroSelecionado = False
            If Not varFiltroSelecionado Then varFiltroSelecionado = (chkAtos.Value = 1)
            If Not varFiltroSelecionado Then varFiltroSelecionado = (chkCargo.Value = 1)
            If Not varFiltroSelecionado Then varFiltroSelecionado = (chkFuncao.Value = 1)
            If Not varFiltroSelecionado Then varFiltroSelecionado = (chkAgentes.Value = 1)

            If Not varFiltroSelecionado Then
                Call supSMsgBox("Selecione ao menos um Arquivo para imprimir.", vbInformation)
                supVoltaCampo(chkTodos)
                Exit Sub
            End If

            ' Builds the comma list for the SQL IN clause. The ids 1, 2, 3 and 5 match the Case
            ' branches below and Cabecalho. For example, ticking Atos and Agentes gives "1, 5".
            varTipos = ""
            If chkAtos.Value = 1 Then varTipos = "1"
            If chkCargo.Value = 1 Then
                If Trim(varTipos) <> "" Then varTipos = varTipos & ", "
                varTipos = varTipos & "2"
            End If
            If chkFuncao.Value = 1 Then
                If Trim(varTipos) <> "" Then varTipos = varTipos & ", "
                varTipos = varTipos & "3"
            End If
            If chkAgentes.Value = 1 Then
                If Trim(varTipos) <> "" Then varTipos = varTipos & ", "
                varTipos = varTipos & "5"
            End If

            ' Joins each change row to its header and layout type, keeping only rows whose
            ' competence date is the first day of the chosen month. The day-first "01/M/Y" text is
            ' reformatted month-first for the # date literal. Sorting by layout name puts each
            ' layout's rows together, so the id-change test in the loop starts a new section only
            ' between groups.
            varSelect = "SELECT c.id idLayout, c.nm_layout NMLayout, b.DT_COMPETENCIA, a.* " & _
                        "  from TCE_BAIXA_LOGICA_CRITICA A " & _
                        " inner join TCE_BAIXA_LOGICA B on B.ID = A.ID_TCE_BAIXA_LOGICA " & _
                        " Inner Join TCSP_TIPO_LAYOUT c on (c.id = b.FK_TIPO_LAYOUT) " & _
                        " Where B.DT_COMPETENCIA = #" & VB6Methods.Format6(VB6Methods.Format6("01/" & varPeriodoCompetencia & "/" & varExercicioCompetencia, "dd/mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#" & _
                        " and c.id in (" & varTipos & ")" & _
                        " Order by DT_COMPETENCIA, NMLayout"

            rstArquivos.LoadFromSQL(varSelect, glbDatabaseEmpresaODBC, 0, False)

            ' An empty result set ends the run with a message, before any report is started.
            If rstArquivos.EOF() Then
                Call supSMsgBox("Não existem dados para impressão.", vbExclamation)
                Exit Sub
            End If

            locLinha = Space(132)

            ' The header text is passed as <@...@> segments: company name, report title, period as
            ' mm/yyyy, and an empty segment. If initialization returns False, nothing is printed.
            If Not supInicializaRelatorio(CShort(179), "<@" & _
                                                     BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & _
                                                     "@><@Relação de Alteração Cadastral " & _
                                                     "@><@" & VB6Methods.Format6(varPeriodoCompetencia & "/" & varExercicioCompetencia, "mm/yyyy", 0, 0) & "@><@@>", Nothing) Then
                Exit Sub
            End If

            ' 0 means no layout seen yet. The first row sets this value, so the first section does
            ' not get the form feed used for layout changes.
            Dim varTpLayout As Short = 0
            While rstArquivos.EOF() = False

                If varTpLayout = 0 Then varTpLayout = rstArquivos.get_FieldByName("idLayout").AsInteger

                ' Checked again before each record so a cancel stops the output between records.
                If glbRelatorioCancelado Then
                    Exit While
                End If

                ' Clears any pending header flag. If it was set without a page jump, it separates
                ' records with two blank lines.
                If glbSaltouPagina Or locImprimeCabecalho Then
                    locImprimeCabecalho = False
                    If glbSaltouPagina = False Then
                        Call supImprimeLinha("", "")
                        Call supImprimeLinha("", "")
                    End If
                End If

                If glbRelatorioCancelado Then
                    Exit While
                End If

                ' A new layout id marks a section change, so the header block below sends a form
                ' feed and starts the new section.
                If varTpLayout <> rstArquivos.get_FieldByName("idLayout").AsInteger Then
                    locImprimeCabecalho = True
                    varTpLayout = rstArquivos.get_FieldByName("idLayout").AsInteger
                End If

                ' Same header logic as VerificaLinhasRestantes, applied at the start of a record.
                ' The column header is printed only when glbSaltouPagina is set; otherwise a blank
                ' line is printed.
                If glbSaltouPagina Or locImprimeCabecalho Then
                    If locImprimeCabecalho Then
                        varNMLayout = VB6VariantMethods.Chr6(CShort(12))
                        Call supImprimeLinha((varNMLayout), "")
                    End If
                    locImprimeCabecalho = False
                    If glbSaltouPagina Then
                        Call Cabecalho(rstArquivos.get_FieldByName("idLayout").AsInteger)
                    Else
                        varNMLayout = ""
                        Call supImprimeLinha(varNMLayout, "")
                    End If
                End If

                ' Every layout prints the same shape. The key goes in column 1 and the changed
                ' field name in column 22. Then come the "Conteudo Anterior" and "Conteudo Atual"
                ' labels at column 33, each followed by its content through supWordWrapString with
                ' 100 and 32. After each content block, VerificaLinhasRestantes decides on a page
                ' break.
                Select Case rstArquivos.get_FieldByName("idLayout").AsInteger
                    Case 1
                        ' The key is the value named TCE inside the Chave text, extracted by
                        ' Retornacampo.
                        varNMLayout = Retornacampo(rstArquivos.get_FieldByName("Chave").AsString, "1A", "TCE")
                        Call supMontaLinha(locLinha, varNMLayout, (20), "D", CShort(1))
                        Call supMontaLinha(locLinha, rstArquivos.get_FieldByName("CAMPO_ALTERADO").AsString, (50), "E", CShort(22))
                        Call supImprimeLinha(locLinha, "")


                        Call supImprimeLinha("", "")


                        Call supMontaLinha(locLinha, "Conteudo Anterior: ", (19), "E", CShort(33))
                        Call supImprimeLinha(locLinha, "")
                        locLinhas = supWordWrapString(rstArquivos.get_FieldByName("CONTEUDO_ANTERIOR").AsString, 100, 32, True)

                        '-> Veriica se deve imprimir cabeçalho e quebra de pagina
                        Call VerificaLinhasRestantes(rstArquivos.get_FieldByName("idLayout").AsInteger)
                        Call supImprimeLinha("", "")


                        Call supMontaLinha(locLinha, "Conteudo Atual: ", (19), "E", CShort(33))
                        Call supImprimeLinha(locLinha, "")
                        locLinhas = supWordWrapString(rstArquivos.get_FieldByName("CONTEUDO_Atual").AsString, 100, 32, True)

                        '-> Veriica se deve imprimir cabeçalho e quebra de pagina
                        Call VerificaLinhasRestantes(rstArquivos.get_FieldByName("idLayout").AsInteger)

                    Case 2
                        varNMLayout = Retornacampo(rstArquivos.get_FieldByName("Chave").AsString, "2C", "TCE")
                        Call supMontaLinha(locLinha, varNMLayout, (15), "D", CShort(1))
                        Call supMontaLinha(locLinha, rstArquivos.get_FieldByName("CAMPO_ALTERADO").AsString, (50), "E", CShort(22))
                        Call supImprimeLinha(locLinha, "")

                        Call supImprimeLinha("", "")
                        Call supMontaLinha(locLinha, "Conteudo Anterior: ", (19), "E", CShort(33))
                        Call supImprimeLinha(locLinha, "")
                        ' For the "Tipo de Cargo*" field, the stored code is translated through
                        ' buscarTipoCargoFuncaoTCESP before printing. Other fields print as
                        ' stored.
                        If Trim(rstArquivos.get_FieldByName("CAMPO_ALTERADO").AsString) = "Tipo de Cargo*" Then
                            locLinhas = supWordWrapString(CStr(glfGeraAtosPessoal.buscarTipoCargoFuncaoTCESP(Trim(rstArquivos.get_FieldByName("CONTEUDO_ANTERIOR").AsString))), 100, 32, True)
                        Else
                            locLinhas = supWordWrapString(rstArquivos.get_FieldByName("CONTEUDO_ANTERIOR").AsString, 100, 32, True)
                        End If

                        '-> Veriica se deve imprimir cabeçalho e quebra de pagina
                        Call VerificaLinhasRestantes(rstArquivos.get_FieldByName("idLayout").AsInteger)
                        Call supImprimeLinha("", "")

                        Call supMontaLinha(locLinha, "Conteudo Atual: ", (19), "E", CShort(33))
                        Call supImprimeLinha(locLinha, "")
                        If Trim(rstArquivos.get_FieldByName("CAMPO_ALTERADO").AsString) = "Tipo de Cargo*" Then
                            locLinhas = supWordWrapString(CStr(glfGeraAtosPessoal.buscarTipoCargoFuncaoTCESP(Trim(rstArquivos.get_FieldByName("CONTEUDO_Atual").AsString))), 100, 32, True)
                        Else
                            locLinhas = supWordWrapString(rstArquivos.get_FieldByName("CONTEUDO_Atual").AsString, 100, 32, True)
                        End If
                        '-> Veriica se deve imprimir cabeçalho e quebra de pagina
                        Call VerificaLinhasRestantes(rstArquivos.get_FieldByName("idLayout").AsInteger)

                    Case 3
                        varNMLayout = Retornacampo(rstArquivos.get_FieldByName("Chave").AsString, "3F", "TCE")

                        Call supMontaLinha(locLinha, varNMLayout, (15), "D", CShort(1))
                        Call supMontaLinha(locLinha, rstArquivos.get_FieldByName("CAMPO_ALTERADO").AsString, (50), "E", CShort(22))
                        Call supImprimeLinha(locLinha, "")

                        Call supImprimeLinha("", "")
                        Call supMontaLinha(locLinha, "Conteudo Anterior: ", (19), "E", CShort(33))
                        Call supImprimeLinha(locLinha, "")
                        locLinhas = supWordWrapString(rstArquivos.get_FieldByName("CONTEUDO_ANTERIOR").AsString, 100, 32, True)

                        '-> Veriica se deve imprimir cabeçalho e quebra de pagina
                        Call VerificaLinhasRestantes(rstArquivos.get_FieldByName("idLayout").AsInteger)
                        Call supImprimeLinha("", "")

                        Call supMontaLinha(locLinha, "Conteudo Atual: ", (19), "E", CShort(33))
                        Call supImprimeLinha(locLinha, "")
                        locLinhas = supWordWrapString(rstArquivos.get_FieldByName("CONTEUDO_Atual").AsString, 100, 32, True)

                        '-> Veriica se deve imprimir cabeçalho e quebra de pagina
                        Call VerificaLinhasRestantes(rstArquivos.get_FieldByName("idLayout").AsInteger)

                    ' Layout 5 uses "5A", so Retornacampo returns the key in CPF mask format. It
                    ' is aligned with "E" instead of the "D" used by layouts 1 to 3.
                    Case 5
                        varNMLayout = Retornacampo(rstArquivos.get_FieldByName("Chave").AsString, "5A", "TCE")
                        Call supMontaLinha(locLinha, varNMLayout, (20), "E", CShort(1))
                        Call supMontaLinha(locLinha, rstArquivos.get_FieldByName("CAMPO_ALTERADO").AsString, (50), "E", CShort(22))
                        Call supImprimeLinha(locLinha, "")

                        Call supImprimeLinha("", "")
                        Call supMontaLinha(locLinha, "Conteudo Anterior: ", (19), "E", CShort(33))
                        Call supImprimeLinha(locLinha, "")
                        ' For the Sexo field, F and M are printed as Feminino and Masculino. Any
                        ' other value is printed unchanged.
                        If Trim(rstArquivos.get_FieldByName("CAMPO_ALTERADO").AsString) = "Sexo" Then
                            If Trim(rstArquivos.get_FieldByName("CONTEUDO_ANTERIOR").AsString) = "F" Then
                                locLinhas = supWordWrapString("Feminino", 100, 32, True)
                            ElseIf Trim(rstArquivos.get_FieldByName("CONTEUDO_ANTERIOR").AsString) = "M" Then
                                locLinhas = supWordWrapString("Masculino", 100, 32, True)
                            Else
                                locLinhas = supWordWrapString(rstArquivos.get_FieldByName("CONTEUDO_ANTERIOR").AsString, 100, 32, True)
                            End If
                        Else
                            locLinhas = supWordWrapString(rstArquivos.get_FieldByName("CONTEUDO_ANTERIOR").AsString, 100, 32, True)
                        End If

                        '-> Veriica se deve imprimir cabeçalho e quebra de pagina
                        Call VerificaLinhasRestantes(rstArquivos.get_FieldByName("idLayout").AsInteger)
                        Call supImprimeLinha("", "")

                        Call supMontaLinha(locLinha, "Conteudo Atual: ", (19), "E", CShort(33))
                        Call supImprimeLinha(locLinha, "")
                        If Trim(rstArquivos.get_FieldByName("CAMPO_ALTERADO").AsString) = "Sexo" Then
                            If Trim(rstArquivos.get_FieldByName("CONTEUDO_Atual").AsString) = "F" Then
                                locLinhas = supWordWrapString("Feminino", 100, 32, True)
                            ElseIf Trim(rstArquivos.get_FieldByName("CONTEUDO_Atual").AsString) = "M" Then
                                locLinhas = supWordWrapString("Masculino", 100, 32, True)
                            Else
                                locLinhas = supWordWrapString(rstArquivos.get_FieldByName("CONTEUDO_Atual").AsString, 100, 32, True)
                            End If
                        Else
                            locLinhas = supWordWrapString(rstArquivos.get_FieldByName("CONTEUDO_Atual").AsString, 100, 32, True)
                        End If

                        '-> Veriica se deve imprimir cabeçalho e quebra de pagina
                        Call VerificaLinhasRestantes(rstArquivos.get_FieldByName("idLayout").AsInteger)

                End Select
                ' After each record the locLinha buffer is printed once more, and then the cursor
                ' moves to the next row.
                Call supImprimeLinha(locLinha, "")
                rstArquivos.MoveNext()
            End While

            Call supFinalizaRelatorio(Nothing)

                rstArquivos = Nothing

        Catch excErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints a 132-dash rule, the section title for the layout id, and a blank line. It then
    ''' builds the column heading line in locLinha: the key column at column 1 and "Campo Alterado"
    ''' at column 22. It prints that line and closes with another rule. For an id other than 1, 2, 3
    ''' or 5, only the rules and the current locLinha are printed.
    ''' </summary>
    Private Sub Cabecalho(ByVal pTpLayout As Short)
        Dim vartitulo As String

        varTitulo = VB6Methods.String6(132, "-")
        Call supImprimeLinha((varTitulo), "")

        If pTpLayout = 1 Then
            Call supMontaLinha(locLinha, "Arquivo de Atos Normativos", (30), "E", CShort(1))
            Call supImprimeLinha(locLinha, "")
            varTitulo = ""
            Call supImprimeLinha((varTitulo), "")

            Call supMontaLinha(locLinha, "Ano/Nr. Docto. Legal", (20), "E", CShort(1))
            Call supMontaLinha(locLinha, "Campo Alterado ", (25), "E", CShort(22))
        ElseIf pTpLayout = 2 Then
            Call supMontaLinha(locLinha, "Arquivo de Cargos", (30), "E", CShort(1))
            Call supImprimeLinha(locLinha, "")
            varTitulo = ""

            Call supImprimeLinha((varTitulo), "")
            Call supMontaLinha(locLinha, "Código do Cargo ", (25), "E", CShort(1))
            Call supMontaLinha(locLinha, "Campo Alterado ", (25), "E", CShort(22))
        ElseIf pTpLayout = 3 Then
            Call supMontaLinha(locLinha, "Arquivo de Funções", (30), "E", CShort(1))
            Call supImprimeLinha(locLinha, "")
            varTitulo = ""

            Call supImprimeLinha((varTitulo), "")
            Call supMontaLinha(locLinha, "Código da Função ", (25), "E", CShort(1))
            Call supMontaLinha(locLinha, "Campo Alterado ", (25), "E", CShort(22))
        ElseIf pTpLayout = 5 Then
            Call supMontaLinha(locLinha, "Arquivo de Agente Público", (30), "E", CShort(1))
            Call supImprimeLinha(locLinha, "")
            varTitulo = ""

            Call supImprimeLinha((varTitulo), "")
            Call supMontaLinha(locLinha, "CPF", (20), "E", CShort(1))
            Call supMontaLinha(locLinha, "Campo Alterado ", (25), "E", CShort(22))
        End If

        Call supImprimeLinha(locLinha, "")
        varTitulo = VB6Methods.String6(132, "-")
        Call supImprimeLinha((varTitulo), "")

    End Sub

    ''' <summary>
    ''' Reads a "name=value;name=value;" string pair by pair. Each pass takes the text before the
    ''' first "=" as the name and drops everything up to that "=". If the name equals PCampo, it
    ''' keeps the text before the next ";". It then drops everything up to that ";". For example,
    ''' with "A=10; TCE=77;" and PCampo "TCE", the first pass skips A and the second returns "77". A
    ''' later match overwrites an earlier one, and the result is Nothing when no name matches.
    ''' </summary>
    Private Function Retornacampo(ByVal PConteudo As String, ByVal pTpRel As String, ByVal PCampo As String) As String
        Dim vCampo As String
        While Not PConteudo = ""
            If PConteudo = "" Then Exit While
            vCampo = Mid(PConteudo, 1, (InStr(PConteudo, "=") - 1))
            PConteudo = Trim(Mid(PConteudo, InStr(PConteudo, "=") + 1, VB6Methods.Len6(PConteudo)))
            If pTpRel = "1A" Then
                If vCampo = PCampo Then
                    Retornacampo = Mid(PConteudo, 1, (InStr(PConteudo, ";") - 1))
                End If
            ElseIf pTpRel = "2C" Then
                If vCampo = PCampo Then
                    Retornacampo = Mid(PConteudo, 1, (InStr(PConteudo, ";") - 1))
                End If
                ' In "2C" mode these extra checks only act when PCampo is "cdEmpresa" or
                ' "cdCargo". A cdEmpresa match also drops the following pair. A cdCargo match
                ' appends its value to the result so far and stops the loop.
                If vCampo = "cdEmpresa" And vCampo = PCampo Then
                    Retornacampo = Mid(PConteudo, 1, (InStr(PConteudo, ";") - 1))
                    PConteudo = Trim(Mid(PConteudo, InStr(PConteudo, ";") + 1, VB6Methods.Len6(PConteudo)))
                End If
                If vCampo = "cdCargo" And vCampo = PCampo Then
                    Retornacampo = Retornacampo & Mid(PConteudo, 1, (InStr(PConteudo, ";") - 1))
                    Exit While
                End If
            ElseIf pTpRel = "3F" Then
                If vCampo = PCampo Then
                    Retornacampo = Mid(PConteudo, 1, (InStr(PConteudo, ";") - 1))
                End If
            ElseIf pTpRel = "5A" Then
                If vCampo = PCampo Then
                    Retornacampo = Mid(PConteudo, 1, (InStr(PConteudo, ";") - 1))
                    ' Applies the CPF mask. For example, "12345678901" becomes "123.456.789-01".
                    Retornacampo = VB6Methods.Format6(Retornacampo, "000\.000\.000\-00", 0, 0)
                End If
            End If
            PConteudo = Trim(Mid(PConteudo, InStr(PConteudo, ";") + 1, VB6Methods.Len6(PConteudo)))
        End While
    End Function

    Public Sub sbbButtonBar_Limpa()
        Try

            chkTodos.Value = 0
            Dim varDataVigencia As Date = leDataReferencia()

            mskExercicio.Text = VB6Methods.Format6(varDataVigencia, "YYYY", 0, 0)
            cboPeriodo.ListIndex = CShort(VB6Methods.Format6(varDataVigencia, "MM", 0, 0)) - 1

        Catch excErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The form passed in is handed to SUControlador, which binds the controls declared below.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents chkAgentes As SUControls.ISUCheckBox
    Public WithEvents chkTodos As SUControls.ISUCheckBox
    Public WithEvents chkAtos As SUControls.ISUCheckBox
    Public WithEvents chkCargo As SUControls.ISUCheckBox
    Public WithEvents chkFuncao As SUControls.ISUCheckBox
    Public WithEvents cboPeriodo As SUControls.ISUComboBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskExercicio As SUControls.ISUMask

End Class
