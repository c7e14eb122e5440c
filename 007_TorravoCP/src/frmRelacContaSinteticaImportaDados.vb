' Lists synthetic accounts that appear in the Movimento table and have more than one analytic
' child in the account hierarchy, lets the user choose one analytic child for each, and on save
' rewrites the account-code columns of a fixed set of tables from each synthetic code to its
' chosen analytic code in one transaction. Load builds the grid and the first Activate fires the
' Limpa button, which fills it through subCarregaGrid. Destination cells are filled through the
' lookup button or validated by funValidaConta. The locate panel marks rows through the hidden
' mudaCor column, and FetchAttributes paints them according to glfLimpaBackGrid. Grava checks the
' pairings and then calls funTrocaContaContabilDEPARA_Movimento once for each paired row.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary

Public Class frmRelacContaSinteticaImportaDados
    ''' <summary>
    ''' When True, FetchAttributes paints every unselected row with the plain background and ignores
    ''' mudaCor. It is set by subTiraSelecaoGrid, by hiding the locate panel, and by
    ''' subLocalizaContaGrid when nothing matched.
    ''' </summary>
    Private glfLimpaBackGrid As Boolean
    ''' <summary>
    ''' Set only after a successful commit. Form_QueryUnload reads it, and the first Activate resets
    ''' it to False.
    ''' </summary>
    Private glfGravou As Boolean
    ''' <summary>
    ''' Set by subCarregaGrid when some synthetic account in Movimento has no analytic child. When
    ''' True, Grava accepts a partial pairing and Form_QueryUnload does not block closing.
    ''' </summary>
    Private glfEncontrouSinteticaSemAnalitica As Boolean

#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
#End Region

#Region " Rotinas Próprias "
    ''' <summary>
    ''' Holds the grid rows. Its Dados cursor is shared, so FetchAttributes, validation and the save
    ''' loops all reposition the same current row.
    ''' </summary>
    Private WithEvents glfGridContas As clsGridData
    ''' <summary>
    ''' Lets Form_Activate run the initial clear and load only once, on the first activation after
    ''' Load.
    ''' </summary>
    Private glfPrimeiraVez As Boolean
#End Region


#Region " ++++++++++ Início - Procedimentos Form ++++++++++ "
    ''' <summary>
    ''' On the first activation only, fires the Limpa button, which loads the grid through
    ''' sbbButtonBar_Limpa, and resets the saved flag.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate
        If glfPrimeiraVez Then
            sbbButtonBar.ButtonExecute("Limpa")
            glfGravou = False
        End If
        glfPrimeiraVez = False

    End Sub

    ''' <summary>
    ''' Prepares help context, permissions and layout, builds the grid columns, and clears the form.
    ''' It does not load any data; that waits for the first Activate.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Dim parContextIDAntigo As Integer

        glfPrimeiraVez = True

        ' Libera e cria instância p/ Documento:
        glfGridContas = fugLiberaCriaGridData(glfGridContas)

        parContextIDAntigo = glbContextIDFuncao
        glbContextIDFuncao = 3897
        Me.Tag = "3897"
        subPoeHelpContexIdObjetos(Me)
        supTornaLabelTransparente(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        glbContextIDFuncao = Me.HelpContextID
        subMontaGrid()
        sspanOrigem.Caption = "Contas Contábeis Sintéticas"
        sspanDestino.Caption = "Contas Contábeis Analíticas"
        supLimpaForm(Me)
        Me.Tag = "#LIMPAR#"

    End Sub

    ''' <summary>
    ''' Refuses to close while nothing has been saved and the load found no synthetic account
    ''' lacking analytic children. In that case it suppresses the button bar's own closing message
    ''' and returns focus to the grid.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
        If (Not glfGravou) And (Not glfEncontrouSinteticaSemAnalitica) Then
            sbbButtonBar.ClosingMessage = False
            supSMsgBox("Todas as contas sintéticas possuem contas analíticas vinculadas." & vbCrLf & vbCrLf & "Efetue o relacionamento e posteriormente a gravação.", vbInformation)
            Cancel = True
            supVoltaCampo(trgContas)
        End If
    End Sub

    ''' <summary>
    ''' The lookup button exists only on the destination column (see subMontaGrid), so every click
    ''' opens the child-account search for the current row.
    ''' </summary>
    Private Sub glfGridContas_ButtonClick(ByVal ColumnName As String) Handles glfGridContas.ClickButton
        subConsultaContaContabil()
    End Sub
#End Region

    ''' <summary>
    ''' Passes the typed code as the parent account, so the search lists that account's children. It
    ''' copies the first chosen result back into the box with "level - description" as its caption.
    ''' </summary>
    Private Sub mskContaContabil_ButtonClick() Handles mskContaContabil.ButtonClick
        Dim parReg As clsContainer

        parReg = funBuscaPlano(glbExercicio, mskContaContabil.Text)
        If Not parReg.EOF Then
            mskContaContabil.Text = parReg.FieldByName("cdContaContabil").AsInteger
            mskContaContabil.Description = parReg.FieldByName("cdNivelContabil").AsString & " - " & parReg.FieldByName("dsConta").AsString
        End If
        parReg = Nothing

    End Sub

    ''' <summary>
    ''' Only a positive code is looked up, with the plan read as of 31 December of the exercise and
    ''' restricted to the shared unit 9999 or the creating unit. A zero or empty code instead clears
    ''' the grid highlighting.
    ''' </summary>
    Private Sub mskContaContabil_Leave() Handles mskContaContabil.Leave
        Dim parDsConta As String = ""
        Dim parTipoConta As String = ""
        If supValidaCampo(mskContaContabil) Then
            If Val(mskContaContabil.Text) > 0 Then
                parDsConta = funBuscaDsConta(VB6Methods.CDate6("31/12/" & glbExercicio), " cdUgVinculada in (9999, " & glbCdUgCriacao & ") and PC.CdContaContabil = " & Val(mskContaContabil.Text), "", 0, parTipoConta)
                ' An empty description means no plan row matched, so focus goes back to the box
                ' and no grid search is made.
                If parDsConta = "" Then
                    supSMsgBox("Conta não cadastrada.", vbInformation + vbOKOnly)
                    subVoltaCampo(mskContaContabil)
                    Exit Sub
                Else
                    mskContaContabil.Description = parDsConta
                End If
                subLocalizaContaGrid(Val(mskContaContabil.Text))
            Else
                subTiraSelecaoGrid()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs in three passes over the grid: a check that at least one row is paired, an optional
    ''' check that every row is paired, and then the transactional rewrite. Any runtime error jumps
    ''' to TrataErro, which rolls back if a transaction is open.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo TrataErro
        ' The flag starts True and is cleared as soon as one row has both codes above zero, so it
        ' stays True only when nothing has been paired.
        Dim parExisteRegistrosInseridos As Boolean = True

        ' Verifica se exite registros incluindo para gravação
        glfGridContas.Dados.MoveFirst()
        Do While Not glfGridContas.Dados.EOF
            If ((glfGridContas.Dados.FieldByName("cdContaContabilOrigem").AsInteger > 0) And glfGridContas.Dados.FieldByName("cdContaContabilDestino").AsInteger > 0) Then
                parExisteRegistrosInseridos = False
                Exit Do
            End If
            glfGridContas.Dados.MoveNext()
        Loop

        If parExisteRegistrosInseridos Then
            supSMsgBox("Para efetuar a gravação, deverá ser informada no mínimo uma conta contábil analítica correspondente a sua sintética.", vbInformation + vbOKOnly)
            Exit Sub
        End If

        ' Reused with the opposite meaning: here it becomes True when some row has an origin but
        ' destination 0. This check is skipped when the load found synthetic accounts without
        ' analytic children.
        parExisteRegistrosInseridos = False
        If Not glfEncontrouSinteticaSemAnalitica Then
            ' Verifica se exite não possui vinculado
            glfGridContas.Dados.MoveFirst()
            Do While Not glfGridContas.Dados.EOF
                If ((glfGridContas.Dados.FieldByName("cdContaContabilOrigem").AsInteger > 0) And glfGridContas.Dados.FieldByName("cdContaContabilDestino").AsInteger = 0) Then
                    parExisteRegistrosInseridos = True
                    Exit Do
                End If
                glfGridContas.Dados.MoveNext()
            Loop

            If parExisteRegistrosInseridos Then
                supSMsgBox("Para efetuar a gravação, deverão ser informadas todas as contas contábeis analíticas correspondentes as suas sintéticas.", vbInformation + vbOKOnly)
                Exit Sub
            End If
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' All rewrites for all rows share this one transaction, so an error in any row undoes
        ' every earlier row.
        sugBeginTrans()

        glfGridContas.Dados.MoveFirst()
        Do While Not glfGridContas.Dados.EOF
            ' Rows left with destination 0 are skipped. This can only happen when the completeness
            ' check above was skipped.
            If ((glfGridContas.Dados.FieldByName("cdContaContabilOrigem").AsInteger > 0) And glfGridContas.Dados.FieldByName("cdContaContabilDestino").AsInteger > 0) Then
                If Not funTrocaContaContabilDEPARA_Movimento(glfGridContas.Dados.FieldByName("cdContaContabilOrigem").AsInteger, glfGridContas.Dados.FieldByName("cdContaContabilDestino").AsInteger) Then
                    GoTo TrataErro
                End If
            End If
            glfGridContas.Dados.MoveNext()
        Loop

        sugCommitTrans()

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        glfGravou = True
        supSMsgBox("Gravação efetuada com sucesso.", vbInformation + vbOKOnly)
        sbbButtonBar.ButtonEnabled("Grava") = False
        ' On success the Grava button is disabled and the form closes. Since glfGravou is now
        ' True, Form_QueryUnload lets the close through.
        supFechaForm()
        Exit Sub


