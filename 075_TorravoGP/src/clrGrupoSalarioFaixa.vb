' Maintains, for one cargo and one nivel, the rows of CargoSalarioFaixa, each linking a salary
' structure, group and sequence. A cargo is reached by typing its code or with the
' first/previous/next/last buttons, which fill SnpCargo. TestaCargoLido then collects the employee
' and movement keys for that cargo and loads the saved rows into locArrayFaixa. The grid reads
' that array through trgFaixa_Fetch, and trgFaixa_CellValidate writes accepted edits back into it.
' Saving sends the array to the database inside one transaction. Many lookups share the global
' glbSnapShot, so each one closes it before the next query reuses it.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls
Imports GP.Comum

Public Class clrGrupoSalarioFaixa
    Inherits SUControlador

    ''' <summary>
    ''' Current Cargo record. The navigation buttons and Leitura replace it, TestaCargoLido reads
    ''' code and description from it, and sbbButtonBar_Grava uses its EOF state to choose between
    ''' INC and ALT in the log.
    ''' </summary>
    Private SnpCargo As DAORecordset
    ''' <summary>
    ''' Set by LeituraInstalacaoGeral. Holds True (-1 in a Short) unless InstalacaoGeral has no row
    ''' or its InUsoCargosSalarios flag is " " or "N".
    ''' </summary>
    Private locInstalado As Short
    Private locCargoPromocao As Short
    Private locFaixaAnt As String = ""
    ''' <summary>
    ''' 0 when the save logs an inclusion and -1 when it logs an alteration. sbbButtonBar_Grava sets
    ''' it before MontaRegistroCargo reads it.
    ''' </summary>
    Private locOperacaoLog As Short
    ''' <summary>
    ''' Log text built in MontaRegistroCargo from the cargo code and description, with its quotes
    ''' doubled.
    ''' </summary>
    Private locDescricaoLog As String = ""
    ''' <summary>
    ''' Short flag. Assigning True stores -1. The navigation handlers append a blank grid row only
    ''' while it is 0, and they reset it to 0 after each load.
    ''' </summary>
    Private LocAchou As Short
    ''' <summary>
    ''' Mask text of the last structure read by LeituraEstruturaSalarial.
    ''' </summary>
    Private LocMascara As String = ""
    ''' <summary>
    ''' Value that locNivel holds after supTiraMascara in LeituraEstruturaSalarial.
    ''' ProcuraCargoSalarioFaixa passes it on to LeituraFaixa.
    ''' </summary>
    Private locUltimoNivel As Short
    ''' <summary>
    ''' Grid backing store. Slot 0 is unused, rows are 1-based and UBound equals trgFaixa.Rows.
    ''' Fields: campo1 structure code, campo2 its description, campo3 group, campo4 sequence, campo5
    ''' "faixa - description", campo6 value, campo7 "S" for a locked row, campo8 nrID of a saved
    ''' row.
    ''' </summary>
    Private locArrayFaixa() As typQualquer
    ''' <summary>
    ''' Value of the last faixa found by LeituraFaixa, or 0 when nothing was found.
    ''' </summary>
    Private locValorLido As Double
    ''' <summary>
    ''' Keys built by CarregaCargoFuncionario, one per employee or movement combination for the
    ''' cargo. Slot 0 is unused. PintaGridFaixa compares grid rows against these keys.
    ''' </summary>
    Private locArrayCargoFuncionario() As Object

    ''' <summary>
    ''' The Public WithEvents controls are bound to the form's controls, and the handlers below
    ''' follow the control_Event naming.
    ''' </summary>
    Public WithEvents cmdCargoAnterior As ISUCommandButton
    Public WithEvents mskCdCargo As ISUMask
    Public WithEvents lblDsCargo As ISULabel
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents trgFaixa As SUGrid
    Public WithEvents msknrNivelCargo As ISUMask
    Public WithEvents cmdPrimeiroCargo As ISUCommandButton
    Public WithEvents cmdProximoCargo As ISUCommandButton
    Public WithEvents cmdUltimoCargo As ISUCommandButton

    ''' <summary>
    ''' Hands the form to SUControlador, which owns it and exposes it as Form.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Gathers every cargo/structure/group/sequence/level combination in use by funcionario and by
    ''' MovimentoFuncao for the given cargo. Each combination is stored as one concatenated string
    ''' so that PintaGridFaixa can match it against a grid row.
    ''' </summary>
    Private Sub CarregaCargoFuncionario(pCargo As Object)
        ' Resets the list to its empty state (only slot 0) before refilling.
        ReDim locArrayCargoFuncionario(0)

        ' The (Not call) = 0 form enters the block only when the recordset call returns True. On
        ' failure the list stays empty.
        If (Not supCreateRecordset("SELECT DISTINCT cdCargo, nrNivelCargo, cdGrupoFaixaSalarial, cdEstruturaSalarial, nrSequenciaFaixa FROM funcionario" &
                              " where cdCargo =" & Val(pCargo), 0,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)) = 0 Then
            ' No employee uses this cargo. The flag set here stops the caller from appending an
            ' extra blank row.
            If glbSnapShot.EOF Then
                LocAchou = True
            End If
            Do While Not glbSnapShot.EOF
                ' Grows the array by one and writes at the new upper bound, which keeps slot 0
                ' unused.
                ReDim Preserve locArrayCargoFuncionario(VB6ArrayMethods.UBound6(locArrayCargoFuncionario, 1) + 1)
                ' Values are joined with no separator. For example, cargo 12, structure 1, group
                ' 3, sequence 2 and level 1 give "121321".
                locArrayCargoFuncionario(VB6ArrayMethods.UBound6(locArrayCargoFuncionario, 1)) =
                        glbSnapShot!cdCargo.Value &
                        glbSnapShot!cdEstruturaSalarial.Value &
                        glbSnapShot!cdGrupoFaixaSalarial.Value &
                        glbSnapShot!nrSequenciaFaixa.Value &
                        glbSnapShot!nrNivelCargo.Value
                glbSnapShot.MoveNext()
            Loop
            ' Closed before the next query because glbSnapShot is reused by it.
            glbSnapShot.Close()

            ' Movement rows match the cargo through cdFuncao and are appended to the same list in
            ' the same key layout.
            If (Not supCreateRecordset("Select * from MovimentoFuncao" & " where cdFuncao =" & Val(pCargo), 0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)) = 0 Then
                Do While Not glbSnapShot.EOF
                    ReDim Preserve locArrayCargoFuncionario(VB6ArrayMethods.UBound6(locArrayCargoFuncionario, 1) + 1)
                    locArrayCargoFuncionario(VB6ArrayMethods.UBound6(locArrayCargoFuncionario, 1)) =
                            glbSnapShot!cdFuncao.Value &
                            glbSnapShot!cdEstruturaSalarial.Value &
                            glbSnapShot!cdGrupoFaixaSalarial.Value &
                            glbSnapShot!nrSequenciaFaixa.Value &
                            glbSnapShot!nrNivelCargo.Value
                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves to the cargo with the largest code below the one typed. It then reloads the grid and
    ''' locks the code field so the user cannot change it while its rows are shown.
    ''' </summary>
    Public Sub cmdCargoAnterior_Click()
        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' Disabled while loading so repeated clicks cannot start overlapping queries. It is
            ' re-enabled on both normal paths below.
            cmdCargoAnterior.Enabled = False
            ' The subquery returns the highest cdCargo below the current value. Val turns an empty
            ' or non-numeric field into 0, so no smaller code exists and EOF follows.
            If Not supCreateRecordset("Select * from Cargo Where cdCargo in" &
                                  " (Select max(cdCargo) from Cargo where cdCargo <" & Val(mskCdCargo.Text) & ")",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  dbOpenSnapshot, glbPlataforma, SnpCargo) Then
                Exit Sub
            End If

            ' No previous cargo exists. The code field is unlocked and focus goes back to it so
            ' another code can be typed.
            If SnpCargo.EOF Then
                mskCdCargo.Enabled = True
                lblDsCargo.Enabled = True
                supVoltaCampo(mskCdCargo)
                cmdCargoAnterior.Enabled = True
                Exit Sub
            End If

            ' Copies the record into the fields and loads the faixa rows for the current level.
            TestaCargoLido()

            ' Grava and Exclui are enabled only as far as supPermiteGravacao allows for this form.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Form, False, False)
            mskCdCargo.Enabled = False
            lblDsCargo.Enabled = False
            ' A blank row for new input is appended only when CarregaCargoFuncionario found
            ' employees for the cargo.
            If LocAchou = 0 Then
                IncluiNovaLinha()
            End If
            LocAchou = 0
            cmdCargoAnterior.Enabled = True
            supTGPosicionaUltimaLinha(trgFaixa)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Runs on every exit, including the Exit Sub paths, so the hourglass cursor is always
            ' restored.
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Cargo lookup and copies the chosen code into the field. When nothing was picked,
    ''' the field keeps its old text.
    ''' </summary>
    Public Sub mskCdCargo_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            ConsultaTabela("Cargo", "")
            If glbItemSelect <> "" Then
                mskCdCargo.Text = glbItemSelect
            End If
            supVoltaCampo(mskCdCargo)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Fills the glb* globals that supConsultaTabela reads, then opens a list of the levels already
    ''' saved for the typed cargo, sorted by description.
    ''' </summary>
    Public Sub msknrNivelCargo_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Níveis do Cargo"
            glbNomeTabela = "CargoSalarioFaixa"
            ' The leading "@" on nrNivelCargo and the column sizes are passed as they stand to the
            ' generic lookup.
            glbCampo = "@nrNivelCargo dsNivelCargo"
            glbNomeColunas = "[Nível][Descrição]"
            glbTamanhoColunas = "10 30"
            glbRetorno = "nrNivelcargo"
            glbSQL = "Select distinct  nrNivelCargo,dsNivelCargo from CargoSalarioFaixa"
            ' Restricts the list to the current cargo. An empty cargo field becomes 0 through Val.
            glbSQL = glbSQL & " where cdCargo = " & Val(mskCdCargo.Text)
            glbSQL = glbSQL & " order by dsNivelCargo"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                msknrNivelCargo.Text = glbItemSelect
            End If
            supVoltaCampo(msknrNivelCargo)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether a job-vacancy distribution exists for this cargo and level, using the cargo
    ''' id that clsQuadroVagas resolves from the code.
    ''' </summary>
    Private Function ProcuraNivel() As Boolean
        Dim locExiste As Boolean = False
        Dim X As New clsQuadroVagas

        ' CInt on an empty or non-numeric cargo field raises an error, which goes to the caller's
        ' error handler.
        locExiste =
            X.ValidaSeExisteQuadroVagasNivelRateio(
                X.RetornaIDCargo(CInt(mskCdCargo.Text)), CInt(Val(msknrNivelCargo.Text)))

        Return locExiste
    End Function

    ''' <summary>
    ''' Deletes every CargoSalarioFaixa row for the current cargo and level, after the vacancy
    ''' check, the user's confirmation and the authorization check.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim locSQL As String = ""

        On Error GoTo Trata_Erro

        ' Deleting is refused while a vacancy distribution uses this cargo/level. The level field
        ' is reopened so another level can be chosen.
        If ProcuraNivel() Then
            supSMsgBox("Existe distribuição quadro de vagas para Cargo e Nível selecionado.", vbExclamation)
            msknrNivelCargo.Enabled = True
            supVoltaCampo(msknrNivelCargo)
            Exit Sub
        End If

        If supConfirmaExclusao() Then
            ' Authorization is asked only after the user has confirmed, so a refusal leaves the
            ' form untouched.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' The delete and its commit belong to one transaction, and the form is cleared only
            ' after the commit.
            supBeginTrans()

            ' One statement removes all rows of the cargo/level pair. For example, cargo 12 at
            ' level 1 removes every row whose cdCargo is 12 and nrNivelCargo is 1.
            locSQL = "Delete From CargoSalarioFaixa where cdCargo = " & Val(mskCdCargo.Text)
            locSQL = locSQL & " and nrNivelCargo =" & Val(msknrNivelCargo.Text)
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                Exit Sub
            End If
            supCommitTrans()
            supLimpaForm(Me.Form)
        End If

        Exit Sub

' supVerificaErro chooses the recovery: 1 retries the failing statement with Resume, and 2 clears
' the form and restores the cursor.
Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me.Form) : VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault : Exit Sub
        End Select
    End Sub


    ''' <summary>
    ''' Saves the grid rows for the current cargo and level. Every row must have a structure and the
    ''' cargo must exist before the transaction starts.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim LocNivel As Short

        On Error GoTo Trata_Erro

        ' Checks rows 1 to UBound. The first row without a structure gets focus on column 1 and
        ' the save stops.
        For LocNivel = 1 To VB6ArrayMethods.UBound6(locArrayFaixa, 1)
            If Trim((locArrayFaixa(LocNivel).campo1)) = "" Then
                supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(trgFaixa)
                trgFaixa.RowIndex = LocNivel
                trgFaixa.ColumnIndex = 1
                Exit Sub
            End If
        Next LocNivel

        ' The description is looked up again from the code, so a code typed but never validated is
        ' still checked here.
        lblDsCargo.Caption = BuscaDescricao("Cargo", mskCdCargo.Text, "cdCargo", "dscargo", "")
        If Trim(lblDsCargo.Caption) = "" Then
            supSMsgBox("Cargo não encontrado.", vbExclamation)
            supVoltaCampo(mskCdCargo)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' SnpCargo at EOF means no cargo record is current, so the log marks the save as an
        ' inclusion (0). Otherwise it is an alteration (-1).
        If SnpCargo.EOF Then
            locOperacaoLog = 0
        Else
            locOperacaoLog = -1
        End If

        ' Writes the log, the rows and the commit. The form is cleared afterwards whether the rows
        ' were saved or rolled back.
        MontaRegistroCargo()

        supLimpaForm(Me.Form)

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me.Form) : VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault : Exit Sub
            Case Else : Exit Sub
        End Select

