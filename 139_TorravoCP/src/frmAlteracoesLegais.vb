' Maintains legal amendments stored as PPAVersao rows, each with a PPA legal basis, an LDO legal
' basis and, in PPA mode, up to two LDO years edited in the trgLDO grid through clsEdicaoGrid.
' Leaving the amendment number field runs the load: it checks which module owns the row, fills the
' description, both basis helpers and the grid, and picks full editing, description-only editing
' or read-only access. Grid columns call public validators and lookups registered by name, which
' check the PPA validity range, LDO status and reuse by other amendments. Deletion and the insert,
' update and delete helpers write PPAVersao together with PPAVersaoHistorico.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Public Class frmAlteracoesLegais
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Set in mskNrAlteracaoLegal_Leave when the loaded amendment may only have its description
    ''' changed, and reset to False at the start of each leave. funUpdatePPAVersaoEHistorico has a
    ''' matching flag that limits the UPDATE to dsAlteracao.
    ''' </summary>
    Private locSoDescricao As Boolean
    ''' <summary>
    ''' Declared as Short but assigned True, so it holds -1 after Form_Load. Form_Paint compares it
    ''' with True and clears it, so supLimpaForm runs only on the first paint.
    ''' </summary>
    Private locPrimeiraVez As Short

    ''' <summary>
    ''' Holds the year, number and type of each grid row as read from the database, filled from
    ''' index 1 by subCarregaRegistrosGrid. funRegistroAlterado compares the grid against it to
    ''' detect edited rows.
    ''' </summary>
    Private AnosLDO() As typFundamento
    ''' <summary>
    ''' Set to True in mskNrAlteracaoLegal_Leave when the typed amendment number matches an existing
    ''' PPAVersao row, and to False before that query runs.
    ''' </summary>
    Private glfRegistroExiste As Boolean
    ''' <summary>
    ''' Cleared in Form_Load and set in Form_QueryUnload, so it is True only while the form is
    ''' closing.
    ''' </summary>
    Private glfinFimProcesso As Boolean
    ''' <summary>
    ''' True once the grid wrapper has been activated on trgLDO. subLimpaGrid and Form_Unload call
    ''' Finaliza only when it is set, so the wrapper is not finalized twice.
    ''' </summary>
    Private glfGridAberta As Boolean
    ''' <summary>
    ''' Grid editing wrapper bound to trgLDO. subLimpaGrid replaces it with a new instance, so never
    ''' keep a reference to it across that call.
    ''' </summary>
    Private glfClasseGrid As clsEdicaoGrid
    ''' <summary>
    ''' Buffer filled by subBuscaFundamentoInicialLDO with the basis of version 1 for a given LDO
    ''' year, then copied into the grid by subPreencheLDOInicial and compared by
    ''' funValidateFundamentoLegal.
    ''' </summary>
    Private glfLDOInicial As typFundamento

    ''' <summary>
    ''' Per-row deletion flags, indexed by the grid row number passed to trgLDO_RowDelete. Rows 1
    ''' and 2 are reset each time the amendment number field is left.
    ''' </summary>
    Private glfLinhaExcluida() As Boolean

    ''' <summary>
    ''' Set when an LDO-module user opens an amendment that belongs to the PPA for the same year.
    ''' While set, the description box is disabled and Exclui stays off. It is reset at the end of
    ''' the load.
    ''' </summary>
    Private glfinSomenteConsulta As Boolean

    ''' <summary>
    ''' Ementa code chosen in the number lookup (funPegaFundamentoLegal) and passed by
    ''' funValidaFundamentoLegal into the basis query. funValidateFundamentoLegal and
    ''' sbbButtonBar_Limpa reset it to 0, so the narrower query applies to one validation only.
    ''' </summary>
    Private glfcdEmenta As Integer

    ''' <summary>
    ''' Helper that binds the PPA basis number, type combo, dates and ementa boxes, and raises
    ''' ValidacoesAdicionaisLeaveFundamentoLegal for the extra publication-date check.
    ''' </summary>
    Private WithEvents glfFundamentoLegalPPA As FundamentoLegalPadraoCamposTela
    ''' <summary>
    ''' Same helper for the LDO frame. subCarregaRegistrosGrid and the checkbox handler also load it
    ''' by ID to read ementa and start-of-validity values.
    ''' </summary>
    Private WithEvents glfFundamentoLegalLDO As FundamentoLegalPadraoCamposTela
    Private WithEvents glfFundamentoLegalLDO2 As FundamentoLegalPadraoCamposTela
    ''' <summary>
    ''' One LDO year with its basis number, type code and ementa code, used by AnosLDO and
    ''' glfLDOInicial.
    ''' </summary>
    Friend Structure typFundamento
        Dim Ano As Short
        Dim nrFundamento As String
        Dim idFundamento As Short
        Dim cdEmenta As String
    End Structure

    ''' <summary>
    ''' The Grava handler is attached here with AddHandler, unlike the other button bar events,
    ''' which use Handles clauses.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        AddHandler sbbButtonBar.Grava, AddressOf sbbButtonBar_Grava
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Returns True when the grid has no rows (NrRegistros used as a Boolean is False at zero).
    ''' Otherwise it returns True only when rows 1 and 2 both have a year of 0, and Val turns empty
    ''' text into 0.
    ''' </summary>
    Private Function funAnoGridVazio() As Boolean

        funAnoGridVazio = True

        If glfClasseGrid.NrRegistros Then
            funAnoGridVazio = (Val(glfClasseGrid.Registros(1, "dtAnoReferencia")) = 0 And Val(glfClasseGrid.Registros(2, "dtAnoReferencia")) = 0)
        End If

    End Function

    ''' <summary>
    ''' Returns True when an amendment with a different number, and a non-null dtAlteracao, already
    ''' references the current basis as its PPA basis or its LDO basis. The first matching nrVersao
    ''' is returned through parNrAlteracaoLegal. Returns False when there is nothing to check or the
    ''' query fails.
    ''' </summary>
    Private Function funFundamentoLegalUtilizado(ByRef parNrAlteracaoLegal As Integer, ByVal parinPPALDO As String) As Boolean
        Dim locSQL As String
        Dim rstFundamentoLegalUtilizado As DAORecordset
        Dim locIndex As Short
        Dim locinAchou As Boolean
        Dim locidFundamentoLegal As Integer

        ' With no PPA number typed there is no basis to look up, so the check reports unused.
        If parinPPALDO = "PPA" And Trim(msknrFundamentoPPA.Text) = "" Then
            funFundamentoLegalUtilizado = False
            Exit Function
        End If

        ' In LDO mode the check is skipped when the visible LDO number box is empty, or when the
        ' visible grid has no year in either row.
        If parinPPALDO = "LDO" And ((frameLDO.Visible And Trim(msknrFundamentoLDO.Text) = "") Or (trgLDO.Visible And funAnoGridVazio() = True)) Then
            funFundamentoLegalUtilizado = False
            Exit Function
        End If

        locSQL = "SELECT nrVersao FROM PPAVersao "
        locSQL = locSQL & " WHERE nrVersao <> " & mskNrAlteracaoLegal.Text
        locSQL = locSQL & " AND dtAlteracao IS NOT NULL "
        locSQL = locSQL & " AND ("
        If parinPPALDO = "PPA" Then
            locSQL = locSQL & "    ID_FUNDAMENTO_LEGAL = " & glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Id
            locSQL = locSQL & " OR ID_FUNDAMENTO_LDO   = " & glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Id
        ElseIf parinPPALDO = "LDO" Then
            ' The always-false seed lets each row add an "OR ..." term. Example: qualifying rows
            ' with ids 10 and 12 give "( 1 = 2 OR ID_FUNDAMENTO_LEGAL = 10 OR ID_FUNDAMENTO_LDO =
            ' 10 OR ID_FUNDAMENTO_LEGAL = 12 OR ID_FUNDAMENTO_LDO = 12)".
            locSQL = locSQL & " 1 = 2"
            locinAchou = False
            For locIndex = 1 To glfClasseGrid.NrRegistros
                ' Only rows with a year whose LDO is not in elaboration are checked. Rows for
                ' years in elaboration carry the initial basis that subPreencheLDOInicial forces
                ' in.
                If Val(glfClasseGrid.Registros(locIndex, "dtAnoReferencia")) > 0 _
            And Not fugLDOEmElaboracao(Val(glfClasseGrid.Registros(locIndex, "dtAnoReferencia")), "") Then
                    locidFundamentoLegal = funRetornaIDFundamentoLegal(locIndex)
                    locSQL = locSQL & " OR ID_FUNDAMENTO_LEGAL = " & locidFundamentoLegal
                    locSQL = locSQL & " OR ID_FUNDAMENTO_LDO   = " & locidFundamentoLegal
                    locinAchou = True
                End If
            Next locIndex

            ' When no row qualified, the SQL would contain only the false seed, so the function
            ' returns False without querying.
            If locinAchou = False Then
                funFundamentoLegalUtilizado = False
                Exit Function
            End If
        End If

        locSQL = locSQL & ")"

        ' A failed query is reported as "not used", so callers continue as if the basis were free.
        If Not supConsultaSQL(locSQL, BD_PADRAO, glbDataBasePAODBC, rstFundamentoLegalUtilizado) Then
            funFundamentoLegalUtilizado = False
            Exit Function
        End If

        If Not rstFundamentoLegalUtilizado.EOF Then
            parNrAlteracaoLegal = rstFundamentoLegalUtilizado("nrVersao").Value
            rstFundamentoLegalUtilizado.Close()
            funFundamentoLegalUtilizado = True
        Else
            rstFundamentoLegalUtilizado.Close()

            funFundamentoLegalUtilizado = False
        End If

    End Function

    ''' <summary>
    ''' parModal is ignored; the form is always shown modeless.
    ''' </summary>
    Public Sub subMostrarForm(ByVal parModal As Short)
        MyBase.Show(0, Nothing)
    End Sub

    ''' <summary>
    ''' Looks up a basis by managing unit, number and type code, restricted by
    ''' funRetornaCondicaoPesquisaFundamentoLegal, and returns its description. Returns empty text
    ''' when nothing matches, so a grid row can show an empty description for a stale number.
    ''' </summary>
    Private Function funRetornaDescricaoFundamento(ByVal parcdUnidadeGestora As Short,
                                                   ByVal paridFundamento As Short,
                                                   ByVal parnrFundamentoLegal As String) As String

        Dim lcFundamentoService As IFundamentoLegalServico
        Dim lcFundamentoModel As FundamentoLegalViewModel

        lcFundamentoService = New FundamentoLegalServico(False)
        lcFundamentoModel = lcFundamentoService.Obter(parcdUnidadeGestora, parnrFundamentoLegal, paridFundamento, -1, funRetornaCondicaoPesquisaFundamentoLegal, glbDataBasePAODBC)

        If lcFundamentoModel IsNot Nothing Then
            funRetornaDescricaoFundamento = lcFundamentoModel.Descricao
        Else
            funRetornaDescricaoFundamento = ""
        End If
    End Function

    ''' <summary>
    ''' Writes the initial LDO basis of parAno into the grid row chosen by ReferenceRow. The default
    ''' of -1 keeps whatever row is already referenced, which subCarregaRegistrosGrid and the
    ''' validators set beforehand.
    ''' </summary>
    Private Sub subPreencheLDOInicial(ByVal parAno As Short, Optional ByVal parNroRegistro As Short = -1)

        If parNroRegistro <> -1 Then
            trgLDO.ReferenceRow = parNroRegistro
        End If

        ' Reloads glfLDOInicial first, so the values written below always match parAno.
        subBuscaFundamentoInicialLDO(parAno)

        glfClasseGrid.EditValor("dtAnoReferencia", glfLDOInicial.Ano)
        glfClasseGrid.EditValor("nrFundamentoLegalLDO", glfLDOInicial.nrFundamento)
        glfClasseGrid.EditValor("dsFundamentoLegalLDO", funRetornaDescricaoFundamento(glbCdUgCriacao, glfLDOInicial.idFundamento, glfLDOInicial.nrFundamento))
        glfClasseGrid.EditValor("idFundamentoLegalLDO", glfLDOInicial.idFundamento)
        ' An ementa code of zero or below is written as empty text rather than as a number.
        glfClasseGrid.EditValor("cdEmenta", If(CDbl(glfLDOInicial.cdEmenta) > 0, glfLDOInicial.cdEmenta, ""))
    End Sub

    ''' <summary>
    ''' Clears the basis fields of one row and optionally its year. A type of -1 is the value this
    ''' form uses everywhere for "no type".
    ''' </summary>
    Private Sub subLimpaRegistroGrid(ByVal parLimpaAno As Boolean, ByVal parNroRegistro As Short)
        trgLDO.ReferenceRow = parNroRegistro
        If parLimpaAno Then
            glfClasseGrid.EditValor("dtAnoReferencia", "")
        End If
        glfClasseGrid.EditValor("nrFundamentoLegalLDO", "")
        glfClasseGrid.EditValor("dsFundamentoLegalLDO", "")
        glfClasseGrid.EditValor("idFundamentoLegalLDO", -1)
        glfClasseGrid.EditValor("cdEmenta", "")
    End Sub

    ''' <summary>
    ''' Rebuilds the grid with two consecutive years, Y and Y+1, starting at parAnoFundamentoLegal,
    ''' each filled with the PPA basis. Years in elaboration take the initial LDO basis, and years
    ''' outside the PPA or without an LDO are cleared. The grid is left with two rows, with the
    ''' number and type columns locked.
    ''' </summary>
    Private Sub subUtilizaMesmoFundamentoPPA(ByVal parAnoFundamentoLegal As Short)

        Dim locReg As Short
        Dim locAnoFundamentoLegal As Short
        Dim locPrimeiroAno As Boolean

        locAnoFundamentoLegal = parAnoFundamentoLegal
        locPrimeiroAno = True

        trgLDO.ReferenceRow = 1
        ' subLimpaGrid recreates the wrapper only when the grid is open. The loop below therefore
        ' starts from an empty grid in that case.
        subLimpaGrid()

        ' While each year validates, locPrimeiroAno stays True and every pass appends a new row.
        ' After a year fails, later passes edit the referenced row instead of appending.
        For locReg = 1 To 2

            If locPrimeiroAno Then
                glfClasseGrid.NovoRegistro()
                glfClasseGrid.AddValor("dtAnoReferencia", locAnoFundamentoLegal)
                glfClasseGrid.AddValor("nrFundamentoLegalLDO", glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.NrFundamentoLegal)
                glfClasseGrid.AddValor("dsFundamentoLegalLDO", glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Descricao)
                ' A year in elaboration gets type -1 here. The subPreencheLDOInicial call further
                ' down then replaces the row with the initial basis.
                If Not fugLDOEmElaboracao(locAnoFundamentoLegal, "") Then
                    glfClasseGrid.AddValor("idFundamentoLegalLDO", glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Tipo)
                    glfClasseGrid.AddValor("cdEmenta", If(
                                               glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Ementa.CdEmenta > 0,
                                               glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Ementa.CdEmenta, ""))
                Else
                    glfClasseGrid.AddValor("idFundamentoLegalLDO", -1)
                    glfClasseGrid.AddValor("cdEmenta", If(
                                               glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Ementa.CdEmenta > 0,
                                               glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Ementa.CdEmenta, ""))
                End If
                glfClasseGrid.AddRegistro()
            Else
                glfClasseGrid.EditValor("dtAnoReferencia", locAnoFundamentoLegal)
                glfClasseGrid.EditValor("nrFundamentoLegalLDO", glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.NrFundamentoLegal)
                glfClasseGrid.EditValor("dsFundamentoLegalLDO", glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Descricao)
                glfClasseGrid.EditValor("idFundamentoLegalLDO", glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Tipo)
                glfClasseGrid.EditValor("cdEmenta", If(
                                               glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Ementa.CdEmenta > 0,
                                               glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Ementa.CdEmenta, ""))
            End If

            ' ReferenceRow is clamped to the last row when fewer rows exist than the loop index,
            ' so EditValor never targets a missing row.
            If glfClasseGrid.NrRegistros < locReg Then
                trgLDO.ReferenceRow = glfClasseGrid.NrRegistros
            Else
                trgLDO.ReferenceRow = locReg
            End If

            ' The year is checked silently (parMostraMsg False). A year outside the PPA range is
            ' cleared by funValidateAnoLDO itself. A valid year not in elaboration then has its
            ' basis validated with messages, and a rejected basis clears the row but keeps the
            ' year.
            If funValidateAnoLDO(locAnoFundamentoLegal, False) Then
                If Not fugLDOEmElaboracao(Val(locAnoFundamentoLegal), "") Then
                    If Not funValidateFundamentoLegal(glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.NrFundamentoLegal,
                                                  0, True) Then
                        subLimpaRegistroGrid(False, locReg)
                    End If
                Else
                    subPreencheLDOInicial(Val(locAnoFundamentoLegal), locReg)
                End If
            Else
                ' An invalid year stops further appending, and the whole row, year included, is
                ' cleared.
                locPrimeiroAno = False

                If glfClasseGrid.NrRegistros < locReg Then
                    trgLDO.ReferenceRow = glfClasseGrid.NrRegistros
                Else
                    trgLDO.ReferenceRow = locReg
                End If
                subLimpaRegistroGrid(True, trgLDO.ReferenceRow)
            End If

            ' Example: starting at Y, the first pass handles Y and the second handles Y+1.
            locAnoFundamentoLegal = locAnoFundamentoLegal + 1
        Next locReg

        ' If only one row was appended, a blank row is added so the grid always shows two years.
        If glfClasseGrid.NrRegistros = 1 Then
            subInsereRegistrosPadrao(1)
        End If

        glfGridAberta = True

        ' Insertion is disabled on both sides of Ativa. Rows are added only by code that first
        ' sets it True, as subInsereRegistrosPadrao does.
        glfClasseGrid.PermiteInserirRegistros = False
        glfClasseGrid.Ativa(trgLDO)
        glfClasseGrid.PermiteInserirRegistros = False

        trgLDO.RowIndex = 1
        trgLDO.ColumnIndex = 1
        ' Columns 2 (number) and 4 (type) are read-only here because the rows mirror the PPA
        ' basis.
        trgLDO.ColumnEditable(2) = False
        trgLDO.ColumnEditable(4) = False

    End Sub

    ''' <summary>
    ''' Reads the number and type of version 1 for an LDO year into glfLDOInicial. If no row is
    ''' found, the year and type become 0 and the number becomes empty. If the query fails,
    ''' glfLDOInicial keeps its previous contents, and cdEmenta is never set here.
    ''' </summary>
    Private Sub subBuscaFundamentoInicialLDO(ByVal parAnoLDO As Short)
        Dim lctrStatusLDO As DAORecordset

        Dim locSQL As String
        locSQL =
            "SELECT dtAnoReferencia,nrFundamentoLegalLDO,idFundamentoLegalLDO FROM PPAVersao " &
            " WHERE nrVersao = 1 " &
            " AND dtAnoReferencia = " & parAnoLDO

        If supCreateRecordset(locSQL, BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly,
                              glbPlataforma, lctrStatusLDO) = OK Then
            If Not lctrStatusLDO.EOF Then
                glfLDOInicial.Ano = parAnoLDO
                glfLDOInicial.nrFundamento = lctrStatusLDO("nrFundamentoLegalLDO").Value
                glfLDOInicial.idFundamento = lctrStatusLDO("idFundamentoLegalLDO").Value
            Else
                glfLDOInicial.Ano = 0
                glfLDOInicial.nrFundamento = ""
                glfLDOInicial.idFundamento = 0
            End If

        End If

    End Sub

    ''' <summary>
    ''' Checking copies the PPA basis into the LDO helper by Id and locks the LDO number box. In PPA
    ''' mode, when the active row has no year, it fills the grid starting at the PPA basis'
    ''' start-of-validity year. Unchecking clears the LDO helper, unlocks the box and, in PPA mode,
    ''' resets the grid to two blank rows.
    ''' </summary>
    Private Sub chkinUtilizaMesmoFundamentoLegal_Click() Handles chkinUtilizaMesmoFundamentoLegal.Click

        If chkinUtilizaMesmoFundamentoLegal.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' The box cannot be checked without a PPA number, so the click is reverted.
            If Not supCampoPreenchido(msknrFundamentoPPA) Then
                chkinUtilizaMesmoFundamentoLegal.Value = VBRUN.CheckBoxConstants.vbUnchecked
                Exit Sub
            End If

            glfFundamentoLegalLDO.subPreencherDadosFundamentoID(glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Id)

            msknrFundamentoLDO.Enabled = False

            ' When the active row already has a year the grid is left unchanged, but the columns
            ' are locked either way.
            If glbModuloPPA Then
                If Val(glfClasseGrid.RegistroAtivo("dtAnoReferencia")) = 0 Then
                    subUtilizaMesmoFundamentoPPA(Year(glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.DtInicioVigencia))
                End If
                trgLDO.RowIndex = 1
                trgLDO.ColumnIndex = 1
                trgLDO.ColumnEditable(2) = False
                trgLDO.ColumnEditable(4) = False
            End If
        Else
            glfFundamentoLegalLDO.subLimpaCampos()

            msknrFundamentoLDO.Enabled = True

            If glbModuloPPA Then
                subLimpaGrid()
                subInsereRegistrosPadrao(2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets AnosLDO from index 1 to its upper bound; element 0 is left as it was.
    ''' </summary>
    Private Sub subLimpaArrayLDO()
        Dim locIndex5 As Short

        For locIndex5 = 1 To VB6ArrayMethods.UBound6(AnosLDO, 1)
            AnosLDO(locIndex5).Ano = 0
            AnosLDO(locIndex5).nrFundamento = ""
            AnosLDO(locIndex5).idFundamento = 0
            AnosLDO(locIndex5).cdEmenta = ""
        Next locIndex5
    End Sub

    ''' <summary>
    ''' PPA mode only. Rebuilds the grid from the amendment's PPAVersao rows for the current PPA:
    ''' one grid row per record, a year of 0 shown as empty, years in elaboration overwritten with
    ''' their initial basis, and each record copied into AnosLDO at the same index for later change
    ''' detection.
    ''' </summary>
    Private Sub subCarregaRegistrosGrid()
        Dim locIndex1 As Short
        Dim rstFundamentosLDO As DAORecordset
        Dim locSQL As String

        If glbModuloPPA Then
            subLimpaGrid()
            'Carrega o ano da LDO, número do fundamento legal da LDO e o tipo do fundamento do PPA
            locSQL = "SELECT dtAnoReferencia,nrFundamentoLegalLDO,idFundamentoLegalLDO,ID_FUNDAMENTO_LDO FROM PPAVersao " &
                                " WHERE nrVersao = " & mskNrAlteracaoLegal.Text &
                                " AND dtAlteracao IS NOT NULL" &
                                " AND cdChavePrimaria = " & glbDadosPPA.cdPPA

            ' AnosLDO is cleared before loading so that slots without a record compare as year 0
            ' with no number.
            Call subLimpaArrayLDO()
            If supCreateRecordset(locSQL, BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly,
                                 glbPlataforma, rstFundamentosLDO) = OK Then
                glfClasseGrid.PermiteInserirRegistros = True
                locIndex1 = 1
                'Carrega somente registros maior que 0
                While Not rstFundamentosLDO.EOF
                    ' The LDO helper is loaded only to read this record's ementa for cdEmenta. It
                    ' ends up holding the last record's basis until mskNrAlteracaoLegal_Leave
                    ' reloads it from the header row.
                    glfFundamentoLegalLDO.subPreencherDadosFundamentoID(rstFundamentosLDO("ID_FUNDAMENTO_LDO").Value)
                    glfClasseGrid.NovoRegistro()

                    If rstFundamentosLDO("DtAnoReferencia").Value > 0 Then
                        glfClasseGrid.AddValor("dtAnoReferencia", rstFundamentosLDO("DtAnoReferencia").Value)
                    Else
                        glfClasseGrid.AddValor("dtAnoReferencia", "")
                    End If

                    glfClasseGrid.AddValor("nrFundamentoLegalLDO", rstFundamentosLDO("nrFundamentoLegalLDO").Value)
                    glfClasseGrid.AddValor("dsFundamentoLegalLDO",
                                           funRetornaDescricaoFundamento(glbCdUgCriacao, rstFundamentosLDO("idFundamentoLegalLDO").Value, rstFundamentosLDO("nrFundamentoLegalLDO").Value))
                    glfClasseGrid.AddValor("idFundamentoLegalLDO", rstFundamentosLDO("idFundamentoLegalLDO").Value)
                    ' A basis without an ementa gets empty text; otherwise the same rule as
                    ' elsewhere applies, where zero or below becomes empty.
                    If glfFundamentoLegalLDO.FundamentoLegalSelecionadoModel.Ementa Is Nothing Then
                        glfClasseGrid.AddValor("cdEmenta", "")
                    Else
                        glfClasseGrid.AddValor("cdEmenta", If(
                                                   glfFundamentoLegalLDO.FundamentoLegalSelecionadoModel.Ementa.CdEmenta >
                                                   0,
                                                   glfFundamentoLegalLDO.FundamentoLegalSelecionadoModel.Ementa.CdEmenta,
                                                   ""))
                    End If
                    glfClasseGrid.AddRegistro()
                    ' Points ReferenceRow at the row just appended, so subPreencheLDOInicial edits
                    ' that row and not the active one.
                    trgLDO.ReferenceRow = locIndex1
                    'verificar se o ano  nas LDO iniciais
                    If rstFundamentosLDO("DtAnoReferencia").Value > 0 Then
                        If fugLDOEmElaboracao(rstFundamentosLDO("DtAnoReferencia").Value, "") Then
                            'Carrega a LDO incial
                            subPreencheLDOInicial(rstFundamentosLDO("DtAnoReferencia").Value)
                        End If
                    End If
                    ' Only year, number and type are kept in AnosLDO, which is all that
                    ' funRegistroAlterado compares.
                    AnosLDO(locIndex1).Ano = rstFundamentosLDO("DtAnoReferencia").Value
                    AnosLDO(locIndex1).nrFundamento = rstFundamentosLDO("nrFundamentoLegalLDO").Value
                    AnosLDO(locIndex1).idFundamento = rstFundamentosLDO("idFundamentoLegalLDO").Value
                    rstFundamentosLDO.MoveNext()
                    locIndex1 = locIndex1 + 1
                End While
                ' With a single stored year, a blank second row is added to keep the two-row
                ' layout.
                If glfClasseGrid.NrRegistros = 1 Then
                    ' Insere registro padrao
                    subInsereRegistrosPadrao(1)
                End If
                glfClasseGrid.Ativa(trgLDO)
                glfClasseGrid.PermiteInserirRegistros = False
                glfGridAberta = True

            End If

        End If
    End Sub

    ''' <summary>
    ''' Defines the five grid columns and activates the empty grid. Validators and lookups are
    ''' passed as method names together with Me, so renaming funAnoLDO, funValidaAnoLDO,
    ''' funPegaFundamentoLegal, funValidaFundamentoLegal or funValidateIdFundamentoLegal requires
    ''' changing these strings. Columns 3 (description) and 5 (ementa) have no callbacks.
    ''' </summary>
    Private Sub subCarregaCamposGrid()
        Dim locIndex2 As Short

        ' The array is sized ListCount, which gives indices 0 to ListCount: slot 0 holds a blank
        ' entry with value 0, and each later slot holds one combo item.
        Dim locCombo(cboIdFundamentoLegalPPA.ListCount) As Object
        Dim locIndex As Short

        locCombo(0) = VB6Methods.Array6(New Object() {0, ""})
        ' The PPA type combo selection is saved here and restored after the loop, because
        ' fugRetornaValorCombo reads the value of the selected item and the loop changes that
        ' selection.
        locIndex = cboIdFundamentoLegalPPA.ListIndex
        For locIndex2 = 1 To cboIdFundamentoLegalPPA.ListCount
            cboIdFundamentoLegalPPA.ListIndex = locIndex2 - 1
            ' Each slot holds a value/text pair. Example: combo item 0 goes to slot 1 with its
            ' value and its caption.
            locCombo(locIndex2) = VB6Methods.Array6(New Object() {fugRetornaValorCombo(cboIdFundamentoLegalPPA),
                                             cboIdFundamentoLegalPPA.List(locIndex2 - 1)})
        Next locIndex2
        cboIdFundamentoLegalPPA.ListIndex = locIndex

        glfClasseGrid.Inicializa()

        glfClasseGrid.AddCampo(1, "dtAnoReferencia", "Ano da LDO", "", "N", True, 4, 0, True, False,
                               True, Me, "funAnoLDO", Me, "funValidaAnoLDO", "(Null Value)" & vbVerticalTab & vbFormFeed)
        glfClasseGrid.AddCampo(2, "nrFundamentoLegalLDO", "Núm. do Fundamento Legal", "", "A", True, 16, 0, True,
                               False, True, Me, "funPegaFundamentoLegal", Me, "funValidaFundamentoLegal", "(Null Value)" & vbVerticalTab & vbFormFeed)
        glfClasseGrid.AddCampo(3, "dsFundamentoLegalLDO", "Descrição do Fundamento Legal", "", "A", False, 37, 0,
                               False, False, False, Nothing, "", Nothing, "", "(Null Value)" & vbVerticalTab & vbFormFeed)
        glfClasseGrid.AddCampo(4, "idFundamentoLegalLDO", "Tipo", "", "E", True, 16, 0, True, False,
                               False, Nothing, "", Me, "funValidateIdFundamentoLegal", locCombo)
        glfClasseGrid.AddCampo(5, "cdEmenta", "Ementa", "", "A", False, 5, 0, False,
                               False, False, Nothing, "", Nothing, "", "(Null Value)" & vbVerticalTab & vbFormFeed)

        glfClasseGrid.PermiteInserirRegistros = False
        glfClasseGrid.Ativa(trgLDO)
        glfClasseGrid.PermiteInserirRegistros = False
    End Sub

    ''' <summary>
    ''' Appends parNumReg blank rows with type "-1". Insertion is switched on only for this step,
    ''' and the grid is reactivated with the cursor on row 1, column 1.
    ''' </summary>
    Private Sub subInsereRegistrosPadrao(ByVal parNumReg As Short)

        Dim locIndice As Short

        glfClasseGrid.PermiteInserirRegistros = True

        For locIndice = 1 To parNumReg
            glfClasseGrid.NovoRegistro()
            glfClasseGrid.AddValor("dtAnoReferencia", "")
            glfClasseGrid.AddValor("nrFundamentoLegalLDO", "")
            glfClasseGrid.AddValor("dsFundamentoLegalLDO", "")
            glfClasseGrid.AddValor("idFundamentoLegalLDO", "-1")
            glfClasseGrid.AddValor("cdEmenta", "")
            glfClasseGrid.AddRegistro()
        Next locIndice

        glfClasseGrid.Ativa(trgLDO)
        glfClasseGrid.PermiteInserirRegistros = False
        glfGridAberta = True

        trgLDO.RowIndex = 1
        trgLDO.ColumnIndex = 1
    End Sub

    ''' <summary>
    ''' Validator for the type column. The steps run in this order: 0 is accepted; the type must be
    ''' Decreto, Lei or ProjetoDeLei; when a number is present, the pair must exist and the
    ''' description is refreshed; the type must equal the PPA type; finally the basis must not be
    ''' used by another amendment, unless the row's year is in elaboration. Each rejection resets
    ''' the type to -1.
    ''' </summary>
    Public Function funValidateIdFundamentoLegal(ByVal parValue As String) As Boolean

        If CDbl(parValue) = 0 Then
            funValidateIdFundamentoLegal = True
            Exit Function
        End If

        If CDbl(parValue) <> enuTipoFundamentoLegal.Decreto And CDbl(parValue) <> enuTipoFundamentoLegal.Lei And _
           CDbl(parValue) <> enuTipoFundamentoLegal.ProjetoDeLei Then
            supSMsgBox("Tipo de Fundamento Legal inválido!" & Chr(13) & _
                       "Deve ser: 1-Decreto, 5-Lei ou 11-Projeto de Lei!", vbExclamation)
            glfClasseGrid.EditValor("idFundamentoLegalLDO", -1)
            funValidateIdFundamentoLegal = False
            Exit Function
        End If

        If Trim(glfClasseGrid.RegistroAtivo("nrFundamentoLegalLDO")) <> "" Then
            Dim lcFundamentoService As FundamentoLegalServico
            Dim lcFundamentoModel As FundamentoLegalViewModel

            lcFundamentoService = New FundamentoLegalServico(False)
            lcFundamentoModel =
                lcFundamentoService.Obter(VB6VariantMethods.Val6(glbCdUgCriacao), glfClasseGrid.RegistroAtivo("nrFundamentoLegalLDO"), parValue, glbDataBasePAODBC)
            If lcFundamentoModel Is Nothing Then
                supSMsgBox("Tipo de Fundamento Legal não associado ao número de Fundamento Legal selecionado!", vbExclamation)
                glfClasseGrid.EditValor("idFundamentoLegalLDO", -1)
                funValidateIdFundamentoLegal = False
                Exit Function
            End If

            glfClasseGrid.EditValor("dsFundamentoLegalLDO", lcFundamentoModel.Descricao)
        End If

        ' Zero has already returned True above, so at this point the check only compares the type
        ' with the PPA basis type.
        If Not (CDbl(parValue) = 0) And (glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Tipo <> CDbl(parValue)) Then
            supSMsgBox("Tipo de Fundamento Legal da LDO deve ser o mesmo do PPA!", vbExclamation)
            glfClasseGrid.EditValor("idFundamentoLegalLDO", -1)
            funValidateIdFundamentoLegal = False
            Exit Function
        End If

        ' The new type is committed to the cell before the reuse check, because
        ' funFundamentoLegalUtilizado and funRetornaIDFundamentoLegal read the stored row values,
        ' not the pending edit.
        glfClasseGrid.FetchCelulaAtiva(parValue)

        Dim locNrAlteracaoLegal As Integer
        If funFundamentoLegalUtilizado(locNrAlteracaoLegal, "LDO") Then
            If Not fugLDOEmElaboracao(CShort(glfClasseGrid.RegistroAtivo("dtAnoReferencia")), "") Then
                supSMsgBox(
                    "Fundamento Legal já utilizado na Alteração Legal " & locNrAlteracaoLegal & _
                    ". Não pode ser utilizado novamente!", vbExclamation)

                ' A basis already used elsewhere is removed from the row: number, type and ementa
                ' are cleared.
                glfClasseGrid.EditValor("nrFundamentoLegalLDO", "")
                glfClasseGrid.EditValor("idFundamentoLegalLDO", -1)
                glfClasseGrid.EditValor("cdEmenta", "")

                funValidateIdFundamentoLegal = False
                Exit Function
            End If
        End If

        funValidateIdFundamentoLegal = True
    End Function

    ''' <summary>
    ''' Lookup for the year column. It opens the query table named "LDO2010", writes the chosen year
    ''' into the active cell and sends TAB so the grid moves on and runs its validator. It always
    ''' returns True, even when nothing was chosen.
    ''' </summary>
    Public Function funAnoLDO(ByVal parValue As Short) As Boolean
        Dim locAno As String
        Dim locTabelaNombre As String
        locAno = ""

        locTabelaNombre = "LDO2010"

        Call funConsultaTabela(locTabelaNombre, True)

        If glbItemSelect <> "" Then
            locAno = supRetiraRetorno()
            glfClasseGrid.FetchCelulaAtiva(locAno)
            glbItemSelect = VB6VariantMethods.Null6
            Call modRotinas.SendKeys("{TAB}", False)

        End If

        glfGridAberta = True

        Return True
    End Function

    ''' <summary>
    ''' Rules: an empty or zero year is valid and clears the other row fields; a year outside the
    ''' PPA's DataInicial to DataFinal range is invalid and is cleared; a year with no LDO row
    ''' returns False; a year whose LDO is in elaboration is valid and gets the initial basis; any
    ''' other year is valid. Example: with a PPA range of Y to Y+3, year Y+4 is rejected.
    ''' </summary>
    Private Function funValidateAnoLDO(ByVal parAno As Short, ByVal parMostraMsg As Boolean) As Boolean
        Dim locdsStatus As String

        locdsStatus = ""
        funValidateAnoLDO = False
        ' The grid is marked open so that a later subLimpaGrid rebuilds it.
        glfGridAberta = True
        If Val(parAno) > 0 Then
            If Val(parAno) < glbDadosPPA.DataInicial Or Val(parAno) > glbDadosPPA.DataFinal Then
                If parMostraMsg Then
                    supSMsgBox("O ano da LDO deve compreender a vigência do PPA (" & glbDadosPPA.DataInicial & " a " & glbDadosPPA.DataFinal & "). Informe outro ano!", vbExclamation)
                End If
                glfClasseGrid.EditValor("dtAnoReferencia", "")
                Exit Function
            End If

        Else
            funValidateAnoLDO = True
            glfClasseGrid.EditValor("dsFundamentoLegalLDO", "")
            glfClasseGrid.EditValor("idFundamentoLegalLDO", -1)
            glfClasseGrid.EditValor("nrFundamentoLegalLDO", "")
            glfClasseGrid.EditValor("cdEmenta", "")
            Exit Function
        End If
        If Val(parAno) > 0 Then
            ' Called without a recordset argument, this fills the shared glbSnapShot that is read
            ' just below. Any other call that uses glbSnapShot in between would replace it.
            If supCreateRecordset("SELECT 1 FROM LDO " & "WHERE dtAnoReferencia = " & Val(parAno),
                               BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly,
                               glbPlataforma) = OK Then
                If glbSnapShot.EOF Then
                    If parMostraMsg Then
                        supSMsgBox("A LDO do exercício " & parAno & " ainda não foi elaborada. Informe outro ano!", vbExclamation)
                        ' The year is cleared only when messages are shown, so the silent call
                        ' from subUtilizaMesmoFundamentoPPA keeps the year in the cell.
                        glfClasseGrid.EditValor("dtAnoReferencia", "")
                    End If
                Else
                    locdsStatus = ""
                    If fugLDOEmElaboracao(Val(parAno), locdsStatus) Then
                        If parMostraMsg Then
                            supSMsgBox(
                                "A LDO do exercício " & parAno & " está com a situação '" & locdsStatus &
                                "' e por este motivo o Número e o Tipo do Fundamento Legal não podem ser alterados.",
                                vbExclamation)
                        End If
                        ' In elaboration the number and type are not editable, so the row is
                        ' overwritten with the version-1 basis for that year.
                        subBuscaFundamentoInicialLDO(Val(parAno))
                        subPreencheLDOInicial(Val(parAno))
                        funValidateAnoLDO = True
                        Exit Function
                    Else
                        funValidateAnoLDO = True
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Grid callback for the year column. It always shows messages and converts the cell text to
    ''' the Short year that funValidateAnoLDO expects.
    ''' </summary>
    Public Function funValidaAnoLDO(ByVal parValue As String) As Boolean
        funValidaAnoLDO = funValidateAnoLDO(parValue, True)
    End Function

    ''' <summary>
    ''' Does nothing unless the grid is open. Otherwise it finalizes the old wrapper, creates a new
    ''' one and redefines the columns, which leaves the grid with no rows.
    ''' </summary>
    Private Sub subLimpaGrid()

        If glfGridAberta Then
            glfClasseGrid.Finaliza()
            glfClasseGrid = New clsEdicaoGrid
            glfGridAberta = False
            subCarregaCamposGrid()
        End If

    End Sub

    ''' <summary>
    ''' Validates a typed basis number for the active row and fills its type, description and
    ''' ementa. An empty number clears those fields and passes. The query is restricted either to
    ''' the PPA basis, when the "same basis" box is checked, or to the managing unit and type. Zero
    ''' results, a publication year later than the row's year, or a changed number for a year in
    ''' elaboration all reject.
    ''' </summary>
    Private Function funValidateFundamentoLegal(ByVal parFundamento As String,
                                                ByVal parEmenta As Integer, ByVal parMostraMsg As Boolean) _
        As Boolean
        Dim locWhere As String
        Dim locdsStatus As String
        Dim locdtAno As Short

        locdsStatus = ""

        If Trim(parFundamento) = "" Then
            glfClasseGrid.EditValor("dsFundamentoLegalLDO", "")
            glfClasseGrid.EditValor("idFundamentoLegalLDO", -1)
            glfClasseGrid.EditValor("cdEmenta", "")
            funValidateFundamentoLegal = True
            Exit Function
        End If

        Dim lcFundamentoServico As FundamentoLegalServico
        Dim lcFundamentoModel As FundamentoLegalViewModel
        Dim lcCollectionOfFundamentos As ICollection(Of FundamentoLegalViewModel)

        lcFundamentoServico = New FundamentoLegalServico(False)

        ' With the "same basis" box checked, only the PPA basis Id is searched, so any other
        ' number finds nothing.
        If chkinUtilizaMesmoFundamentoLegal.Value = VBRUN.CheckBoxConstants.vbChecked Then
            locWhere = "FL.ID = " & glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Id
            locWhere = locWhere & " AND " & funRetornaCondicaoPesquisaFundamentoLegal()
            lcCollectionOfFundamentos = lcFundamentoServico.ObterListaFundamentoLegalPorUgNrFundamentoLegal(-1, parFundamento, locWhere, glbDataBasePAODBC)
        Else
            ' The type filter comes from the LDO type combo in the PLLDO module and from the PPA
            ' type combo otherwise. The ementa filter is added only in the second case, and only
            ' when an ementa was picked.
            If glbIdModulo = "PLLDO" Then
                locWhere =
                    lcFundamentoServico.ObterSQLRestricaoUGeTipoeCamposAdicionais(glbCdUgCriacao,
                                                                                  cboIdFundamentoLegalLDO.SelectedItem.ItemData,
                                                                                  "")
            Else
                locWhere =
                    lcFundamentoServico.ObterSQLRestricaoUGeTipoeCamposAdicionais(glbCdUgCriacao,
                                                                                  cboIdFundamentoLegalPPA.SelectedItem.ItemData,
                                                                                  "")
                If parEmenta > 0 Then
                    locWhere = locWhere & " AND FL.ID_EMENTA_FUNDAMENTO_LEGAL = " & parEmenta
                End If
            End If
            locWhere = locWhere & " AND " & funRetornaCondicaoPesquisaFundamentoLegal()
            ' The picked ementa is consumed by this query and then cleared, so the next validation
            ' searches without it unless the lookup runs again.
            glfcdEmenta = 0
            lcCollectionOfFundamentos = lcFundamentoServico.ObterListaFundamentoLegalPorUgNrFundamentoLegal(-1, parFundamento, locWhere, glbDataBasePAODBC)
        End If

        If lcCollectionOfFundamentos.Count = 0 Then
            supSMsgBox("Fundamento Legal não cadastrado ou o mesmo não é válido.", vbInformation)
            funValidateFundamentoLegal = False
            Exit Function
        End If

        If lcCollectionOfFundamentos.Count >= 1 Then
            locdtAno = 0
            If glfClasseGrid.NrRegistros > 0 Then
                locdtAno = Val(glfClasseGrid.RegistroAtivo("dtAnoReferencia"))
            End If

            ' One match is used directly. With several matches the service chooses one, and if it
            ' returns Nothing the function fails without showing a message.
            If lcCollectionOfFundamentos.Count = 1 Then
                lcFundamentoModel = lcCollectionOfFundamentos(0)
            Else
                lcFundamentoModel = lcFundamentoServico.ConsultaFundamentoLegalPorListaFundamento(lcCollectionOfFundamentos, glbDataBasePAODBC)
            End If

            If lcFundamentoModel Is Nothing Then
                funValidateFundamentoLegal = False
                Exit Function
            End If

            ' Example: with a row year of Y, a basis published in Y+1 is rejected, while one
            ' published in Y or earlier passes. A year of 0 skips the test.
            If Year(lcFundamentoModel.DtPublicacao) > locdtAno And locdtAno > 0 Then
                If parMostraMsg Then
                    supSMsgBox("A data do Fundamento Legal (" & parFundamento & ") deve possuir a mesma vigência da LDO. Selecione outro Fundamento Legal!", vbExclamation)
                End If
                funValidateFundamentoLegal = False
                Exit Function
            End If
            If glfClasseGrid.NrRegistros > 0 Then
                locdsStatus = ""
                If Year(lcFundamentoModel.DtPublicacao) > CDbl(glfClasseGrid.RegistroAtivo("dtAnoReferencia")) AndAlso
                   CDbl(glfClasseGrid.RegistroAtivo("dtAnoReferencia")) > 0 Then
                    supSMsgBox(
                        "A data do Fundamento Legal (" & Year(lcFundamentoModel.DtPublicacao) & ") deve possuir a mesma vigência da LDO. Selecione outro Fundamento Legal!",
                        vbExclamation)
                    funValidateFundamentoLegal = False
                    Exit Function
                Else
                    ' For a year not in elaboration, the found basis fills type, description and
                    ' ementa, with an ementa of zero or below stored as empty.
                    If Not fugLDOEmElaboracao(glfClasseGrid.RegistroAtivo("dtAnoReferencia"), locdsStatus) Then
                        glfClasseGrid.EditValor("idFundamentoLegalLDO", lcFundamentoModel.Tipo)
                        glfClasseGrid.EditValor("dsFundamentoLegalLDO", lcFundamentoModel.Descricao)
                        glfClasseGrid.EditValor("cdEmenta", If(lcFundamentoModel.Ementa.CdEmenta > 0, lcFundamentoModel.Ementa.CdEmenta, ""))
                    Else
                        ' A row whose year is "0" takes the basis' publication year before the
                        ' initial basis is loaded for it.
                        If glfClasseGrid.RegistroAtivo("dtAnoReferencia") = "0" Then
                            glfClasseGrid.EditValor("dtAnoReferencia", Year(lcFundamentoModel.DtPublicacao))
                        End If

                        subPreencheLDOInicial(glfClasseGrid.RegistroAtivo("dtAnoReferencia"))
                        ' For a year in elaboration, only the number of the initial basis is
                        ' accepted. Any other number clears the row's type, description and ementa
                        ' and is rejected.
                        If parFundamento <> glfLDOInicial.nrFundamento Then
                            glfClasseGrid.EditValor("dsFundamentoLegalLDO", "")
                            glfClasseGrid.EditValor("idFundamentoLegalLDO", -1)
                            glfClasseGrid.EditValor("cdEmenta", "")
                            supSMsgBox("A LDO do exercício " & glfClasseGrid.RegistroAtivo("dtAnoReferencia") & " está com a situação '" & locdsStatus & "' e por este motivo o Número e o Tipo do Fundamento Legal não podem ser alterados.", vbExclamation)
                            funValidateFundamentoLegal = False
                            Exit Function
                        End If
                    End If

                End If
            End If
        Else
            funValidateFundamentoLegal = False
            Exit Function
        End If

        funValidateFundamentoLegal = True

    End Function

    ''' <summary>
    ''' Grid callback for the number column. It passes the ementa picked by the last lookup, if any,
    ''' and always shows messages.
    ''' </summary>
    Public Function funValidaFundamentoLegal(ByVal parValue As String) As Boolean
        funValidaFundamentoLegal = funValidateFundamentoLegal(parValue, glfcdEmenta, True)
    End Function

    ''' <summary>
    ''' Lookup for the number column. For a year in elaboration it offers only that year's initial
    ''' basis number and type. Otherwise it offers the three accepted types, excludes bases used by
    ''' other amendments and, when the row has a year, excludes bases created after that year. A
    ''' selection fills the number, type and ementa, then sends TAB.
    ''' </summary>
    Public Function funPegaFundamentoLegal(ByVal parValue As String) As Boolean
        Dim locWhere As String
        Dim locSQL2 As String
        Dim locidFundamentoLegal As String
        Dim locNumFundamento As Integer
        Dim locdsStatus As String
        Dim locdtAno As Short

        glfcdEmenta = 0
        locdtAno = Val(glfClasseGrid.RegistroAtivo("dtAnoReferencia"))
        locdsStatus = ""

        If fugLDOEmElaboracao(locdtAno, locdsStatus) Then
            subBuscaFundamentoInicialLDO(Val(glfClasseGrid.RegistroAtivo("dtAnoReferencia")))
            locidFundamentoLegal = glfLDOInicial.idFundamento
            locWhere = " FL.NR_FUNDAMENTO_LEGAL = " & funSQLAjustaString_SQLSemConversao(glfLDOInicial.nrFundamento)
        Else
            ' The allowed types are passed as a comma-separated list of type codes, unlike the
            ' single code used in the branch above.
            locidFundamentoLegal = enuTipoFundamentoLegal.Decreto & "," & enuTipoFundamentoLegal.Lei & "," & _
                                   enuTipoFundamentoLegal.ProjetoDeLei

            locWhere = locWhere & " NOT EXISTS (SELECT 1 FROM PPAVersao "
            locWhere = locWhere & "              WHERE nrVersao <> " & mskNrAlteracaoLegal.Text
            locWhere = locWhere & "                AND dtAlteracao IS NOT NULL "
            locWhere = locWhere & "                AND (PPAVersao.ID_FUNDAMENTO_LEGAL = FL.ID OR PPAVersao.ID_FUNDAMENTO_LDO = FL.ID))"
            If Val(glfClasseGrid.RegistroAtivo("dtAnoReferencia")) > 0 Then
                locWhere = locWhere & " AND YEAR(FL.DT_CRIACAO) <= " & Val(glfClasseGrid.RegistroAtivo("dtAnoReferencia"))
            End If
        End If
        ' fugConsultaFundamentoLegal returns the chosen number in locSQL2, its type in
        ' locNumFundamento and its ementa in glfcdEmenta, which funValidaFundamentoLegal then
        ' uses.
        If fugConsultaFundamentoLegal(glbCdUgCriacao, locidFundamentoLegal, locWhere, locNumFundamento, locSQL2, glfcdEmenta, 0) Then
            glfClasseGrid.FetchCelulaAtiva(locSQL2)
            glfClasseGrid.EditValor("idFundamentoLegalLDO", locNumFundamento)
            glfClasseGrid.EditValor("cdEmenta", If(glfcdEmenta <= 0, "", glfcdEmenta))
            Call modRotinas.SendKeys("{TAB}", False)
            funPegaFundamentoLegal = True
        Else
            funPegaFundamentoLegal = False
        End If

    End Function

    ''' <summary>
    ''' Builds the grid with two blank rows, shows the grid in PPA mode and the LDO frame in LDO
    ''' mode, and creates both basis helpers. The PPA helper is limited to the PPA end year in PPA
    ''' mode, and the LDO helper to the LDO year in LDO mode.
    ''' </summary>
    Private Sub Form_Load()

        subPoeHelpContexIdObjetos(Me)
        Call supTornaLabelTransparente(Me)
        supCentralizaForm(Me)

        Call supAtribuiPermissaoBotoes(Me)
        locPrimeiraVez = True

        subCarregaCamposGrid()
        subInsereRegistrosPadrao(2)

        frameLDO.Visible = glbModuloLDO
        trgLDO.Visible = glbModuloPPA

        ' In LDO mode there is no PPA basis to copy, so the checkbox and the PPA frame are hidden.
        If glbModuloLDO Then
            chkinUtilizaMesmoFundamentoLegal.Visible = False
            framePPA.Visible = False
        End If

        subAjustaPermissoesBarraBotoesTela(sbbButtonBar)

        glfFundamentoLegalPPA = New FundamentoLegalPadraoCamposTela()

        glfFundamentoLegalPPA.UnidadeGestora = VB6VariantMethods.Val6(glbCdUgCriacao)
        glfFundamentoLegalPPA.NumeroFundamentoObrigatorio = True

        If glbModuloPPA Then
            glfFundamentoLegalPPA.AnoExercicioLimite = glbDadosPPA.DataFinal
        End If

        ' Binds the PPA masked boxes and type combo to the helper, which then fills them whenever
        ' a basis is selected or loaded by Id.
        glfFundamentoLegalPPA.subAssociaCamposTela(Nothing, msknrFundamentoPPA,
                                                    cboIdFundamentoLegalPPA, mskdtCriacaoPPA,
                                                    mskdtPublicacaoPPA, mskdtInicioVigenciaPPA,
                                                    mskCdEmentaPPA,
                                                    enumTipoPesquisaFundamentoLegal.FundamentoEmenta)

        glfFundamentoLegalLDO = New FundamentoLegalPadraoCamposTela()

        glfFundamentoLegalLDO.UnidadeGestora = VB6VariantMethods.Val6(glbCdUgCriacao)
        glfFundamentoLegalLDO.NumeroFundamentoObrigatorio = True

        If glbModuloLDO Then
            glfFundamentoLegalLDO.AnoExercicioLimite = glbDadosLDO.DtAnoReferencia
        End If

        glfFundamentoLegalLDO.subAssociaCamposTela(Nothing, msknrFundamentoLDO,
                                                    cboIdFundamentoLegalLDO, mskdtCriacaoLDO,
                                                    mskdtPublicacaoLDO,
                                                    mskdtInicioVigenciaLDO, mskCdEmentaLDO,
                                                    enumTipoPesquisaFundamentoLegal.FundamentoEmenta)

        ' The closing flag starts cleared and is set only by Form_QueryUnload.
        glfinFimProcesso = False

    End Sub

    Private Sub Form_Paint()

        If locPrimeiraVez = True Then
            locPrimeiraVez = False
            Call supLimpaForm(Me)
        End If

    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        glfinFimProcesso = True
    End Sub

    ''' <summary>
    ''' The form is hidden first, then the grid wrapper is finalized once, only if it was opened.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Hide()

        If glfGridAberta Then
            glfClasseGrid.Finaliza()
            glfClasseGrid = Nothing
            glfGridAberta = False
        End If

    End Sub

    ''' <summary>
    ''' LDO-frame check that runs only when an LDO number is present. The start-of-validity year of
    ''' the LDO basis must exist in the LDO table and have an approved version-1 PPAVersao row. A
    ''' failed query returns False without showing a message.
    ''' </summary>
    Private Function funValidaAnoReferencia() As Boolean

        funValidaAnoReferencia = True

        If msknrFundamentoLDO.Text = "" Then
            Exit Function
        End If

        ' Both queries use the shared glbSQL and glbSnapShot, so their results must be read before
        ' any other global query runs.
        glbSQL = "SELECT 1 FROM LDO "
        glbSQL = glbSQL & "WHERE dtAnoReferencia = " & Year(glfFundamentoLegalLDO.FundamentoLegalSelecionadoModel.DtInicioVigencia)

        If supCreateRecordset(glbSQL, BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly,
                               glbPlataforma) <> OK Then
            funValidaAnoReferencia = False
            Exit Function
        End If


        If glbSnapShot.EOF Then
            supSMsgBox(
                "A LDO do exercício " & Year(glfFundamentoLegalLDO.FundamentoLegalSelecionadoModel.DtPublicacao) &
                " ainda não foi elaborada. Informe outro ano!", vbExclamation)
            funValidaAnoReferencia = False
            Exit Function
        Else

            glbSQL = "SELECT 1 FROM PPAVersao "
            glbSQL = glbSQL & " WHERE dtAnoReferencia = " & Year(glfFundamentoLegalLDO.FundamentoLegalSelecionadoModel.DtInicioVigencia)
            glbSQL = glbSQL & "   AND nrVersao = 1"
            glbSQL = glbSQL & "   AND idStatusPPA = " & enuStatusPPA.Aprovado

            If supCreateRecordset(glbSQL, BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly,
                               glbPlataforma) <> OK Then
                funValidaAnoReferencia = False
                Exit Function
            End If


            If glbSnapShot.EOF Then
                supSMsgBox("Não é permitido cadastrar uma Alteração Legal enquanto a LDO inicial não estiver aprovada.", vbExclamation)
                glbSnapShot.Close()
                funValidaAnoReferencia = False
                Exit Function
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' The selection dialog returns its choice through the global glbItemSelect, which is cleared
    ''' after reading so that a later dialog does not reuse it.
    ''' </summary>
    Private Sub mskNrAlteracaoLegal_ButtonClick() Handles mskNrAlteracaoLegal.ButtonClick

        Call PLGeral.frmParametroConsultaAlteracaoLegal.MostraJanela(Me, glbDadosPPA.cdPPA)
        If glbItemSelect <> "" Then
            mskNrAlteracaoLegal.Text = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
            Call supProximoCampo(Me)
        End If

    End Sub

    ''' <summary>
    ''' Returns False when any row without a year holds a number different from the PPA basis
    ''' number. Rows that have a year are ignored, and an empty grid gives True.
    ''' </summary>
    Private Function funUtilizaMesmoFundamentoLDOPPA() As Boolean
        Dim locIndice As Short

        funUtilizaMesmoFundamentoLDOPPA = True

        For locIndice = 1 To glfClasseGrid.NrRegistros

            If Val(glfClasseGrid.Registros(locIndice, "dtAnoReferencia")) = 0 Then
                If glfClasseGrid.Registros(locIndice, "nrFundamentoLegalLDO") <> _
                   glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.NrFundamentoLegal Then
                    funUtilizaMesmoFundamentoLDOPPA = False
                    Exit Function
                End If
            End If
        Next locIndice
    End Function

    ''' <summary>
    ''' Builds the SQL condition shared by every basis search. In PLLDO mode the LDO year must fall
    ''' between the basis' start and end years of validity. Otherwise the validity period must
    ''' overlap the PPA range. A missing end of validity counts as open. Both forms also exclude
    ''' bases referenced by any other amendment that has a dtAlteracao.
    ''' </summary>
    Private Function funRetornaCondicaoPesquisaFundamentoLegal() As String

        funRetornaCondicaoPesquisaFundamentoLegal = ""

        If glbIdModulo = "PLLDO" Then
            funRetornaCondicaoPesquisaFundamentoLegal = glbDadosLDO.DtAnoReferencia & " BETWEEN YEAR(FL.DT_INICIO_VIGENCIA) AND YEAR(COALESCE(FL.DT_TERMINO_VIGENCIA,'9999'))"
        Else
            ' Example: with a PPA of Y to Y+3, a basis valid from Y+1 with no end passes, while
            ' one that ended in Y-1 fails the second test.
            funRetornaCondicaoPesquisaFundamentoLegal = funRetornaCondicaoPesquisaFundamentoLegal & " YEAR(FL.DT_INICIO_VIGENCIA) <= " & glbDadosPPA.DataFinal
            funRetornaCondicaoPesquisaFundamentoLegal = funRetornaCondicaoPesquisaFundamentoLegal & " AND YEAR(COALESCE(FL.DT_TERMINO_VIGENCIA,'9999')) >= " & glbDadosPPA.DataInicial
        End If
        funRetornaCondicaoPesquisaFundamentoLegal = funRetornaCondicaoPesquisaFundamentoLegal & " AND NOT EXISTS (SELECT 1 FROM PPAVersao "
        ' The exclusion depends on the current amendment number, so callers must rebuild this text
        ' whenever that number changes, as mskNrAlteracaoLegal_Leave does.
        funRetornaCondicaoPesquisaFundamentoLegal = funRetornaCondicaoPesquisaFundamentoLegal & "                  WHERE nrVersao <> " & mskNrAlteracaoLegal.Text
        funRetornaCondicaoPesquisaFundamentoLegal = funRetornaCondicaoPesquisaFundamentoLegal & "                    AND dtAlteracao IS NOT NULL "
        funRetornaCondicaoPesquisaFundamentoLegal = funRetornaCondicaoPesquisaFundamentoLegal & "                    AND (ID_FUNDAMENTO_LEGAL = FL.ID OR ID_FUNDAMENTO_LDO = FL.ID))"

    End Function

    ''' <summary>
    ''' Loads the amendment typed in the number field. It checks ownership between PPA and LDO,
    ''' fills the description, the grid (PPA mode) and both basis helpers, chooses the editing
    ''' level, shows the status and locks the number field. A number with no row starts a new
    ''' amendment in elaboration.
    ''' </summary>
    Private Sub mskNrAlteracaoLegal_Leave() Handles mskNrAlteracaoLegal.Leave
        Dim rstAlteracaoLegal As DAORecordset

        glfLinhaExcluida(1) = False
        glfLinhaExcluida(2) = False

        locSoDescricao = False

        If Not supValidaCampo(mskNrAlteracaoLegal) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskNrAlteracaoLegal) Then
            Exit Sub
        End If

        If glfinSomenteConsulta <> True Then
            ' The number is limited to the Short range because the write helpers take the
            ' amendment number as Short.
            If Val(mskNrAlteracaoLegal.Text) > 32767 Then
                supSMsgBox("Não é permitido número maior que 32767 " & If(glbIdModulo = "PLLDO", "da LDO!", "Do PPA!"),
                            vbExclamation)
                supLimpaForm(Me)
                Exit Sub
            End If

            ' Both helpers get a new search condition here, because it excludes bases used by
            ' amendments other than this number.
            glfFundamentoLegalPPA.CondicaoSQLFundamentoLegal = funRetornaCondicaoPesquisaFundamentoLegal()
            glfFundamentoLegalLDO.CondicaoSQLFundamentoLegal = funRetornaCondicaoPesquisaFundamentoLegal()

            glfRegistroExiste = False
            glfinSomenteConsulta = False
            ' Verifica se registro já existe, senão existir, pede inclusão
            glbSQL = "SELECT * FROM PPAVersao "
            glbSQL = glbSQL & " WHERE nrVersao = " & mskNrAlteracaoLegal.Text
            glbSQL = glbSQL & " AND dtAlteracao IS NOT NULL"
            ' PPA mode matches version 1 only by PPA key. Other versions also match rows for any
            ' LDO year inside the PPA range. LDO mode matches version 1 by key 0 and the LDO year.
            ' Other versions also match rows of the PPA whose range covers that year.
            If glbModuloPPA Then
                If mskNrAlteracaoLegal.Text = "1" Then
                    glbSQL = glbSQL & " AND cdChavePrimaria = " & glbDadosPPA.cdPPA
                Else
                    glbSQL = glbSQL & " AND cdChavePrimaria = " & glbDadosPPA.cdPPA
                    glbSQL = glbSQL & " UNION "
                    glbSQL = glbSQL & " SELECT * FROM PPAVersao  "
                    glbSQL = glbSQL & " WHERE nrVersao = " & mskNrAlteracaoLegal.Text
                    glbSQL = glbSQL & " AND dtAlteracao IS NOT NULL"
                    glbSQL = glbSQL & " AND dtAnoReferencia >=  " & glbDadosPPA.DataInicial
                    glbSQL = glbSQL & " AND dtAnoReferencia <=  " & glbDadosPPA.DataFinal
                End If
            ElseIf glbModuloLDO Then
                If mskNrAlteracaoLegal.Text = "1" Then
                    glbSQL = glbSQL & " AND cdChavePrimaria = 0 "
                    glbSQL = glbSQL & " AND dtAnoReferencia =  " & glbDadosLDO.DtAnoReferencia
                Else
                    glbSQL = glbSQL & " AND dtAnoReferencia =  " & glbDadosLDO.DtAnoReferencia
                    glbSQL = glbSQL & " UNION "
                    glbSQL = glbSQL & " SELECT * FROM PPAVersao  "
                    glbSQL = glbSQL & " WHERE nrVersao = " & mskNrAlteracaoLegal.Text
                    glbSQL = glbSQL & " AND dtAlteracao IS NOT NULL"
                    glbSQL = glbSQL & " AND cdChavePrimaria = (SELECT cdchaveprimaria"
                    glbSQL = glbSQL & "                          FROM PPA"
                    glbSQL = glbSQL & "                         WHERE " & glbDadosLDO.DtAnoReferencia & " >= dtinicioppa"
                    glbSQL = glbSQL & "                           AND " & glbDadosLDO.DtAnoReferencia & " <= dtfinalppa)"
                End If
            End If

            ' Sorting by year makes the first row the earliest year, and the ownership checks and
            ' header fields below read only that row.
            glbSQL = glbSQL & " ORDER BY dtAnoReferencia"

            If supCreateRecordset(glbSQL, BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly,
                               glbPlataforma, rstAlteracaoLegal) = OK Then
                If Not rstAlteracaoLegal.EOF Then
                    glfRegistroExiste = True
                    ' In PLLDO mode, a PPA-keyed row with no year or another year is rejected, and
                    ' a PPA-keyed row for the same year opens read-only. In PPA mode, a row with
                    ' key 0 belongs to an LDO and is rejected.
                    If glbIdModulo = "PLLDO" Then
                        If rstAlteracaoLegal("cdChavePrimaria").Value > 0 And _
                        (rstAlteracaoLegal("DtAnoReferencia").Value = 0 Or rstAlteracaoLegal("DtAnoReferencia").Value <> glbDadosLDO.DtAnoReferencia) Then
                            rstAlteracaoLegal.Close()
                            supSMsgBox("Esta Alteração Legal pertence ao PPA!", vbExclamation)
                            supLimpaForm(Me)

                            Exit Sub
                        ElseIf rstAlteracaoLegal("cdChavePrimaria").Value > 0 Then
                            supSMsgBox("Esta Alteração Legal pertence ao PPA! Disponível somente para consulta.", vbExclamation)
                            glfinSomenteConsulta = True
                        End If

                    ElseIf rstAlteracaoLegal("cdChavePrimaria").Value = 0 Then
                        rstAlteracaoLegal.Close()
                        supSMsgBox("Esta Alteração Legal pertence a LDO!", vbExclamation)
                        supLimpaForm(Me)

                        Exit Sub
                    End If

                    txtdsAlteracao.Text = rstAlteracaoLegal("dsAlteracao").Value

                    If glbModuloPPA Then
                        subCarregaRegistrosGrid()
                    End If

                    ' Both helpers are loaded from the header row's basis Ids. This overrides the
                    ' LDO helper state left by subCarregaRegistrosGrid.
                    glfFundamentoLegalPPA.subPreencherDadosFundamentoID(rstAlteracaoLegal("ID_FUNDAMENTO_LEGAL").Value)
                    glfFundamentoLegalLDO.subPreencherDadosFundamentoID(rstAlteracaoLegal("ID_FUNDAMENTO_LDO").Value)

                    If glbModuloPPA Then
                        ' The "same basis" box is checked when the first row is PPA-keyed and has
                        ' a year.
                        If rstAlteracaoLegal("cdChavePrimaria").Value > 0 And rstAlteracaoLegal("DtAnoReferencia").Value > 0 Then
                            chkinUtilizaMesmoFundamentoLegal.Value = VBRUN.CheckBoxConstants.vbChecked
                        Else
                            chkinUtilizaMesmoFundamentoLegal.Value = VBRUN.CheckBoxConstants.vbUnchecked
                        End If
                    End If

                    ' Full editing requires status 0, no read-only flag and no related data.
                    ' Otherwise only the description stays editable: Grava stays on for it, Exclui
                    ' is off, and all basis fields and the grid are disabled. The description is
                    ' also disabled in read-only mode.
                    If (rstAlteracaoLegal("idStatusPPA").Value = 0 And Not glfinSomenteConsulta And Not funAlteracaoLegalPossuiDados(CInt(mskNrAlteracaoLegal.Text))) Then
                        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, True, False)
                        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteGravacao(Me, True, False)
                    Else
                        locSoDescricao = True

                        sbbButtonBar.ButtonEnabled("Grava") = True
                        sbbButtonBar.ButtonEnabled("Exclui") = False

                        txtdsAlteracao.Enabled = Not glfinSomenteConsulta
                        chkinUtilizaMesmoFundamentoLegal.Enabled = False
                        framePPA.Enabled = False
                        msknrFundamentoPPA.Enabled = False
                        frameLDO.Enabled = False
                        msknrFundamentoLDO.Enabled = False
                        chkinUtilizaMesmoFundamentoLegal.Enabled = False
                        trgLDO.Enabled = False

                    End If

                    rstAlteracaoLegal.Close()

                    ' The status caption is kept on screen and compared again by
                    ' sbbButtonBar_Exclui to detect a change made in the meantime.
                    If glbModuloPPA Then
                        lblidStatusPPA.Caption =
                        funBuscaStatusPPA(CInt(glbDadosPPA.cdPPA), CInt(Val(mskNrAlteracaoLegal.Text)))
                    Else
                        lblidStatusPPA.Caption = funBuscaStatusPPA(CInt(glbDadosLDO.DtAnoReferencia),
                                                                    CInt(Val(mskNrAlteracaoLegal.Text)))
                    End If
                Else
                    ' No row was found, so this is a new amendment. Grava follows the user's
                    ' permission and Exclui keeps its previous state.
                    lblidStatusPPA.Caption = "Em Elaboração"

                    rstAlteracaoLegal.Close()

                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, True, False)
                End If

                ' The number is locked once loaded. sbbButtonBar_Limpa is what re-enables it.
                mskNrAlteracaoLegal.Enabled = False

                If txtdsAlteracao.Enabled Then
                    supVoltaCampo(txtdsAlteracao)
                End If
                ' The read-only flag is cleared after it has been applied to the controls above.
                glfinSomenteConsulta = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Deletes the loaded amendment after checking permission and confirmation, that the status
    ''' still equals the shown caption, that it is still "Em Elaboração" with no related data, and
    ''' the user's authorization. The PPAVersao rows, the history rows and a log entry are written
    ''' in one transaction. Any failure rolls back and clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo TrataErro

        If Not supPermiteExclusao(Me, False, True) Then
            Exit Sub
        End If

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If

        ' The status is read again and compared with the caption saved when the amendment was
        ' loaded. A difference cancels the delete.
        If lblidStatusPPA.Caption <> funBuscaStatusPPA(If(glbModuloPPA, glbDadosPPA.cdPPA, glbDadosLDO.DtAnoReferencia),
                                                      CInt(Val(mskNrAlteracaoLegal.Text))) Then
            supSMsgBox("A situação da Alteração Legal selecionada foi modificada por outro usuário. O processo será cancelado!", vbExclamation)
            supLimpaForm(Me)
            Exit Sub
        End If

        If lblidStatusPPA.Caption <> "Em Elaboração" Or funAlteracaoLegalPossuiDados(CInt(mskNrAlteracaoLegal.Text)) Then
            supSMsgBox("A Alteração Legal não poderá ser modificada pois já possui Metas e Estimativas cadastradas. O processo será cancelado!", vbExclamation)
            supLimpaForm(Me)
            Exit Sub
        End If

        'Valida se usuário pode excluir
        If Not supVerificaAutorizacao(
            sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        Call sugBeginTrans()

        glbSQL = "DELETE * FROM PPAVersao"
        glbSQL = glbSQL & " WHERE nrVersao = " & mskNrAlteracaoLegal.Text
        glbSQL = glbSQL & " And dtAlteracao Is Not NULL"
        ' Rows are scoped by PPA key in PPA mode and by LDO year in LDO mode, the same keys used
        ' to load them.
        If glbModuloPPA Then
            glbSQL = glbSQL & " And cdchaveprimaria = " & glbDadosPPA.cdPPA
        ElseIf glbModuloLDO Then
            glbSQL = glbSQL & " And DtAnoReferencia = " & glbDadosLDO.DtAnoReferencia
        End If

        If supCreateRecordset(glbSQL, BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpDynaset,
                           glbPlataforma) <> OK Then

            Call sugRollback()
            supLimpaForm(Me)
            Exit Sub
        End If

        glbSQL = "DELETE * FROM PPAVersaoHistorico"
        glbSQL = glbSQL & " WHERE nrVersao = " & mskNrAlteracaoLegal.Text
        If glbModuloPPA Then
            glbSQL = glbSQL & " And cdchaveprimaria = " & glbDadosPPA.cdPPA
        ElseIf glbModuloLDO Then
            glbSQL = glbSQL & " And DtAnoReferencia = " & glbDadosLDO.DtAnoReferencia
        End If

        If supCreateRecordset(glbSQL, BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpDynaset,
                           glbPlataforma) <> OK Then

            Call sugRollback()
            supLimpaForm(Me)
            Exit Sub
        End If

        'grava log
        glbFuncao = Me.Caption
        glbServico = "Exclusão (PPAVersao): " &
                    "cdUsuario: " & CStr(glbCdUsuario)
        glbServico = glbServico & ", nrVersao: " & mskNrAlteracaoLegal.Text
        ' The log is written inside the transaction, so a failed log entry also undoes both
        ' deletes.
        If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
            Call sugRollback()
            supLimpaForm(Me)
            Exit Sub

        End If

        Call sugCommitTrans()
        supLimpaForm(Me)
        Exit Sub

TrataErro:

        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, and 2
        ' clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Returns True when the grid is disabled. Otherwise each row must be either fully empty (no
    ''' year, no number, no positive type) or have a year. When that year's LDO is not in
    ''' elaboration, a number and a type are also required. The focus moves to the first failing
    ''' cell.
    ''' </summary>
    Private Function funValidaGridLDOVazio() As Boolean
        Dim locAnoLDO As Short
        Dim locTipoFundamento As Short
        Dim locNrFundamentoLegal As String

        Dim locIndex As Short

        If Not trgLDO.Enabled Then
            funValidaGridLDOVazio = True
            Exit Function
        Else
            funValidaGridLDOVazio = False
        End If

        For locIndex = 1 To glfClasseGrid.NrRegistros
            locAnoLDO = Val(glfClasseGrid.Registros(locIndex, "dtAnoReferencia"))
            locNrFundamentoLegal = glfClasseGrid.Registros(locIndex, "nrFundamentoLegalLDO")
            locTipoFundamento =
                Val(glfClasseGrid.Registros(locIndex, "idFundamentoLegalLDO"))
            If Not (locAnoLDO > 0) And Not (Trim(locNrFundamentoLegal) <> "") And Not (locTipoFundamento > 0) Then
                'Se os 3 valores estiverem vazios proxima registro
            Else
                If locAnoLDO = 0 Then
                    supSMsgBox("O campo 'Ano da LDO' deve ser preenchido!", vbExclamation)
                    trgLDO.RowIndex = locIndex
                    trgLDO.ColumnIndex = 1
                    trgLDO.SetFocus()
                    Exit Function
                End If

                If Not fugLDOEmElaboracao(locAnoLDO, "") Then

                    If Not (Trim(locNrFundamentoLegal) <> "") Then
                        supSMsgBox("O campo 'Núm. do Fundamento Legal' da LDO deve ser preenchido!", vbExclamation)
                        trgLDO.RowIndex = locIndex
                        trgLDO.ColumnIndex = 2
                        trgLDO.SetFocus()
                        Exit Function
                    End If
                    If locTipoFundamento = 0 Then
                        supSMsgBox("O campo 'Tipo' da LDO deve ser preenchido!", vbExclamation)
                        trgLDO.RowIndex = locIndex
                        trgLDO.ColumnIndex = 4
                        trgLDO.SetFocus()
                        Exit Function
                    End If
                End If
            End If
        Next

        funValidaGridLDOVazio = True

    End Function


    ''' <summary>
    ''' Rejects the first row whose positive type differs from the PPA basis type, or whose year's
    ''' LDO is in elaboration, and puts the focus on the matching cell. It returns True only when
    ''' every row passes.
    ''' </summary>
    Private Function funValidaCamposLDOPPAGrid() As Boolean
        Dim locIndex As Short
        Dim locAnoLDO As Short
        Dim locTipoFundamento As Short
        Dim locStsLDO As String

        funValidaCamposLDOPPAGrid = False

        For locIndex = 1 To glfClasseGrid.NrRegistros
            locTipoFundamento = Val(glfClasseGrid.Registros(locIndex, "idFundamentoLegalLDO"))
            'Valida se o tipo de fundamento inserido é o mesmo do PPA
            If glfFundamentoLegalPPA.FundamentoLegalSelecionadoModel.Tipo <> locTipoFundamento And locTipoFundamento > 0 Then
                supSMsgBox("Tipo de Fundamento Legal da LDO deve ser o mesmo do PPA!", vbExclamation)
                trgLDO.RowIndex = locIndex
                trgLDO.ColumnIndex = 4
                trgLDO.SetFocus()
                Exit Function
            End If

            'Valida se a LDO inserida já existe no morento ou se está em elaboração o número e tipo do fundamento não podem ser alterados.
            locAnoLDO = Val(glfClasseGrid.Registros(locIndex, "dtAnoReferencia"))
            If fugLDOEmElaboracao(locAnoLDO, locStsLDO) Then
                supSMsgBox(
                    "A LDO do exercício " & Val(glfClasseGrid.Registros(locIndex, "dtAnoReferencia")) &
                    " está com a situação '" & locStsLDO & _
                    "' e por este motivo o Número e o Tipo do Fundamento Legal não podem ser alterados.", vbExclamation)
                trgLDO.RowIndex = locIndex
                trgLDO.ColumnIndex = 1
                trgLDO.SetFocus()
                Exit Function
            End If

        Next locIndex

        funValidaCamposLDOPPAGrid = True

    End Function

    ''' <summary>
    ''' Returns the start of validity of the basis with this number and type for the managing unit.
    ''' When none matches, it returns the fixed fallback date literal, which
    ''' funVerificaDataPublicacao also treats as absent.
    ''' </summary>
    Private Function funBuscaDataFundamento(ByVal parNroFundamentoLegal As String,
                                            ByVal paridFundamentoLegal As Short) As Date

        Dim lcFundamentoService As FundamentoLegalServico
        Dim lcFundamentoModel As FundamentoLegalViewModel

        lcFundamentoService = New FundamentoLegalServico(False)
        lcFundamentoModel =
            lcFundamentoService.Obter(VB6VariantMethods.Val6(glbCdUgCriacao), parNroFundamentoLegal, paridFundamentoLegal, glbDataBasePAODBC)
        If lcFundamentoModel IsNot Nothing Then
            funBuscaDataFundamento = lcFundamentoModel.DtInicioVigencia
        Else
            funBuscaDataFundamento = #12/30/1899#
        End If

    End Function

    ''' <summary>
    ''' Checks each row that has a year. For years in elaboration it first clears the basis fields.
    ''' A remaining number must exist, and its start year must not be later than the LDO basis start
    ''' year. The row's year must equal the first row's year or be one more. Example: rows Y and Y+1
    ''' pass, while rows Y and Y+2 fail.
    ''' </summary>
    Private Function funValidaFundamentoAnoGridLDO() As Boolean
        Dim locIndex As Short
        Dim locAnoFundamentoLegal As Short
        Dim locdtFundamentoInicial As Short
        Dim locFundamentoLegalDate As String

        locFundamentoLegalDate = ""
        locdtFundamentoInicial = Val(glfClasseGrid.Registros(1, "dtAnoReferencia"))


        funValidaFundamentoAnoGridLDO = False

        For locIndex = 1 To glfClasseGrid.NrRegistros
            ' ReferenceRow follows the loop so that the EditValor calls below clear the current
            ' row.
            trgLDO.ReferenceRow = locIndex

            If Val(glfClasseGrid.Registros(locIndex, "dtAnoReferencia")) > 0 Then

                locAnoFundamentoLegal = Val(glfClasseGrid.Registros(locIndex, "dtAnoReferencia"))
                If fugLDOEmElaboracao(locAnoFundamentoLegal, "") Then
                    If Trim(glfClasseGrid.Registros(locIndex, "nrFundamentoLegalLDO")) <> "" Then
                        glfClasseGrid.EditValor("nrFundamentoLegalLDO", "")
                        glfClasseGrid.EditValor("dsFundamentoLegalLDO", "")
                        glfClasseGrid.EditValor("idFundamentoLegalLDO", -1)
                        glfClasseGrid.EditValor("cdEmenta", "")

                    End If
                End If

                'Verifica se existe o fundamento legal
                If Trim(glfClasseGrid.Registros(locIndex, "nrFundamentoLegalLDO")) <> "" Then
                    locFundamentoLegalDate =
                        funBuscaDataFundamento(glfClasseGrid.Registros(locIndex, "nrFundamentoLegalLDO"),
                                                glfClasseGrid.Registros(locIndex, "idFundamentoLegalLDO"))
                    If locFundamentoLegalDate = "" Then
                        trgLDO.RowIndex = locIndex
                        trgLDO.ColumnIndex = 2 ' Coluna
                        supSMsgBox(
                            "Fundamento Legal " & glfClasseGrid.Registros(locIndex, "nrFundamentoLegalLDO") &
                            " não cadastrado!", vbExclamation)
                        trgLDO.SetFocus()
                        Exit Function
                    End If

                    'Verifica se o data de publicação é menor ou igual a utilizada para o ano 
                    If Year(locFundamentoLegalDate) > Year(glfFundamentoLegalLDO.FundamentoLegalSelecionadoModel.DtInicioVigencia) Then
                        supSMsgBox(
                            "A data do Fundamento Legal (" & locFundamentoLegalDate &
                            ") deve possuir a mesma vigência da LDO. Selecione outro Fundamento Legal!", vbExclamation)
                        trgLDO.RowIndex = locIndex
                        trgLDO.ColumnIndex = 2 ' Coluna
                        trgLDO.SetFocus()
                        Exit Function

                    End If
                End If

                'Verifica se o ano informado é o criado como inicial e sempre subsequente
                If Not (locdtFundamentoInicial = CShort(Val(glfClasseGrid.Registros(locIndex, "dtAnoReferencia"))) _
                Or locdtFundamentoInicial + 1 = CShort(Val(glfClasseGrid.Registros(locIndex, "dtAnoReferencia")))) Then

                    supSMsgBox("Somente é permitido cadastrar fundamento legal para anos subsequentes.", vbExclamation)
                    trgLDO.RowIndex = locIndex
                    trgLDO.ColumnIndex = 2 ' Coluna
                    trgLDO.SetFocus()
                    Exit Function
                End If
            End If

        Next locIndex

        funValidaFundamentoAnoGridLDO = True

    End Function

    ''' <summary>
    ''' Inserts one PPAVersao row with status EmElaboracao through clsContainerDB, then one
    ''' PPAVersaoHistorico row for the same PPA key, version and year. An empty year is stored as 0.
    ''' It returns False at the first failed write.
    ''' </summary>
    Private Function funInsertPPAVersaoEHistorico(ByVal parcdPPA As Short,
                                                  ByVal parNrAlteracaoLegal As Short,
                                                  ByVal parnrFundamentoLegal As String,
                                                  ByVal paridFundamentoLegal As Short,
                                                  ByVal parID_FUNDAMENTO_LEGAL As Integer,
                                                  ByVal parDtFundamentoLegal As Date,
                                                  ByVal parTxtdsAlteracao As String,
                                                  ByVal parDtAnoReferencia As String,
                                                  ByVal parNrFundamentoLegalLDO As String,
                                                  ByVal parIdFundamentoLegalLDO As String,
                                                  ByVal parID_FUNDAMENTO_LDO As Integer,
                                                  ByVal parAnoVigencia As Short) As Boolean


        Dim objVersao As clsContainerDB

        objVersao = New clsContainerDB

        ' clsContainerDB keeps seconds in dates here, so dtAlteracao is stored with its full time.
        objVersao.UtilizaSegundosData = True
        objVersao.Inicializar("PPAVersao", enuBancoFinanceira.Administrativo, TipoParametro.Banco)

        objVersao.FieldByName("cdChavePrimaria").AsInteger = parcdPPA
        objVersao.FieldByName("nrVersao").AsInteger = parNrAlteracaoLegal
        objVersao.FieldByName("nrFundamentoLegal").AsString = parnrFundamentoLegal
        objVersao.FieldByName("idFundamentoLegal").AsInteger = paridFundamentoLegal
        objVersao.FieldByName("ID_FUNDAMENTO_LEGAL").AsInteger = parID_FUNDAMENTO_LEGAL
        objVersao.FieldByName("idStatusPPA").AsInteger = enuStatusPPA.EmElaboracao
        objVersao.FieldByName("dtAlteracao").AsDate = parDtFundamentoLegal
        objVersao.FieldByName("dsAlteracao").AsString = parTxtdsAlteracao
        objVersao.FieldByName("dtAnoReferencia").AsInteger = parDtAnoReferencia
        objVersao.FieldByName("nrFundamentoLegalLDO").AsString = parNrFundamentoLegalLDO
        objVersao.FieldByName("idFundamentoLegalLDO").AsInteger = parIdFundamentoLegalLDO
        objVersao.FieldByName("ID_FUNDAMENTO_LDO").AsInteger = parID_FUNDAMENTO_LDO
        objVersao.FieldByName("dtAnoVigencia").AsInteger = parAnoVigencia

        If Not objVersao.Executar() Then
            funInsertPPAVersaoEHistorico = False
            Exit Function
        End If

        ' The INSERT ... SELECT uses an aggregate without GROUP BY, so it always yields one row.
        ' Example: existing cdHistorico values 1 and 2 produce 3, and none produces 1.
        If Not supExecutaSQL("INSERT INTO PPAVersaoHistorico (" &
                  " cdChavePrimaria" &
                  ", nrVersao" &
                  ", dtAnoReferencia" &
                  ", cdHistorico" &
                  ", idStatus" &
                  ", dtHistorico" &
                  ", dsHistorico" &
                  ", dtProcesso" &
                  ", nrFundamentoLegalLeiPPA" &
                  ", idFundamentoLegalLeiPPA" &
                  ", nrFundamentoLegalLeiLDO" &
                  ", idFundamentoLegalLeiLDO" &
                  ", idComEmendas" &
                  ", cdUsuario" &
                  " ) SELECT " & CStr(parcdPPA) & "," & CStr(parNrAlteracaoLegal) & "," &
                  (If(parDtAnoReferencia = "", 0, parDtAnoReferencia) & ",") &
                  "COALESCE(MAX(cdHistorico),0) + 1 , " &
                  CStr(0) & "," &
                  "GETDATE()," &
                  "'" & " " & "'," &
                  "#" & VB6Methods.Format6(parDtFundamentoLegal, "MM/DD/YYYY HH:MM:SS", 0, 0) & "#," &
                  "'" & " " & "'," &
                  "0," &
                  "'" & " " & "'," &
                  "0," &
                  "0," &
                  CStr(glbCdUsuario) &
                  " FROM PPAVersaoHistorico" &
                  " WHERE cdChavePrimaria=" & parcdPPA &
                  " AND nrVersao=" & parNrAlteracaoLegal &
                  " AND dtAnoReferencia=" & (If(parDtAnoReferencia = "", 0, parDtAnoReferencia)),
                  BD_PADRAO, glbDataBasePAODBC) Then
            funInsertPPAVersaoEHistorico = False
            Exit Function
        End If

        funInsertPPAVersaoEHistorico = True

    End Function

    ''' <summary>
    ''' In description-only mode it updates just dsAlteracao, scoped by PPA key, or by key 0 and
    ''' year in LDO mode. Otherwise it rewrites the basis columns, resets the status and the Lei and
    ''' emendas columns, and updates the year in the history. A parAnoAnterior other than -1 limits
    ''' each update to the row stored under that old year.
    ''' </summary>
    Private Function funUpdatePPAVersaoEHistorico(ByVal parcdPPA As Short,
                                                  ByVal parNrAlteracaoLegal As Short,
                                                  ByVal parnrFundamentoLegal As String,
                                                  ByVal paridFundamentoLegal As Short,
                                                  ByVal parID_FUNDAMENTO_LEGAL As Integer,
                                                  ByVal parDtFundamentoLegal As Date,
                                                  ByVal parTxtdsAlteracao As String,
                                                  ByVal parDtAnoReferencia As String,
                                                  ByVal parNrFundamentoLegalLDO As String,
                                                  ByVal parIdFundamentoLegalLDO As String,
                                                  ByVal parID_FUNDAMENTO_LDO As Integer,
                                                  ByVal parAnoVigencia As Short,
                                                  ByVal parLocSoDescricao As Boolean,
                                                  ByVal parAnoAnterior As Short) As Boolean
        Dim locSQL As String

        locSQL = ""
        funUpdatePPAVersaoEHistorico = True

        If parLocSoDescricao = True Then
            locSQL = "UPDATE PPAVersao SET"
            locSQL = locSQL & " dsAlteracao = " & Chr(34) & supDuplicaAspas(parTxtdsAlteracao) & Chr(34)
            locSQL = locSQL & " WHERE nrVersao = " & Val(parNrAlteracaoLegal)
            If glbModuloPPA Then
                locSQL = locSQL & " AND cdChavePrimaria = " & parcdPPA
            Else
                locSQL = locSQL & " AND cdChavePrimaria = 0"
                locSQL = locSQL & " AND dtAnoReferencia = " & parDtAnoReferencia
            End If
            locSQL = locSQL & " AND dtAlteracao IS NOT NULL"

            If supCreateRecordset(locSQL, BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpDynaset,
                                   glbPlataforma) <> OK Then
                funUpdatePPAVersaoEHistorico = False
                Exit Function
            End If
        Else
            ' Atualiza PPAVersao
            locSQL = "UPDATE PPAVersao SET"
            locSQL = locSQL & "  nrFundamentoLegal   = " & funSQLAjustaString_SQLSemConversao(parnrFundamentoLegal)
            locSQL = locSQL & ", idFundamentoLegal   = " & paridFundamentoLegal
            locSQL = locSQL & ", ID_FUNDAMENTO_LEGAL = " & parID_FUNDAMENTO_LEGAL
            locSQL = locSQL & ", idStatusPPA         = " & enuStatusPPA.EmElaboracao
            locSQL = locSQL & ", dtAlteracao         = " & funSQLAjustaDataHora_SQLSemConversao(parDtFundamentoLegal)
            locSQL = locSQL & ", dsAlteracao         = " & funSQLAjustaString_SQLSemConversao(parTxtdsAlteracao)
            locSQL = locSQL & ", dtAnoReferencia     = " & If(parDtAnoReferencia = "", 0, parDtAnoReferencia)
            locSQL = locSQL & ", nrFundamentoLegalLDO= " & funSQLAjustaString_SQLSemConversao(parNrFundamentoLegalLDO)
            locSQL = locSQL & ", idFundamentoLegalLDO= " & Val(parIdFundamentoLegalLDO)
            locSQL = locSQL & ", ID_FUNDAMENTO_LDO   = " & parID_FUNDAMENTO_LDO
            locSQL = locSQL & ", nrFundamentoLegalLeiPPA = ' '"
            locSQL = locSQL & ", idFundamentoLegalLeiPPA = 0"
            locSQL = locSQL & ", nrFundamentoLegalLeiLDO = ' '"
            locSQL = locSQL & ", idFundamentoLegalLeiLDO = 0"
            locSQL = locSQL & ", idComEmendas = 0"
            locSQL = locSQL & ", idStatusEmendas = 0"
            locSQL = locSQL & ", dtAnoVigencia = " & Val(parAnoVigencia)
            locSQL = locSQL & "  WHERE cdChavePrimaria = " & Val(parcdPPA)
            locSQL = locSQL & "  AND nrVersao = " & Val(parNrAlteracaoLegal)
            ' Filtering on the old year lets the row's year itself be changed by the same UPDATE.
            If parAnoAnterior <> -1 Then
                locSQL = locSQL & "  AND dtAnoReferencia = " & CStr(parAnoAnterior)
            End If

            ' A failure sets the result to False, but the two history updates that follow still
            ' run.
            If supCreateRecordset(locSQL, BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpDynaset,
                                   glbPlataforma) <> OK Then
                funUpdatePPAVersaoEHistorico = False
            End If

            ' Atualiza histórico da Alteração Legal
            locSQL = "UPDATE PPAVersaoHistorico SET"
            locSQL = locSQL & " dtProcesso = #" & VB6Methods.Format6(parDtFundamentoLegal, "MM/DD/YYYY HH:MM:SS", 0, 0) & "#"
            locSQL = locSQL & ", dtAnoReferencia = " & If(parDtAnoReferencia = "", 0, parDtAnoReferencia)
            locSQL = locSQL & "  WHERE cdChavePrimaria = " & Val(parcdPPA)
            locSQL = locSQL & "  AND nrVersao = " & Val(parNrAlteracaoLegal)
            locSQL = locSQL & "  AND idStatus = " & 0
            If parAnoAnterior <> -1 Then
                locSQL = locSQL & "  AND dtAnoReferencia = " & CStr(parAnoAnterior)
            End If

            If supCreateRecordset(locSQL, BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpDynaset,
                                   glbPlataforma) <> OK Then
                funUpdatePPAVersaoEHistorico = False
            End If

            locSQL = "UPDATE PPAVersaoHistorico SET"
            locSQL = locSQL & " dtAnoReferencia = " & If(parDtAnoReferencia = "", 0, parDtAnoReferencia)
            locSQL = locSQL & "  WHERE cdChavePrimaria = " & Val(parcdPPA)
            locSQL = locSQL & "  AND nrVersao = " & Val(parNrAlteracaoLegal)
            locSQL = locSQL & "  AND idStatus <> " & 0
            If parAnoAnterior <> -1 Then
                locSQL = locSQL & "  AND dtAnoReferencia = " & CStr(parAnoAnterior)
            End If

            If supCreateRecordset(locSQL, BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpDynaset,
                                   glbPlataforma) <> OK Then
                funUpdatePPAVersaoEHistorico = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True at the first row with a non-empty LDO number, and False when no row has one or
    ''' the grid is empty.
    ''' </summary>
    Private Function funInformouNrFundamentoLDO() As Boolean
        Dim locIndex As Short

        funInformouNrFundamentoLDO = True


        For locIndex = 1 To glfClasseGrid.NrRegistros
            If Trim(glfClasseGrid.Registros(locIndex, "nrFundamentoLegalLDO") <> "") Then
                Exit Function
            End If
        Next locIndex

        funInformouNrFundamentoLDO = False

    End Function

    ''' <summary>
    ''' Version 1 is never deleted here: the function reports success without running any statement.
    ''' For other versions it removes the PPAVersao row and then its history for the given PPA key
    ''' and year, stopping with False at the first failure.
    ''' </summary>
    Private Function funDeletePPAVersaoEHistorico(
        ByVal parcdPPA As Short,
        ByVal parNrAlteracaoLegal As Short,
        ByVal parDtAnoReferencia As Short) As Boolean

        If parNrAlteracaoLegal = 1 Then
            funDeletePPAVersaoEHistorico = True
            Exit Function
        End If

        funDeletePPAVersaoEHistorico = False

        ' Deleta PPAVersao
        If supCreateRecordset(
"DELETE FROM PPAVersao " &
" WHERE nrVersao = " & CStr(parNrAlteracaoLegal) &
" AND cdChavePrimaria = " & CStr(parcdPPA) &
" AND dtAnoReferencia = " & CStr(parDtAnoReferencia) &
" AND dtAlteracao IS NOT NULL",
            BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpDynaset, glbPlataforma) <> OK Then
            Exit Function
        End If

        ' Deleta histórico da Alteração Legal
        If supCreateRecordset(
        "DELETE FROM PPAVersaoHistorico " &
        " WHERE nrVersao = " & CStr(parNrAlteracaoLegal) &
        " AND cdChavePrimaria = " & CStr(parcdPPA) &
        " AND dtAnoReferencia = " & CStr(parDtAnoReferencia),
        BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpDynaset, glbPlataforma) <> OK Then
            Exit Function
        End If

        funDeletePPAVersaoEHistorico = True
    End Function

    ''' <summary>
    ''' Returns True when a dated PPAVersao row exists for the PPA key, version and year. A failed
    ''' query counts as not found.
    ''' </summary>
    Private Function funExisteRegistroPPAVersao(
        ByVal parcdPPA As Short,
        ByVal parNrAlteracaoLegal As Short,
        ByVal parDtAnoReferencia As Short) As Boolean
        Dim locSQL As String
        Dim locRstLDO As DAORecordset

        locSQL = "SELECT nrVersao FROM PPAVersao "

        funExisteRegistroPPAVersao = False
        If supCreateRecordset(
            locSQL &
            " WHERE nrVersao = " & CStr(parNrAlteracaoLegal) &
            " AND cdChavePrimaria = " & CStr(parcdPPA) &
            " AND dtAnoReferencia = " & CStr(parDtAnoReferencia) &
            " AND dtAlteracao IS NOT NULL",
            BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma, locRstLDO) _
            <> OK Then
            Exit Function
        Else
            funExisteRegistroPPAVersao = Not locRstLDO.EOF
            locRstLDO.Close()
        End If

    End Function

    ''' <summary>
    ''' Compares grid row parIndex with the AnosLDO snapshot on year, number and type, ignoring
    ''' ementa. parIndex must lie within AnosLDO's bounds.
    ''' </summary>
    Public Function funRegistroAlterado(ByVal parIndex As Short) As Boolean

        funRegistroAlterado = False
        If Not (AnosLDO(parIndex).Ano = Val(glfClasseGrid.Registros(parIndex, "dtAnoReferencia"))) Or _
                AnosLDO(parIndex).nrFundamento <> glfClasseGrid.Registros(parIndex, "nrFundamentoLegalLDO") Or _
                AnosLDO(parIndex).idFundamento <> Val(glfClasseGrid.Registros(parIndex, "idFundamentoLegalLDO")) Then

            funRegistroAlterado = True
        End If

    End Function

    ''' <summary>
    ''' Returns the latest dtAlteracao of version 1 for an LDO year. It returns today's date when
    ''' the year is 0 or the query fails.
    ''' </summary>
    Private Function funRetornaDataFundamentoInicialLDO(ByVal parAno As Short) As Date
        Dim locSQL As String
        Dim locSnapShot As DAORecordset

        funRetornaDataFundamentoInicialLDO = Today
        If parAno <> 0 Then

            locSQL =
                "SELECT max(dtAlteracao) dtAlteracao FROM PPAVersao " &
                " WHERE nrVersao = 1 " &
                " AND dtAnoReferencia = " & parAno

            If supCreateRecordset(locSQL, BD_PADRAO, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly,
                                   glbPlataforma, locSnapShot) = OK Then
                If Not locSnapShot.EOF Then
                    funRetornaDataFundamentoInicialLDO = locSnapShot("dtAlteracao").Value
                End If

            End If
        End If
    End Function

    ''' <summary>
    ''' Resolves a grid row's number, type and ementa to the basis Id, or 0 when none matches.
    ''' funFundamentoLegalUtilizado feeds this Id into its reuse query.
    ''' </summary>
    Private Function funRetornaIDFundamentoLegal(ByVal parContador As Integer) As Integer

        Dim lcFundamentoService As FundamentoLegalServico
        Dim lcFundamentoModel As FundamentoLegalViewModel

        lcFundamentoService = New FundamentoLegalServico(False)
        lcFundamentoModel =
            lcFundamentoService.Obter(
                VB6VariantMethods.Val6(glbCdUgCriacao), glfClasseGrid.Registros(parContador, "nrFundamentoLegalLDO"),
                Val(glfClasseGrid.Registros(parContador, "idFundamentoLegalLDO")),
                Val(glfClasseGrid.Registros(parContador, "cdEmenta")), glbDataBasePAODBC)
        If lcFundamentoModel IsNot Nothing Then
            funRetornaIDFundamentoLegal = lcFundamentoModel.Id
        Else
            funRetornaIDFundamentoLegal = 0
        End If

    End Function

    ''' <summary>
    ''' Resets the form for a new entry: clears the read-only flag, re-enables every input, turns
    ''' off both buttons, proposes the next amendment number, clears both basis helpers and empties
    ''' the grid.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        glfinSomenteConsulta = False

        mskNrAlteracaoLegal.Enabled = True
        mskNrAlteracaoLegal.Clear()
        txtdsAlteracao.Clear()
        lblidStatusPPA.Caption = ""
        chkinUtilizaMesmoFundamentoLegal.Value = VBRUN.CheckBoxConstants.vbUnchecked

        txtdsAlteracao.Enabled = True
        chkinUtilizaMesmoFundamentoLegal.Enabled = True
        framePPA.Enabled = True
        msknrFundamentoPPA.Enabled = True
        frameLDO.Enabled = True
        chkinUtilizaMesmoFundamentoLegal.Enabled = True
        trgLDO.Enabled = True

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        glfcdEmenta = 0

        mskNrAlteracaoLegal.Text = funProximaAlteracaoLegal()
        glfFundamentoLegalPPA.subLimpaCampos()
        glfFundamentoLegalLDO.subLimpaCampos()
        ' After this the grid has no rows. trgLDO_Enter, trgLDO_Leave and trgLDO_CellValidate add
        ' blank rows back up to two.
        subLimpaGrid()

        supVoltaCampo(mskNrAlteracaoLegal)
    End Sub

    ''' <summary>
    ''' Proposes the next amendment number as one more than the largest number used by either the
    ''' PPA-owned rows or the LDO-owned (key 0) rows in scope. Example: a largest number of 4 gives
    ''' 5, and a non-positive result gives 1. A largest number of 999999 is returned unchanged. A
    ''' failed query returns 0.
    ''' </summary>
    Private Function funProximaAlteracaoLegal() As Integer

        glbSQL = " SELECT Max(nrversao) nrversao"
        glbSQL = glbSQL & " FROM  ( "
        glbSQL = glbSQL & " SELECT MAX(nrVersao) nrVersao FROM PPAVersao "
        glbSQL = glbSQL & " WHERE dtAlteracao IS NOT NULL"
        ' In LDO mode the first branch also counts rows of the PPA whose range covers the LDO
        ' year, so both modes draw from one shared sequence.
        If glbModuloPPA Then
            glbSQL = glbSQL & "  AND cdchaveprimaria = " & glbDadosPPA.cdPPA
        ElseIf glbModuloLDO Then
            glbSQL = glbSQL & "  AND (dtanoreferencia = " & glbDadosLDO.DtAnoReferencia
            glbSQL = glbSQL & "       OR (cdchaveprimaria = ( SELECT cdchaveprimaria FROM PPA Where dtinicioppa <= " & glbDadosLDO.DtAnoReferencia
            glbSQL = glbSQL & "                                                                 AND dtfinalppa >= " & glbDadosLDO.DtAnoReferencia
            glbSQL = glbSQL & "                              )))                                   "
        End If
        glbSQL = glbSQL & "  UNION "
        glbSQL = glbSQL & " SELECT MAX(nrVersao) nrVersao FROM PPAVersao "
        glbSQL = glbSQL & " WHERE dtAlteracao IS NOT NULL"
        glbSQL = glbSQL & "  AND cdchaveprimaria =  0 "
        If glbModuloPPA Then
            glbSQL = glbSQL & "  AND dtanoreferencia >= " & glbDadosPPA.DataInicial
            glbSQL = glbSQL & "  AND dtanoreferencia <= " & glbDadosPPA.DataFinal
        ElseIf glbModuloLDO Then
            glbSQL = glbSQL & "  AND dtanoreferencia = " & glbDadosLDO.DtAnoReferencia
        End If
        glbSQL = glbSQL & " ) M "

        If supCreateRecordset(glbSQL, BD_PADRAO, glbDataBasePA, glbDataBasePAODBC,
                                TipoRecordset.snpForwardOnly, glbPlataforma) <> OK Then
            Exit Function
        End If

        If glbSnapShot("nrVersao").Value > 0 Then
            If glbSnapShot("nrVersao").Value = 999999 Then
                funProximaAlteracaoLegal = glbSnapShot("nrVersao").Value
            Else
                funProximaAlteracaoLegal = glbSnapShot("nrVersao").Value + 1
            End If
        Else
            funProximaAlteracaoLegal = 1
        End If
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Records which grid row the user deleted, using the row number as the index into
    ''' glfLinhaExcluida.
    ''' </summary>
    Private Sub trgLDO_RowDelete(ByVal Row As Integer) Handles trgLDO.RowDelete
        glfLinhaExcluida(Row) = True

    End Sub

    ''' <summary>
    ''' Keeps at least two rows whenever the grid gets focus. Example: with 0 rows two blank rows
    ''' are added, and with 1 row one is added.
    ''' </summary>
    Private Sub trgLDO_Enter() Handles trgLDO.Enter
        If glfClasseGrid.NrRegistros < 2 Then
            subInsereRegistrosPadrao(2 - glfClasseGrid.NrRegistros)
        End If
    End Sub

    ''' <summary>
    ''' Same padding on leave, so the two-row layout survives deletions.
    ''' </summary>
    Private Sub trgLDO_Leave() Handles trgLDO.Leave
        If glfClasseGrid.NrRegistros < 2 Then
            subInsereRegistrosPadrao(2 - glfClasseGrid.NrRegistros)
        End If
    End Sub

    ''' <summary>
    ''' Same padding during cell validation. The event's arguments are not changed.
    ''' </summary>
    Private Sub trgLDO_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLDO.CellValidate
        If glfClasseGrid.NrRegistros < 2 Then
            subInsereRegistrosPadrao(2 - glfClasseGrid.NrRegistros)
        End If
    End Sub

    ''' <summary>
    ''' Runs the field validation and the filled check. Neither result triggers anything further in
    ''' this handler.
    ''' </summary>
    Private Sub txtdsAlteracao_Leave() Handles txtdsAlteracao.Leave
        If Not supValidaCampo(txtdsAlteracao) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtdsAlteracao) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Runs the chosen extra button option, then returns the focus to the first enabled field among
    ''' the amendment number, the PPA number and the LDO number.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal name As String) Handles sbbButtonBar.OutrosEventos

        subExecutaOpcaoBarraBotoesTela(name)

        If mskNrAlteracaoLegal.Enabled Then
            subVoltaCampo(mskNrAlteracaoLegal)
            Exit Sub
        End If

        If msknrFundamentoPPA.Enabled Then
            subVoltaCampo(msknrFundamentoPPA)
            Exit Sub
        End If

        If msknrFundamentoLDO.Enabled Then
            subVoltaCampo(msknrFundamentoLDO)
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' Rejects a publication date that is in the same year as the fallback date from
    ''' funBuscaDataFundamento, equals the default Date value (Nothing), or equals
    ''' DateTime.MaxValue. The message is returned through parMensagem.
    ''' </summary>
    Private Function funVerificaDataPublicacao(ByVal parDataPublicacao As Date, ByRef parMensagem As String) As Boolean

        If parDataPublicacao.Year = 1899 OrElse parDataPublicacao = Nothing OrElse parDataPublicacao = DateTime.MaxValue Then
            parMensagem =
                "O Fundamento Legal informado não possui Data de Publicação que é um campo obrigatório para Alterações Legais. Selecione outro Fundamento Legal!"
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Cancels the PPA helper's leave and passes the message back when the selected basis has no
    ''' usable publication date.
    ''' </summary>
    Private Sub glfFundamentoLegalPPA_ValidacoesAdicionaisLeaveFundamentoLegal(sender As Object, e As FundamentoLegalPadraoCamposEventArgs) Handles glfFundamentoLegalPPA.ValidacoesAdicionaisLeaveFundamentoLegal

        Dim lcMensagem As String = ""

        If Not funVerificaDataPublicacao(e.FundamentoLegal.DtPublicacao, lcMensagem) Then
            e.CancelaExecucao = True
            e.Mensagem = lcMensagem
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Same publication-date rule for the LDO helper, so both bases must carry a publication date.
    ''' </summary>
    Private Sub glfFundamentoLegalLDO_ValidacoesAdicionaisLeaveFundamentoLegal(sender As Object, e As FundamentoLegalPadraoCamposEventArgs) Handles glfFundamentoLegalLDO.ValidacoesAdicionaisLeaveFundamentoLegal

        Dim lcMensagem As String = ""

        If Not funVerificaDataPublicacao(e.FundamentoLegal.DtPublicacao, lcMensagem) Then
            e.CancelaExecucao = True
            e.Mensagem = lcMensagem
            Exit Sub
        End If

    End Sub
End Class