TrataErro:
        ' The transaction may not have started yet, for example when an error came from the
        ' checking loops, so a rollback is attempted only while one is open.
        If glbInTransacao Then
            sugRollback()
        End If
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Sub

    ''' <summary>
    ''' Empties the grid and locate box, hides the locate panel, and reloads from the database.
    ''' subCarregaGrid turns Grava back on when its first query succeeds.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        glfGridContas.Dados.DeleteAll()
        glfGridContas.Atualiza()
        mskContaContabil.Clear()
        sbbButtonBar.ButtonEnabled("Grava") = False

        subMostraLocalizar(False)
        subCarregaGrid()
        supVoltaCampo(trgContas)
    End Sub

    ''' <summary>
    ''' Columns 1–3 describe the synthetic origin and are read-only. Columns 4–6 hold the analytic
    ''' destination the user picks. mudaCor is a hidden per-row "S"/"N" marker used only for
    ''' highlighting.
    ''' </summary>
    Private Sub subMontaGrid()
        ' Monta Grid:
        glfGridContas.Grid = trgContas
        glfGridContas.PermiteExcluirRegistros = False
        glfGridContas.PermiteInserirRegistros = False
        glfGridContas.Editavel = True

        'Adiciona as colunas no grid:
        glfGridContas.AdicionaColuna("cdContaContabilOrigem", enuGridColumnType.supInteger, "Código")
        glfGridContas.AdicionaColuna("cdNivelContabilOrigem", enuGridColumnType.supText, "Nível")
        glfGridContas.AdicionaColuna("dsContaContabilOrigem", enuGridColumnType.supText, "Descrição")
        glfGridContas.AdicionaColuna("cdContaContabilDestino", enuGridColumnType.supInteger, "Código")
        glfGridContas.AdicionaColuna("cdNivelContabilDestino", enuGridColumnType.supText, "Nível")
        glfGridContas.AdicionaColuna("dsContaContabilDestino", enuGridColumnType.supText, "Descrição")
        glfGridContas.AdicionaColuna("mudaCor", enuGridColumnType.supText, "")

        glfGridContas.ColunaPorNome("cdContaContabilOrigem").Editavel = False
        glfGridContas.ColunaPorNome("cdContaContabilOrigem").ExibirBotaoConsulta = False
        glfGridContas.ColunaPorNome("cdContaContabilOrigem").Tamanho = 10
        glfGridContas.ColunaPorNome("cdNivelContabilOrigem").Tamanho = 25
        ' Description widths of 40 must not be raised, per the existing note, because wider
        ' columns overflow the grid.
        glfGridContas.ColunaPorNome("dsContaContabilOrigem").Tamanho = 40 'NAO INSERIR MAIS DO QUE 40(estoura grid)
        glfGridContas.ColunaPorNome("cdContaContabilOrigem").Mascara = "######"

        glfGridContas.ColunaPorNome("cdContaContabilDestino").Editavel = True
        glfGridContas.ColunaPorNome("cdContaContabilDestino").ExibirBotaoConsulta = True
        ' Registers this form as the validator for the destination column. The public function
        ' below is named with the subValidateCell prefix followed by this column name.
        glfGridContas.ColunaPorNome("cdContaContabilDestino").subValidateCell = Me
        glfGridContas.ColunaPorNome("cdContaContabilDestino").Tamanho = 10
        glfGridContas.ColunaPorNome("cdContaContabilDestino").Mascara = "######"
        ' SaiZerado and SaiVazio, together with Obrigatorio = False, let the user leave the
        ' destination at zero or empty. funValidaConta accepts 0 as "no account".
        glfGridContas.ColunaPorNome("cdContaContabilDestino").SaiZerado = True
        glfGridContas.ColunaPorNome("cdContaContabilDestino").SaiVazio = True
        glfGridContas.ColunaPorNome("cdContaContabilDestino").Obrigatorio = False

        glfGridContas.ColunaPorNome("cdNivelContabilDestino").Tamanho = 25
        glfGridContas.ColunaPorNome("dsContaContabilDestino").Tamanho = 40 'NAO INSERIR MAIS DO QUE 40(estoura grid)


        glfGridContas.ColunaPorNome("mudaCor").Visivel = False

        glfGridContas.MontaGrid()
        trgContas.AllowTabs = True

    End Sub

    ''' <summary>
    ''' Returns True only when funValidaConta accepts the value. Otherwise the function ends without
    ''' a Return and yields the Boolean default, False.
    ''' </summary>
    Public Function subValidateCellcdContaContabilDestino(parValue As String) As Boolean
        If funValidaConta(parValue) Then
            ' Ok
            Return True
        End If
    End Function

    ''' <summary>
    ''' Accepts 0 at once. Otherwise the code must belong to the shared unit 9999 or the creating
    ''' unit and have a hierarchy row whose parent is the current row's origin. Example: with origin
    ''' 500, typing 503 passes only if a hierarchy row links 503 to parent 500. A synthetic result
    ''' is also rejected. On either rejection the destination cells are cleared, a DEL keystroke
    ''' empties the edit cell, and the result is False.
    ''' </summary>
    Private Function funValidaConta(parValue As Integer) As Boolean
        Dim parCon As clsContainer
        Dim parReg As Integer

        parCon = New clsContainer

        ' Se não documento, nenhuma validação, está vazio
        If parValue = 0 Then
            Return True
        End If

        If parValue <> 0 Then
            parReg = 0
            ' Saves the current row, because the message box and repainting can trigger
            ' FetchAttributes, which moves the shared Dados cursor.
            parReg = glfGridContas.Dados.Index

            modContainer.CarregaSQL_Mvto("" &
                "SELECT cdContaContabil, dsConta as dsContaContabil, cdNivelContabil, idTipoConta " &
                "  FROM DATAVIEW_CONTA_CONTABIL Conta" &
                " WHERE cdContaContabil = " & parValue &
                "   AND cdUgVinculada IN (9999, " & glbCdUgCriacao & ") " &
                "   AND (SELECT TOP 1 1 FROM DATAVIEW_HIERARQUIA_PLANO_CONTA Hierarquia" &
                "         WHERE Conta.cdContaContabil = Hierarquia.cdContaContabil" &
                "           AND Hierarquia.cdContaContabilPai = " & glfGridContas.Dados.FieldByName("cdContaContabilOrigem").AsInteger &
                "       ) = 1", parCon, False)
            If parCon.EOF = True Then
                supSMsgBox("Conta Contábil não cadastrada ou não é uma conta analítica vinculada a conta pai " & glfGridContas.Dados.FieldByName("cdContaContabilOrigem").AsInteger & "-" & glfGridContas.Dados.FieldByName("cdNivelContabilOrigem").AsString & ".", vbExclamation + vbOKOnly)
                glfGridContas.Dados.Index = parReg
                glfGridContas.Dados.FieldByName("cdContaContabilDestino").AsString = ""
                glfGridContas.Dados.FieldByName("cdNivelContabilDestino").AsString = ""
                glfGridContas.Dados.FieldByName("dsContaContabilDestino").AsString = ""
                modRotinas.SendKeys("{DEL}", False)
                glfGridContas.AtualizaLinha(parReg)
                Exit Function
            End If

            ' A child found in the hierarchy may itself be synthetic ("S"), and only analytic
            ' accounts are valid destinations.
            If (parCon.FieldByName("idTipoConta").AsString = "S") Then
                supSMsgBox("Informe um registro analítico.", vbInformation + vbOKOnly)
                glfGridContas.Dados.Index = parReg
                glfGridContas.Dados.FieldByName("cdContaContabilDestino").AsString = ""
                glfGridContas.Dados.FieldByName("cdNivelContabilDestino").AsString = ""
                glfGridContas.Dados.FieldByName("dsContaContabilDestino").AsString = ""
                modRotinas.SendKeys("{DEL}", False)
                glfGridContas.AtualizaLinha(parReg)
                Exit Function
            End If

            ' Repositions onto the saved row before writing, so the level and description land on
            ' the row being edited and not on one last touched by repainting.
            glfGridContas.Dados.MoveFirst()
            glfGridContas.Dados.Index = parReg
            glfGridContas.Dados.FieldByName("cdNivelContabilDestino").AsString = parCon.FieldByName("cdNivelContabil").AsString
            glfGridContas.Dados.FieldByName("dsContaContabilDestino").AsString = parCon.FieldByName("dsContaContabil").AsString

            glfGridContas.AtualizaLinha(parReg)
            Return True
        End If
        parCon = Nothing

    End Function

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Me.Hide()
        glfGridContas = Nothing

    End Sub

    ''' <summary>
    ''' Runs two queries over the distinct synthetic accounts used in Movimento, counting for each
    ''' its analytic children other than itself. The first query only detects accounts with zero
    ''' children and sets the flag. The second loads accounts with more than one child into the
    ''' grid. Example: a synthetic with children 501 and 502 (both "A") has a count of 2 and is
    ''' listed; one with a single analytic child appears in neither query.
    ''' </summary>
    Private Sub subCarregaGrid()
        Dim parSql As String
        Dim parReg As clsContainer
        Dim parSinteticasSemConta As DAORecordset

        parSql = "SELECT DISTINCT Mov.cdContaContabil AS cdContaContabilOrigem"

        parReg = New clsContainer
        glfEncontrouSinteticaSemAnalitica = False

        If supCreateRecordset(parSql &
        " , COALESCE((SELECT PH.cdContaContabil" &
        "                   FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta PH" &
        "             INNER JOIN DATAVIEW_CONTA_CONTABIL ContaA" &
        "                     ON ContaA.cdContaContabil = PH.cdContaContabil" &
        "                    AND ContaA.idTipoConta = 'A'" &
        "                  WHERE PH.cdContaContabilPai = Mov.cdContaContabil" &
        "                    AND PH.cdContaContabil <> Mov.cdContaContabil),0) AS cdContaContabilDestino" &
        " FROM Movimento Mov" &
        " INNER JOIN DATAVIEW_CONTA_CONTABIL Conta" &
        "         ON Conta.cdContaContabil = Mov.cdContaContabil" &
        "        AND Conta.idTipoConta = 'S'" &
        " WHERE COALESCE((SELECT COUNT(*) AS Total" &
        "                   FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta PH" &
        "             INNER JOIN DATAVIEW_CONTA_CONTABIL ContaA" &
        "                     ON ContaA.cdContaContabil = PH.cdContaContabil" &
        "                    AND ContaA.idTipoConta = 'A'" &
        "                  WHERE PH.cdContaContabilPai = Mov.cdContaContabil" &
        "                    AND PH.cdContaContabil <> Mov.cdContaContabil),0) = 0", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, parSinteticasSemConta) Then
            ' Only the existence of such rows matters. The first query's rows are not shown, and
            ' its recordset is closed at once.
            If Not parSinteticasSemConta.EOF() Then
                glfEncontrouSinteticaSemAnalitica = True
            End If
            parSinteticasSemConta.Close()

            modContainer.CarregaSQL_Mvto("" &
            "SELECT DISTINCT Mov.cdContaContabil AS cdContaContabilOrigem" &
            " , Conta.cdNivelContabil   AS cdNivelContabilOrigem" &
            " , Conta.dsConta           AS dsContaContabilOrigem" &
            " FROM Movimento Mov" &
            " INNER JOIN DATAVIEW_CONTA_CONTABIL Conta" &
            "         ON Conta.cdContaContabil = Mov.cdContaContabil" &
            "        AND Conta.idTipoConta = 'S'" &
            " WHERE COALESCE((SELECT COUNT(*) AS Total" &
            "                   FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta PH" &
            "             INNER JOIN DATAVIEW_CONTA_CONTABIL ContaA" &
            "                     ON ContaA.cdContaContabil = PH.cdContaContabil" &
            "                    AND ContaA.idTipoConta = 'A'" &
            "                  WHERE PH.cdContaContabilPai = Mov.cdContaContabil" &
            "                    AND PH.cdContaContabil <> Mov.cdContaContabil),0) > 1", parReg, False)

            glfGridContas.Dados.DeleteAll()
            glfGridContas.Dados.LoadFromContainer(parReg, "", False)
            ' Grid settings and the Grava button change only inside the If, so when the first
            ' query fails the grid stays as Limpa left it.
            glfGridContas.PermiteInserirRegistros = True
            glfGridContas.PermiteExcluirRegistros = False
            glfGridContas.Editavel = True

            sbbButtonBar.ButtonEnabled("Grava") = True

            parReg = Nothing

            glfGridContas.Atualiza()
        End If
    End Sub

    ''' <summary>
    ''' Searches among children of the current row's origin and, on a choice, fills the three
    ''' destination cells and tabs on. The active cell and row are refreshed even when nothing was
    ''' chosen, which rewrites the existing destination code.
    ''' </summary>
    Public Sub subConsultaContaContabil()
        Dim ItemMultiplaEscolha As clsContainer

        ItemMultiplaEscolha = funBuscaPlano(glbExercicio, glfGridContas.Dados.FieldByName("cdContaContabilOrigem").AsInteger)

        If Not ItemMultiplaEscolha.EOF Then
            glfGridContas.Dados.FieldByName("cdContaContabilDestino").AsInteger = ItemMultiplaEscolha.FieldByName("cdContaContabil").AsInteger
            glfGridContas.Dados.FieldByName("cdNivelContabilDestino").AsString = ItemMultiplaEscolha.FieldByName("cdNivelContabil").AsString
            glfGridContas.Dados.FieldByName("dsContaContabilDestino").AsString = ItemMultiplaEscolha.FieldByName("dsConta").AsString
            modRotinas.SendKeys("{TAB}", False)
        End If

        ItemMultiplaEscolha = Nothing

        glfGridContas.PreencheCelulaAtiva(glfGridContas.Dados.FieldByName("cdContaContabilDestino").AsString)
        glfGridContas.AtualizaLinha(glfGridContas.Dados.Index)

    End Sub

    ''' <summary>
    ''' Builds a filter for the plan search: children of parContaPai in the hierarchy, excluding the
    ''' parent itself, belonging to unit 9999 or the creating unit, for the period 1 January to 31
    ''' December of the exercise. The chosen record is returned in the container; EOF means nothing
    ''' was chosen.
    ''' </summary>
    Private Function funBuscaPlano(ByVal parExercicio As Short, ByVal parContaPai As Integer) As clsContainer
        ' Chama tela de busca
        Dim parRetBusca As New clsContainer

        subBuscaPlano("PPAOCOR.cdContaContabil in (SELECT cdContaContabil FROM PPAHierarquiaPlanoConta WHERE cdContaContabilPai=" & parContaPai & ")" & " AND PPAOCOR.cdContaContabil <> " & parContaPai & " AND cdUGVinculada in (9999," & glbCdUgCriacao & ")", VB6Methods.CDate6("01/01/" & parExercicio), parRetBusca, CDate("31/12/" & parExercicio), False, True, False, False)

        Return parRetBusca

    End Function

    ''' <summary>
    ''' Marks every row whose origin or destination equals the code with mudaCor "S" and all others
    ''' with "N", and remembers the first match. With a match, the grid scrolls to that row and
    ''' takes focus. With none, glfLimpaBackGrid stays True, so nothing is tinted, and focus returns
    ''' to the locate box.
    ''' </summary>
    Private Sub subLocalizaContaGrid(ByVal parContaContabil As Integer)
        Dim parReg As Short = 0
        glfLimpaBackGrid = True

        glfGridContas.Dados.MoveFirst()
        Do Until glfGridContas.Dados.EOF
            If glfGridContas.Dados.FieldByName("cdContaContabilOrigem").AsInteger = parContaContabil Or glfGridContas.Dados.FieldByName("cdContaContabilDestino").AsInteger = parContaContabil Then
                glfGridContas.Dados.FieldByName("mudaCor").AsString = "S"
                ' parReg at 0 means "no match yet", so only the first matching index is kept.
                If parReg = 0 Then
                    parReg = glfGridContas.Dados.Index
                End If
                glfLimpaBackGrid = False
            Else
                glfGridContas.Dados.FieldByName("mudaCor").AsString = "N"
            End If
            glfGridContas.Dados.MoveNext()
        Loop

        glfGridContas.Atualiza()

        If Not glfLimpaBackGrid Then
            trgContas.ReferenceRow = parReg
            trgContas.RowIndex = parReg
            subVoltaCampo(trgContas)
        Else
            supSMsgBox("Conta não encontrada nos lançamentos.", vbInformation + vbOKOnly)
            subVoltaCampo(mskContaContabil)
        End If
    End Sub

    ''' <summary>
    ''' Clears only the painting flag. The mudaCor markers remain and show again after the next
    ''' successful search.
    ''' </summary>
    Private Sub subTiraSelecaoGrid()
        glfLimpaBackGrid = True
        glfGridContas.Atualiza()

    End Sub

    ''' <summary>
    ''' Called per cell during painting. It moves the shared Dados cursor to Row in order to read
    ''' mudaCor, which is why code that edits the current row re-seats the cursor afterwards.
    ''' </summary>
    Private Sub trgContas_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgContas.FetchAttributes
        Dim parMudaCor As String

        glfGridContas.Dados.Index = Row
        parMudaCor = glfGridContas.Dados.FieldByName("MudaCor").AsString

        ' Order of precedence: the grid's current row always gets the selection colours, then the
        ' plain background when highlighting is off, then the highlight for rows marked "S".
        If Row = trgContas.RowIndex Then
            BgColor = &H8000000D
            FgColor = &H8000000E
        ElseIf glfLimpaBackGrid Then
            BgColor = &H80000005
        ElseIf (parMudaCor = "S") Then
            BgColor = &HFFFF
        End If

    End Sub

    ''' <summary>
    ''' Reads the plan for the given date and filter, returns dsConta, and hands the level, closing
    ''' code and account type back through the ByRef arguments. An empty result means no matching
    ''' account.
    ''' </summary>
    Private Function funBuscaDsConta(ByVal parData As Date, ByVal parWhere As String, Optional ByRef parNivel As String = "", Optional ByRef parEncerramento As Short = 0, Optional ByRef parTipoConta As String = "") As String
        Dim parCont As New clsContainer

        sugCarregaCamposPlano("DsConta, cdNivelContabil, cdEncerramento, idTipoConta", parData, parWhere, parCont, False, False, False)

        funBuscaDsConta = parCont.FieldByName("dsConta").AsString

        ' Procedimento para pegar Nivel Contabil, Encerramento e Tipo da Conta (Sintetica/analítica)
        parNivel = parCont.FieldByName("cdNivelContabil").AsString
        parEncerramento = parCont.FieldByName("cdEncerramento").AsInteger
        parTipoConta = parCont.FieldByName("idTipoConta").AsString
        parCont = Nothing

    End Function

    ''' <summary>
    ''' Dispatches on the button caption. These strings must match the button bar's button names
    ''' exactly.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        If (parEvento = "Localizar Conta") Then
            subMostraLocalizar(True)
            Exit Sub
        End If

        If (parEvento = "Oculta Localizar") Then
            subMostraLocalizar(False)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Showing the panel pushes the data frame below it and shrinks the frame and grid. Hiding it
    ''' restores the taller layout and switches off highlighting. Exactly one of the two buttons is
    ''' enabled at a time.
    ''' </summary>
    Private Sub subMostraLocalizar(Optional ByVal parMostra As Boolean = True)

        If parMostra Then
            fraLocalizar.Visible = True
            sbbButtonBar.ButtonEnabled("Localizar Conta") = False
            sbbButtonBar.ButtonEnabled("Oculta Localizar") = True

            subVoltaCampo(mskContaContabil)
            fraDados.Top = fraLocalizar.Top + fraLocalizar.Height + 15
            fraDados.Height = 6585
            trgContas.Height = 6180
        Else
            fraLocalizar.Visible = False
            glfLimpaBackGrid = True
            sbbButtonBar.ButtonEnabled("Localizar Conta") = True
            sbbButtonBar.ButtonEnabled("Oculta Localizar") = False

            fraDados.Top = fraLocalizar.Top
            fraDados.Height = 7500
            trgContas.Height = 7100

            glfGridContas.Atualiza()
        End If

    End Sub