' Errors raised after On Error come here and are reported by supTrataErro.
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Resets the screen for a new cargo. Save and delete are disabled until a cargo is loaded
    ''' again, and the code field is unlocked.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskCdCargo.Enabled = True
            lblDsCargo.Enabled = True
            Call Limpa_form()

            supVoltaCampo(mskCdCargo)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the cargo with the lowest code. Apart from the query, this follows the same steps as
    ''' the other navigation handlers.
    ''' </summary>
    Public Sub cmdPrimeiroCargo_Click()
        Try
            cmdPrimeiroCargo.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' The subquery picks min(cdCargo) over the whole table, so the result is empty only
            ' when Cargo has no rows.
            If Not supCreateRecordset("Select *  from Cargo Where CdCargo in" &
                                  " (Select min(cdCargo) from cargo)", 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, SnpCargo) Then
                Exit Sub
            End If

            If SnpCargo.EOF Then
                mskCdCargo.Enabled = True
                lblDsCargo.Enabled = True
                supVoltaCampo(mskCdCargo)
                Exit Sub
            End If

            ' Positions on the single returned record before TestaCargoLido reads it.
            SnpCargo.MoveFirst()
            TestaCargoLido()
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Me.Form, False, False)
            mskCdCargo.Enabled = False
            lblDsCargo.Enabled = False
            If LocAchou = 0 Then
                IncluiNovaLinha()
            End If
            LocAchou = 0
            supTGPosicionaUltimaLinha(trgFaixa)
            cmdPrimeiroCargo.Enabled = True
        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub


    ''' <summary>
    ''' Moves to the cargo with the smallest code above the current one. Its locking and row rules
    ''' match cmdCargoAnterior_Click.
    ''' </summary>
    Public Sub cmdProximoCargo_Click()
        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            cmdProximoCargo.Enabled = False
            ' With an empty field Val gives 0, so this returns the first cargo whose code is above
            ' 0.
            If Not supCreateRecordset("Select * from Cargo where cdCargo in" &
                                  " (Select min(cdCargo) from Cargo where cdCargo >" & Val(mskCdCargo.Text) & ")",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  dbOpenSnapshot, glbPlataforma, SnpCargo) Then
                Exit Sub
            End If

            If SnpCargo.EOF Then
                mskCdCargo.Enabled = True
                lblDsCargo.Enabled = True
                supVoltaCampo(mskCdCargo)
                cmdProximoCargo.Enabled = True
                Exit Sub
            End If

            TestaCargoLido()
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Me.Form, False, False)
            mskCdCargo.Enabled = False
            lblDsCargo.Enabled = False
            If LocAchou = 0 Then
                IncluiNovaLinha()
            End If
            LocAchou = 0
            cmdProximoCargo.Enabled = True
            supTGPosicionaUltimaLinha(trgFaixa)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Loads the cargo with the highest code, mirroring cmdPrimeiroCargo_Click.
    ''' </summary>
    Public Sub cmdUltimoCargo_Click()
        Try
            cmdUltimoCargo.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            If Not supCreateRecordset("Select *  from Cargo Where CdCargo in" &
                                  " (Select max(cdCargo) from cargo)", 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, SnpCargo) Then
                Exit Sub
            End If

            If SnpCargo.EOF Then
                mskCdCargo.Enabled = True
                lblDsCargo.Enabled = True
                supVoltaCampo(mskCdCargo)
                Exit Sub
            End If

            ' Positions on the returned record before reading it. The query yields at most the
            ' rows holding the maximum code.
            SnpCargo.MoveLast(0)

            TestaCargoLido()

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Me.Form, False, False)
            mskCdCargo.Enabled = False
            lblDsCargo.Enabled = False
            If LocAchou = 0 Then
                IncluiNovaLinha()
            End If
            LocAchou = 0
            supTGPosicionaUltimaLinha(trgFaixa)
            cmdUltimoCargo.Enabled = True
        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current grid row from locArrayFaixa by shifting the later rows down one slot and
    ''' shrinking the array by one.
    ''' </summary>
    Private Sub ExcluiLinhaGrid()
        Dim LocNivel As Short

        ' Rows marked "S" (in use by an employee) and row index 0 are left in place.
        If Not (locArrayFaixa(trgFaixa.RowIndex).campo7 = "S") Then
            If trgFaixa.RowIndex > 0 Then
                ' For example, with 3 rows and row 2 current, element 3 is copied into slot 2, and
                ' the ReDim below then drops slot 3.
                For LocNivel = (Me.trgFaixa.RowIndex + 1) To Me.trgFaixa.Rows
                    locArrayFaixa(LocNivel - 1) = locArrayFaixa(LocNivel)
                Next LocNivel
                ' Shrinking by one keeps UBound equal to the number of rows.
                ReDim Preserve locArrayFaixa(VB6ArrayMethods.UBound6(locArrayFaixa, 1) - 1)

                ' When the last row was removed, a blank row is added so the grid is never left
                ' with zero editable rows.
                If VB6ArrayMethods.UBound6(locArrayFaixa, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    trgFaixa.Rows = VB6ArrayMethods.UBound6(locArrayFaixa, 1)
                    trgFaixa.Refresh(0)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form. It opens the Cargo recordset so SnpCargo exists before any handler reads
    ''' it, reads the installation flag, configures grid columns and clears the fields.
    ''' </summary>
    Public Sub Form_Load()
        Dim Campo As Short

        Try
            ajustaPropriedadesPadrao(Me.Form)
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The table name alone is passed as the source, so SnpCargo starts on the whole Cargo
            ' table.
            If Not supCreateRecordset("Cargo", 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, SnpCargo) Then
                Exit Sub
            End If

            LeituraInstalacaoGeral()

            ' Column 7 holds the "S" lock flag. It is kept hidden and used only for coloring and
            ' locking.
            trgFaixa.ColumnVisible(7) = False

            ' Columns 1, 3 and 4 (structure, group, sequence) get help buttons, matching the three
            ' cases handled in trgFaixa_ButtonClick.
            trgFaixa.Column(1).HelpButton = True
            trgFaixa.Column(3).HelpButton = True
            trgFaixa.Column(4).HelpButton = True

            ' Cell attributes are switched on for every column, 1 through Columns.
            For Campo = 1 To trgFaixa.Columns
                trgFaixa.ColumnCellAttrs(Campo) = True
            Next Campo

            Limpa_form()
            LocAchou = 0
        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Closes the shared Cargo recordset. Any exception, for example when it was never opened, is
    ''' ignored so unloading goes on.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            SnpCargo.Close()
        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes each grid row and returns True only when all of them succeeded. It runs inside the
    ''' transaction opened by MontaRegistroCargo, which rolls back on False.
    ''' </summary>
    Private Function GravaCargoSalarioFaixa() As Boolean
        Dim I As Short
        Dim locSQL As String = ""

        GravaCargoSalarioFaixa = False

        For I = 1 To VB6ArrayMethods.UBound6(locArrayFaixa, 1)
            ' A row with an nrID (campo8) already exists and is updated in place. Its cargo level
            ' and level description are rewritten too.
            If Trim((locArrayFaixa(I).campo8)) <> "" Then
                locSQL = "UPDATE CargoSalarioFaixa SET" & vbCrLf
                locSQL &= String.Format(" cdEstruturaSalarial  = {0},", Val(locArrayFaixa(I).campo1)) & vbCrLf
                locSQL &= String.Format(" cdGrupoFaixaSalarial = {0},", Val(locArrayFaixa(I).campo3)) & vbCrLf
                locSQL &= String.Format(" nrSequenciaFaixa     = {0},", Val(locArrayFaixa(I).campo4)) & vbCrLf
                locSQL &= String.Format(" nrNivelCargo         = {0},", Val(Me.msknrNivelCargo.Text)) & vbCrLf
                ' Single quotes in the level description are doubled so the text stays one SQL
                ' string literal.
                locSQL &= String.Format(" dsNivelCargo         = '{0}'", Replace(CStr(TrataNulo(Me.msknrNivelCargo.Description, "S")), "'", "''")) & vbCrLf
                locSQL &= String.Format("WHERE nrID           = {0}", Val(locArrayFaixa(I).campo8)) & vbCrLf

                ' On failure the statement and the error number and text are written to locFile,
                ' and the function returns False.
                If Not supExecutaSQL(locSQL, 512, glbDatabaseEmpresaODBC) Then
                    VB6FileMethods.FilePrintLine6(locFile, locSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    Exit Function
                End If
            ElseIf Trim(locArrayFaixa(I).campo3) <> "" Then
                locSQL = "INSERT INTO CargoSalarioFaixa "
                locSQL = locSQL & "(cdCargo, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa, nrNivelCargo, dsNivelCargo) VALUES ("
                locSQL = locSQL & Val(Me.mskCdCargo.Text)
                locSQL = locSQL & ", " & Val(locArrayFaixa(I).campo1)
                locSQL = locSQL & "," & Val(locArrayFaixa(I).campo3)
                locSQL = locSQL & "," & Val(locArrayFaixa(I).campo4)
                locSQL = locSQL & "," & Val(Me.msknrNivelCargo.Text)
                ' The description is enclosed in double quotes after supDuplicaAspas is applied to
                ' it.
                locSQL = locSQL & ",""" & supDuplicaAspas(TrataNulo(Me.msknrNivelCargo.Description, "S")) & """"
                locSQL = locSQL & ")"

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Function
                End If
            End If
        Next
        ' Reached only when every row was written or skipped.
        GravaCargoSalarioFaixa = True
    End Function

    ''' <summary>
    ''' Appends one empty row and resizes the grid to match, so Fetch can read the new index.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve locArrayFaixa(VB6ArrayMethods.UBound6(locArrayFaixa, 1) + 1)
        ' Row count equals the upper bound because slot 0 is not shown.
        trgFaixa.Rows = VB6ArrayMethods.UBound6(locArrayFaixa, 1)
        trgFaixa.Refresh(0)
    End Sub

    ''' <summary>
    ''' Loads the cargo whose code is in the field. Called from msknrNivelCargo_Leave, so the level
    ''' is already set when the faixa rows are read.
    ''' </summary>
    Private Sub Leitura()
        ' Rotina que efetua a leitura de um registro da tabela Cargo
        '
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' The block below runs only when the query call returns True. Otherwise the cursor stays
        ' as it was.
        If (Not supCreateRecordset("Select * from Cargo" & " where cdCargo =" & Val(mskCdCargo.Text), 0,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, SnpCargo)) = 0 Then
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            mskCdCargo.Enabled = False
            lblDsCargo.Enabled = False
            ' A known cargo loads its rows. Resetting LocAchou here means that, unlike the
            ' navigation buttons, no extra blank row is appended.
            If Not SnpCargo.EOF Then
                TestaCargoLido()
                LocAchou = 0
                supTGPosicionaUltimaLinha(trgFaixa)
            Else
                ' An unknown code starts with one empty row so data can still be entered.
                ReDim locArrayFaixa(0)
                IncluiNovaLinha()
                supTGPosicionaUltimaLinha(trgFaixa)
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds locArrayFaixa from CargoSalarioFaixa for the current cargo and level. It fills the
    ''' structure description and the faixa value for each row and keeps nrID so saving can choose
    ''' between update and insert.
    ''' </summary>
    Private Sub LeituraCargoSalarioFaixa()
        Dim SnpCargoSalarioFaixa As DAORecordset

        ReDim locArrayFaixa(0)

        ' Sorting by nrId keeps rows in their insertion order from one load to the next.
        If (Not supCreateRecordset("SELECT * FROM CargoSalarioFaixa" & vbCrLf &
                              " WHERE cdCargo = " & Val(Me.mskCdCargo.Text) & vbCrLf &
                              " AND nrNivelCargo =" & Val(msknrNivelCargo.Text) & vbCrLf &
                              "ORDER BY cdCargo, nrId", 0, glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, SnpCargoSalarioFaixa)) = 0 Then
            ' No saved rows yet, so one blank row is offered.
            If SnpCargoSalarioFaixa.EOF Then
                IncluiNovaLinha()
            Else
                ' The level description is taken from the first row, which gives the same text for
                ' every row of a cargo/level pair.
                msknrNivelCargo.Description = SnpCargoSalarioFaixa!dsNivelCargo.Value
                Do While Not SnpCargoSalarioFaixa.EOF
                    ReDim Preserve locArrayFaixa(VB6ArrayMethods.UBound6(locArrayFaixa, 1) + 1)
                    locArrayFaixa(VB6ArrayMethods.UBound6(locArrayFaixa, 1)).campo1 = SnpCargoSalarioFaixa!cdEstruturaSalarial.Value
                    locArrayFaixa(VB6ArrayMethods.UBound6(locArrayFaixa, 1)).campo2 =
                        BuscaDescricao("SalarioEstrutura", SnpCargoSalarioFaixa!cdEstruturaSalarial.Value, "cdEstruturaSalarial",
                                       "dsEstruturaSalarial", "")

                    locArrayFaixa(VB6ArrayMethods.UBound6(locArrayFaixa, 1)).campo3 = SnpCargoSalarioFaixa!cdGrupoFaixaSalarial.Value
                    locArrayFaixa(VB6ArrayMethods.UBound6(locArrayFaixa, 1)).campo4 = SnpCargoSalarioFaixa!nrSequenciaFaixa.Value

                    ' Only a positive sequence identifies a faixa. With sequence 0, campo5 and
                    ' campo6 stay empty.
                    If SnpCargoSalarioFaixa!nrSequenciaFaixa.Value > 0 Then
                        If Not supCreateRecordset("Select * from SalarioFaixa" & " where cdEstruturaSalarial =" & SnpCargoSalarioFaixa!cdEstruturaSalarial.Value &
                                              "   and cdGrupoFaixaSalarial =" & SnpCargoSalarioFaixa!cdGrupoFaixaSalarial.Value &
                                              "   and nrSequenciaFaixa =" & SnpCargoSalarioFaixa!nrSequenciaFaixa.Value,
                                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub

                        If Not glbSnapShot.EOF Then
                            ' Shown as code and description, for example "A1 - Inicial", built
                            ' from the matching SalarioFaixa row.
                            locArrayFaixa(VB6ArrayMethods.UBound6(locArrayFaixa, 1)).campo5 = glbSnapShot!cdFaixaSalarial.Value & " - " & glbSnapShot!dsFaixaSalarial.Value
                            ' The value is shown with four decimal places, for example 1500 as
                            ' "1500.0000".
                            locArrayFaixa(VB6ArrayMethods.UBound6(locArrayFaixa, 1)).campo6 = VB6Methods.Format6(glbSnapShot!vlFaixaSalarial.Value, "0.0000", 0, 0)
                        End If
                        glbSnapShot.Close()
                    End If

                    ' Kept hidden in column 8. Its presence makes GravaCargoSalarioFaixa update
                    ' instead of insert.
                    locArrayFaixa(VB6ArrayMethods.UBound6(locArrayFaixa, 1)).campo8 = SnpCargoSalarioFaixa!nrID.Value
                    SnpCargoSalarioFaixa.MoveNext()
                Loop
            End If
            SnpCargoSalarioFaixa.Close()
            ' The grid is resized only after the whole array has been built.
            trgFaixa.Rows = VB6ArrayMethods.UBound6(locArrayFaixa, 1)
            trgFaixa.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Reads a salary structure's mask into LocMascara and its level into locUltimoNivel. Returns
    ''' True only when the structure exists.
    ''' </summary>
    Private Function LeituraEstruturaSalarial(PEstrutura As Short) As Boolean
        Dim locResultado As Boolean = False
        Dim locNivel As Short

        If Not supCreateRecordset("SELECT * FROM SalarioEstrutura WHERE cdEstruturaSalarial = " & PEstrutura, 0, glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Else
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
            Else
                ' The mask text is stored as it is, and its processed form is used only through
                ' locNivel.
                LocMascara = glbSnapShot!dsMascara.Value
                supTiraMascara(glbSnapShot!dsMascara.Value, locNivel)
                locUltimoNivel = locNivel
                glbSnapShot.Close()
                locResultado = True
            End If
        End If
        Return locResultado
    End Function

    ''' <summary>
    ''' Returns the description of the faixa whose code, without its mask, matches in the given
    ''' structure. As a side effect it sets locValorLido to that faixa's value, or to 0.
    ''' </summary>
    Private Function LeituraFaixa(PEstrutura As Short, PFaixa As String, PNivel As Short) As String
        Dim locDescricao As String
        Dim locSequencia As Short

        ' The incoming code is unmasked before the lookup, so a masked entry can match the stored
        ' code.
        PFaixa = supTiraMascara(PFaixa, locSequencia)
        ' Cleared first so a failed query leaves 0 rather than a value from an earlier call.
        locValorLido = 0
        If Not supCreateRecordset("Select * from SalarioFaixa where cdEstruturaSalarial = " & PEstrutura &
                              " and cdFaixaSalarial = '" & Replace(PFaixa, "'", "''") & "'", 0, glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Else
            If Not glbSnapShot.EOF Then
                locDescricao = glbSnapShot!dsFaixaSalarial.Value
                locValorLido = glbSnapShot!vlFaixaSalarial.Value
            Else
                locDescricao = ""
                locValorLido = 0
            End If
            glbSnapShot.Close()
        End If
        Return locDescricao
    End Function

    ''' <summary>
    ''' Reads the general installation record to decide whether the cargos-and-salaries module is in
    ''' use, and stores the result in locInstalado.
    ''' </summary>
    Private Sub LeituraInstalacaoGeral()

        Dim snpInstalacaoGeral As DAORecordset

        glbSQL = "InstalacaoGeral"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpInstalacaoGeral) Then
            Exit Sub
        End If

        ' Starts True and is cleared for an empty table or a " " or "N" flag. Any other flag value
        ' keeps it True.
        locInstalado = True
        If snpInstalacaoGeral.RecordCount > 0 Then
            If snpInstalacaoGeral!InUsoCargosSalarios.Value = " " _
            Or snpInstalacaoGeral!InUsoCargosSalarios.Value = "N" Then
                locInstalado = False
            End If
        Else
            locInstalado = False
        End If

        snpInstalacaoGeral.Close()
    End Sub

    ''' <summary>
    ''' Empties the code, description, level and grid. The array returns to slot 0 only, so the grid
    ''' shows zero rows.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskCdCargo.Clear()
            lblDsCargo.Caption = ""
            msknrNivelCargo.Clear()
            ReDim locArrayFaixa(0)
            trgFaixa.Rows = 0
            trgFaixa.Refresh(0)
            ' The level field is reopened because msknrNivelCargo_Leave locks it once saved rows
            ' are found.
            msknrNivelCargo.Enabled = True
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the save in one transaction. The log entry is recorded first, then the rows, then the
    ''' filter cleanup, and a failed row write rolls everything back.
    ''' </summary>
    Private Sub MontaRegistroCargo()
        supBeginTrans()
        locDescricaoLog = " CARGO - Código Cargo: " & Me.mskCdCargo.Text
        locDescricaoLog &= "; Descrição: " & lblDsCargo.Caption
        ' Quotes are doubled in the whole log text before it is passed to supLogAtualizacao.
        locDescricaoLog = supDuplicaAspas(locDescricaoLog)
        ' Efetua Log
        supLogAtualizacao(sbbButtonBar.Menu, If(locOperacaoLog = 0, "INC", "ALT") & locDescricaoLog)

        ' On a failed row, supRollback undoes the log entry and any rows already written.
        If Not GravaCargoSalarioFaixa() Then
            supRollback()
            Exit Sub
        End If

        ' Filter result entries with codes 1 and 30 are cleared within the same transaction.
        DeletaFiltroResultadoCod(0, 0, 1)
        DeletaFiltroResultadoCod(0, 0, 30)

        supCommitTrans()
    End Sub

    ''' <summary>
    ''' Validates the typed cargo code when focus leaves the field. Leaving toward one of the four
    ''' navigation buttons skips validation, so the button can load its own cargo.
    ''' </summary>
    Public Sub mskCdCargo_Leave()
        Try
            ' The empty branches only stop the chain. No check runs when focus moves to a
            ' navigation button or when supValidaCampo rejects the field.
            If Form.ActiveControl6 Is cmdProximoCargo Then
            ElseIf Form.ActiveControl6 Is cmdCargoAnterior Then
            ElseIf Form.ActiveControl6 Is cmdPrimeiroCargo Then
            ElseIf Form.ActiveControl6 Is cmdUltimoCargo Then
            ElseIf Not supValidaCampo(mskCdCargo) Then
            ElseIf mskCdCargo.Text = "" Or Val(mskCdCargo.Text) = 0 Then
                ' Stores -1 in LocAchou before warning that the code is required.
                LocAchou = True
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                mskCdCargo.Enabled = True
                lblDsCargo.Enabled = True
                supVoltaCampo(mskCdCargo)
            Else
                ' A non-zero code must exist in Cargo. Otherwise focus returns to the field with
                ' the description left blank.
                Me.lblDsCargo.Caption = BuscaDescricao("Cargo", mskCdCargo.Text, "cdCargo", "dscargo", "")
                If Trim(lblDsCargo.Caption) = "" Then
                    supSMsgBox("Cargo não cadastrado.", vbExclamation)
                    supVoltaCampo(mskCdCargo)
                End If
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After a level is chosen, decides whether this cargo/level pair already has rows. Then it
    ''' loads the cargo and its rows through Leitura.
    ''' </summary>
    Public Sub msknrNivelCargo_Leave()

        Try

            If Not supValidaCampo(msknrNivelCargo) Then
                Exit Sub
            End If

            ' The query checks only whether rows exist for the pair. The rows themselves are
            ' loaded later by LeituraCargoSalarioFaixa.
            If Not supCreateRecordset("Select * from CargoSalarioFaixa" &
                                  " where cdCargo =" & Val(mskCdCargo.Text) &
                                  "   and nrNivelCargo =" & Val(msknrNivelCargo.Text),
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  dbOpenSnapshot, glbPlataforma) Then

                Exit Sub
            End If
            ' Cleared so that a new level ends up with an empty description.
            glbParametro = ""
            ' Existing rows enable delete and lock the level, so the loaded rows cannot be saved
            ' under another level.
            If Not glbSnapShot.EOF Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Me.Form, False, False)
                glbParametro = glbSnapShot!dsNivelCargo.Value
                msknrNivelCargo.Enabled = False
            End If
            glbSnapShot.Close()
            ' The description travels through glbParametro because glbSnapShot is closed before it
            ' is assigned.
            msknrNivelCargo.Description = glbParametro
            ' Leitura runs after the level is set because the rows it loads depend on both cargo
            ' and level.
            Leitura()
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Pinta o grid se for um cargo utilizado em algum Funcionario
    Private Sub PintaGridFaixa()
        ' Sets campo7 to "S" on each grid row whose key matches one from CarregaCargoFuncionario.
        ' Those rows are then colored, protected from typing and kept from being deleted from the
        ' grid.
        Dim locCargoFaixa As Short
        Dim locCargoFunc As Short

        For locCargoFaixa = 1 To VB6ArrayMethods.UBound6(locArrayFaixa, 1)
            For locCargoFunc = 1 To VB6ArrayMethods.UBound6(locArrayCargoFuncionario, 1)
                ' The key uses the same order as CarregaCargoFuncionario: cargo text, structure,
                ' group, sequence and Val(level). For example, "12", "1", "3", "2" and 1 give
                ' "121321".
                If Me.mskCdCargo.Text & locArrayFaixa(locCargoFaixa).campo1 & locArrayFaixa(locCargoFaixa).campo3 & locArrayFaixa(locCargoFaixa).campo4 _
                                       & Val(Me.msknrNivelCargo.Text) = locArrayCargoFuncionario(locCargoFunc) Then
                    locArrayFaixa(locCargoFaixa).campo7 = "S"
                    Exit For
                End If
            Next locCargoFunc
        Next locCargoFaixa
    End Sub

    ''' <summary>
    ''' Returns True (-1) when at least one funcionario row has this cargo, and False (0) otherwise,
    ''' including when the query fails.
    ''' </summary>
    Private Function ProcuraCargoFuncionario(ByVal mskCdCargo As Object) As Short
        Dim locEncontrou As Short
        Dim SnpFuncionario As DAORecordset

        locEncontrou = False

        If (Not supCreateRecordset("SELECT CdCargo from Funcionario where CdCargo = " & Val(mskCdCargo), 0,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, SnpFuncionario)) = 0 Then
            If Not SnpFuncionario.EOF Then
                locEncontrou = True
            End If
            SnpFuncionario.Close()
        End If

        Return locEncontrou
    End Function

    ''' <summary>
    ''' Returns the CargoGroup description for the code, or an empty string when it is not found or
    ''' the query fails.
    ''' </summary>
    Private Function ProcuraCargoGrupo(ByVal mskcdCargoGrupo As Object) As String
        Dim locDescricao As String

        locDescricao = ""
        If (Not supCreateRecordset("SELECT dsCargoGrupo FROM CargoGrupo where cdCargoGrupo = " & Val(mskcdCargoGrupo), 0,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                locDescricao = glbSnapShot!dsCargoGrupo.Value
            End If
            glbSnapShot.Close()
        End If

        Return locDescricao
    End Function

    ''' <summary>
    ''' Returns -1 when HistoricoCargo has rows for the cargo. It decides this from RecordCount, not
    ''' from EOF.
    ''' </summary>
    Private Function ProcuraCargoHistoricoCargo(ByVal mskCdCargo As Object) As Short
        Dim locEncontrou As Short
        Dim SnpHistoricoCargo As DAORecordset

        locEncontrou = False

        If (Not supCreateRecordset("SELECT CdCargo from HistoricoCargo where CdCargo = " & Val(mskCdCargo), 0,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, SnpHistoricoCargo)) = 0 Then
            If SnpHistoricoCargo.RecordCount > 0 Then
                locEncontrou = True
            End If
            SnpHistoricoCargo.Close()
        End If

        Return locEncontrou
    End Function

    ''' <summary>
    ''' Finds the first CargoSalarioFaixa row for the cargo and sequence and returns the faixa
    ''' description found by LeituraFaixa. That call also sets locValorLido.
    ''' </summary>
    Private Function ProcuraCargoSalarioFaixa(pCargo As Short, PSequencia As Short) As String
        Dim locSalario As String
        Dim SnpSalarioFaixa As DAORecordset

        locSalario = ""

        If (Not supCreateRecordset("Select * from CargoSalarioFaixa where cdCargo = " & pCargo &
                              " and nrSequenciaFaixa =" & PSequencia, 0,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, SnpSalarioFaixa)) = 0 Then

            If Not SnpSalarioFaixa.EOF Then
                locSalario = LeituraFaixa(CShort(Val(SnpSalarioFaixa!cdEstruturaSalarial.Value)),
                                          SnpSalarioFaixa!cdFaixaSalarial.Value,
                                          locUltimoNivel)
            End If
            SnpSalarioFaixa.Close()
        End If

        Return locSalario
    End Function

    ''' <summary>
    ''' Loads everything for the record under SnpCargo. The array is reset, the fields are filled
    ''' from the record, the employee keys are collected and the saved rows are read.
    ''' </summary>
    Private Sub TestaCargoLido()
        ReDim locArrayFaixa(0)
        ' Written to the field first because the two loads below read the cargo code from it.
        mskCdCargo.Text = SnpCargo!cdCargo.Value
        Me.lblDsCargo.Caption = SnpCargo!dsCargo.Value
        ' Must run before LeituraCargoSalarioFaixa. It also sets LocAchou, which the callers read
        ' afterwards.
        CarregaCargoFuncionario(mskCdCargo.Text)
        LeituraCargoSalarioFaixa()
    End Sub

    ''' <summary>
    ''' Stops moving past the structure column. Clicking any data column other than column 1 while
    ''' column 1 is empty brings the user back to it.
    ''' </summary>
    Public Sub trgFaixa_Click()
        Try
            If (trgFaixa.ColumnText(1) = "") And (trgFaixa.ColumnIndex <> 1) And (trgFaixa.ColumnIndex <> 0) Then
                supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                trgFaixa.ColumnIndex = 1
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the lookup for the current column and puts the chosen value into the cell. Rows locked
    ''' with "S" are ignored.
    ''' </summary>
    Public Sub trgFaixa_ButtonClick()
        Try
            ' Locked rows open no lookup at all.
            If Not locArrayFaixa(trgFaixa.RowIndex).campo7 = "S" Then
                Select Case trgFaixa.ColumnIndex
                    Case 1
                        ConsultaTabela("SalarioEstrutura", "")
                    Case 3
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                        glbTituloConsulta = "Grupo"
                        glbNomeTabela = "SalarioFaixa"
                        ' glbCampo, glbNomeColunas and glbTamanhoColunas list the same six columns
                        ' in the same order.
                        glbCampo = "[cdEstruturaSalarial][cdGrupoFaixaSalarial][NrSequenciaFaixa][cdFaixaSalarial][VlFaixaSalarial][DsFaixaSalarial]"
                        glbNomeColunas = "[Estrutura] [Grupo][Seq][Faixa][Valor Referência][Nome]"
                        glbTamanhoColunas = "11 8 10 50 15 15"
                        glbRetorno = "cdGrupoFaixaSalarial"
                        glbSQL = "Select cdEstruturaSalarial,cdGrupoFaixaSalarial, NrSequenciaFaixa, cdFaixaSalarial, VlFaixaSalarial, DsFaixaSalarial from SalarioFaixa "
                        glbSQL = glbSQL & " where cdEstruturaSalarial = " & Val(locArrayFaixa(trgFaixa.RowIndex).campo1)
                        ' Group 0 is left out, so only real groups of the row's structure are
                        ' offered.
                        glbSQL = glbSQL & " and cdGrupoFaixaSalarial > 0"
                        glbSQL = glbSQL & "   order by cdEstruturaSalarial,cdGrupoFaixaSalarial, NrSequenciaFaixa"
                        supConsultaTabela("", Nothing)
                    Case 4
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                        glbTituloConsulta = "Sequência"
                        glbNomeTabela = "SalarioFaixa"
                        glbCampo = "[NrSequenciaFaixa][cdFaixaSalarial][VlFaixaSalarial][DsFaixaSalarial]"
                        glbNomeColunas = "[Sequência][Faixa][Valor Referência][Nome]"
                        glbTamanhoColunas = "10 20 15 15"
                        glbRetorno = "nrSequenciaFaixa"
                        glbSQL = "Select NrSequenciaFaixa, cdFaixaSalarial, VlFaixaSalarial, DsFaixaSalarial from SalarioFaixa "
                        ' Sequences are limited to the structure and group already entered on this
                        ' row. An empty group becomes 0 through Val and matches nothing, because
                        ' of the group > 0 filter.
                        glbSQL = glbSQL & " where cdEstruturaSalarial = " & Val(locArrayFaixa(trgFaixa.RowIndex).campo1)
                        glbSQL = glbSQL & "   and cdGrupoFaixaSalarial =" & Val(locArrayFaixa(trgFaixa.RowIndex).campo3)
                        glbSQL = glbSQL & " and cdGrupoFaixaSalarial > 0"
                        glbSQL = glbSQL & "   order by cdEstruturaSalarial,cdGrupoFaixaSalarial, NrSequenciaFaixa"
                        supConsultaTabela("", Nothing)
                End Select
                ' supTGItemSelect writes the selection into the cell, and the Tab key press sent
                ' next moves focus on from it.
                If glbItemSelect <> "" Then
                    supTGItemSelect(trgFaixa)
                    modRotinas.SendKeys("{TAB}", False)
                    ' The selection is reset to Null6 so a later lookup cannot reuse this value.
                    glbItemSelect = VB6VariantMethods.Null6
                End If
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand. Column n shows campo n of the array row, trimmed.
    ''' </summary>
    Public Sub trgFaixa_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgFaixa.Fetch

        Try

            Select Case col
                Case 1
                    Value = Trim(locArrayFaixa(Row).campo1)
                Case 2
                    Value = Trim(locArrayFaixa(Row).campo2)
                Case 3
                    Value = Trim(locArrayFaixa(Row).campo3)
                Case 4
                    Value = Trim(locArrayFaixa(Row).campo4)
                Case 5
                    Value = Trim(locArrayFaixa(Row).campo5)
                Case 6
                    Value = Trim(locArrayFaixa(Row).campo6)
                Case 7
                    Value = Trim(locArrayFaixa(Row).campo7)
                Case 8
                    Value = Trim(locArrayFaixa(Row).campo8)
            End Select

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Colors locked rows. ReferenceRow is set to the row being drawn so ColumnText reads that
    ''' row's hidden flag.
    ''' </summary>
    Public Sub trgFaixa_FetchAttributes(ByVal Status As SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer,
                                        ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer,
                                        ByRef FontStyle As SUGridFontStyle)

        Try

            trgFaixa.ReferenceRow = Row

            If trgFaixa.ColumnText(7) = "S" Then
                FgColor = 0
                ' Rows flagged "S" get foreground 0 and background &H80FFFF, so employee-used
                ' combinations stand out.
                BgColor = &H80FFFF
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' A row inserted in the grid is matched by one new array slot.
    ''' </summary>
    Public Sub trgFaixa_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha()
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the given row. A saved row (with nrID) is removed from the database by nrID after
    ''' the Yes/No prompt. The grid row is then removed through ExcluiLinhaGrid whatever the answer.
    ''' </summary>
    Public Sub trgFaixa_RowDelete(ByVal Row As Integer)

        Try

            ' Compared with Nothing, an empty string counts as equal, so rows never saved take the
            ' Else branch.
            If locArrayFaixa(Row).campo8 <> Nothing Then

                If supFMsgBox("Deseja realmente excluir esta linha de registro?", vbYesNo + vbQuestion, 6) = vbYes Then

                    Dim locSQL As String

                    ' Monta SQL
                    locSQL = "DELETE CargoSalarioFaixa" & vbCrLf
                    ' Deletes by the row's own nrID, so other rows of the same cargo/level remain.
                    locSQL &= String.Format("WHERE nrID = {0}", Val(locArrayFaixa(Row).campo8)) & vbCrLf

                    If Not supExecutaSQL(locSQL, 512, glbDatabaseEmpresaODBC) Then
                        VB6FileMethods.FilePrintLine6(locFile, locSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        Exit Sub
                    End If
                End If

                ' Exclui linha do grid
                Call ExcluiLinhaGrid()
            Else

                ' Exclui linha do grid
                Call ExcluiLinhaGrid()
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Setting KeyAscii to 0 swallows the key, which makes locked rows read-only to typing.
    ''' </summary>
    Public Sub trgFaixa_KeyPress(ByRef KeyAscii As Short)

        Try

            If locArrayFaixa(trgFaixa.RowIndex).campo7 = "S" Then
                KeyAscii = 0
                Exit Sub
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the grid as a whole when focus leaves it.
    ''' </summary>
    Public Sub trgFaixa_Leave()
        Try
            supValidaCampo(trgFaixa)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks an edited cell before it is accepted. Setting Cancel rejects the value. Columns 1, 3
    ''' and 4 are checked against the database and against the other rows, and any other column is
    ''' accepted unchanged.
    ''' </summary>
    Public Sub trgFaixa_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String,
                                     ByRef Cancel As Boolean) Handles trgFaixa.CellValidate

        Try
            Dim A As Short
            ' Without a cargo the message is shown, but Cancel stays False, so the cell edit is
            ' not blocked.
            If mskCdCargo.Text = "" Then
                supSMsgBox("Informe o Cargo.", vbExclamation)
                Exit Sub
            End If
            Select Case col
                Case 1

                    ' An empty structure is refused with the same message as an unknown one.
                    If Value = "" Then
                        supSMsgBox("Estrutura não cadastrada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    ' The description is stored before the code is accepted. A blank description
                    ' means the structure does not exist.
                    locArrayFaixa(Row).campo2 =
                    BuscaDescricao("SalarioEstrutura", Value, "cdEstruturaSalarial",
                                   "dsEstruturaSalarial", "")

                    If Trim((locArrayFaixa(Row).campo2)) = "" Then
                        supSMsgBox("Estrutura não cadastrada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The row's structure is updated only after both checks pass.
                    locArrayFaixa(Row).campo1 = Value
                    trgFaixa.Refresh(trgFaixa.RowIndex)
                Case 3

                    ' A group of 0 or empty is accepted without checks. Any positive group needs a
                    ' structure first.
                    If Val(Value) > 0 Then
                        If Val(locArrayFaixa(Row).campo1) = 0 Then
                            supSMsgBox("Estrutura deve ser Informada Primeiro.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        For A = 1 To VB6ArrayMethods.UBound6(locArrayFaixa, 1)
                            ' The duplicate test runs only when this row already has a positive
                            ' sequence. It compares structure and sequence with the other rows,
                            ' and the group with the new value.
                            If (Val(locArrayFaixa(Row).campo4) > 0) Then
                                If (locArrayFaixa(A).campo1 = locArrayFaixa(Row).campo1) And (locArrayFaixa(A).campo4 = locArrayFaixa(Row).campo4) _
                                                        And (locArrayFaixa(A).campo3 = Value) And (A <> Row) Then
                                    supSMsgBox("Estrutura/Grupo já Informado.", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next A

                        ' The group must exist for the row's structure in SalarioFaixa, at any
                        ' sequence.
                        glbSQL = "Select * from SalarioFaixa"
                        glbSQL = glbSQL & " where cdEstruturaSalarial =" & Val(locArrayFaixa(Row).campo1)
                        glbSQL = glbSQL & "   and cdGrupoFaixaSalarial =" & Val(Value)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                            Exit Sub
                        Else
                            If glbSnapShot.EOF Then
                                supSMsgBox("Grupo não cadastrado.", vbExclamation)
                                Cancel = True
                                glbSnapShot.Close()
                                Exit Sub
                            End If
                            glbSnapShot.Close()
                        End If
                    End If
                    ' The accepted value is stored even when it is 0 or empty.
                    locArrayFaixa(Row).campo3 = Value
                    trgFaixa.Refresh(trgFaixa.RowIndex)
                Case 4

                    ' A positive sequence must identify a SalarioFaixa row for this structure and
                    ' group. The faixa text and value columns are filled from that row.
                    If Val(Value) > 0 Then
                        glbSQL = "Select * from SalarioFaixa"
                        glbSQL = glbSQL & " where cdEstruturaSalarial =" & Val(locArrayFaixa(Row).campo1)
                        glbSQL = glbSQL & "   and cdGrupoFaixaSalarial =" & Val(locArrayFaixa(Row).campo3)
                        glbSQL = glbSQL & "   and nrSequenciaFaixa =" & Val(Value)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                            Exit Sub
                        Else
                            If glbSnapShot.EOF Then
                                supSMsgBox("Faixa Salarial inválida.", vbExclamation)
                                Cancel = True
                                glbSnapShot.Close()
                                Exit Sub
                            End If

                            ' campo5 and campo6 are filled here, before the duplicate test, so
                            ' they stay filled even if that test rejects the value.
                            locArrayFaixa(Row).campo5 = glbSnapShot!cdFaixaSalarial.Value & " - " & glbSnapShot!dsFaixaSalarial.Value
                            locArrayFaixa(Row).campo6 = VB6Methods.Format6(glbSnapShot!vlFaixaSalarial.Value, "0.0000", 0, 0)
                            glbSnapShot.Close()
                        End If

                        ' Example: if row 1 already holds structure 1, group 3, sequence 2, then
                        ' typing 2 in row 2 with the same structure and group is refused.
                        For A = 1 To VB6ArrayMethods.UBound6(locArrayFaixa, 1)
                            If (locArrayFaixa(A).campo1 = locArrayFaixa(Row).campo1) And (locArrayFaixa(A).campo3 = locArrayFaixa(Row).campo3) _
                                                    And (locArrayFaixa(A).campo4 = Value) And (A <> Row) Then
                                supSMsgBox("Sequência já informada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next A
                    End If
                    ' Stored last, so every check above compares against the row's previous
                    ' sequence.
                    locArrayFaixa(Row).campo4 = Value
                    trgFaixa.Refresh(trgFaixa.RowIndex)
            End Select

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
