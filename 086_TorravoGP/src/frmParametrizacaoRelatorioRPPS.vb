' Keeps, for each pension fund, the pay items (verbas) used by the RPPS report: one base row in
' ParamVerbasBaseRelatorioRPPS plus two lists, legal discounts and maternity pay, in
' ParamVerbasDescontosLegaisRPPS and ParamVerbasSalarioMaternidadeRPPS. The fund code has to be
' chosen first. Its Leave handler checks the code, calls ReabreArquivo to fill the masked fields
' and the two in-memory arrays, then locks the code, so picking another fund needs Limpa. The two
' grids are virtual: Fetch reads each cell from locDescontosLegais or locSalarioMaternidade by
' row, and CellValidate writes accepted edits back, with slot 0 of each array left unused. Grava
' updates or inserts the base row and writes both lists back inside one transaction, Exclui
' removes all three for the fund, and clearing a saved row's code in a grid deletes that record at
' once.
Option Explicit On
Imports SUControls
Imports SULibrary.modSUSQL
Imports GP.Comum.modComum
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN.MousePointerConstants
Imports VB = Microsoft.VisualBasic

Public Class frmParametrizacaoRelatorioRPPS
    Inherits frmBase

    Dim locResponsExiste As Short
    Dim locPessoaIndicada As Short
    Dim locLogradouroAnt As Short
    Dim locCdProcesso As Short

    Dim LocCdPaisLogradouro, LocCdUFLogradouro As Short
    Dim LocNrSegmento As Short
    Dim loccdLogradouro, loccdBairro As Double
    Dim locNmLogradouro As String
    Dim locLen As Short 'Length - não aceita essa variável
    Dim loccdPais, loccdUF As Short
    Dim loccdCidade As Double
    Dim loccdPaisAnt, loccdUFAnt As Short
    Dim loccdCidadeAnt As Double
    Dim locsgUFAnt As String

    ''' <summary>
    ''' Recordsets are kept as fields. snpExisteFundoParametrizado is opened in the fund Leave
    ''' handler only to test EOF. snpFundoPrevidencia holds the fund's own row while ReabreArquivo
    ''' reads it and is closed there.
    ''' </summary>
    Dim snpInstalacao As VBLibrary.DAORecordset
    Dim snpEmpresa As VBLibrary.DAORecordset
    Dim snpFundoPrevidencia As VBLibrary.DAORecordset
    Dim snpExisteFundoParametrizado As VBLibrary.DAORecordset

    '  Alterada 03/11/2005
    'Declaracoes Calculo Passivo Atuarial
    Friend Structure typSiprevAbonoPermanencia
        Dim cdverba As String
        Dim dsVerba As String
    End Structure

    Dim locArraySiprev(0) As typSiprevAbonoPermanencia
    Dim locTabItens(2) As String

    Dim locVerbasDescontosLegais() As typQualquer
    ''' <summary>
    ''' Backing store of the legal discounts grid, indexed by grid row from 1, with slot 0 kept
    ''' empty so that grid Rows always equals UBound. campo1 holds the verba code, campo2 its
    ''' description, campo3 the operation sign + or -, and campo4 the value indicator M or I.
    ''' </summary>
    Dim locDescontosLegais() As typQualquer
    ''' <summary>
    ''' Backing store of the maternity pay grid, with the same layout and the same unused slot 0 as
    ''' locDescontosLegais.
    ''' </summary>
    Dim locSalarioMaternidade() As typQualquer
    ''' <summary>
    ''' Loop counter at class level, shared by the loops over the grid arrays in several methods.
    ''' Grava relies on its value after one loop ends to choose where the next loop starts.
    ''' </summary>
    Dim x As Short
    Dim locUF As VBLibrary.VB6FixedString
    Dim locTab As Short
    ''' <summary>
    ''' Set in Form_Load and consumed by the first Form_Paint, so the form is cleared once when it
    ''' first appears.
    ''' </summary>
    Dim locPrimeiraVez As Boolean
    ''' <summary>
    ''' Copy of the discount list as it was loaded by ReabreArquivo. excluilinha1 shifts it in step
    ''' with the list when a saved row is deleted.
    ''' </summary>
    Dim locAuxDescontosLegais() As typQualquer
    ''' <summary>
    ''' Copy of the maternity list as loaded. Grava uses its upper bound to split rows to update
    ''' from rows to insert.
    ''' </summary>
    Dim locAuxSalarioMaternidade() As typQualquer


    '=====================================================
    '                constantes de Tabs locais
    '=====================================================

    Const ABA_PRINCIPAL As Short = 0

    ''' <summary>
    ''' Tab indexes of SSTab1. The Enter, Click and Leave handlers compare SSTab1.Tab with these
    ''' values to decide which tab to bring forward and which control gets focus.
    ''' </summary>
    Const ABA_DESCONTOS_LEGAIS As Short = 1

    Const ABA_SALARIO_MATERNIDADE As Short = 2

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        mskcdVerba = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {mskcdVerba_005, mskcdVerba_004, mskcdVerba_003, mskcdVerba_006, mskcdVerba_007, mskcdVerba_001, mskcdVerba_000, mskcdVerba_002})
        Label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    '=====================================================
    '                Eventos de Form
    '=====================================================


    Private Sub Form_Paint()
        On Error GoTo Trata_Erro

        ' The flag is dropped before clearing because paint repeats. Without this, a later repaint
        ' would wipe a fund the user had already loaded.
        If locPrimeiraVez Then
            locPrimeiraVez = False
            supLimpaForm(Me)
        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the shared lookup on TipoFundoPrevidencia. The table, titles, columns, widths, SQL and
    ''' returned column are passed through glb globals that supConsultaTabela reads. The chosen code
    ''' comes back in glbItemSelect, which is empty when nothing was picked.
    ''' </summary>
    Private Sub mskcdFundoPrevidencia_ButtonClick() Handles mskCdFundoPrevidencia.ButtonClick
        On Error GoTo Trata_Erro
        Screen6.MousePointer = vbHourglass
        glbTituloConsulta = "Fundo de Previdência"
        glbNomeTabela = "TipoFundoPrevidencia"
        glbNomeColunas = "[Código] [Descrição]"
        glbCampo = "[cdFundoPrevidencia][dsFundoPrevidencia]"
        glbTamanhoColunas = "7 50"
        glbRetorno = "cdFundoPrevidencia"
        glbSQL = "SELECT * FROM TipoFundoPrevidencia"
        glbSQL = glbSQL + " ORDER BY cdFundoPrevidencia "
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        Call supConsultaTabela("", Nothing)
        supVoltaCampo(mskCdFundoPrevidencia)
        If glbItemSelect <> "" Then
            mskCdFundoPrevidencia.Text = glbItemSelect
            mskCdFundoPrevidencia.Description = BuscaDescricao("TipoFundoPrevidencia", glbItemSelect, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
            ' Sending TAB moves focus off the field, so mskcdFundoPrevidencia_Leave runs and loads
            ' the chosen fund the same way as a typed code.
            SendKeys("{TAB}", False)
        End If
        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Checks the typed fund code against TipoFundoPrevidencia. When the fund exists, this loads
    ''' its parameters, enables the tabs and locks the code. When it is unknown, a message is shown
    ''' and focus goes back to the field.
    ''' </summary>
    Private Sub mskcdFundoPrevidencia_Leave() Handles mskCdFundoPrevidencia.Leave
        On Error GoTo Trata_Erro
        If supValidaCampo(mskCdFundoPrevidencia) AndAlso supCampoPreenchido(mskCdFundoPrevidencia) Then
            Screen6.MousePointer = vbHourglass
            mskCdFundoPrevidencia.Description = BuscaDescricao("TipoFundoPrevidencia", mskCdFundoPrevidencia.Text, "cdFundoPrevidencia", "dsFundoPrevidencia", "")

            If mskCdFundoPrevidencia.Description = "" Then
                supSMsgBox("Fundo de Previdência não cadastrado.", vbExclamation)
                supVoltaCampo(mskCdFundoPrevidencia)
                mskCdFundoPrevidencia.Enabled = True
            Else
                ' ReabreArquivo appends to the grid arrays after their current bound. The code
                ' field is disabled further down, and only Limpa enables it again, after resetting
                ' those arrays.
                ReabreArquivo()
                sbbButtonBar.ButtonEnabled("Grava") = True
                ' TOP 1 is enough because only the existence of a base row matters. The EOF test
                ' below replaces whatever Exclui state ReabreArquivo left.
                glbSQL = "SELECT TOP 1 * FROM ParamVerbasBaseRelatorioRPPS WHERE cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text)

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpExisteFundoParametrizado) = True Then
                    'Verifica se já existe parametrização para o Fundo de Previdência
                    If Not snpExisteFundoParametrizado.EOF Then
                        sbbButtonBar.ButtonEnabled("Exclui") = True
                    Else
                        sbbButtonBar.ButtonEnabled("Exclui") = False
                    End If

                    Screen6.MousePointer = vbDefault
                    ' txtFoco, moved off-screen by Form_Load, is disabled once a fund is loaded.
                    ' Inicializacao_de_Campos enables it again.
                    txtFoco.Enabled = False
                    Me.SSTab1.Enabled = True
                    mskCdFundoPrevidencia.Enabled = False
                    ' Focus starts on mskcdVerbaPassivoAtuFolFer, the first field of the main tab.
                    supVoltaCampo(mskcdVerbaPassivoAtuFolFer)

                    Me.SSTab1.Enabled = True
                End If

            End If
        End If

        ' This runs on both the found and not-found paths, so leaving the fund field always brings
        ' the main tab forward.
        If SSTab1.Tab <> ABA_PRINCIPAL Then TrocaTab(SSTab1, ABA_PRINCIPAL)
        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Loads everything saved for the fund in mskcdFundoPrevidencia: the base row into four masked
    ''' fields, both lists into their arrays and grids, and the fund's eight own verbas into
    ''' mskcdVerba. Returns False when the TipoFundoPrevidencia row is found and True when it is
    ''' missing. If an earlier query fails, the remaining steps are skipped and the result stays
    ''' False.
    ''' </summary>
    Function ReabreArquivo() As Boolean
        Dim snp As VBLibrary.DAORecordset

        sbbButtonBar.ButtonEnabled("Exclui") = False
        TrocaTab(SSTab1, ABA_PRINCIPAL)

        ' Val turns the code text into a number, so an empty field gives 0 and the query looks for
        ' fund 0.
        glbSQL = "SELECT * FROM ParamVerbasBaseRelatorioRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text) & " ORDER BY cdFundoPrevidencia"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snp) = True Then
            If Not snp.EOF Then
                mskcdVerbaPassivoAtuFolFer.Text = snp("cdVerbaPassivoAtuFolFer").Value

                ' A stored 0 stands for no verba, because Grava writes Val of an empty field,
                ' which is 0. Here it is shown as blank.
                If mskcdVerbaPassivoAtuFolFer.Text = "0" Then
                    mskcdVerbaPassivoAtuFolFer.Text = ""
                End If

                mskcdVerbaPassivoAtuFolFer.Description = BuscaDescricao("Verba", snp("cdVerbaPassivoAtuFolFer").Value, "cdVerba", "dsVerba", "")
                mskcdVerbaPassivoAtu13Slr.Text = snp("cdVerbaPassivoAtu13Slr").Value
                mskcdVerbaPassivoAtu13Slr.Description = BuscaDescricao("Verba", snp("cdVerbaPassivoAtu13Slr").Value, "cdVerba", "dsVerba", "")
                mskcdVerbaSFamilia.Text = snp("nrVerbaSFamilia").Value
                mskContribuicaoEmpresaRecuperacao.Text = TrataNulo(snp("nrVerbaContribuicaoEmpresaRecuperacao").Value, "V")
                mskcdVerbaSFamilia.Description = BuscaDescricao("Verba", snp("nrVerbaSFamilia").Value, "cdVerba", "dsVerba", "")
                mskContribuicaoEmpresaRecuperacao.Description = BuscaDescricao("Verba", mskContribuicaoEmpresaRecuperacao.Text, "cdVerba", "dsVerba", "")
                mskCdFundoPrevidencia.Description = BuscaDescricao("TipoFundoPrevidencia", mskCdFundoPrevidencia.Text, "cdFundoPrevidencia", "dsFundoPrevidencia", "")

            End If
            ' The same local recordset is reused for each following query, so it is closed before
            ' being reopened.
            snp.Close()

            ' Only the grid display is cleared here. The array keeps whatever it held, which is
            ' why a reset by Limpa must come first.
            tgrDescontosLegais.Clear()
            tgrDescontosLegais.Refresh(0)
            glbSQL = "SELECT * FROM ParamVerbasDescontosLegaisRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text)
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snp) = True Then
                If Not snp.EOF Then
                    sbbButtonBar.ButtonEnabled("Exclui") = True
                    Do While Not snp.EOF
                        ' Each record grows the array by one after its current bound. With a
                        ' freshly reset array (bound 0), the first record lands in slot 1,
                        ' matching grid row 1. A null operation defaults to + and a null value
                        ' indicator to a blank.
                        ReDim Preserve locDescontosLegais(UBound6(locDescontosLegais, 1) + 1)
                        locDescontosLegais(UBound6(locDescontosLegais, 1)).campo1 = snp("cdverba").Value
                        locDescontosLegais(UBound6(locDescontosLegais, 1)).campo2 = Procuraverba(snp("cdverba").Value, " ")
                        locDescontosLegais(UBound6(locDescontosLegais, 1)).campo3 = If(IsNull(snp("inOperacao").Value), "+", snp("inOperacao").Value)
                        locDescontosLegais(UBound6(locDescontosLegais, 1)).campo4 = If(IsNull(snp("InValor").Value), " ", snp("InValor").Value)

                        snp.MoveNext()
                    Loop

                    ' Rows equals the upper bound because slot 0 is unused. For example, three
                    ' records give bound 3 and three grid rows.
                    tgrDescontosLegais.Rows = UBound6(locDescontosLegais, 1)


                    supTGPosicionaUltimaLinha(tgrDescontosLegais)
                    tgrDescontosLegais.Refresh(0)
                Else
                    ' A fund with no saved discounts still gets one blank row so the user has a
                    ' place to type.
                    tgrDescontosLegais.Clear()
                    IncluiNovaLinha1()
                    supTGPosicionaUltimaLinha(tgrDescontosLegais)
                    tgrDescontosLegais.Refresh(0)
                End If

                trgSalarioMaternidade.Clear()
                tgrDescontosLegais.Refresh(0)

                glbSQL = "SELECT * FROM ParamVerbasSalarioMaternidadeRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text)
                ' The maternity list is read only when the discount query succeeded. It uses the
                ' same append pattern and the same defaults for null operation and indicator.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snp) = True Then
                    If Not snp.EOF Then
                        sbbButtonBar.ButtonEnabled("Exclui") = True
                        Do While Not snp.EOF
                            ReDim Preserve locSalarioMaternidade(UBound6(locSalarioMaternidade, 1) + 1)
                            locSalarioMaternidade(UBound6(locSalarioMaternidade, 1)).campo1 = snp("cdverba").Value
                            locSalarioMaternidade(UBound6(locSalarioMaternidade, 1)).campo2 = Procuraverba(snp("cdverba").Value, " ")
                            locSalarioMaternidade(UBound6(locSalarioMaternidade, 1)).campo3 = If(IsNull(snp("inOperacao").Value), "+", snp("inOperacao").Value)
                            locSalarioMaternidade(UBound6(locSalarioMaternidade, 1)).campo4 = If(IsNull(snp("InValor").Value), " ", snp("InValor").Value)

                            snp.MoveNext()
                        Loop

                        trgSalarioMaternidade.Rows = UBound6(locSalarioMaternidade, 1)


                        supTGPosicionaUltimaLinha(trgSalarioMaternidade)
                        trgSalarioMaternidade.Refresh(0)
                    Else
                        trgSalarioMaternidade.Clear()
                        IncluiNovaLinha2()
                        supTGPosicionaUltimaLinha(trgSalarioMaternidade)
                        trgSalarioMaternidade.Refresh(0)
                    End If

                    supTGRetornaPrimeiraColunaEditavel(tgrDescontosLegais)
                    supTGRetornaPrimeiraColunaEditavel(trgSalarioMaternidade)

                    snp.Close()

                    glbSQL = "SELECT * FROM TipoFundoPrevidencia"
                    glbSQL = glbSQL & " WHERE cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text)
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpFundoPrevidencia) = True Then
                        If Not snpFundoPrevidencia.EOF Then
                            ' Fills the eight fund verbas, each with its description from
                            ' Procuraverba. Inicializacao_de_Campos disables these fields, so here
                            ' they only display what the fund row holds.
                            mskcdVerba(0).Text = snpFundoPrevidencia("cdVerbaBaseFolha").Value
                            mskcdVerba(0).Description = Procuraverba(mskcdVerba(0).Text, "A")
                            mskcdVerba(1).Text = snpFundoPrevidencia("cdVerbaBaseFerias").Value
                            mskcdVerba(1).Description = Procuraverba(mskcdVerba(1).Text, "A")
                            mskcdVerba(2).Text = snpFundoPrevidencia("cdVerbaBase13Slr").Value
                            mskcdVerba(2).Description = Procuraverba(mskcdVerba(2).Text, "A")
                            mskcdVerba(3).Text = snpFundoPrevidencia("cdVerbaDescFolha").Value
                            mskcdVerba(3).Description = Procuraverba(mskcdVerba(3).Text, "A")
                            mskcdVerba(4).Text = snpFundoPrevidencia("cdVerbaDescFerias").Value
                            mskcdVerba(4).Description = Procuraverba(mskcdVerba(4).Text, "A")
                            mskcdVerba(5).Text = snpFundoPrevidencia("cdVerbaDesc13Slr").Value
                            mskcdVerba(5).Description = Procuraverba(mskcdVerba(5).Text, "A")
                            mskcdVerba(6).Text = snpFundoPrevidencia("cdVerbaDescEmpFolFer").Value
                            mskcdVerba(6).Description = Procuraverba(mskcdVerba(6).Text, "A")
                            mskcdVerba(7).Text = snpFundoPrevidencia("cdverbaDescEmp13Slr").Value
                            mskcdVerba(7).Description = Procuraverba(mskcdVerba(7).Text, "A")
                            ReabreArquivo = False
                        Else
                            ReabreArquivo = True
                        End If
                        ' A window caption containing (Consulta) marks read-only use, so neither
                        ' button is offered. Otherwise Grava follows supPermiteGravacao.
                        If InStr(Me.Caption, "(Consulta)") > 0 Then
                            sbbButtonBar.ButtonEnabled("Exclui") = False
                            sbbButtonBar.ButtonEnabled("Grava") = False
                        Else
                            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                        End If

                        TrocaTab(SSTab1, ABA_PRINCIPAL)
                        'Ajusta o vetor de aux desconto legais
                        ReDim Preserve locAuxDescontosLegais(UBound6(locDescontosLegais, 1))

                        ' The copy is skipped when only slot 0 exists, that is, when nothing was
                        ' added to the list.
                        If UBound6(locDescontosLegais, 1) > 0 Then
                            For x = 0 To UBound6(locDescontosLegais, 1)
                                locAuxDescontosLegais(x).campo1 = locDescontosLegais(x).campo1
                                locAuxDescontosLegais(x).campo2 = locDescontosLegais(x).campo2
                                locAuxDescontosLegais(x).campo3 = locDescontosLegais(x).campo3
                                locAuxDescontosLegais(x).campo4 = locDescontosLegais(x).campo4
                                locAuxDescontosLegais(x).campo5 = locDescontosLegais(x).campo5
                            Next
                        End If

                        'Ajusta o vetor de salário maternidade
                        ReDim Preserve locAuxSalarioMaternidade(UBound6(locSalarioMaternidade, 1))

                        If UBound6(locSalarioMaternidade, 1) > 0 Then
                            For x = 0 To UBound6(locSalarioMaternidade, 1)
                                locAuxSalarioMaternidade(x).campo1 = locSalarioMaternidade(x).campo1
                                locAuxSalarioMaternidade(x).campo2 = locSalarioMaternidade(x).campo2
                                locAuxSalarioMaternidade(x).campo3 = locSalarioMaternidade(x).campo3
                                locAuxSalarioMaternidade(x).campo4 = locSalarioMaternidade(x).campo4
                                locAuxSalarioMaternidade(x).campo5 = locSalarioMaternidade(x).campo5
                            Next
                        End If


                        'se nenhuma verba foi parametrizada não permite excluir a primeira linha pois não existe nada a excluir
                        ' e se somente a primeira linha foi parametrizada, verifica se os campos foram preenchidos
                        If mskcdVerbaPassivoAtuFolFer.Text = "" And _
                           mskcdVerbaPassivoAtu13Slr.Text = "" And _
                           mskcdVerbaSFamilia.Text = "" And _
                           mskContribuicaoEmpresaRecuperacao.Text = "" And _
                            tgrDescontosLegais.RowIndex = 1 And _
                            trgSalarioMaternidade.RowIndex = 1 Then
                            ' Example: all four base fields blank and each grid on row 1, its
                            ' single blank row, disables Exclui. Any filled base field, or a later
                            ' current row, enables it.
                            sbbButtonBar.ButtonEnabled("Exclui") = False
                        Else
                            sbbButtonBar.ButtonEnabled("Exclui") = True
                        End If

                        snpFundoPrevidencia.Close()
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Looks up one Verba row by numeric code and returns one column of it: A gives dsVerba, C
    ''' gives TpCategoria, R gives TpReferencia, and any other letter (callers pass a blank) gives
    ''' dsVerba. It returns an empty string when the code is not found or the query fails, and
    ''' callers read that as an unregistered verba. For example, "abc" searches cdVerba = 0, because
    ''' Val of non-numeric text is 0.
    ''' </summary>
    Function Procuraverba(ByVal PVerba As String, ByVal PParametro As String) As String
        Dim lsql As String
        Dim snp As VBLibrary.DAORecordset
        lsql = "Select * from Verba where cdVerba = " & Val(PVerba)
        Procuraverba = ""
        If supCreateRecordset(lsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snp) = True Then
            If Not snp.EOF Then

                Select Case PParametro
                    Case "A"
                        Procuraverba = snp("dsVerba").Value

                    Case "C"
                        Procuraverba = snp("TpCategoria").Value

                    Case "R"
                        Procuraverba = snp("TpReferencia").Value

                    Case Else
                        Procuraverba = snp("dsVerba").Value


                End Select

            End If


            snp.Close()

        End If
    End Function

    '      Alterada 03/11/2005
    'Campos da tela sendo preenchidos com informações do sistema SIPREV
    Private Sub mskcdVerba_ButtonClick(ByRef Index As Short)
        ' Lookup buttons on the fund verba fields: indexes 0 and 2 browse Incidencia de Calculo,
        ' and 3 and 5 browse Verba. Any other index opens no lookup before glbItemSelect is read.
        On Error GoTo Trata_Erro


        Screen6.MousePointer = vbHourglass

        If Index = 0 Or Index = 2 Then
            Call ConsultaTabela("Incidencia de Calculo", "")
        End If

        If Index = 3 Or Index = 5 Then
            Call ConsultaTabela("Verba", "")
        End If

        supVoltaCampo(mskcdVerba(Index))

        If glbItemSelect <> "" Then
            mskcdVerba(Index).Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub mskCdVerba_Enter(ByRef Index As Short)
        On Error GoTo Trata_Erro
        ' Entering any fund verba field brings tab 0, the main tab, forward.
        TrocaTab(SSTab1, 0)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub mskcdVerba_Leave(ByRef Index As Short)
        On Error GoTo Trata_Erro

        If Not supValidaCampo(mskcdVerba(Index)) Then Exit Sub

        ' Only the description is refreshed here. Unlike the base fields, there is no message when
        ' the verba is missing; the description simply becomes empty.
        mskcdVerba(Index).Description = Procuraverba(mskcdVerba(Index).Text, "A")


        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Verba lookup for mskcdVerbaPassivoAtu13Slr. The description is filled straight from
    ''' BuscaDescricao, and the TAB sent afterwards runs the Leave check.
    ''' </summary>
    Private Sub mskcdVerbaPassivoAtu13Slr_ButtonClick() Handles mskcdVerbaPassivoAtu13Slr.ButtonClick

        On Error GoTo Trata_Erro

        Screen6.MousePointer = vbHourglass
        Call ConsultaTabela("Verba", "")

        supVoltaCampo(mskcdVerbaPassivoAtu13Slr)

        If glbItemSelect <> "" Then
            mskcdVerbaPassivoAtu13Slr.Text = glbItemSelect
            mskcdVerbaPassivoAtu13Slr.Description = BuscaDescricao("Verba", glbItemSelect, "cdVerba", "dsVerba", "")
            SendKeys("{TAB}", False)
        End If

        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    Private Sub mskcdVerbaPassivoAtu13Slr_Enter() Handles mskcdVerbaPassivoAtu13Slr.Enter

        On Error GoTo Trata_Erro
        TrocaTab(SSTab1, 0)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub mskcdVerbaPassivoAtu13Slr_Leave() Handles mskcdVerbaPassivoAtu13Slr.Leave

        On Error GoTo Trata_Erro


        If Not supValidaCampo(mskcdVerbaPassivoAtu13Slr) Then Exit Sub

        ' A code whose Val is 0, blank included, clears the field, which is the saved form of no
        ' verba. Any other code must exist in Verba; otherwise a message is shown and focus
        ' returns with the typed text still in place.
        If Val(mskcdVerbaPassivoAtu13Slr.Text) = 0 Then
            mskcdVerbaPassivoAtu13Slr.Clear()
            Exit Sub
        End If

        mskcdVerbaPassivoAtu13Slr.Description = Procuraverba(mskcdVerbaPassivoAtu13Slr.Text, "A")


        If Trim(mskcdVerbaPassivoAtu13Slr.Description) = "" Then
            supSMsgBox("Verba não cadastrada.", vbExclamation)
            supVoltaCampo(mskcdVerbaPassivoAtu13Slr)

        End If


        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Verba lookup for mskcdVerbaPassivoAtuFolFer. The TAB sent afterwards runs its Leave check.
    ''' </summary>
    Private Sub mskcdVerbaPassivoAtuFolFer_ButtonClick() Handles mskcdVerbaPassivoAtuFolFer.ButtonClick

        On Error GoTo Trata_Erro

        Screen6.MousePointer = vbHourglass
        Call ConsultaTabela("Verba", "")

        supVoltaCampo(mskcdVerbaPassivoAtuFolFer)

        If glbItemSelect <> "" Then
            mskcdVerbaPassivoAtuFolFer.Text = glbItemSelect
            mskcdVerbaPassivoAtuFolFer.Description = BuscaDescricao("Verba", glbItemSelect, "cdVerba", "dsVerba", "")
            SendKeys("{TAB}", False)
        End If

        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    Private Sub mskcdVerbaPassivoAtuFolFer_Enter() Handles mskcdVerbaPassivoAtuFolFer.Enter

        On Error GoTo Trata_Erro
        If SSTab1.Tab <> ABA_PRINCIPAL Then TrocaTab(SSTab1, ABA_PRINCIPAL)


        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub mskcdVerbaPassivoAtuFolFer_Leave() Handles mskcdVerbaPassivoAtuFolFer.Leave

        On Error GoTo Trata_Erro


        If Not supValidaCampo(mskcdVerbaPassivoAtuFolFer) Then Exit Sub

        ' Same rule as the other actuarial field: a zero or blank code clears the field, and any
        ' other code must exist in Verba.
        If Val(mskcdVerbaPassivoAtuFolFer.Text) = 0 Then
            mskcdVerbaPassivoAtuFolFer.Clear()
            Exit Sub
        End If

        mskcdVerbaPassivoAtuFolFer.Description = Procuraverba(mskcdVerbaPassivoAtuFolFer.Text, "A")


        If Trim(mskcdVerbaPassivoAtuFolFer.Description) = "" Then
            supSMsgBox("Verba não cadastrada.", vbExclamation)
            supVoltaCampo(mskcdVerbaPassivoAtuFolFer)

        End If


        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Unlike the actuarial lookups, the description is not set here. The TAB sent below lets the
    ''' Leave handler fill it and check the category.
    ''' </summary>
    Private Sub mskcdVerbaSFamilia_ButtonClick() Handles mskcdVerbaSFamilia.ButtonClick
        On Error GoTo Trata_Erro


        Screen6.MousePointer = vbHourglass
        Call ConsultaTabela("Verba", "")

        supVoltaCampo(mskcdVerbaSFamilia)

        If glbItemSelect <> "" Then
            mskcdVerbaSFamilia.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    Private Sub mskcdVerbaSFamilia_Enter() Handles mskcdVerbaSFamilia.Enter

        On Error GoTo Trata_Erro
        TrocaTab(SSTab1, 0)


        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub mskcdVerbaSFamilia_Leave() Handles mskcdVerbaSFamilia.Leave
        On Error GoTo Trata_Erro

        If Not supValidaCampo(mskcdVerbaSFamilia) Then Exit Sub

        If Val(mskcdVerbaSFamilia.Text) = 0 Then
            mskcdVerbaSFamilia.Clear()
            Exit Sub
        End If

        ' The same Verba row is read twice, once for the description and once for the category.
        mskcdVerbaSFamilia.Description = Procuraverba(mskcdVerbaSFamilia.Text, "A")

        If Trim(mskcdVerbaSFamilia.Description) = "" Then
            supSMsgBox("Verba não cadastrada.", vbExclamation)
            supVoltaCampo(mskcdVerbaSFamilia)
            Exit Sub
        End If

        'if alterado item 6 da tarefa 194 - 20/5/2008 - pois no sistema CorpRM não é mais um provento
        If InStr(1, "|P|V|", "|" & Procuraverba(mskcdVerbaSFamilia.Text, "C") & "|", vbTextCompare) = 0 Then
            supSMsgBox("Verba deve ser de Categoria Provento ou Vantagem.", vbExclamation)
            mskcdVerbaSFamilia.Clear()
            supVoltaCampo(mskcdVerbaSFamilia)
        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Verba lookup for mskContribuicaoEmpresaRecuperacao. The TAB sent afterwards lets its Leave
    ''' handler check existence and category.
    ''' </summary>
    Private Sub mskContribuicaoEmpresaRecuperacao_ButtonClick() Handles mskContribuicaoEmpresaRecuperacao.ButtonClick
        'Tarefa 192101 - alterado nome da menssagem Contrib. Empresa para Contribuição Empresa Recuperação
        On Error GoTo Trata_Erro
        Screen6.MousePointer = vbHourglass

        Call ConsultaTabela("Verba", "")

        supVoltaCampo(mskContribuicaoEmpresaRecuperacao)

        If glbItemSelect <> "" Then
            mskContribuicaoEmpresaRecuperacao.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    Private Sub mskContribuicaoEmpresaRecuperacao_Enter() Handles mskContribuicaoEmpresaRecuperacao.Enter

        On Error GoTo Trata_Erro
        TrocaTab(SSTab1, 0)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub mskContribuicaoEmpresaRecuperacao_Leave() Handles mskContribuicaoEmpresaRecuperacao.Leave
        'Tarefa 192101 - alterado nome da menssagem Contrib. Empresa para Contribuição Empresa Recuperação
        On Error GoTo Trata_Erro

        If Not supValidaCampo(mskContribuicaoEmpresaRecuperacao) Then Exit Sub

        ' An empty field passes without checks, and Grava saves it as 0. A filled field must exist
        ' in Verba and have category F; only then is its description set.
        If mskContribuicaoEmpresaRecuperacao.Text <> "" Then
            If Procuraverba(mskContribuicaoEmpresaRecuperacao.Text, "A") = "" Then
                supSMsgBox("Verba não cadastrada.", vbExclamation)
                supVoltaCampo(mskContribuicaoEmpresaRecuperacao)
                Exit Sub
            Else
                If Procuraverba(mskContribuicaoEmpresaRecuperacao.Text, "C") <> "F" Then
                    supSMsgBox("Verba deve ser de Categoria Formadora.", vbExclamation)
                    supVoltaCampo(mskContribuicaoEmpresaRecuperacao)
                    Exit Sub

                Else
                    mskContribuicaoEmpresaRecuperacao.Description = Procuraverba(mskContribuicaoEmpresaRecuperacao.Text, "A")
                End If
            End If
        End If
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' After confirmation and an authorization check, deletes the base row and both lists of the
    ''' current fund in one transaction. Any failed delete rolls back all three.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        If supFMsgBox("M0002 - Confirma a exclusão?", vbQuestion + vbYesNo, 0) = vbYes Then
            On Error GoTo Trata_Erro1
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If
            supBeginTrans()
            glbSQL = "DELETE FROM  ParamVerbasBaseRelatorioRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                supRollback()
                GoTo Trata_Erro1
            End If
            glbSQL = "DELETE FROM  ParamVerbasDescontosLegaisRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                supRollback()
                GoTo Trata_Erro1
            End If
            glbSQL = "DELETE FROM  ParamVerbasSalarioMaternidadeRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                supRollback()
                GoTo Trata_Erro1
            End If
            ' The commit happens only after all three deletes succeed. The form is then cleared so
            ' a new fund can be chosen.
            supCommitTrans()
            supLimpaForm(Me)

            Exit Sub

