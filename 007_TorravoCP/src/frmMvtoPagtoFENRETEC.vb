' Edits the extra data of one payment movement: the due date, the justification date and the
' accounting-deadline date, plus the receiving bank, agency and account for empenho categories
' above 1. The user enters the values in a fixed order: the unidade gestora, the year and the
' empenho number, then the subempenho and the movement sequence. Each Leave handler checks its
' field against the database, and the empenho handler records the category in locCatEmpenho, which
' later steps read. Once a valid sequence is loaded, the key fields are locked and Grava is
' enabled. Grava then writes the dates to SC_Movimento or RJ_Movimento, depending on
' glbUFPrefeitura, and the bank data to Movimento, all in one transaction.
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports VBLibrary

Public Class frmMvtoPagtoFENRETEC
    ''' <summary>
    ''' Shared by several handlers for different queries (the subempenho check, the movement-exists
    ''' check and the full movement load); each handler closes it before returning.
    ''' </summary>
    Dim snpMovimento As DAORecordset
    ''' <summary>
    ''' Reused by the UG Leave handler and the sequence load to fetch the UG description.
    ''' </summary>
    Dim snpUnidadeGestora As DAORecordset
    ''' <summary>
    ''' Filled by supValidaData with the parsed due date; the justification check and Grava both
    ''' read it, so the due-date field must be validated first.
    ''' </summary>
    Dim locDtExigibilidade As Object
    ''' <summary>
    ''' Parsed justification date, filled by supValidaData. Grava only formats it into SQL when the
    ''' justification field is not empty.
    ''' </summary>
    Dim locdtJustificativa As Object
    ''' <summary>
    ''' Parsed accounting-deadline date. Grava only validates it for SC from 2005 onward, which is
    ''' the only case where the field is made visible.
    ''' </summary>
    Dim locdtPrazoPrestacaoContas As Object
    ''' <summary>
    ''' First-paint flag, stored as Short. Assigning True makes it -1, which still compares equal to
    ''' True in Form_Paint.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Empenho category copied from Empenho.cdCatEmpenho in txtNrEmpenho_Leave. A value greater
    ''' than 1 shows the bank fields and makes them mandatory in Grava.
    ''' </summary>
    Dim locCatEmpenho As Short

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Applies help ids, button permissions, centring and transparent labels, and arms the one-time
    ''' clear that Form_Paint performs.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        locPrimeiraVez = True
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
    End Sub

    ''' <summary>
    ''' Clears the form only on the first paint: the flag drops from -1 to 0, so later repaints
    ''' leave user input alone.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If locPrimeiraVez = True Then
            locPrimeiraVez = 0
            supLimpaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Pre-fills the empenho year with the year of the global movement date when the field is
    ''' entered empty.
    ''' </summary>
    Private Sub mskAnoEmpenho_Enter() Handles mskAnoEmpenho.Enter
        If mskAnoEmpenho.Text = "" Then
            mskAnoEmpenho.Text = Year(glbDtMovimento)
        End If
    End Sub

    ''' <summary>
    ''' Accepts years from 1990 to the movement-date year. For example, with a movement date in
    ''' 2024, 1989 and 2025 are rejected and focus returns to the field. Because of this bound,
    ''' later "year &lt; movement year" checks only ever separate past years from the current year.
    ''' </summary>
    Private Sub mskAnoEmpenho_Leave() Handles mskAnoEmpenho.Leave
        If supValidaCampo(mskAnoEmpenho) Then
            If supCampoPreenchido(mskAnoEmpenho) Then
                If Val(mskAnoEmpenho.Text) < 1990 Or Val(mskAnoEmpenho.Text) > Year(glbDtMovimento) Then
                    supSMsgBox("M1601 - Ano inválido!", vbInformation)
                    supVoltaCampo(mskAnoEmpenho)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    Private Sub mskcdBancoRecebedor_Leave() Handles mskcdBancoRecebedor.Leave

        If supValidaCampo(mskcdBancoRecebedor) Then
            If supCampoPreenchido(mskcdBancoRecebedor) Then
                mskcdBancoRecebedor.Text = mskcdBancoRecebedor.Text

            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the glbWhere filter used by the UG lookup. In the IAcetil entry with institution type
    ''' 1, it allows UGs of type 1 or UGs with idFormaContabilizacao = 1. A glbPermissaoUG of 9999
    ''' means the user may pick any UG; any other value limits the list to that single code. Codes
    ''' of 9998 and above are always excluded.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        If SISTEMA_ENTRADA = "IAcetil" Then
            If glbTipoInstituicao = 1 Then
                glbWhere = " (idTipoInstituicao = 1"
                glbWhere = glbWhere & " OR (idTipoInstituicao <> 1 AND idFormaContabilizacao = 1))"
                glbWhere = glbWhere & " AND cdUnidadeGestora < 9998"
            Else
                glbWhere = " cdUnidadeGestora < 9998"
            End If
        Else
            If glbPermissaoUG = 9999 Then
                If glbTipoInstituicao = 1 Then
                    glbWhere = "(cdUnidadeGestora < 9998 And cdUnidadeGestora <> 0 And idFormaContabilizacao = 1) or cdUnidadeGestora = 0 "
                Else
                    glbWhere = "cdUnidadeGestora < 9998"
                End If
            Else
                glbWhere = " cdUnidadeGestora = " & glbPermissaoUG
            End If
        End If
        ' A non-empty glbItemSelect means the user picked a row. The code is padded to four digits
        ' (7 becomes "0007"), the selection is reset to null so a stale value cannot be reused,
        ' and TAB moves focus on so the UG Leave validation runs.
        funConsultaTabela("UnidadeGestora", True)
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' A blank UG falls back to the creation UG. The value is normalised to four digits, codes
    ''' above 9997 are rejected, and it must exist in UnidadeGestora.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        If supValidaCampo(mskcdUG) Then
            If Trim(mskcdUG.Text) = "" Then
                mskcdUG.Text = glbCdUgCriacao
            End If
            mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
            If Val(mskcdUG.Text) > 9997 Then
                supSMsgBox("Unidade gestora inválida!", vbInformation)
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If
            glbSQL = "SELECT * FROM UnidadeGestora "
            glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, [glbPlataforma], snpUnidadeGestora) Then Exit Sub
            If snpUnidadeGestora.EOF Then
                supSMsgBox("Unidade Gestora não cadastrada!", vbInformation)
                snpUnidadeGestora.Close()
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If
            ' The description label is set before the accounting-form check, so a rejected UG
            ' still shows its name.
            lbldsUnidadeGestora.Caption = snpUnidadeGestora!dsUnidadeGestora.Value
            ' For institution type 1, only UGs with idFormaContabilizacao = 1 are accepted; other
            ' accounting forms are refused here.
            If glbTipoInstituicao = 1 And snpUnidadeGestora!idFormaContabilizacao.Value <> 1 Then
                supSMsgBox("Unidade Gestora com processamento descentralizado ou autônomo, não poderá ser usada!", vbInformation)
                snpUnidadeGestora.Close()
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If
            snpUnidadeGestora.Close()
            ' Outside the IAcetil entry, a user limited to one UG (glbPermissaoUG other than 9999)
            ' cannot type a different code. The recordset is already closed at this point, so only
            ' focus is returned.
            If SISTEMA_ENTRADA <> "IAcetil" Then
                If glbPermissaoUG <> 9999 Then
                    If Val(mskcdUG.Text) <> glbPermissaoUG Then
                        supSMsgBox("Unidade Gestora não Autorizada para este Usuário!", vbInformation)
                        supVoltaCampo(mskcdUG)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Validates the due date. supValidaData parses it into locDtExigibilidade, and the year must
    ''' fall between 1980 and the movement year plus ten. For example, with a 2024 movement date,
    ''' 1980 through 2034 pass.
    ''' </summary>
    Private Sub mskdtExigibilidade_Leave() Handles mskdtExigibilidade.Leave

        If supValidaCampo(mskdtExigibilidade) Then
            If supCampoPreenchido(mskdtExigibilidade) Then
                If Not (supValidaData(mskdtExigibilidade, locDtExigibilidade)) Then
                    supVoltaCampo(mskdtExigibilidade)
                    Exit Sub
                End If
                If Year(locDtExigibilidade) < 1980 Or Year(locDtExigibilidade) > (Year(glbDtMovimento) + 10) Then
                    supSMsgBox("Ano Inválido", vbInformation)
                    supVoltaCampo(mskdtExigibilidade)
                End If
                mskdtExigibilidade.Text = mskdtExigibilidade.Text
            End If
        End If

    End Sub

    ''' <summary>
    ''' The justification date is checked only when the due date is on or after the movement date,
    ''' or when the user has typed a justification. Both dates are compared as MM/DD/YYYY strings:
    ''' for example, "04/10/2024" against "03/15/2024" compares "04" with "03" first and yields
    ''' true.
    ''' </summary>
    Private Sub mskdtJustificativa_Leave() Handles mskdtJustificativa.Leave

        If supValidaCampo(mskdtJustificativa) Then
            If VB6Methods.Format6(locDtExigibilidade, "MM/DD/YYYY", 0, 0) >= VB6Methods.Format6(lbldtMovimento.Caption, "MM/DD/YYYY", 0, 0) OrElse supCampoPreenchido(mskdtJustificativa) Then

                If mskdtJustificativa.Text <> "" Then
                    If Not (supValidaData(mskdtJustificativa, locdtJustificativa)) Then
                        supVoltaCampo(mskdtJustificativa)
                        Exit Sub
                    End If
                    If Year(locdtJustificativa) < 1980 Or Year(locdtJustificativa) > (Year(glbDtMovimento) + 10) Then
                        supSMsgBox("Ano Inválido", vbInformation)
                        supVoltaCampo(mskdtJustificativa)
                    End If
                End If
                mskdtJustificativa.Text = mskdtJustificativa.Text
            End If
        End If

    End Sub

    ''' <summary>
    ''' An optional deadline date. When filled, it must parse, lie between 1980 and the movement
    ''' year plus ten, and not be earlier than the payment date shown in lbldtMovimento.
    ''' </summary>
    Private Sub mskDtPrazoPrestacaoContas_Leave() Handles mskdtPrazoPrestacaoContas.Leave

        If supValidaCampo(mskdtPrazoPrestacaoContas) Then

            If mskdtPrazoPrestacaoContas.Text <> "" Then
                If Not (supValidaData(mskdtPrazoPrestacaoContas, locdtPrazoPrestacaoContas)) Then
                    supVoltaCampo(mskdtPrazoPrestacaoContas)
                    Exit Sub
                End If
                If Year(locdtPrazoPrestacaoContas) < 1980 Or Year(locdtPrazoPrestacaoContas) > (Year(glbDtMovimento) + 10) Then
                    supSMsgBox("Ano Inválido", vbInformation)
                    supVoltaCampo(mskdtPrazoPrestacaoContas)
                End If
                ' DateDiff in days from the payment date to the deadline. For example, a payment
                ' on 10 May and a deadline on 9 May give -1 and are refused; the same day gives 0
                ' and is accepted.
                If VB6VariantMethods.DateDiff6("d", lbldtMovimento.Caption, locdtPrazoPrestacaoContas, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    supSMsgBox("Data Invalida, não pode ser menor que a data do pagamento!", vbInformation)
                    supVoltaCampo(mskdtPrazoPrestacaoContas)
                End If
            End If
            mskdtPrazoPrestacaoContas.Text = mskdtPrazoPrestacaoContas.Text

        End If

    End Sub

    ''' <summary>
    ''' Sets up the shared lookup globals (connection or database name by platform, title, table,
    ''' fields, return column, headers and widths) for sugConsultaTabela. On platform 1 the database
    ''' name is used; otherwise the connect string of the ODBC database is used.
    ''' </summary>
    Private Sub mskNrSequencia_ButtonClick() Handles msknrSequencia.ButtonClick

        If glbPlataforma <> 1 Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If
        glbTituloConsulta = "Movimento"
        glbNomeTabela = "Movimento"
        glbCampo = "@nrSequencia dtMovimento nrEmpenho nrSequenciaSubempenho vlMovimento"
        glbRetorno = "nrSequencia"
        ' Matches the validation in msknrSubempenho_Leave and msknrSequencia_Leave. SC empenhos
        ' from earlier years list type-453 movements whose Empenho category is 2 to 9. All other
        ' cases list type-445 movements.
        If glbUFPrefeitura = "SC" Then
            If Val(mskAnoEmpenho.Text) = Year(glbDtMovimento) Then
                glbSQL = "Select nrSequencia, dtMovimento, nrEmpenho, nrSequenciaSubempenho, vlMovimento "
                glbSQL = glbSQL & " From Movimento "
                glbSQL = glbSQL & " Where dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
                glbSQL = glbSQL & " AND nrEmpenho =  '" & Replace(txtnrEmpenho.Text, "'", "''") & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                glbSQL = glbSQL & " AND idEmpenho = 1"
                glbSQL = glbSQL & " AND cdTipoMovimento = 445"
            Else
                glbSQL = "SELECT Movimento.nrSequencia, Movimento.dtMovimento,"
                glbSQL = glbSQL & " Movimento.nrEmpenho, Movimento.nrSequenciaSubempenho,"
                glbSQL = glbSQL & " Movimento.vlMovimento"
                glbSQL = glbSQL & " FROM Movimento, Empenho"
                glbSQL = glbSQL & " WHERE Movimento.dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
                glbSQL = glbSQL & " AND Movimento.nrEmpenho =  '" & Replace(txtnrEmpenho.Text, "'", "''") & "'"
                glbSQL = glbSQL & " AND Movimento.nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                glbSQL = glbSQL & " AND Movimento.idEmpenho = 1"
                glbSQL = glbSQL & " AND Movimento.cdTipoMovimento = 453"
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = Empenho.cdUnidadeGestora"
                glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = Empenho.dtAnoEmissao"
                glbSQL = glbSQL & " AND Movimento.nrEmpenho = Empenho.nrEmpenho"
                glbSQL = glbSQL & " AND (Empenho.cdCatEmpenho >= 2 AND Empenho.cdCatEmpenho <= 9)"

            End If
        Else
            glbSQL = "Select nrSequencia, dtMovimento, nrEmpenho, nrSequenciaSubempenho, vlMovimento "
            glbSQL = glbSQL & " From Movimento "
            glbSQL = glbSQL & " Where dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
            glbSQL = glbSQL & " AND nrEmpenho =  '" & Replace(txtnrEmpenho.Text, "'", "''") & "'"
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
            glbSQL = glbSQL & " AND idEmpenho = 1"
            glbSQL = glbSQL & " AND cdTipoMovimento = 445"
        End If

        ' The "Movimento." qualifier works in both query shapes, because both name the table
        ' Movimento; the UG filter is appended to all three variants.
        glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & Val(mskcdUG.Text)
        glbSQL = glbSQL & " ORDER BY Movimento.nrSequencia"
        glbNomeColunas = "[Lançamento] [Data Mvto] [Empenho] [Subempenho] [Valor]"
        ' Five widths, one for each of the five column names above, in the same order.
        glbTamanhoColunas = "12 12 9 11 19"
        sugConsultaTabela(glbSQL)
        ' supRetiraRetorno extracts the nrSequencia column (set in glbRetorno) from the chosen
        ' row. TAB then triggers msknrSequencia_Leave to load the record.
        If glbItemSelect <> "" Then
            msknrSequencia.Text = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Loads the chosen movement joined to its Empenho, so cdCatEmpenho is available for the type
    ''' rule. It only runs when both the empenho and the sequence are filled, and it shows an
    ''' hourglass that every exit path resets.
    ''' </summary>
    Private Sub msknrSequencia_Leave() Handles msknrSequencia.Leave

        If supValidaCampo(msknrSequencia) Then
            If supCampoPreenchido(txtnrEmpenho) Then
                If supCampoPreenchido(msknrSequencia) Then
                    msknrSequencia.Text = msknrSequencia.Text
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                    glbSQL = "SELECT Movimento.*, Empenho.cdCatEmpenho"
                    glbSQL = glbSQL & " FROM Movimento, Empenho"
                    glbSQL = glbSQL & " WHERE Movimento.cdUnidadeGestora = " & Val(mskcdUG.Text)
                    glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
                    glbSQL = glbSQL & " AND Movimento.nrEmpenho =  '" & Replace(txtnrEmpenho.Text, "'", "''") & "'"
                    glbSQL = glbSQL & " AND Movimento.nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                    glbSQL = glbSQL & " AND Movimento.idEmpenho = 1"
                    glbSQL = glbSQL & " AND Movimento.nrSequencia = " & Val(msknrSequencia.Text)
                    glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = Empenho.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = Empenho.dtAnoEmissao"
                    glbSQL = glbSQL & " AND Movimento.nrEmpenho = Empenho.nrEmpenho"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, [glbPlataforma], snpMovimento) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    ' When no row is found, the message depends on whether a subempenho (a value
                    ' above 0) was given. The sequence is cleared and focus returns to it.
                    If snpMovimento.EOF Then
                        If Val(msknrSubempenho.Text) > 0 Then
                            supSMsgBox("Seqüência de movimento não encontrada para este subempenho!", vbInformation)
                        Else
                            supSMsgBox("Seqüência de movimento não encontrada para este empenho!", vbInformation)
                        End If
                        msknrSequencia.Text = ""
                        snpMovimento.Close()
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        supVoltaCampo(msknrSequencia)
                        Exit Sub
                    Else
                        ' Applies the same type rule as the lookup. Earlier-year SC movements must
                        ' be type 453 with category 2 to 9, and everything else must be type 445;
                        ' any other type is refused for editing.
                        If glbUFPrefeitura = "SC" And Val(mskAnoEmpenho.Text) < Year(glbDtMovimento) Then
                            If Not (snpMovimento!cdTipoMovimento.Value = 453 And (snpMovimento!cdCatEmpenho.Value >= 2 And snpMovimento!cdCatEmpenho.Value <= 9)) Then
                                supSMsgBox("Tipo de movimento inválido para alteração!", vbInformation)
                                msknrSequencia.Text = ""
                                snpMovimento.Close()
                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                supVoltaCampo(msknrSequencia)
                                Exit Sub
                            End If
                        Else
                            If snpMovimento!cdTipoMovimento.Value <> 445 Then
                                supSMsgBox("Tipo de movimento inválido para alteração!", vbInformation)
                                msknrSequencia.Text = ""
                                snpMovimento.Close()
                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                supVoltaCampo(msknrSequencia)
                                Exit Sub
                            End If
                        End If
                    End If

                    lbldtMovimento.Caption = snpMovimento!dtMovimento.Value
                    ' Shows the amount with thousands grouping and two decimals; for example,
                    ' 1234.5 is shown as 1,234.50.
                    lblvlMovimento.Caption = VB6Methods.Format6(snpMovimento!vlMovimento.Value, "###,###,###,##0.00", 0, 0)
                    lbldsHistoricoPadrao.Caption = snpMovimento!cdHistoricoPadrao.Value
                    ' locCatEmpenho comes from txtNrEmpenho_Leave, so the empenho field must have
                    ' been left before this runs. For categories other than 1, the bank fields are
                    ' filled from the movement, with database nulls shown as empty text.
                    If locCatEmpenho <> 1 Then
                        mskcdBancoRecebedor.Text = If(IsNull(snpMovimento!cdBanco.Value), "", snpMovimento!cdBanco.Value)
                        txtAgenciaRecebedora.Text = If(IsNull(snpMovimento!cdAgencia.Value), "", snpMovimento!cdAgencia.Value)
                        txtContaRecebedora.Text = If(IsNull(snpMovimento!cdContaCorrente.Value), "", snpMovimento!cdContaCorrente.Value)
                    End If
                    ' The history label becomes the code, two spaces, then the description
                    ' returned by funBuscaHistoricoPadrao.
                    lbldsHistoricoPadrao.Caption &= Space(2) & funBuscaHistoricoPadrao(snpMovimento!cdHistoricoPadrao.Value, False)
                    ' Re-syncs the UG field to the movement's own UG in four digits, then reloads
                    ' its description. A missing UG is reported in the label instead of blocking
                    ' the load.
                    mskcdUG.Text = VB6Methods.Format6(snpMovimento!cdUnidadeGestora.Value, "0000", 0, 0)
                    glbSQL = "SELECT dsUnidadeGestora FROM UnidadeGestora"
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, [glbPlataforma], snpUnidadeGestora) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    If Not snpUnidadeGestora.EOF Then
                        lbldsUnidadeGestora.Caption = snpUnidadeGestora!dsUnidadeGestora.Value
                    Else
                        lbldsUnidadeGestora.Caption = "Unidade Gestora não cadastrada!"
                    End If
                    snpUnidadeGestora.Close()
                    ' Reads the existing extra dates for this sequence and UG from the
                    ' state-specific table. The code then reads the result through glbSnapShot.
                    If glbUFPrefeitura = "SC" Then
                        glbSQL = "Select * From SC_Movimento Where nrSequencia = " & Val(msknrSequencia.Text)
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, [glbPlataforma]) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    ElseIf glbUFPrefeitura = "RJ" Then
                        glbSQL = "Select * From RJ_Movimento Where nrSequencia = " & Val(msknrSequencia.Text)
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, [glbPlataforma]) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    End If
                    ' Copies the stored due date directly; the justification and deadline dates
                    ' are shown as empty text when they are null.
                    If Not glbSnapShot.EOF Then
                        mskdtExigibilidade.Text = glbSnapShot!dtExigibilidade.Value
                        mskdtJustificativa.Text = If(IsNull(glbSnapShot!dtJustificativa.Value), "", glbSnapShot!dtJustificativa.Value)
                        mskdtPrazoPrestacaoContas.Text = If(IsNull(glbSnapShot!dtPrazoPrestacaoContas.Value), "", glbSnapShot!dtPrazoPrestacaoContas.Value)
                    End If
                    glbSnapShot.Close()
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    snpMovimento.Close()
                    ' Locks every key field so that Grava writes to exactly the record just
                    ' loaded, and enables Grava; Limpa reverses both.
                    mskAnoEmpenho.Enabled = False
                    txtnrEmpenho.Enabled = False
                    msknrSubempenho.Enabled = False
                    msknrSequencia.Enabled = False
                    mskcdUG.Enabled = False
                    sbbButtonBar.ButtonEnabled("Grava") = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' When a subempenho above 0 is given, first checks that it exists in Subempenho for this year,
    ''' empenho and UG. It then checks that at least one matching payment movement exists.
    ''' </summary>
    Private Sub msknrSubempenho_Leave() Handles msknrSubempenho.Leave

        If supValidaCampo(msknrSubempenho) Then
            If supCampoPreenchido(txtnrEmpenho) Then
                msknrSubempenho.Text = msknrSubempenho.Text
                If Val(msknrSubempenho.Text) > 0 Then
                    glbSQL = "SELECT nrEmpenho FROM Subempenho"
                    glbSQL = glbSQL & " WHERE dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
                    glbSQL = glbSQL & " AND nrEmpenho =  '" & Replace(txtnrEmpenho.Text, "'", "''") & "'"
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, [glbPlataforma], snpMovimento) Then Exit Sub
                    If snpMovimento.EOF Then
                        supSMsgBox("Subempenho não cadastrado!", vbInformation)
                        snpMovimento.Close()
                        supVoltaCampo(msknrSubempenho)
                        Exit Sub
                    Else
                        snpMovimento.Close()
                    End If
                End If
                ' Uses the same 445/453 split as the lookup and the sequence load, so a subempenho
                ' is accepted only if the lookup would list something for it.
                If glbUFPrefeitura = "SC" Then
                    If Val(mskAnoEmpenho.Text) = Year(glbDtMovimento) Then
                        glbSQL = "SELECT nrEmpenho FROM Movimento"
                        glbSQL = glbSQL & " WHERE dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
                        glbSQL = glbSQL & " AND nrEmpenho =  '" & Replace(txtnrEmpenho.Text, "'", "''") & "'"
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                        glbSQL = glbSQL & " AND idEmpenho = 1"
                        glbSQL = glbSQL & " AND cdTipoMovimento = 445"
                    Else
                        glbSQL = "SELECT Movimento.nrEmpenho FROM Movimento, Empenho"
                        glbSQL = glbSQL & " WHERE Movimento.dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
                        glbSQL = glbSQL & " AND MOvimento.nrEmpenho =  '" & Replace(txtnrEmpenho.Text, "'", "''") & "'"
                        glbSQL = glbSQL & " AND Movimento.nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                        glbSQL = glbSQL & " AND Movimento.idEmpenho = 1"
                        glbSQL = glbSQL & " AND Movimento.cdTipoMovimento = 453"
                        glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = Empenho.cdUnidadeGestora"
                        glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = Empenho.dtAnoEmissao"
                        glbSQL = glbSQL & " AND Movimento.nrEmpenho = Empenho.nrEmpenho"
                        glbSQL = glbSQL & " AND Movimento.nrEmpenho = Empenho.nrEmpenho"
                        glbSQL = glbSQL & " AND (Empenho.cdCatEmpenho >= 2 AND Empenho.cdCatEmpenho <= 9)"
                    End If
                Else
                    glbSQL = "SELECT nrEmpenho FROM Movimento"
                    glbSQL = glbSQL & " WHERE dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
                    glbSQL = glbSQL & " AND nrEmpenho =  '" & Replace(txtnrEmpenho.Text, "'", "''") & "'"
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                    glbSQL = glbSQL & " AND idEmpenho = 1"
                    glbSQL = glbSQL & " AND cdTipoMovimento = 445"
                End If
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & Val(mskcdUG.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, [glbPlataforma], snpMovimento) Then Exit Sub
                ' When no payment movement exists, focus goes back to the empenho number rather
                ' than the subempenho, so the user can choose another empenho.
                If snpMovimento.EOF Then
                    If Val(msknrSubempenho.Text) = 0 Then
                        supSMsgBox("Não há movimento de pagamento para este empenho!", vbInformation)
                    Else
                        supSMsgBox("Não há movimento de pagamento para este subempenho!", vbInformation)
                    End If
                    snpMovimento.Close()
                    supVoltaCampo(txtnrEmpenho)
                    Exit Sub
                Else
                    snpMovimento.Close()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Save path. It requires write permission, an empenho, a sequence and a due date. It re-parses
    ''' the dates, because Leave validation can be skipped, and requires the bank, agency and
    ''' account when the category is above 1.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If supPermiteGravacao(Me, False, True) Then
            If supCampoPreenchido(txtnrEmpenho) Then
                If supCampoPreenchido(msknrSequencia) Then
                    If supCampoPreenchido(mskdtExigibilidade) Then
                        If Not (supValidaData(mskdtExigibilidade, locDtExigibilidade)) Then
                            supVoltaCampo(mskdtExigibilidade)
                            Exit Sub
                        End If
                        ' Uses the same string-based date condition as mskdtJustificativa_Leave.
                        ' When it is false, nothing is saved and the handler ends without a
                        ' message.
                        If VB6Methods.Format6(locDtExigibilidade, "MM/DD/YYYY", 0, 0) >= VB6Methods.Format6(lbldtMovimento.Caption, "MM/DD/YYYY", 0, 0) OrElse supCampoPreenchido(mskdtJustificativa) Then
                            If mskdtJustificativa.Text <> "" Then
                                If Not (supValidaData(mskdtJustificativa, locdtJustificativa)) Then
                                    supVoltaCampo(mskdtJustificativa)
                                    Exit Sub
                                End If
                            End If
                            ' The deadline is only validated for SC from 2005 onward, which is the
                            ' same condition under which txtNrEmpenho_Leave makes the field
                            ' visible.
                            If glbUFPrefeitura = "SC" And Year(glbDtMovimento) >= 2005 Then
                                If mskdtPrazoPrestacaoContas.Text <> "" Then
                                    If Not (supValidaData(mskdtPrazoPrestacaoContas, locdtPrazoPrestacaoContas)) Then
                                        supVoltaCampo(mskdtPrazoPrestacaoContas)
                                        Exit Sub
                                    End If
                                End If
                            End If
                            If locCatEmpenho > 1 Then
                                If Not supCampoPreenchido(mskcdBancoRecebedor) OrElse Not supCampoPreenchido(txtAgenciaRecebedora) OrElse Not supCampoPreenchido(txtContaRecebedora) Then
                                    Exit Sub
                                End If
                            End If
                            ' The authorization check runs before the transaction starts, so
                            ' refusing here needs no rollback. After sugBeginTrans, every failure
                            ' path calls sugRollback, and any exception rolls back in the Catch
                            ' block.
                            Try
                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                                'Validações de autorizações de acesso
                                If Not (supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name)) Then
                                    Exit Sub
                                End If

                                'Início da transação
                                sugBeginTrans()

                                'Bloqueia o sistema para acesso multiusuário
                                SugBloqueiaAcessoMultiUsuario()

                                ' Only SC and RJ have an extra table, and only for movement years
                                ' after 2000. Any other state skips straight to the bank update.
                                If glbUFPrefeitura = "SC" Then
                                    If Year(glbDtMovimento) > 2000 Then
                                        glbSQL = "Select * From SC_Movimento Where nrSequencia = " & Val(msknrSequencia.Text)
                                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, [glbPlataforma]) Then
                                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                            sugRollback()
                                            Exit Sub
                                        End If
                                        ' Checks for an existing row and chooses between insert
                                        ' and update. Dates are written as #MM/DD/YYYY# literals,
                                        ' and an empty justification or deadline field is stored
                                        ' as Null.
                                        If glbSnapShot.EOF Then
                                            glbSQL = "INSERT INTO SC_Movimento ("
                                            glbSQL = glbSQL & "cdUnidadeGestora, "
                                            glbSQL = glbSQL & "nrSequencia, "
                                            glbSQL = glbSQL & "dtExigibilidade, "
                                            glbSQL = glbSQL & "dtJustificativa, "
                                            glbSQL = glbSQL & "dtPrazoPrestacaoContas) "
                                            glbSQL = glbSQL & "VALUES ("
                                            glbSQL = glbSQL & Val(mskcdUG.Text)
                                            glbSQL = glbSQL & ", " & Val(msknrSequencia.Text)
                                            glbSQL = glbSQL & ", #" & VB6Methods.Format6(locDtExigibilidade, "MM/DD/YYYY", 0, 0) & "#"
                                            If mskdtJustificativa.Text <> "" Then
                                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(locdtJustificativa, "MM/DD/YYYY", 0, 0) & "#"
                                            Else
                                                glbSQL = glbSQL & ", Null"
                                            End If
                                            If mskdtPrazoPrestacaoContas.Text <> "" Then
                                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(locdtPrazoPrestacaoContas, "MM/DD/YYYY", 0, 0) & "#"
                                            Else
                                                glbSQL = glbSQL & ", Null"
                                            End If
                                            glbSQL = glbSQL & ")"
                                        Else
                                            glbSQL = "UPDATE SC_Movimento SET "
                                            glbSQL = glbSQL & " dtExigibilidade = #" & VB6Methods.Format6(locDtExigibilidade, "MM/DD/YYYY", 0, 0) & "#"
                                            If mskdtJustificativa.Text <> "" Then
                                                glbSQL = glbSQL & ", dtJustificativa = #" & VB6Methods.Format6(locdtJustificativa, "MM/DD/YYYY", 0, 0) & "#"
                                            Else
                                                glbSQL = glbSQL & ", dtJustificativa = Null"
                                            End If
                                            If mskdtPrazoPrestacaoContas.Text <> "" Then
                                                glbSQL = glbSQL & ", dtPrazoPrestacaoContas = #" & VB6Methods.Format6(locdtPrazoPrestacaoContas, "MM/DD/YYYY", 0, 0) & "#"
                                            Else
                                                glbSQL = glbSQL & ", dtPrazoPrestacaoContas = Null"
                                            End If
                                            glbSQL = glbSQL & " WHERE nrSequencia = " & Val(msknrSequencia.Text)
                                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                                        End If
                                        ' Runs the insert or update in Execute mode. On failure it
                                        ' rolls back and closes the lookup snapshot that was still
                                        ' open.
                                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Execute, [glbPlataforma]) Then
                                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                            sugRollback()
                                            glbSnapShot.Close()
                                            Exit Sub
                                        End If
                                        glbSnapShot.Close()
                                    End If
                                ElseIf glbUFPrefeitura = "RJ" Then
                                    If Year(glbDtMovimento) > 2000 Then
                                        glbSQL = "Select * From RJ_Movimento Where nrSequencia = " & Val(msknrSequencia.Text)
                                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, [glbPlataforma]) Then
                                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                            sugRollback()
                                            Exit Sub
                                        End If
                                        ' The RJ table has the same columns, but the deadline is
                                        ' always inserted as Null and is never changed on update,
                                        ' because this form does not offer it outside SC.
                                        If glbSnapShot.EOF Then
                                            glbSQL = "INSERT INTO RJ_Movimento ("
                                            glbSQL = glbSQL & "cdUnidadeGestora, "
                                            glbSQL = glbSQL & "nrSequencia, "
                                            glbSQL = glbSQL & "dtExigibilidade, "
                                            glbSQL = glbSQL & "dtJustificativa, "
                                            glbSQL = glbSQL & "dtPrazoPrestacaoContas) "
                                            glbSQL = glbSQL & "VALUES ("
                                            glbSQL = glbSQL & Val(mskcdUG.Text)
                                            glbSQL = glbSQL & ", " & Val(msknrSequencia.Text)
                                            glbSQL = glbSQL & ", #" & VB6Methods.Format6(locDtExigibilidade, "MM/DD/YYYY", 0, 0) & "#"
                                            If mskdtJustificativa.Text <> "" Then
                                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(locdtJustificativa, "MM/DD/YYYY", 0, 0) & "#"
                                            Else
                                                glbSQL = glbSQL & ", Null"
                                            End If
                                            glbSQL = glbSQL & ", Null"
                                            glbSQL = glbSQL & ")"
                                        Else
                                            glbSQL = "UPDATE RJ_Movimento SET "
                                            glbSQL = glbSQL & " dtExigibilidade = #" & VB6Methods.Format6(locDtExigibilidade, "MM/DD/YYYY", 0, 0) & "#"
                                            If mskdtJustificativa.Text <> "" Then
                                                glbSQL = glbSQL & ", dtJustificativa = #" & VB6Methods.Format6(locdtJustificativa, "MM/DD/YYYY", 0, 0) & "#"
                                            Else
                                                glbSQL = glbSQL & ", dtJustificativa = Null"
                                            End If
                                            glbSQL = glbSQL & " WHERE nrSequencia = " & Val(msknrSequencia.Text)
                                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                                        End If
                                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Execute, [glbPlataforma]) Then
                                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                            sugRollback()
                                            glbSnapShot.Close()
                                            Exit Sub
                                        End If
                                        glbSnapShot.Close()
                                    End If
                                End If

                                ' For category above 1, stores the receiving bank data in
                                ' Movimento. An empty agency or account is written as a single
                                ' space, quotes are doubled by supDuplicaAspas, and the text is
                                ' wrapped in double quotes.
                                If locCatEmpenho > 1 Then
                                    glbSQL = "UPDATE Movimento SET "
                                    glbSQL = glbSQL & " cdBanco = " & Val(mskcdBancoRecebedor.Text)
                                    glbSQL = glbSQL & ", cdAgencia = """ & supDuplicaAspas(If(txtAgenciaRecebedora.Text = "", " ", txtAgenciaRecebedora.Text)) & """"
                                    glbSQL = glbSQL & ", cdContaCorrente = """ & supDuplicaAspas(If(txtContaRecebedora.Text = "", " ", txtContaRecebedora.Text)) & """"
                                    glbSQL = glbSQL & " WHERE nrSequencia = " & Val(msknrSequencia.Text)
                                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Execute, [glbPlataforma]) Then
                                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                        sugRollback()
                                        Exit Sub
                                    End If
                                End If
                                'Fim da transação
                                sugCommitTrans()
                                ' After commit, the form is cleared so that the locked key fields
                                ' are released for the next entry.
                                supLimpaForm(Me)
                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Catch ex As Exception
                                sugRollback()
                                sugTrataMensagensSistema(ex)
                                supLimpaForm(Me)
                            End Try
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets the form to its starting state: Grava is disabled until a sequence is loaded, the UG
    ''' is defaulted and the year is set to the movement year. The bank fields and the deadline are
    ''' hidden, and focus starts at the UG.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        sbbButtonBar.ButtonEnabled("Grava") = False
        ' The default UG is the creation UG for the IAcetil entry or for users with full
        ' permission (9999); otherwise it is the user's only permitted UG, with its description.
        If SISTEMA_ENTRADA = "IAcetil" Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsUGCriacao
        Else
            If glbPermissaoUG = 9999 Then
                mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
                lbldsUnidadeGestora.Caption = glbdsUGCriacao
            Else
                mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
                lbldsUnidadeGestora.Caption = glbdsPermissaoUG
            End If
        End If
        msknrSequencia.Text = ""
        lbldtMovimento.Caption = ""
        lblvlMovimento.Caption = ""
        txtnrEmpenho.Text = ""
        mskAnoEmpenho.Text = Year(glbDtMovimento)
        ' The year is editable only for SC from 2005 onward. This is the only case where
        ' earlier-year empenhos, using movement type 453, can be chosen.
        If glbUFPrefeitura = "SC" And Year(glbDtMovimento) >= 2005 Then
            mskAnoEmpenho.Enabled = True
        Else
            mskAnoEmpenho.Enabled = False
        End If

        msknrSubempenho.Text = ""
        lbldsHistoricoPadrao.Caption = ""
        mskdtExigibilidade.Text = ""
        mskdtJustificativa.Text = ""
        mskdtPrazoPrestacaoContas.Text = ""
        mskcdBancoRecebedor.Text = ""
        txtAgenciaRecebedora.Text = ""
        txtContaRecebedora.Text = ""

        txtnrEmpenho.Enabled = True
        msknrSubempenho.Enabled = True
        msknrSequencia.Enabled = True
        mskcdBancoRecebedor.Enabled = False
        txtAgenciaRecebedora.Enabled = False
        txtContaRecebedora.Enabled = False
        lblBancoRecebedor.Visible = False
        lblAgenciaRecebedora.Visible = False
        lblContaRecebedora.Visible = False
        mskcdBancoRecebedor.Visible = False
        txtAgenciaRecebedora.Visible = False
        txtContaRecebedora.Visible = False
        Label6.Visible = False
        mskdtPrazoPrestacaoContas.Visible = False
        mskcdUG.Enabled = True
        supVoltaCampo(mskcdUG)

    End Sub

    ''' <summary>
    ''' Checks the agency with supNumericoPreenchido instead of the plain filled check used for the
    ''' account.
    ''' </summary>
    Private Sub txtAgenciaRecebedora_Leave() Handles txtAgenciaRecebedora.Leave

        If supValidaCampo(txtAgenciaRecebedora) Then
            If supNumericoPreenchido(txtAgenciaRecebedora, False) Then
                txtAgenciaRecebedora.Text = txtAgenciaRecebedora.Text
            End If
        End If

    End Sub

    Private Sub txtContaRecebedora_Leave() Handles txtContaRecebedora.Leave

        If supValidaCampo(txtContaRecebedora) Then
            If supCampoPreenchido(txtContaRecebedora) Then
                txtContaRecebedora.Text = txtContaRecebedora.Text
            End If
        End If

    End Sub

    ''' <summary>
    ''' Discards double and single quotes typed into the empenho number by zeroing the key code, so
    ''' the value can be placed in quoted SQL.
    ''' </summary>
    Private Sub txtnrEmpenho_KeyPress(ByRef KeyAscii As Short) Handles txtnrEmpenho.KeyPress

        If VB6VariantMethods.Chr6(KeyAscii) = """" Then KeyAscii = 0
        If VB6VariantMethods.Chr6(KeyAscii) = "'" Then KeyAscii = 0

    End Sub

    ''' <summary>
    ''' Left-pads the empenho number with zeros to six characters (for example, "123" becomes
    ''' "000123"). It then loads the Empenho and sets the deadline visibility, locCatEmpenho and the
    ''' bank-field state from its category.
    ''' </summary>
    Private Sub txtNrEmpenho_Leave() Handles txtnrEmpenho.Leave
        Dim snpEmpenho As DAORecordset = Nothing

        If supValidaCampo(txtnrEmpenho) Then
            If supCampoPreenchido(txtnrEmpenho) Then
                txtnrEmpenho.Text = txtnrEmpenho.Text
                txtnrEmpenho.Text = VB6Methods.String6((6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text))), "0") & Trim(txtnrEmpenho.Text)

                glbSQL = "SELECT * FROM Empenho"
                glbSQL = glbSQL & " WHERE dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
                ' Padding the already padded text adds no more zeros, so the query uses the same
                ' six-character value shown in the field.
                glbSQL = glbSQL & " AND nrEmpenho ='" & Replace(VB6Methods.String6((6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text))), "0") & Trim(txtnrEmpenho.Text), "'", "''") & "'"
                ' The UG filter is applied only for codes below 9990; above that, the empenho is
                ' looked up across all UGs.
                If Val(mskcdUG.Text) < 9990 Then
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, [glbPlataforma], snpEmpenho) Then
                    Exit Sub
                End If

                If Not snpEmpenho.EOF Then
                    ' The deadline field appears only for SC from 2005 onward, and only for
                    ' empenho categories 2 to 9; otherwise it stays hidden.
                    If glbUFPrefeitura = "SC" And Year(glbDtMovimento) >= 2005 Then
                        If snpEmpenho!cdCatEmpenho.Value >= 2 And snpEmpenho!cdCatEmpenho.Value <= 9 Then
                            Label6.Visible = True
                            mskdtPrazoPrestacaoContas.Visible = True
                        Else
                            Label6.Visible = False
                            mskdtPrazoPrestacaoContas.Visible = False
                        End If
                    Else
                        Label6.Visible = False
                        mskdtPrazoPrestacaoContas.Visible = False
                    End If
                    locCatEmpenho = snpEmpenho!cdCatEmpenho.Value
                    ' Categories above 1 show and enable the bank, agency and account fields,
                    ' which Grava then requires. Category 1 or lower hides and disables them.
                    If snpEmpenho!cdCatEmpenho.Value > 1 Then
                        lblBancoRecebedor.Visible = True
                        lblAgenciaRecebedora.Visible = True
                        lblContaRecebedora.Visible = True
                        mskcdBancoRecebedor.Visible = True
                        txtAgenciaRecebedora.Visible = True
                        txtContaRecebedora.Visible = True
                        mskcdBancoRecebedor.Enabled = True
                        txtAgenciaRecebedora.Enabled = True
                        txtContaRecebedora.Enabled = True
                    Else
                        mskcdBancoRecebedor.Enabled = False
                        txtAgenciaRecebedora.Enabled = False
                        txtContaRecebedora.Enabled = False
                        lblBancoRecebedor.Visible = False
                        lblAgenciaRecebedora.Visible = False
                        lblContaRecebedora.Visible = False
                        mskcdBancoRecebedor.Visible = False
                        txtAgenciaRecebedora.Visible = False
                        txtContaRecebedora.Visible = False
                    End If
                End If
                snpEmpenho.Close()
            End If
        End If

    End Sub

End Class