#Region "Troca de Conta Contabil Antiga por conta Nova"
    ''' <summary>
    ''' Rewrites the account code first in the movement database, including movement tables, and
    ''' then in the PPA database. The caller's transaction wraps both. The result is True whenever
    ''' no error is raised.
    ''' </summary>
    Public Function funTrocaContaContabilDEPARA_Movimento(ByVal parcdContaContabilDe As Integer, ByVal parcdContaContabilPara As Integer) As Boolean
        subTrocaContaContabilDEPARA_CPE(parcdContaContabilDe, parcdContaContabilPara, True)
        subTrocaContaContabilDEPARA_PPA(parcdContaContabilDe, parcdContaContabilPara)

        Return True
    End Function

    ''' <summary>
    ''' Reads the system catalog to find, in the listed user tables (XTYPE 'U'), every column whose
    ''' name starts with cdConta or cdContra or is exactly cdMontagemPagar or cdRestosProcessados,
    ''' excluding cdContaCorrente% and cdContador%. It then issues one UPDATE per table/column pair
    ''' replacing De with Para. A table with two matching columns therefore gets two UPDATEs. It
    ''' stops at the first UPDATE that does not succeed and leaves later pairs unchanged.
    ''' </summary>
    Private Sub subTrocaContaContabilDEPARA_CPE(ByVal parcdContaContabilDe As Integer, ByVal parcdContaContabilPara As Integer, ByVal parConsideraMovimentos As Boolean)
        Dim parTabelas As String
        Dim parSql As String
        Dim parTabelasEmpenhada As DAORecordset

        parTabelas = ""
        ' Table names are collected as a quoted, comma-separated list for the IN clause below.
        parTabelas = parTabelas & "' ControleRetencao'"
        parTabelas = parTabelas & ",'EMPENHO'"
        parTabelas = parTabelas & ",'EMPENHOEXTRA'"
        parTabelas = parTabelas & ",'RETENCAOEMPENHO'"
        parTabelas = parTabelas & ",'ORDEMPAGAMENTO'"
        parTabelas = parTabelas & ",'RetencaoFonteDocExtra'"
        parTabelas = parTabelas & ",'SUBEMPENHO'"

        ' The movement, cheque, bank-statement and related tables are included only when the
        ' caller asks for them.
        If parConsideraMovimentos Then
            parTabelas = parTabelas & ",'MOVIMENTO'"
            parTabelas = parTabelas & ",'MovimentoCC_TCE'"
            parTabelas = parTabelas & ",'MovimentoCronograma'"
            parTabelas = parTabelas & ",'MOVIMENTOCONVENIO'"
            parTabelas = parTabelas & ",'MovimentoIntegracaoGP'"
            parTabelas = parTabelas & ",'MOVIMENTOINTEGRACAOTP'"
            parTabelas = parTabelas & ",'CHEQUEBORDERO'"
            parTabelas = parTabelas & ",'CodigoBarrasChequeBordero'"
            parTabelas = parTabelas & ",'ITENSCHEQUEBORDERO'"
            parTabelas = parTabelas & ",'OBE_Movimento'"
            parTabelas = parTabelas & ",'OBE_MovimentoOcorrenciaRetorno'"
            parTabelas = parTabelas & ",'EXTRATOBANCARIO'"
        End If

        parSql = "SELECT T.name AS Tabela, C.name AS Coluna"
        parSql = parSql & "  FROM sys.sysobjects  AS T (NOLOCK)"
        parSql = parSql & "  INNER JOIN sys.all_columns  AS C (NOLOCK) ON T.id = C.object_id AND T.XTYPE = 'U'"
        parSql = parSql & "  WHERE (C.NAME LIKE 'cdConta%' OR C.NAME LIKE 'cdContra%' OR C.NAME LIKE 'cdMontagemPagar' OR C.NAME LIKE 'cdRestosProcessados') "
        parSql = parSql & "    AND NOT C.NAME LIKE 'cdContaCorrente%'"
        parSql = parSql & "    AND NOT C.NAME LIKE 'cdContador%'"
        parSql = parSql & "    AND T.Name IN (" & parTabelas & ")"

        If supCreateRecordset(parSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, parTabelasEmpenhada) Then
            Do While Not parTabelasEmpenhada.EOF
                parSql = "UPDATE " & Trim(parTabelasEmpenhada("Tabela").Value) & " SET " & Trim(parTabelasEmpenhada("Coluna").Value) & " = " & parcdContaContabilPara
                parSql = parSql & " WHERE " & Trim(parTabelasEmpenhada("Coluna").Value) & " = " & parcdContaContabilDe
                ' For institution type 1 the rewrite is limited to units below 9000 with
                ' idFormaContabilizacao = 1.
                If glbTipoInstituicao = 1 Then
                    parSql = parSql & " AND cdUnidadeGestora IN "
                    parSql = parSql & " (Select cdUnidadeGestora From UnidadeGestora"
                    parSql = parSql & " Where cdUnidadeGestora < 9000 And idFormaContabilizacao = 1)"
                End If

                If supCreateRecordset(parSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) Then
                    parTabelasEmpenhada.MoveNext()
                Else
                    parTabelasEmpenhada.Close()
                    Exit Sub
                End If
            Loop
            parTabelasEmpenhada.Close()
        End If
    End Sub

    ''' <summary>
    ''' Works like the movement-database rewrite, but against the PPA database. It covers the two
    ''' listed tables with the cdConta/cdContra column patterns, and each UPDATE is also restricted
    ''' to the current exercise.
    ''' </summary>
    Private Sub subTrocaContaContabilDEPARA_PPA(ByVal parcdContaContabilDe As Integer, ByVal parcdContaContabilPara As Integer)
        Dim parSql As String
        Dim parTabelasEmpenhada As DAORecordset

        parSql = "SELECT T.name AS Tabela, C.name AS Coluna"
        parSql = parSql & "  FROM sys.sysobjects  AS T (NOLOCK)"
        parSql = parSql & "  INNER JOIN sys.all_columns  AS C (NOLOCK) ON T.id = C.object_id AND T.XTYPE = 'U'"
        parSql = parSql & "  WHERE (C.NAME LIKE 'cdConta%' OR C.NAME LIKE 'cdContra%') AND NOT C.NAME LIKE 'cdContaCorrente%'"
        parSql = parSql & "    AND NOT C.NAME LIKE 'cdContador%'"
        parSql = parSql & "    AND T.Name IN ( "
        parSql = parSql & "         'PPAContasControleEmpenho'  "
        parSql = parSql & "        ,'PPALancamentoObrigacao'  "
        parSql = parSql & "  )"

        If supCreateRecordset(parSql, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, parTabelasEmpenhada) Then
            Do While Not parTabelasEmpenhada.EOF
                parSql = "UPDATE " & Trim(parTabelasEmpenhada("Tabela").Value) & " SET " & Trim(parTabelasEmpenhada("Coluna").Value) & " = " & parcdContaContabilPara
                parSql = parSql & " WHERE " & Trim(parTabelasEmpenhada("Coluna").Value) & " = " & parcdContaContabilDe

                parSql = parSql & "   AND dtExercicio = " & glbExercicio

                If glbTipoInstituicao = 1 Then
                    parSql = parSql & " AND cdUnidadeGestora IN "
                    ' The unit list is read from the exercise's cpe database, addressed through
                    ' glbPrefixoSql, because UnidadeGestora is not queried in the PPA database
                    ' here.
                    parSql = parSql & " (Select cdUnidadeGestora From " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.UnidadeGestora"
                    parSql = parSql & " Where cdUnidadeGestora < 9000 And idFormaContabilizacao = 1)"
                End If

                If supCreateRecordset(parSql, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then
                    parTabelasEmpenhada.MoveNext()
                Else
                    parTabelasEmpenhada.Close()
                    Exit Sub
                End If
            Loop
            parTabelasEmpenhada.Close()
        End If

    End Sub
#End Region

End Class