Trata_Erro1:
            Screen6.MousePointer = vbDefault
            ' supVerificaErro picks the recovery: 1 repeats the failing statement through Resume,
            ' and 2 clears the form. Any other result simply ends the handler.
            Select Case supVerificaErro(Err)
                Case 1 'página de erro
                    Resume
                Case 2
                    supLimpaForm(Me)
                    Exit Sub
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Saves the current fund in a single transaction. The base row is updated or inserted, both
    ''' lists are deleted and written back from the arrays, and any failed statement rolls back and
    ''' goes to Finaliza.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo Trata_Erro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            MousePointer = vbDefault
            Exit Sub
        End If
        supBeginTrans()
        Dim sn As VBLibrary.DAORecordset
        glbSQL = "Select cdFundoPrevidencia from ParamVerbasBaseRelatorioRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, sn) Then
            supRollback()
            GoTo Finaliza
        End If
        ' RecordCount > 0 means the fund already has its base row, so it is updated; otherwise it
        ' is inserted together with the fund code. Blank fields go in as 0 through Val.
        If sn.RecordCount > 0 Then
            glbSQL = "Update ParamVerbasBaseRelatorioRPPS set "
            glbSQL = glbSQL & "nrVerbaSFamilia = " & Val(mskcdVerbaSFamilia.Text) & ", "
            glbSQL = glbSQL & "nrVerbaContribuicaoEmpresaRecuperacao = " & Val(mskContribuicaoEmpresaRecuperacao.Text) & ", "
            'Tarefa - 20/5/2008 - item 44
            glbSQL = glbSQL & "cdVerbaPassivoAtuFolFer = " & Val(mskcdVerbaPassivoAtuFolFer.Text) & ", "
            glbSQL = glbSQL & "cdVerbaPassivoAtu13Slr = " & Val(mskcdVerbaPassivoAtu13Slr.Text) & " "
            glbSQL = glbSQL & "where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                supRollback()
                GoTo Finaliza
            End If
        Else
            glbSQL = "INSERT INTO ParamVerbasBaseRelatorioRPPS ("
            glbSQL = glbSQL & "cdFundoPrevidencia, "
            glbSQL = glbSQL & "nrVerbaSFamilia, "
            glbSQL = glbSQL & "nrVerbaContribuicaoEmpresaRecuperacao, "
            glbSQL = glbSQL & "cdVerbaPassivoAtuFolFer, "
            glbSQL = glbSQL & "cdVerbaPassivoAtu13Slr "
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & Val(mskCdFundoPrevidencia.Text) & ", "
            glbSQL = glbSQL & Val(mskcdVerbaSFamilia.Text) & ", "
            glbSQL = glbSQL & Val(mskContribuicaoEmpresaRecuperacao.Text) & ", "
            glbSQL = glbSQL & Val(mskcdVerbaPassivoAtuFolFer.Text) & ", "
            glbSQL = glbSQL & Val(mskcdVerbaPassivoAtu13Slr.Text)
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                supRollback()
                GoTo Finaliza
            End If
        End If
        ' This select only has to succeed. Its row count chooses between two loops that insert the
        ' discount rows in the same way.
        glbSQL = "Select cdFundoPrevidencia from ParamVerbasDescontosLegaisRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, sn) Then
            supRollback()
            GoTo Finaliza
        Else
            glbSQL = "Delete from ParamVerbasDescontosLegaisRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                supRollback()
                GoTo Finaliza
            End If

            ' The maternity list is also deleted here, before the later select that decides how
            ' that list is written back.
            glbSQL = "Delete from ParamVerbasSalarioMaternidadeRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                supRollback()
                GoTo Finaliza
            End If

            If sn.RecordCount > 0 Then
                'Atualiza   a tabela de desconto legais
                For x = 1 To UBound6(locDescontosLegais, 1)
                    ' Rows are written from slot 1 up to the first blank code, so the trailing
                    ' blank row added by IncluiNovaLinha1 ends the loop. For example, codes 101,
                    ' 205, blank save two rows. Operation and indicator are placed in double
                    ' quotes after supDuplicaAspas, and the indicator is upper-cased.
                    If locDescontosLegais(x).campo1 = "" Then Exit For
                    glbSQL = "INSERT INTO ParamVerbasDescontosLegaisRPPS ("
                    glbSQL = glbSQL & "cdFundoPrevidencia, "
                    glbSQL = glbSQL & "cdVerba, "
                    glbSQL = glbSQL & "InOperacao, "
                    glbSQL = glbSQL & "InValor "
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & Val(mskCdFundoPrevidencia.Text) & ", "
                    glbSQL = glbSQL & Val(locDescontosLegais(x).campo1) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locDescontosLegais(x).campo3) & Chr(34) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(locDescontosLegais(x).campo4)) & Chr(34)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        supRollback()
                        GoTo Finaliza
                    End If
                Next
            Else
                For x = 1 To UBound6(locDescontosLegais, 1)
                    If locDescontosLegais(x).campo1 = "" Then Exit For
                    glbSQL = "INSERT INTO ParamVerbasDescontosLegaisRPPS ("
                    glbSQL = glbSQL & "cdFundoPrevidencia, "
                    glbSQL = glbSQL & "cdVerba, "
                    glbSQL = glbSQL & "InOperacao, "
                    glbSQL = glbSQL & "InValor "
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & Val(mskCdFundoPrevidencia.Text) & ", "
                    glbSQL = glbSQL & Val(locDescontosLegais(x).campo1) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locDescontosLegais(x).campo3) & Chr(34) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(locDescontosLegais(x).campo4)) & Chr(34)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        supRollback()
                        GoTo Finaliza
                    End If
                Next

            End If
        End If


        ' This select runs after the delete of the same list earlier in this transaction. A
        ' nonzero count leads to updates for the rows that existed when the fund was opened,
        ' followed by inserts for the rest.
        glbSQL = "Select cdFundoPrevidencia from ParamVerbasSalarioMaternidadeRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, sn) Then
            supRollback()
            GoTo Finaliza
        Else
            If sn.RecordCount > 0 Then
                ' The update loop is bounded by locAuxSalarioMaternidade, the list as loaded. When
                ' it runs to the end, x is one past that bound and the insert loop starts there.
                ' For example, aux bound 2 and list bound 3 update rows 1 and 2 and insert row 3.
                ' If a blank code stops it early, x stays on that blank and the insert loop stops
                ' at once.
                For x = 1 To UBound6(locAuxSalarioMaternidade, 1)

                    If locSalarioMaternidade(x).campo1 = "" Then Exit For
                    glbSQL = "Update ParamVerbasSalarioMaternidadeRPPS set "
                    glbSQL = glbSQL & "cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text) & ", "
                    glbSQL = glbSQL & "cdVerba = " & Val(locSalarioMaternidade(x).campo1) & ", "
                    glbSQL = glbSQL & "InOperacao = " & Chr(34) & supDuplicaAspas(locSalarioMaternidade(x).campo3) & Chr(34) & ", "
                    glbSQL = glbSQL & "InValor = " & Chr(34) & supDuplicaAspas(UCase(locSalarioMaternidade(x).campo4)) & Chr(34)
                    glbSQL = glbSQL & " where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text)
                    glbSQL = glbSQL & " and cdVerba = " & Val(locSalarioMaternidade(x).campo1)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        supRollback()
                        GoTo Finaliza
                    End If

                Next

                For x = x To UBound6(locSalarioMaternidade, 1)
                    If locSalarioMaternidade(x).campo1 = "" Then Exit For
                    glbSQL = "INSERT INTO ParamVerbasSalarioMaternidadeRPPS ("
                    glbSQL = glbSQL & "cdFundoPrevidencia, "
                    glbSQL = glbSQL & "cdVerba, "
                    glbSQL = glbSQL & "InOperacao, "
                    glbSQL = glbSQL & "InValor "
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & Val(mskCdFundoPrevidencia.Text) & ", "
                    glbSQL = glbSQL & Val(locSalarioMaternidade(x).campo1) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locSalarioMaternidade(x).campo3) & Chr(34) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(locSalarioMaternidade(x).campo4)) & Chr(34)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        supRollback()
                        GoTo Finaliza
                    End If
                Next
            Else
                ' With no existing rows, every row from slot 1 up to the first blank code is
                ' inserted.
                For x = 1 To UBound6(locSalarioMaternidade, 1)
                    If locSalarioMaternidade(x).campo1 = "" Then Exit For
                    glbSQL = "INSERT INTO ParamVerbasSalarioMaternidadeRPPS ("
                    glbSQL = glbSQL & "cdFundoPrevidencia, "
                    glbSQL = glbSQL & "cdVerba, "
                    glbSQL = glbSQL & "InOperacao, "
                    glbSQL = glbSQL & "InValor "
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & Val(mskCdFundoPrevidencia.Text) & ", "
                    glbSQL = glbSQL & Val(locSalarioMaternidade(x).campo1) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locSalarioMaternidade(x).campo3) & Chr(34) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(locSalarioMaternidade(x).campo4)) & Chr(34)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        supRollback()
                        GoTo Finaliza
                    End If
                Next
            End If
            ' This is the only commit. Every failing statement rolls back before jumping to
            ' Finaliza.
            supCommitTrans()
        End If

Finaliza:
        ' Success and rollback both end here. The Limpa button resets arrays, grids and fields and
        ' puts focus back on the fund code.
        sbbButtonBar.ButtonExecute("Limpa")


        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Writes the parameters without any fund code. It deletes every row of the three tables,
    ''' inserts one base row with two verbas, inserts both lists up to the first blank code,
    ''' commits, and then closes the form through supFechaForm.
    ''' </summary>
    Private Sub sbbButtonBar_Grava_Antigo()
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            MousePointer = vbDefault
            Exit Sub
        End If
        supBeginTrans()
        glbSQL = "DELETE from ParamVerbasBaseRelatorioRPPS"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo Trata_Erro1
        End If
        glbSQL = "INSERT INTO ParamVerbasBaseRelatorioRPPS ("
        glbSQL = glbSQL & "nrVerbaSFamilia, "
        glbSQL = glbSQL & "nrVerbaContribuicaoEmpresaRecuperacao "
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & Val(mskcdVerbaSFamilia.Text) & ", "
        glbSQL = glbSQL & Val(mskContribuicaoEmpresaRecuperacao.Text)
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            supRollback()
            GoTo Fecha
        End If

        glbSQL = "DELETE from ParamVerbasDescontosLegaisRPPS"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then GoTo Trata_Erro1

        For x = 1 To UBound6(locDescontosLegais, 1)
            If locDescontosLegais(x).campo1 = "" Then Exit For
            glbSQL = "INSERT INTO ParamVerbasDescontosLegaisRPPS ("
            glbSQL = glbSQL & "cdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor "
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & Val(locDescontosLegais(x).campo1) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locDescontosLegais(x).campo3) & Chr(34) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(locDescontosLegais(x).campo4)) & Chr(34)
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                supRollback()
                GoTo Fecha
            End If
        Next

        glbSQL = "DELETE from ParamVerbasSalarioMaternidadeRPPS"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then GoTo Trata_Erro1

        For x = 1 To UBound6(locSalarioMaternidade, 1)
            If locSalarioMaternidade(x).campo1 = "" Then Exit For
            glbSQL = "INSERT INTO ParamVerbasSalarioMaternidadeRPPS ("
            glbSQL = glbSQL & "cdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor "
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & Val(locSalarioMaternidade(x).campo1) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locSalarioMaternidade(x).campo3) & Chr(34) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(locSalarioMaternidade(x).campo4)) & Chr(34)
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                supRollback()
                GoTo Fecha
            End If
        Next

        supCommitTrans()
Fecha:
        supFechaForm()


        Exit Sub

Trata_Erro1:
        Screen6.MousePointer = vbDefault
        Select Case supVerificaErro(Err)
            Case 1 'página de erro
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Resets arrays, grids and buttons through Inicializacao_de_Campos, clears every field, and
    ''' enables the fund code again. This is the way to pick another fund once one is loaded.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo Trata_Erro
        Inicializacao_de_Campos()

        'Limpa campos
        For i = 0 To mskcdVerba.Count - 1
            mskcdVerba(i).Clear()
        Next

        mskCdFundoPrevidencia.Clear()
        mskcdVerbaSFamilia.Clear()
        'Atendimento da tarefa: 192101 - mudando nome para menssagem 
        mskContribuicaoEmpresaRecuperacao.Clear()
        mskcdVerbaPassivoAtuFolFer.Clear()
        mskcdVerbaPassivoAtu13Slr.Clear()
        mskCdFundoPrevidencia.Enabled = True
        TrocaTab(SSTab1, 0)
        supVoltaCampo(mskCdFundoPrevidencia)
        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Removes the current discount row from the array by shifting later slots down one and
    ''' shrinking it; the database is not touched. For example, with bound 3, deleting row 2 copies
    ''' slot 3 into slot 2, leaving bound 2 and two rows. Deleting the only row leaves bound 0, and
    ''' a blank row is added so the grid never ends empty.
    ''' </summary>
    Private Sub excluilinhaTgrDescontoLegal()

        'Para a exclusao    da linha
        If tgrDescontosLegais.RowIndex > 0 Then
            For x = tgrDescontosLegais.RowIndex + 1 To tgrDescontosLegais.Rows

                locDescontosLegais(x - 1) = locDescontosLegais(x)

            Next x

            ReDim Preserve locDescontosLegais(UBound6(locDescontosLegais, 1) - 1)
            If UBound6(locDescontosLegais, 1) = 0 Then
                IncluiNovaLinha1()
            Else
                tgrDescontosLegais.Rows = UBound6(locDescontosLegais, 1)
                tgrDescontosLegais.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same shift-and-shrink for the maternity list and its grid. RowIndex 0 means there is no
    ''' current row, and nothing changes.
    ''' </summary>
    Private Sub excluilinhaTgrSalarioMaternidade()

        'Para a exclusao    da linha
        If trgSalarioMaternidade.RowIndex > 0 Then
            For x = trgSalarioMaternidade.RowIndex + 1 To trgSalarioMaternidade.Rows
                locSalarioMaternidade(x - 1) = locSalarioMaternidade(x)
            Next x

            ReDim Preserve locSalarioMaternidade(UBound6(locSalarioMaternidade, 1) - 1)
            If UBound6(locSalarioMaternidade, 1) = 0 Then
                IncluiNovaLinha2()
            Else
                trgSalarioMaternidade.Rows = UBound6(locSalarioMaternidade, 1)
                trgSalarioMaternidade.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes the current discount row after confirmation; CellValidate calls it when a code is
    ''' cleared. If that fund and verba already exist in ParamVerbasDescontosLegaisRPPS, the record
    ''' is deleted at once in its own transaction, apart from Grava, and both the list and its aux
    ''' copy are shifted. A row that was never saved only shifts the list.
    ''' </summary>
    Private Sub excluilinha1()

        Dim xRecord As VBLibrary.DAORecordset
        On Error GoTo Trata_Erro

        ' RowIndex 0 means there is no current row, so there is nothing to delete.
        If tgrDescontosLegais.RowIndex <= 0 Then Exit Sub

        'msg de Confirmação
        If supFMsgBox("M0002 - Confirma a exclusão?", vbQuestion + vbYesNo, 0) <> vbYes Then Exit Sub

        'Verifica se algum registro ja foi gravado no banco
        glbSQL = "Select cdVerba FROM  ParamVerbasDescontosLegaisRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text) & " and cdVerba = " & Val(locDescontosLegais(tgrDescontosLegais.RowIndex).campo1)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, xRecord) Then
            supRollback()
            GoTo Trata_Erro
        End If

        'Apaga o registro obsoleto
        If Not xRecord.EOF Then
            ExcluiDescontosLegais(locDescontosLegais(tgrDescontosLegais.RowIndex).campo1)

            'Para a exclusao da linha
            For x = tgrDescontosLegais.RowIndex + 1 To tgrDescontosLegais.Rows
                ' Fields are copied one at a time, so campo5 stays where it is. The aux copy
                ' shifts in step, so its slots keep lining up with the list.
                locDescontosLegais(x - 1).campo1 = locDescontosLegais(x).campo1
                locAuxDescontosLegais(x - 1).campo1 = locAuxDescontosLegais(x).campo1
                locDescontosLegais(x - 1).campo2 = locDescontosLegais(x).campo2
                locAuxDescontosLegais(x - 1).campo2 = locAuxDescontosLegais(x).campo2
                locDescontosLegais(x - 1).campo3 = locDescontosLegais(x).campo3
                locAuxDescontosLegais(x - 1).campo3 = locAuxDescontosLegais(x).campo3
                locDescontosLegais(x - 1).campo4 = locDescontosLegais(x).campo4
                locAuxDescontosLegais(x - 1).campo4 = locAuxDescontosLegais(x).campo4
            Next x

            ReDim Preserve locDescontosLegais(UBound6(locDescontosLegais, 1) - 1)
            ReDim Preserve locAuxDescontosLegais(UBound6(locAuxDescontosLegais, 1) - 1)
            If UBound6(locDescontosLegais, 1) = 0 Then
                IncluiNovaLinha1()
            Else
                tgrDescontosLegais.Rows = UBound6(locDescontosLegais, 1)
                tgrDescontosLegais.Refresh(0)
            End If
        Else
            'Para a exclusao da linha
            For x = tgrDescontosLegais.RowIndex + 1 To tgrDescontosLegais.Rows
                locDescontosLegais(x - 1).campo1 = locDescontosLegais(x).campo1
                locDescontosLegais(x - 1).campo2 = locDescontosLegais(x).campo2
                locDescontosLegais(x - 1).campo3 = locDescontosLegais(x).campo3
                locDescontosLegais(x - 1).campo4 = locDescontosLegais(x).campo4
            Next x

            ReDim Preserve locDescontosLegais(UBound6(locDescontosLegais, 1) - 1)
            If UBound6(locDescontosLegais, 1) = 0 Then
                IncluiNovaLinha1()
            Else
                tgrDescontosLegais.Rows = UBound6(locDescontosLegais, 1)
                tgrDescontosLegais.Refresh(0)
            End If
        End If

        Exit Sub
Trata_Erro:
        ' Shows the translated error, and Resume then runs the same failing statement again.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume
    End Sub
    ''' <summary>
    ''' Deletes one saved discount record for the current fund in a transaction of its own and
    ''' commits immediately. id is a Short, so the string code from the array is converted on the
    ''' call. On failure it rolls back and continues into the error block, where supVerificaErro
    ''' chooses between retrying and clearing the form.
    ''' </summary>
    Private Sub ExcluiDescontosLegais(ByVal id As Short)
        On Error GoTo Trata_Erro
        supBeginTrans()
        glbSQL = "DELETE FROM  ParamVerbasDescontosLegaisRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text) & " and cdVerba = " & Val(id)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
            Exit Sub
        End If
Trata_Erro:
        Screen6.MousePointer = vbDefault
        Select Case supVerificaErro(Err)
            Case 1 'página de erro
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Maternity counterpart of excluilinha1, with the same database check and the same shifting of
    ''' the list and its aux copy.
    ''' </summary>
    Private Sub excluilinha2()

        Dim xRecord As VBLibrary.DAORecordset
        On Error GoTo Trata_Erro

        If trgSalarioMaternidade.RowIndex <= 0 Then Exit Sub

        'msg de Confirmação
        If supFMsgBox("M0002 - Confirma a exclusão?", vbQuestion + vbYesNo, 0) <> vbYes Then Exit Sub

        'Verifica se algum registro ja foi gravado no banco
        glbSQL = "Select cdVerba FROM  ParamVerbasSalarioMaternidadeRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text) & " and cdVerba = " & Val(locSalarioMaternidade(trgSalarioMaternidade.RowIndex).campo1)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, xRecord) Then
            supRollback()
            GoTo Trata_Erro
        End If

        'Apaga o registro obsoleto
        If Not xRecord.EOF Then
            ExcluiSalarioMaternidade(locSalarioMaternidade(trgSalarioMaternidade.RowIndex).campo1)

            'Para a exclusao da linha
            For x = trgSalarioMaternidade.RowIndex + 1 To trgSalarioMaternidade.Rows
                locSalarioMaternidade(x - 1).campo1 = locSalarioMaternidade(x).campo1
                locAuxSalarioMaternidade(x - 1).campo1 = locAuxSalarioMaternidade(x).campo1
                locSalarioMaternidade(x - 1).campo2 = locSalarioMaternidade(x).campo2
                locAuxSalarioMaternidade(x - 1).campo2 = locAuxSalarioMaternidade(x).campo2
                locSalarioMaternidade(x - 1).campo3 = locSalarioMaternidade(x).campo3
                locAuxSalarioMaternidade(x - 1).campo3 = locAuxSalarioMaternidade(x).campo3
                locSalarioMaternidade(x - 1).campo4 = locSalarioMaternidade(x).campo4
                locAuxSalarioMaternidade(x - 1).campo4 = locAuxSalarioMaternidade(x).campo4
            Next x

            ReDim Preserve locSalarioMaternidade(UBound6(locSalarioMaternidade, 1) - 1)
            ReDim Preserve locAuxSalarioMaternidade(UBound6(locAuxSalarioMaternidade, 1) - 1)
            If UBound6(locSalarioMaternidade, 1) = 0 Then
                IncluiNovaLinha2()
            Else
                trgSalarioMaternidade.Rows = UBound6(locSalarioMaternidade, 1)
                trgSalarioMaternidade.Refresh(0)
            End If
        Else
            'Para a exclusao da linha
            For x = trgSalarioMaternidade.RowIndex + 1 To trgSalarioMaternidade.Rows
                locSalarioMaternidade(x - 1).campo1 = locSalarioMaternidade(x).campo1
                locSalarioMaternidade(x - 1).campo2 = locSalarioMaternidade(x).campo2
                locSalarioMaternidade(x - 1).campo3 = locSalarioMaternidade(x).campo3
                locSalarioMaternidade(x - 1).campo4 = locSalarioMaternidade(x).campo4
            Next x

            ReDim Preserve locSalarioMaternidade(UBound6(locSalarioMaternidade, 1) - 1)
            If UBound6(locSalarioMaternidade, 1) = 0 Then
                IncluiNovaLinha2()
            Else
                trgSalarioMaternidade.Rows = UBound6(locSalarioMaternidade, 1)
                trgSalarioMaternidade.Refresh(0)
            End If
        End If

        Exit Sub
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume
    End Sub
    ''' <summary>
    ''' Works like ExcluiDescontosLegais, but also confirms the deletion with a message once the
    ''' commit is done.
    ''' </summary>
    Private Sub ExcluiSalarioMaternidade(ByVal id As Short)
        On Error GoTo Trata_Erro
        supBeginTrans()
        glbSQL = "DELETE FROM  ParamVerbasSalarioMaternidadeRPPS where cdFundoPrevidencia = " & Val(mskCdFundoPrevidencia.Text) & " and cdVerba = " & Val(id)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
            supFMsgBox("Registro excluído com sucesso.", vbInformation + vbOKOnly, 0)
            Exit Sub
        End If
Trata_Erro:
        Screen6.MousePointer = vbDefault
        Select Case supVerificaErro(Err)
            Case 1 'página de erro
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    Private Sub Form_Load()
        On Error GoTo Trata_Erro

        Call ajustaPropriedadesPadrao(Me)
        locPrimeiraVez = True

        ' Moves txtFoco out of the visible area, so it can be enabled and take focus without being
        ' seen.
        txtFoco.Top = -1000

        ' Column 1, the verba code, gets a lookup button, which raises ButtonClick on each grid.
        tgrDescontosLegais.ColumnButton(1) = True
        trgSalarioMaternidade.ColumnButton(1) = True
        Screen6.MousePointer = vbDefault

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)


    End Sub

    ''' <summary>
    ''' Adds one blank slot to the discount array and grows the grid to match; with slot 0 unused,
    ''' bound 0 becomes 1 and Rows becomes 1. Used by the grid's RowInsert and whenever the list
    ''' would otherwise be empty.
    ''' </summary>
    Private Sub IncluiNovaLinha1()
        'adiciona uma linha no tgrDesontoLegal
        ReDim Preserve locDescontosLegais(UBound6(locDescontosLegais, 1) + 1)
        tgrDescontosLegais.Rows = UBound6(locDescontosLegais, 1)
        tgrDescontosLegais.Refresh(0)
    End Sub
    ''' <summary>
    ''' Maternity counterpart of IncluiNovaLinha1, keeping Rows equal to the array's upper bound.
    ''' </summary>
    Private Sub IncluiNovaLinha2()
        'adiciona uma linha no trgSalarioMaternidade
        ReDim Preserve locSalarioMaternidade(UBound6(locSalarioMaternidade, 1) + 1)
        trgSalarioMaternidade.Rows = UBound6(locSalarioMaternidade, 1)
        trgSalarioMaternidade.Refresh(0)
    End Sub

    ''' <summary>
    ''' Returns the editing state to empty. Each list array goes back to the single unused slot 0
    ''' and its grid to no rows. The eight fund verba fields are disabled but visible, Exclui and
    ''' Grava are off until a fund loads, and txtFoco is enabled. The aux arrays are resized later,
    ''' by ReabreArquivo.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        'Campos DescontosLegais
        txtFoco.Enabled = True
        ReDim locDescontosLegais(0)
        tgrDescontosLegais.Rows = 0
        tgrDescontosLegais.Refresh(0)

        'Campos Salario Maternidade
        ReDim locSalarioMaternidade(0)
        trgSalarioMaternidade.Rows = 0
        trgSalarioMaternidade.Refresh(0)


        For i = 0 To mskcdVerba.Count - 1
            mskcdVerba(i).Enabled = False
            mskcdVerba(i).Visible = True
        Next i


        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Grava") = False


    End Sub

    '      Alterada 03/11/2005
    'campos de verbas da base de cálculo e verbas descontos do funcionário
    'foram todos postos invisiveis
    'campos verbas salario familia
    'campos verbas do passivo atuarial
    Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click

        ' After a tab change, DoEvents lets pending focus changes run; if focus is then not on the
        ' tab strip, the handler stops and leaves focus where it is. Otherwise focus goes to the
        ' tab's main control: mskcdVerbaPassivoAtuFolFer, the discount grid or the maternity grid.
        On Error GoTo Trata_Erro

        If SSTab1.Tab <> PreviousTab Then
            DoEvents6()
            If Me.ActiveControl6 IsNot SSTab1 Then
                Exit Sub
            End If
        End If

        If SSTab1.Tab = ABA_PRINCIPAL Then
            If Me.ActiveControl6 IsNot mskcdVerbaPassivoAtuFolFer Then
                supVoltaCampoComSSTab(SSTab1, mskcdVerbaPassivoAtuFolFer, SSTab1.Tab)
            End If
        End If

        If SSTab1.Tab = ABA_DESCONTOS_LEGAIS Then
            If Me.ActiveControl6 IsNot tgrDescontosLegais Then
                supVoltaCampoComSSTab(SSTab1, tgrDescontosLegais, SSTab1.Tab)
            End If
        End If


        If SSTab1.Tab = ABA_SALARIO_MATERNIDADE Then
            If Me.ActiveControl6 IsNot trgSalarioMaternidade Then
                supVoltaCampoComSSTab(SSTab1, trgSalarioMaternidade, SSTab1.Tab)
            End If
        End If

        Exit Sub


Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Private Sub SSTab1_Enter() Handles SSTab1.Enter
        On Error GoTo Trata_Erro
        ' When the tab strip itself takes focus, the Click logic runs with the current tab as the
        ' previous one. The change test is then skipped, and focus moves to that tab's control.
        If GetFocus() = Me.SSTab1.hWnd Then
            Call SSTab1_Click(VBLibrary.VB6SpecialMethods.ByVal6(SSTab1.Tab))
        End If
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub tgrDescontosLegais_ButtonClick() Handles tgrDescontosLegais.ButtonClick

        On Error GoTo Trata_Erro

        ' Verba lookup for the current discount row. The chosen code and its description go into
        ' the array at RowIndex, TAB moves on, and glbItemSelect is reset to Null6 so the
        ' selection is not read again.
        Screen6.MousePointer = vbHourglass

        Call ConsultaTabela("Verba", "")

        If glbItemSelect <> "" Then


            supTGItemSelect(tgrDescontosLegais)
            locDescontosLegais(tgrDescontosLegais.RowIndex).campo1 = glbItemSelect
            locDescontosLegais(tgrDescontosLegais.RowIndex).campo2 = Procuraverba(glbItemSelect, "A")
            SendKeys("{TAB}", False)
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
        End If

        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub tgrDescontosLegais_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrDescontosLegais.Fetch

        On Error GoTo Trata_Erro

        ' The grid requests each cell through this event, with columns 1 to 4 mapped to campo1 to
        ' campo4 of the row. Nothing is supplied while the grid has no current row.
        If tgrDescontosLegais.RowIndex = 0 Then Exit Sub

        Select Case col
            Case 1
                Value = locDescontosLegais(Row).campo1
            Case 2
                Value = locDescontosLegais(Row).campo2
            Case 3
                Value = locDescontosLegais(Row).campo3
            Case 4
                Value = locDescontosLegais(Row).campo4
        End Select

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub tgrDescontosLegais_Enter() Handles tgrDescontosLegais.Enter
        On Error GoTo Trata_Erro
        ' Entering the discount grid brings its tab forward if another tab is showing.
        If SSTab1.Tab <> ABA_DESCONTOS_LEGAIS Then TrocaTab(SSTab1, ABA_DESCONTOS_LEGAIS)
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub tgrDescontosLegais_RowInsert(ByVal Row As Integer) Handles tgrDescontosLegais.RowInsert
        On Error GoTo Trata_Erro

        ' Always appends a blank slot at the end of the array, whatever Row is.
        IncluiNovaLinha1()

        Exit Sub
        '----------------------------------------
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub tgrDescontosLegais_RowDelete(ByVal Row As Integer) Handles tgrDescontosLegais.RowDelete
        On Error GoTo Trata_Erro

        ' Works on the current RowIndex and only touches the array, not the database.
        excluilinhaTgrDescontoLegal()

        Exit Sub
        '----------------------------------------
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub tgrDescontosLegais_Leave() Handles tgrDescontosLegais.Leave
        On Error GoTo Trata_Erro
        ' Runs the shared field validation when focus leaves the grid; its result is not used.
        Call supValidaCampo(tgrDescontosLegais)
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub tgrDescontosLegais_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrDescontosLegais.CellValidate

        ' Checks each edited cell before it is kept and writes accepted values into
        ' locDescontosLegais(Row). Setting Cancel refuses the edit, and every path ends by
        ' refreshing the row.
        On Error GoTo Trata_Erro

        If Not supValidaCampo(tgrDescontosLegais) Then Exit Sub

        Select Case Col

            'verba
            Case 1

                ' Clearing the code, or typing 0, on any row except the last deletes that row
                ' through excluilinha1. On the last, blank row it is ignored.
                If Value = "" Or Value = "0" Then
                    If Row < UBound6(locDescontosLegais, 1) Then
                        Cancel = False
                        Call excluilinha1()
                    End If
                Else
                    If Val(Value) <> 0 Then

                        ' The verba must be of category D. In the duplicate check below, with rows
                        ' 101 and 205, typing 101 on row 2 is refused because row 1 already holds
                        ' it.
                        If Procuraverba(Val(Value), "C") <> "D" Then

                            supSMsgBox("Verba deve ser de Categoria Desconto.", vbExclamation)
                            Cancel = True
                            Exit Select
                        End If

                        For x = 1 To UBound6(locDescontosLegais, 1)
                            If Val(locDescontosLegais(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                Cancel = True
                                GoTo Termina_CellValidate
                            End If

                        Next

                        ' An empty description means the code is not in Verba, and the edit is
                        ' refused.
                        locDescontosLegais(Row).campo2 = Procuraverba(Val(Value), " ")
                        If locDescontosLegais(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Select
                        End If
                    End If

                    locDescontosLegais(Row).campo1 = Value


                End If

            Case 3

                ' A blank operation is accepted only on rows before the last, and nothing is
                ' stored. Otherwise only + or - is kept. A blank on the last row fails the second
                ' test and is refused.
                If Value = "" AndAlso Row < UBound6(locDescontosLegais, 1) Then

                    Cancel = False

                ElseIf Value <> "-" And Value <> "+" Then

                    supSMsgBox("Operação inválida!", vbExclamation)
                    Cancel = True

                Else

                    locDescontosLegais(Row).campo3 = Value


                End If
            Case 4

                If Value = "" AndAlso Row < UBound6(locDescontosLegais, 1) Then

                    Cancel = False

                Else
                    Value = UCase(Value)
                    If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                        supSMsgBox("Indicador de valor inválido!", vbExclamation)
                        Cancel = True

                    Else
                        locDescontosLegais(Row).campo4 = Value
                    End If
                End If


        End Select

Termina_CellValidate:

        ' RefreshRow makes the grid fetch the row again, so the cells show what the array now
        ' holds.
        tgrDescontosLegais.RefreshRow = Row
        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgSalarioMaternidade_ButtonClick() Handles trgSalarioMaternidade.ButtonClick

        ' Verba lookup for the current maternity row. It stores the code and description at
        ' RowIndex, then resets glbItemSelect to Null6.
        On Error GoTo Trata_Erro

        Screen6.MousePointer = vbHourglass

        Call ConsultaTabela("Verba", "")

        If glbItemSelect <> "" Then

            supTGItemSelect(trgSalarioMaternidade)
            locSalarioMaternidade(trgSalarioMaternidade.RowIndex).campo1 = glbItemSelect
            locSalarioMaternidade(trgSalarioMaternidade.RowIndex).campo2 = Procuraverba(glbItemSelect, "A")
            SendKeys("{TAB}", False)
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
        End If

        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub trgSalarioMaternidade_RowDelete(ByVal Row As Integer) Handles trgSalarioMaternidade.RowDelete
        On Error GoTo Trata_Erro

        ' Works on the current RowIndex and only touches the array, not the database.
        excluilinhaTgrSalarioMaternidade()

        Exit Sub
        '----------------------------------------
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgSalarioMaternidade_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgSalarioMaternidade.Fetch

        On Error GoTo Trata_Erro

        ' Same cell mapping as the discount grid, read from locSalarioMaternidade(Row).
        If trgSalarioMaternidade.RowIndex = 0 Then Exit Sub

        Select Case col
            Case 1
                Value = locSalarioMaternidade(Row).campo1
            Case 2
                Value = locSalarioMaternidade(Row).campo2
            Case 3
                Value = locSalarioMaternidade(Row).campo3
            Case 4
                Value = locSalarioMaternidade(Row).campo4
        End Select

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub trgSalarioMaternidade_Enter() Handles trgSalarioMaternidade.Enter
        On Error GoTo Trata_Erro
        ' Entering the maternity grid brings its tab forward if another tab is showing.
        If SSTab1.Tab <> ABA_SALARIO_MATERNIDADE Then TrocaTab(SSTab1, ABA_SALARIO_MATERNIDADE)
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub trgSalarioMaternidade_RowInsert(ByVal Row As Integer) Handles trgSalarioMaternidade.RowInsert
        On Error GoTo Trata_Erro

        ' Always appends a blank slot at the end of the maternity array.
        IncluiNovaLinha2()

        Exit Sub
        '----------------------------------------
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    Private Sub trgSalarioMaternidade_Leave() Handles trgSalarioMaternidade.Leave
        On Error GoTo Trata_Erro
        Call supValidaCampo(trgSalarioMaternidade)
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    Private Sub trgSalarioMaternidade_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgSalarioMaternidade.CellValidate

        ' Same rules as the discount grid except for column 1. Only a blank code, not 0, triggers
        ' deletion through excluilinha2, and a registered verba of any category is accepted.
        On Error GoTo Trata_Erro

        If Not supValidaCampo(trgSalarioMaternidade) Then Exit Sub

        Select Case Col

            'verba
            Case 1

                If Value = "" Then
                    If Row < UBound6(locSalarioMaternidade, 1) Then
                        Cancel = False
                        Call excluilinha2()
                    End If
                Else
                    If Val(Value) <> 0 Then
                        For x = 1 To UBound6(locSalarioMaternidade, 1)
                            If Val(locSalarioMaternidade(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                Cancel = True
                                GoTo Termina_CellValidate
                            End If

                        Next

                        locSalarioMaternidade(Row).campo2 = Procuraverba(Val(Value), " ")
                        If locSalarioMaternidade(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Select
                        End If
                    End If

                    locSalarioMaternidade(Row).campo1 = Value


                End If

            Case 3

                If Value = "" AndAlso Row < UBound6(locSalarioMaternidade, 1) Then

                    Cancel = False

                ElseIf Value <> "-" And Value <> "+" Then

                    supSMsgBox("Operação inválida!", vbExclamation)
                    Cancel = True

                Else

                    locSalarioMaternidade(Row).campo3 = Value


                End If
            Case 4

                If Value = "" AndAlso Row < UBound6(locSalarioMaternidade, 1) Then

                    Cancel = False

                Else
                    Value = UCase(Value)
                    If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                        supSMsgBox("Indicador de valor inválido!", vbExclamation)
                        Cancel = True

                    Else
                        locSalarioMaternidade(Row).campo4 = Value
                    End If
                End If


        End Select

Termina_CellValidate:

        ' Refreshes the row so the grid fetches it again from the array.
        trgSalarioMaternidade.RefreshRow = Row
        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTab1.Changing

        On Error GoTo Trata_Erro

        ' When ValidaTab returns False, the tab change is cancelled and the current tab stays.
        If Not ValidaTab(Me, SSTab1) Then Cancel = True

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
End Class
