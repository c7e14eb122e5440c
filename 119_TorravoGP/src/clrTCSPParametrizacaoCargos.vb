' Keeps a group (TCSP_GRUPO), a cargo of that group (TCSP_CARGO, joined through TCSP_GRUPO_CARGO)
' and the list of Cargo codes stored for that pair in TCSP_MOVIMENTO_ANEXO19. The user first fixes
' a group code, whose Leave handler loads the group and locks group navigation. Then the user
' fixes a cargo code, whose Leave handler refuses a cargo bound to another group and fills the
' grid through AtualizaCargosGP. The grid is virtual: its rows live in locTabelaCampo from index 1
' up, and Fetch, CellValidate, RowInsert and RowDelete read or change that array. Grava writes
' group, cargo, link row and grid list in one transaction, Exclui removes them, and Limpa steps
' the screen back according to its state. Most queries share the glbSQL and glbSnapShot globals,
' so a method walking glbSnapShot must finish with it before calling anything that runs another
' query into it.
Imports GP.DAO
Imports GP.Comum
Imports GP.Dominio
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SULibrary.modSUMSG
Imports SUControls.interfaceSUControls
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Public Class clrTCSPParametrizacaoCargos
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Short flag set to True (stored as -1) in Form_Load and reset to 0 by the first Form_Paint,
    ''' so the form is cleared only once, after it first draws.
    ''' </summary>
    Dim LocPrimeiraVez As Short
    ''' <summary>
    ''' Shared loop counter used by IncluiNovaLinha, excluilinha, Grava and CellValidate. Because it
    ''' is a field and not a local, a loop over x must not call another of these methods in its
    ''' body, or the outer loop's position would be overwritten.
    ''' </summary>
    Dim x As Short
    Dim locSeqCargoGrupo() As Short
    ''' <summary>
    ''' PKID of the TCSP_GRUPO_CARGO row for the group and cargo on screen, or 0 when that pair has
    ''' no row yet. AtualizaCargosGP, Grava and CellValidate refresh it. Exclui acts only when it is
    ''' above 0 and uses it to find the rows to delete.
    ''' </summary>
    Dim locgrupocargo As Short
    ''' <summary>
    ''' Backing store for the virtual grid. Element 0 is never shown. Rows 1..UBound hold campo1
    ''' (Cargo code as text) and campo2 (its description), and tgrnrCampo.Rows is kept equal to
    ''' UBound so Fetch never reads past the end. ReDim to 0 empties the grid.
    ''' </summary>
    Dim locTabelaCampo() As typQualquer
    ''' <summary>
    ''' Set to 1 only after Grava commits, telling the next Limpa to keep the group and open the
    ''' form for another cargo of it; Limpa resets it to 0.
    ''' </summary>
    Dim locControlimpa As Short
    ''' <summary>
    ''' Backing field for locQuadroVagas, created on first read.
    ''' </summary>
    Private _locQuadroVagas As clsQuadroVagas

    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents txtdsCargoTCE As ISUMask
    ''' <summary>
    ''' The grid keeps no cell data of its own: Fetch supplies each cell from locTabelaCampo and
    ''' CellValidate writes accepted codes back into it.
    ''' </summary>
    Public WithEvents tgrnrCampo As ISUGrid
    Public WithEvents mskcdGrupo As ISUMask
    Public WithEvents mskcdcargotce As ISUMask
    Public WithEvents cmdanteriorcargo As ISUCommandButton
    Public WithEvents cmdAnterior As ISUCommandButton
    Public WithEvents txtDsgrupo As ISUMask
    Public WithEvents Command1 As ISUCommandButton
    Public WithEvents cmdprimeiroCargo As ISUCommandButton
    Public WithEvents cmdproximocargo As ISUCommandButton
    Public WithEvents cmdultimocargo As ISUCommandButton
    Public WithEvents OptComissao As ISUOptionButton
    Public WithEvents OptContratados As ISUOptionButton
    Public WithEvents OptPermanente As ISUOptionButton
    Public WithEvents txtdsObs As ISUMask
    Public WithEvents cmdPrimeiro As ISUCommandButton
    Public WithEvents cmdProximo As ISUCommandButton
    Public WithEvents cmdUltimo As ISUCommandButton

    ''' <summary>
    ''' Creates the clsQuadroVagas helper the first time Grava or CellValidate asks whether a Cargo
    ''' has budgeted vacancies, then reuses that same instance.
    ''' </summary>
    Private Property locQuadroVagas As clsQuadroVagas
        Get
            If _locQuadroVagas Is Nothing Then
                _locQuadroVagas = New clsQuadroVagas
            End If
            Return _locQuadroVagas
        End Get
        Set(value As clsQuadroVagas)
            _locQuadroVagas = value
        End Set
    End Property

    ''' <summary>
    ''' Returns dsCargo of the Cargo row whose CdCargo equals Val(pCargo). It returns an empty
    ''' string when the row is missing or the query fails, and non-numeric input becomes code 0. It
    ''' opens its own rsCargo instead of glbSnapShot, which lets AtualizaCargosGP call it for each
    ''' row while still walking glbSnapShot.
    ''' </summary>
    Public Function LeituraCargo(pCargo As Object) As Object
        LeituraCargo = ""
        glbSQL = "SELECT * FROM Cargo where CdCargo = " & Val(pCargo)
        Dim rsCargo As DAORecordset
        ' The form (Not ...) = 0 is true when the call reports success, the same outcome that the
        ' plain If Not ... Then Exit checks elsewhere treat as not failing.
        If (Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, coFORCE_READ_ONLY, glbPlataforma, rsCargo)) = 0 Then
            If Not rsCargo.EOF Then LeituraCargo = rsCargo("dsCargo").Value
            rsCargo.Close()
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the grid for the current group and cargo. It enables Grava, and Exclui when a
    ''' description is shown, according to the form's permissions, then empties locTabelaCampo. It
    ''' looks up the TCSP_GRUPO_CARGO key for the pair into locgrupocargo and copies each
    ''' TCSP_MOVIMENTO_ANEXO19 row for that key into the array with its Cargo description. It ends
    ''' with one blank row for typing and the cursor on column 1 of the last row.
    ''' </summary>
    Public Sub AtualizaCargosGP()

        locgrupocargo = 0
        Dim Controle As Short = 0

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        ' Trim makes a one-space description count as empty. After mskcdcargotce_Leave loads a
        ' code absent from TCSP_CARGO, the description is a single space, so Exclui stays disabled
        ' from that handler.
        If Trim(txtdsCargoTCE.Text) <> "" Then sbbButtonBar.Buttons("Exclui").Enabled =
            supPermiteExclusao(Me.Form, False, False)

        tgrnrCampo.Enabled = True
        ' Starting from an empty array keeps rows of a previously shown cargo from mixing with the
        ' new list.
        ReDim locTabelaCampo(0)
        tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
        tgrnrCampo.RowIndex = 0

        glbSQL = "SELECT * FROM TCSP_GRUPO_CARGO where FK_GRUPO  = " & Val(mskcdGrupo.Text)
        glbSQL = glbSQL & "AND FK_CARGO  = " & Val(mskcdcargotce.Text)

        If (Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, coFORCE_READ_ONLY, glbPlataforma)) = 0 Then

            ' When the pair has no link row, locgrupocargo stays 0 and the next query filters on
            ' FK_GRUPO_CARGO_TCE = 0.
            If Not glbSnapShot.EOF Then locgrupocargo = glbSnapShot("PKID").Value

            glbSnapShot.Close()

            glbSQL = "SELECT * FROM TCSP_MOVIMENTO_ANEXO19 where FK_GRUPO_CARGO_TCE  = " & locgrupocargo

            If (Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  coFORCE_READ_ONLY, glbPlataforma)) = 0 Then

                If Not glbSnapShot.EOF Then

                    Do While Not glbSnapShot.EOF

                        ' Grows the array by one slot per recordset row. The first row lands at
                        ' index 1, the second at 2 and so on, matching the grid's 1-based rows.
                        Controle = UBound6(locTabelaCampo, 1) + 1
                        ReDim Preserve locTabelaCampo(Controle)

                        locTabelaCampo(Controle).campo1 = glbSnapShot("CD_CARGOGP").Value
                        ' LeituraCargo reads through its own recordset, so this lookup does not
                        ' move or close glbSnapShot in the middle of the loop.
                        locTabelaCampo(Controle).campo2 = LeituraCargo(glbSnapShot("CD_CARGOGP").Value)

                        glbSnapShot.MoveNext()
                    Loop

                    tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
                    ' Adds the trailing blank row. IncluiNovaLinha ignores the row number passed
                    ' and appends only when every current row already holds a code.
                    tgrnrCampo_RowInsert(UBound6(locTabelaCampo, 1) + 1)
                Else

                    ' With no stored codes, IncluiNovaLinha finds the array empty and creates row
                    ' 1 as the blank input row.
                    Call IncluiNovaLinha()

                End If

                tgrnrCampo.ColumnIndex = 1
                ' Places the cursor on the last row, which after the steps above is the blank row.
                tgrnrCampo.RowIndex = UBound6(locTabelaCampo, 1)
                glbSnapShot.Close()

                tgrnrCampo.Refresh(0)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Moves to the previous cargo of the current group. With the code at 0 it asks for the
    ''' smallest PKID above 0; otherwise it asks for the largest PKID below the current one. The
    ''' subquery searches all of TCSP_CARGO, and the join keeps the result only when that PKID is
    ''' linked to the group. Example: cargos 3, 7 and 9, all linked, with 7 shown give 3. If 3
    ''' belonged to another group, the result would be empty and focus would return to the code.
    ''' </summary>
    Public Sub cmdAnteriorCArgo_Click()

        Try
            ' Runs only while the button itself holds focus; any other trigger of this handler is
            ' ignored.
            If Form.ActiveControl6 IsNot cmdanteriorcargo Then Exit Sub

            glbSQL = "SELECT * FROM TCSP_CARGO, TCSP_GRUPO_CARGO "
            glbSQL = glbSQL & "WHERE TCSP_CARGO.PKID = TCSP_GRUPO_CARGO.FK_CARGO "
            glbSQL = glbSQL & "AND TCSP_GRUPO_CARGO.FK_GRUPO = " & Val(mskcdGrupo.Text)
            glbSQL = glbSQL & "AND TCSP_CARGO.PKID IN  "
            glbSQL = glbSQL & " (SELECT " & If(Val(mskcdcargotce.Text) = 0, " min", " max") & " (TCSP_CARGO.PKID) "
            glbSQL = glbSQL & " FROM TCSP_CARGO WHERE TCSP_CARGO.PKID " & If(Val(mskcdcargotce.Text) = 0, ">", "<") &
                    Val(mskcdcargotce.Text) & ")"


            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, coFORCE_READ_ONLY, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskcdcargotce)
                Exit Sub
            End If
            ' The found cargo replaces code and description, then AtualizaCargosGP reloads the
            ' grid for the new pair.
            mskcdcargotce.Text = glbSnapShot("PKID").Value
            txtdsCargoTCE.Text = glbSnapShot("DS_CARGO_TCE").Value

            glbSnapShot.Close()
            AtualizaCargosGP()
            supVoltaCampo(txtdsCargoTCE)

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the previous group. From code 0 it picks the smallest PKID above 0; otherwise it
    ''' picks the largest PKID below the current code. Example: groups 2, 5 and 8 with 5 shown give
    ''' 2, while with 2 shown nothing is found and focus returns to the group code. LeituraGrupo
    ''' then loads the chosen group and clears any cargo.
    ''' </summary>
    Public Sub cmdAnterior_Click()

        Try
            If Form.ActiveControl6 IsNot cmdAnterior Then Exit Sub

            glbSQL = "SELECT * FROM TCSP_GRUPO WHERE PKID in"
            glbSQL = glbSQL & " (SELECT " & If(Val(mskcdGrupo.Text) = 0, "min", "max") & " (PKID) "
            glbSQL = glbSQL & " FROM TCSP_GRUPO WHERE PKID " & If(Val(mskcdGrupo.Text) = 0, ">", "<") &
                    Val(mskcdGrupo.Text) & ")"

            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, coFORCE_READ_ONLY, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskcdGrupo)
                Exit Sub
            End If

            mskcdGrupo.Text = glbSnapShot("PKID").Value

            LeituraGrupo()

            supVoltaCampo(txtDsgrupo)
        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the tables this form reads: TCSP_GRUPO, TCSP_CARGO, TCSP_GRUPO_CARGO,
    ''' TCSP_MOVIMENTO_ANEXO19 and TCSP_RESPONSAVEL, each followed by an ALTER adding its primary
    ''' key on PKID. The statements are nested so each runs only when the one before it succeeded.
    ''' The first failure stops the chain, and later tables are not created.
    ''' </summary>
    Public Sub Command1_Click()

        ' TELA DE RESPONSAVEL PELA INSTITUICAO
        '-	CD_MATRICULA FLOUT(5) NN
        '-	SQ_CONTRATO INT NN 

        glbSQL = "CREATE TABLE TCSP_GRUPO ("
        glbSQL = glbSQL & "PKID INTEGER NOT NULL, "
        glbSQL = glbSQL & "CD_FORMA_PROVIMENTO SMALLINT NOT NULL, "
        glbSQL = glbSQL & "DS_GRUPO VARCHAR(70) NOT NULL, "
        glbSQL = glbSQL & "DS_OBSERVACAO VARCHAR(255))"

        If (Not supCreateRecordset(glbSQL, coExecuteDirect, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, coFORCE_READ_WRITE, glbPlataforma)) = 0 _
            Then

            glbSQL = "ALTER TABLE TCSP_GRUPO WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_GRUPO PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(PKID)"

            If (Not supCreateRecordset(glbSQL, coExecuteDirect, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  coFORCE_READ_WRITE, glbPlataforma)) = 0 Then

                glbSQL = "CREATE TABLE TCSP_CARGO ("
                glbSQL = glbSQL & "PKID INTEGER NOT NULL, "
                glbSQL = glbSQL & "DS_CARGO_TCE VARCHAR(70) NOT NULL)"

                If (Not supCreateRecordset(glbSQL, coExecuteDirect, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      coFORCE_READ_WRITE, glbPlataforma)) = 0 Then

                    glbSQL = "ALTER TABLE TCSP_CARGO WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_CARGO PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(PKID)"

                    If (Not supCreateRecordset(glbSQL, coExecuteDirect, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          coFORCE_READ_WRITE, glbPlataforma)) = 0 Then

                        glbSQL = "CREATE TABLE TCSP_GRUPO_CARGO ("
                        ' PKID here is IDENTITY, so TCSP_GRUPO_CARGO keys come from the database.
                        ' Grava relies on this by reading the key back after its INSERT instead of
                        ' supplying one.
                        glbSQL = glbSQL & "PKID INTEGER IDENTITY(1,0) NOT NULL, "
                        glbSQL = glbSQL & "FK_GRUPO INTEGER NOT NULL, "
                        glbSQL = glbSQL & "FK_CARGO INTEGER NOT NULL)"

                        If (Not supCreateRecordset(glbSQL, coExecuteDirect, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              coFORCE_READ_WRITE, glbPlataforma)) = 0 Then

                            glbSQL = "ALTER TABLE TCSP_GRUPO_CARGO WITH NOCHECK ADD"
                            glbSQL = glbSQL & " CONSTRAINT PK_GRUPO_CARGO PRIMARY KEY CLUSTERED"
                            glbSQL = glbSQL & "(PKID)"

                            If (Not supCreateRecordset(glbSQL, coExecuteDirect, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                  coFORCE_READ_WRITE, glbPlataforma)) = 0 Then

                                glbSQL = "CREATE TABLE TCSP_MOVIMENTO_ANEXO19 ("
                                glbSQL = glbSQL & "PKID INTEGER IDENTITY(1,0) NOT NULL, "
                                glbSQL = glbSQL & "FK_GRUPO_CARGO_TCE INTEGER NOT NULL, "
                                glbSQL = glbSQL & "CD_CARGOGP INTEGER NOT NULL, "
                                glbSQL = glbSQL & "FL_CONTROLETCSP SMALLINT)"

                                If (Not supCreateRecordset(glbSQL, coExecuteDirect, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                      coFORCE_READ_WRITE, glbPlataforma)) = 0 Then

                                    glbSQL = "ALTER TABLE TCSP_MOVIMENTO_ANEXO19 WITH NOCHECK ADD"
                                    glbSQL = glbSQL & " CONSTRAINT PK_MOVIMENTO_ANEXO19 PRIMARY KEY CLUSTERED"
                                    glbSQL = glbSQL & "(PKID)"

                                    If (Not supCreateRecordset(glbSQL, coExecuteDirect, glbDataBaseEmpresa,
                                                          glbDatabaseEmpresaODBC, coFORCE_READ_WRITE, glbPlataforma)) = 0 Then

                                        glbSQL = "CREATE TABLE TCSP_RESPONSAVEL ("
                                        glbSQL = glbSQL & "PKID INTEGER IDENTITY(1,0) NOT NULL, "
                                        glbSQL = glbSQL & "CD_MATRICULA FLOUT NOT NULL, "
                                        glbSQL = glbSQL & "SQ_CONTRATO INTEGER NOT NULL)"

                                        If (Not supCreateRecordset(glbSQL, coExecuteDirect, glbDataBaseEmpresa,
                                                              glbDatabaseEmpresaODBC, coFORCE_READ_WRITE, glbPlataforma)) = 0 Then

                                            glbSQL = "ALTER TABLE TCSP_RESPONSAVEL WITH NOCHECK ADD"
                                            glbSQL = glbSQL & " CONSTRAINT PK_RESPONSAVEL PRIMARY KEY CLUSTERED"
                                            glbSQL = glbSQL & "(PKID)"

                                            If Not supCreateRecordset(glbSQL, coExecuteDirect, glbDataBaseEmpresa,
                                                                  glbDatabaseEmpresaODBC, coFORCE_READ_WRITE, glbPlataforma) Then
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A code of 0 or empty disables the grid, empties locTabelaCampo and clears the description,
    ''' so nothing can be typed into the grid until a cargo is chosen. Any other code enables the
    ''' grid again.
    ''' </summary>
    Public Sub mskcdcargotce_Change()

        Try

            If Val(mskcdcargotce.Text) = 0 Then

                tgrnrCampo.Enabled = False
                ReDim locTabelaCampo(0)
                tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
                tgrnrCampo.RowIndex = 0
                txtdsCargoTCE.Clear()
            Else

                tgrnrCampo.Enabled = True

            End If


        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking an empty code field fills it with the next free TCSP_CARGO code from
    ''' SequenciaCargoTCE; a field already holding a code is left alone.
    ''' </summary>
    Public Sub mskcdcargotce_Click()

        Try
            Call SequenciaCargoTCE()


        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the lookup dialog limited to cargos already linked to the current group.
    ''' supConsultaTabela reads its title, table, columns, return field, connection and query from
    ''' the glb globals set here. It leaves the chosen PKID in glbItemSelect, or an empty string
    ''' when nothing is chosen.
    ''' </summary>
    Public Sub mskcdcargotce_ButtonClick()

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Cargo do TCE"
            glbNomeTabela = "TCSP_CARGO"
            glbCampo = "PKID @DS_CARGO_TCE"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "PKID"

            glbSQL = "SELECT TCSP_CARGO.PKID, TCSP_CARGO.DS_CARGO_TCE FROM  TCSP_CARGO "
            glbSQL = glbSQL & " Where TCSP_CARGO.PKID in "
            glbSQL = glbSQL & "(select TCSP_GRUPO_CARGO.FK_CARGO from TCSP_GRUPO_CARGO WHERE TCSP_GRUPO_CARGO.FK_GRUPO = " &
                    Val(mskcdGrupo.Text)
            glbSQL = glbSQL & ") ORDER BY DS_CARGO_TCE"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdcargotce.Text = glbItemSelect
                ' Sending TAB moves focus off the field, so mskcdcargotce_Leave runs its checks on
                ' the picked code.
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdcargotce)
            End If

            Screen6.MousePointer = 0

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a typed or picked cargo code, and is skipped when focus moves to one of the four
    ''' cargo navigation buttons, since those load the cargo themselves. A code already linked to a
    ''' different group is refused with that group's number. Otherwise the description is loaded,
    ''' AtualizaCargosGP fills the grid, and the code field and cargo navigation stay disabled until
    ''' Limpa.
    ''' </summary>
    Public Sub mskcdcargotce_Leave()

        Try
            If Form.ActiveControl6 Is cmdprimeiroCargo Then Exit Sub
            If Form.ActiveControl6 Is cmdanteriorcargo Then Exit Sub
            If Form.ActiveControl6 Is cmdproximocargo Then Exit Sub
            If Form.ActiveControl6 Is cmdultimocargo Then Exit Sub

            If Not supValidaCampo(mskcdcargotce) Then Exit Sub


            If Not supCampoPreenchido(mskcdcargotce) Then
                supVoltaCampo(mskcdcargotce)
                Exit Sub
            End If

            ' Searches every group other than the current one: a cargo may belong to only one
            ' group on this screen.
            glbSQL = "SELECT * FROM TCSP_GRUPO_CARGO where FK_GRUPO  <> " & Val(mskcdGrupo.Text)
            glbSQL = glbSQL & "AND FK_CARGO  = " & Val(mskcdcargotce.Text)

            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  coFORCE_READ_ONLY, glbPlataforma) Then

                Exit Sub

            Else

                If Not glbSnapShot.EOF Then

                    supSMsgBox("Cargo já vinculado ao grupo " & glbSnapShot("FK_GRUPO").Value & ".", 48)
                    supVoltaCampo(mskcdcargotce)
                    glbSnapShot.Close()
                    Exit Sub

                Else

                    glbSnapShot.Close()

                    ' A single space is left when TCSP_CARGO does not hold the code yet. The user
                    ' types the description, and Grava then inserts the cargo row.
                    txtdsCargoTCE.Text = " "

                    ' Disabled here, and enabled again by AtualizaCargosGP only when the
                    ' description is not blank after trimming.
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                    glbSQL = "SELECT * FROM TCSP_CARGO where PKID = " & Val(mskcdcargotce.Text)

                    If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          coFORCE_READ_ONLY, glbPlataforma) Then

                        Screen6.MousePointer = 0
                        Exit Sub

                    Else

                        If Not glbSnapShot.EOF Then

                            txtdsCargoTCE.Text = glbSnapShot("DS_CARGO_TCE").Value

                        End If

                    End If

                    glbSnapShot.Close()
                    AtualizaCargosGP()

                    ' Locking the code and cargo navigation keeps the grid bound to this one pair
                    ' until Limpa or Exclui resets the form.
                    mskcdcargotce.Enabled = False

                    cmdprimeiroCargo.Enabled = False
                    cmdanteriorcargo.Enabled = False
                    cmdproximocargo.Enabled = False
                    cmdultimocargo.Enabled = False

                End If

            End If


        Catch objErr As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Same lookup as the cargo button, but over every TCSP_GRUPO row ordered by description. A
    ''' pick is written to the group code, and TAB passes it to mskcdGrupo_Leave.
    ''' </summary>
    Public Sub mskcdGrupo_ButtonClick()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Grupo do TCE"
            glbNomeTabela = "TCSP_GRUPO "
            glbCampo = "PKID @DS_GRUPO"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "PKID"
            glbSQL = "SELECT PKID, DS_GRUPO  FROM TCSP_GRUPO"
            glbSQL = glbSQL & " ORDER BY DS_GRUPO"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdGrupo.Text = glbItemSelect
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdGrupo)
            End If

            Screen6.MousePointer = 0

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving any of the three option buttons proposes a cargo code through SequenciaCargoTCE
    ''' while the cargo code is still empty.
    ''' </summary>
    Public Sub OptComissao_Leave()

        Try
            Call SequenciaCargoTCE()


        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub OptContratados_Leave()

        Try
            Call SequenciaCargoTCE()


        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub OptPermanente_Leave()

        Try
            Call SequenciaCargoTCE()


        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the grid list of the current pair and, if confirmed a second time, the cargo and its
    ''' link row too. It acts only when locgrupocargo is above 0, that is, after a pair with an
    ''' existing TCSP_GRUPO_CARGO row was loaded. The first deletion clears the
    ''' TCSP_MOVIMENTO_ANEXO19 rows of the pair. Answering No to the second question commits only
    ''' that and leaves the grid empty.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim locMensagem As String = ""

        If locgrupocargo > 0 Then

            locMensagem = "M0002 - Confirma a exclusão dos cargos da instituição?"
            If supFMsgBox(locMensagem, vbYesNo + vbQuestion, 0) = vbYes Then

                ' From here, runtime errors jump to Erro, where supVerificaErro chooses between
                ' retrying the failing statement, continuing after it, or leaving.
                On Error GoTo Erro

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Screen6.MousePointer = 0
                    Exit Sub
                End If

                ' The deletes below share one transaction, committed at the end of the confirmed
                ' path.
                supBeginTrans()

                glbSQL = "DELETE FROM  TCSP_MOVIMENTO_ANEXO19"
                glbSQL = glbSQL & " WHERE FK_GRUPO_CARGO_TCE = " & locgrupocargo
                If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      coFORCE_READ_WRITE, glbPlataforma) Then
                    Exit Sub
                End If

                supLogAtualizacao("Exclui", "EXC TCSP_MOVIMENTO_ANEXO19: Grupo/Cargo TCE:" & locgrupocargo)

                ReDim locTabelaCampo(0)
                tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
                tgrnrCampo.RowIndex = 0

                locMensagem = "M0002 - Deseja excluir também o cargo do grupo de cargos do TCE?"

                If supFMsgBox(locMensagem, vbYesNo + vbQuestion, 0) <> vbYes Then

                    tgrnrCampo.RowIndex = 1
                    tgrnrCampo.ColumnIndex = 1
                    supVoltaCampo(tgrnrCampo)

                Else

                    ' Checks whether the group keeps other cargos. With none left, the group row
                    ' is deleted too. With others, the group stays and the user is told why, but
                    ' the cargo and link row are still deleted below.
                    glbSQL = "SELECT * FROM TCSP_GRUPO_CARGO where FK_GRUPO  = " & Val(mskcdGrupo.Text)
                    glbSQL = glbSQL & "AND FK_CARGO  <> " & Val(mskcdcargotce.Text)

                    If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          coFORCE_READ_ONLY, glbPlataforma) Then
                        Exit Sub

                    Else

                        If glbSnapShot.EOF Then

                            glbSQL = "DELETE FROM  TCSP_GRUPO"
                            glbSQL = glbSQL & " WHERE PKID = " & Val(mskcdGrupo.Text)
                            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                  coFORCE_READ_WRITE, glbPlataforma) Then
                                supRollback()
                                Exit Sub

                            End If

                        Else

                            MsgBox6(
                                "O Grupo de Cargos não pôde ser excluído, pois ainda existem outros Cargos vínculados ao mesmo.",
                                MsgBoxStyle.Exclamation, Nothing)
                        End If

                        glbSnapShot.Close()

                        ' TCSP_CARGO rows are keyed by PKID alone, so this removes the cargo
                        ' itself and not only its link to the group.
                        glbSQL = "DELETE FROM  TCSP_CARGO"
                        glbSQL = glbSQL & " WHERE PKID = " & Val(mskcdcargotce.Text)
                        If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              coFORCE_READ_WRITE, glbPlataforma) Then
                            supRollback()
                            Exit Sub

                        End If

                        glbSQL = "DELETE FROM  TCSP_GRUPO_CARGO"
                        glbSQL = glbSQL & " WHERE PKID = " & locgrupocargo
                        If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              coFORCE_READ_WRITE, glbPlataforma) Then
                            supRollback()
                            Exit Sub

                        End If

                        supLogAtualizacao("Exclui",
                                          "EXC TCSP_GRUPO/TCSP_CARGO/TCSP_GRUPO_CARGO: Grupo/Cargo TCE:" &
                                          mskcdGrupo.Text & "/" & mskcdcargotce.Text & "/" & locgrupocargo)

                        txtdsCargoTCE.Clear()
                        mskcdcargotce.Clear()

                        supLimpaForm(Me.Form)

                    End If

                End If

                supCommitTrans()

                supLimpaForm(Me.Form)

            End If

            tgrnrCampo.Refresh(0)

            Exit Sub

Erro:
            Screen6.MousePointer = 0

            ' atResume retries the failing statement; atResumeNext drops out of the Select and
            ' clears the form; any other answer leaves without clearing.
            Select Case supVerificaErro(Err)
                Case atResume
                    Resume
                Case atResumeNext
                Case Else
                    Exit Sub
            End Select
            supLimpaForm(Me.Form)
        End If
    End Sub

    ''' <summary>
    ''' Saves the screen. It first requires both codes, both descriptions, write permission and a
    ''' code on grid row 1. Each grid row up to the first blank must name an existing Cargo with
    ''' budgeted vacancies that is not listed under another group-cargo pair. Only after every row
    ''' passes does one transaction write the group, the cargo, the link row and the grid list.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub

        If Not supCampoPreenchido(mskcdGrupo) Then Exit Sub

        If Not supCampoPreenchido(mskcdcargotce) Then Exit Sub

        If Not supCampoPreenchido(txtDsgrupo) Then Exit Sub

        If Not supCampoPreenchido(txtdsCargoTCE) Then Exit Sub

        On Error GoTo Erro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        ' Row 1 is the only row whose emptiness stops the save; a blank row further down ends the
        ' checks below.
        If locTabelaCampo(1).campo1 = "" Then
            supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
            supVoltaCampo(tgrnrCampo)
            tgrnrCampo.RowIndex = 1
            tgrnrCampo.ColumnIndex = 1
            Exit Sub
        End If


        ' Validation loop. It stops at the first blank code and refuses the save on the first
        ' failing row, moving the cursor to it.
        For x = 1 To UBound6(locTabelaCampo, 1)

            If Trim(locTabelaCampo(x).campo1) = "" Then Exit For

            glbSQL = "SELECT * FROM Cargo where CdCargo = " & Val(locTabelaCampo(x).campo1)

            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  coFORCE_READ_ONLY, glbPlataforma) Then

                Exit Sub

            Else

                If glbSnapShot.EOF Then

                    supSMsgBox("Cargo não cadastrado.", 48)
                    tgrnrCampo.RowIndex = x
                    tgrnrCampo.ColumnIndex = 1
                    supVoltaCampo(tgrnrCampo)
                    glbSnapShot.Close()
                    Exit Sub
                End If

                ' RetornaControleQuadroVagas is asked about the code with arguments 1 and True;
                ' any answer other than True refuses the row.
                If locQuadroVagas.RetornaControleQuadroVagas(CShort(Val(locTabelaCampo(x).campo1)), 1, True) <> True Then
                    supSMsgBox("Não existe vagas orçadas para este cargo.", 48)
                    tgrnrCampo.RowIndex = x
                    tgrnrCampo.ColumnIndex = 1
                    supVoltaCampo(tgrnrCampo)
                    glbSnapShot.Close()
                    Exit Sub
                End If

                glbSnapShot.Close()

            End If

            ' Recomputed on each pass so the duplicate check below leaves out the rows of the pair
            ' being saved. While the pair has no link row, locgrupocargo is 0 and no exclusion is
            ' added.
            locgrupocargo = 0
            glbSQL = "SELECT * FROM TCSP_GRUPO_CARGO where FK_GRUPO  = " & Val(mskcdGrupo.Text)
            glbSQL = glbSQL & "AND FK_CARGO  = " & Val(mskcdcargotce.Text)

            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  coFORCE_READ_ONLY, glbPlataforma) Then

                Exit Sub
            Else
                If Not glbSnapShot.EOF Then
                    locgrupocargo = glbSnapShot("PKID").Value
                End If

                glbSnapShot.Close()
            End If

            ' Looks for the Cargo code in TCSP_MOVIMENTO_ANEXO19 under another pair, then reads
            ' that pair's group to name it in the message. Example: code 15 stored for link row 4,
            ' whose FK_GRUPO is 2, is refused while saving group 3.
            glbSQL = "SELECT * FROM TCSP_MOVIMENTO_ANEXO19 where CD_CARGOGP  = " & Val(locTabelaCampo(x).campo1)

            If locgrupocargo > 0 Then

                glbSQL = glbSQL & "AND FK_GRUPO_CARGO_TCE  <> " & locgrupocargo

            End If

            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  coFORCE_READ_ONLY, glbPlataforma) Then
                Exit Sub

            Else

                If Not glbSnapShot.EOF Then

                    glbSQL = "SELECT * FROM TCSP_GRUPO_CARGO where PKID  = " & glbSnapShot("FK_GRUPO_CARGO_TCE").Value
                    glbSnapShot.Close()

                    If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          coFORCE_READ_ONLY, glbPlataforma) Then
                        Exit Sub
                    Else
                        If Not glbSnapShot.EOF Then

                            supSMsgBox(
                                "Cargo " & Val(locTabelaCampo(x).campo1) & " já parametrizado para o grupo " &
                                glbSnapShot("FK_GRUPO").Value, 48)
                            tgrnrCampo.RowIndex = x
                            tgrnrCampo.ColumnIndex = 1
                            supVoltaCampo(tgrnrCampo)
                            glbSnapShot.Close()
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Next x


        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        supBeginTrans()

        ' Upsert of the group: INSERT with the typed PKID when the row is absent, UPDATE
        ' otherwise.
        glbSQL = "SELECT * FROM TCSP_GRUPO where PKID = " & Val(mskcdGrupo.Text)

        If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              coFORCE_READ_ONLY, glbPlataforma) Then
            supRollback()
            GoTo Sair

        End If

        If glbSnapShot.EOF Then

            glbSQL = "INSERT INTO TCSP_GRUPO ("
            glbSQL = glbSQL & "PKID, "
            glbSQL = glbSQL & "DS_GRUPO, "
            glbSQL = glbSQL & "DS_OBSERVACAO, "
            glbSQL = glbSQL & "CD_FORMA_PROVIMENTO) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Val(mskcdGrupo.Text) & ", "
            ' Text values pass through supDuplicaAspas and are wrapped in Chr(34) quotes before
            ' going into the statement.
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtDsgrupo.Text) & Chr(34) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtdsObs.Text) & Chr(34) & ","
            ' CD_FORMA_PROVIMENTO comes from the option buttons: OptPermanente gives 1,
            ' OptComissao gives 2, and anything else gives 3. With only OptComissao set, the
            ' nested If yields 2. LeituraGrupo maps the same numbers back to the options.
            glbSQL = glbSQL & If(OptPermanente.Value, 1, If(OptComissao.Value, 2, 3)) & ")"

        Else

            glbSQL = "UPDATE TCSP_GRUPO SET "
            glbSQL = glbSQL & "DS_GRUPO = " & Chr(34) & supDuplicaAspas(txtDsgrupo.Text) & Chr(34)
            glbSQL = glbSQL & ", DS_OBSERVACAO = " & Chr(34) & supDuplicaAspas(txtdsObs.Text) & Chr(34)
            glbSQL = glbSQL & ", CD_FORMA_PROVIMENTO = " & If(OptPermanente.Value, 1, If(OptComissao.Value, 2, 3))
            glbSQL = glbSQL & " WHERE PKID = " & Val(mskcdGrupo.Text)

        End If

        glbSnapShot.Close()

        If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              coFORCE_READ_WRITE, glbPlataforma) Then supRollback() : GoTo Sair
        ' Same upsert for the cargo row, keyed by the code in mskcdcargotce.
        glbSQL = "SELECT * FROM TCSP_CARGO where PKID = " & Val(mskcdcargotce.Text)

        If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              coFORCE_READ_ONLY, glbPlataforma) Then
            supRollback()

            GoTo Sair

        End If

        If glbSnapShot.EOF Then

            glbSQL = "INSERT INTO TCSP_CARGO ("
            glbSQL = glbSQL & "PKID, "
            glbSQL = glbSQL & "DS_CARGO_TCE) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Val(mskcdcargotce.Text) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtdsCargoTCE.Text) & Chr(34) & ")"

        Else

            glbSQL = "UPDATE TCSP_CARGO SET "
            glbSQL = glbSQL & "DS_CARGO_TCE = " & Chr(34) & supDuplicaAspas(txtdsCargoTCE.Text) & Chr(34)
            glbSQL = glbSQL & " WHERE PKID = " & Val(mskcdcargotce.Text)

        End If

        glbSnapShot.Close()

        If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              coFORCE_READ_WRITE, glbPlataforma) Then
            supRollback()
            GoTo Sair

        End If

        '*** GRUPO_CARGO

        glbSQL = "SELECT * FROM TCSP_GRUPO_CARGO where FK_GRUPO  = " & Val(mskcdGrupo.Text)
        ' Finds the link row for the pair; its PKID is needed as FK_GRUPO_CARGO_TCE for the grid
        ' rows.
        glbSQL = glbSQL & "AND FK_CARGO  = " & Val(mskcdcargotce.Text)

        If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              coFORCE_READ_ONLY, glbPlataforma) Then
            supRollback()
            GoTo Sair
        End If

        If glbSnapShot.EOF Then

            glbSQL = "INSERT INTO TCSP_GRUPO_CARGO ("
            glbSQL = glbSQL & "FK_GRUPO, "
            glbSQL = glbSQL & "FK_CARGO) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Val(mskcdGrupo.Text) & ", "
            glbSQL = glbSQL & Val(mskcdcargotce.Text) & ")"

            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  coFORCE_READ_WRITE, glbPlataforma) Then
                supRollback()
                GoTo Sair
            End If

            ' The INSERT above leaves PKID to the database, so the row is read back to learn the
            ' key.
            glbSQL = "SELECT * FROM TCSP_GRUPO_CARGO where FK_GRUPO  = " & Val(mskcdGrupo.Text)
            glbSQL = glbSQL & "AND FK_CARGO  = " & Val(mskcdcargotce.Text)

            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  coFORCE_READ_ONLY, glbPlataforma) Then
                supRollback()
                GoTo Sair
            End If

            If Not glbSnapShot.EOF Then
                locgrupocargo = glbSnapShot("PKID").Value
            End If

            glbSnapShot.Close()
        Else

            locgrupocargo = glbSnapShot("PKID").Value
            glbSnapShot.Close()

        End If

        '*** GRUPO_CARGO

        If UBound6(locTabelaCampo, 1) > 0 Then

            ' The stored list is replaced, not merged. Every row of the pair is deleted, and each
            ' non-blank grid row is inserted again with FL_CONTROLETCSP 0.
            glbSQL = "DELETE FROM  TCSP_MOVIMENTO_ANEXO19"
            glbSQL = glbSQL & " WHERE FK_GRUPO_CARGO_TCE = " & locgrupocargo
            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  coFORCE_READ_WRITE, glbPlataforma) Then
                supRollback()
                GoTo Sair
            End If

            For x = 1 To UBound6(locTabelaCampo, 1)
                If Trim(locTabelaCampo(x).campo1) <> "" Then

                    glbSQL = "INSERT INTO TCSP_MOVIMENTO_ANEXO19 ("
                    glbSQL = glbSQL & "FK_GRUPO_CARGO_TCE, "
                    glbSQL = glbSQL & "CD_CARGOGP, "
                    glbSQL = glbSQL & "FL_CONTROLETCSP "
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & locgrupocargo & ","
                    glbSQL = glbSQL & Val(locTabelaCampo(x).campo1) & ","
                    glbSQL = glbSQL & 0 & ") "


                    If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          coFORCE_READ_WRITE, glbPlataforma) Then
                        supRollback()
                        GoTo Sair

                    End If

                End If

            Next x

        End If

        ' Marks a successful save, so the next Limpa keeps the group and prepares for another
        ' cargo.
        supCommitTrans()
        locControlimpa = 1

' Reached on success and on every failure sent here with GoTo Sair. Either way, Grava is disabled
' and the form is cleared.
Sair:

        sbbButtonBar.Buttons("Grava").Enabled = False
        supLimpaForm(Me.Form)
        Exit Sub

' atResume retries the failing statement, atResumeNext clears the form, and atExit ends without
' clearing.
Erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case atResume
                Resume
            Case atResumeNext
                supLimpaForm(Me.Form)
            Case atExit
        End Select
    End Sub

    ''' <summary>
    ''' Resets the screen according to its state. After a save (locControlimpa = 1), it keeps the
    ''' group and empties cargo and grid for the next cargo. With both codes filled, it clears only
    ''' the cargo and reopens cargo navigation. Otherwise, when Grava is disabled it resets the
    ''' whole form to a new group code from sequencia. When only the cargo field is locked, it
    ''' clears the cargo. Any remaining state resets the group as well.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            If locControlimpa = 1 Then
                locControlimpa = 0
                ReDim locTabelaCampo(0)
                ' Assigning False to Rows converts to 0, so the grid shows no rows.
                tgrnrCampo.Rows = False
                tgrnrCampo.RowIndex = 1
                tgrnrCampo.ColumnIndex = 1
                supVoltaCampo(tgrnrCampo)

                sbbButtonBar.Buttons("Grava").Enabled = True
                sbbButtonBar.Buttons("exclui").Enabled = True
                mskcdcargotce.Enabled = True
                mskcdcargotce.Clear()
                txtdsCargoTCE.Clear()
                supVoltaCampo(mskcdcargotce)

            ElseIf mskcdcargotce.Text <> "" And mskcdGrupo.Text <> "" Then

                ReDim locTabelaCampo(0)
                tgrnrCampo.Rows = False
                tgrnrCampo.RowIndex = 1
                tgrnrCampo.ColumnIndex = 1

                cmdprimeiroCargo.Enabled = True
                cmdanteriorcargo.Enabled = True
                cmdproximocargo.Enabled = True
                cmdultimocargo.Enabled = True

                mskcdcargotce.Enabled = True
                txtdsCargoTCE.Clear()
                mskcdcargotce.Clear()


                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("exclui").Enabled = False

                supVoltaCampo(mskcdcargotce)

            ElseIf Not sbbButtonBar.Buttons("Grava").Enabled Then

                ReDim locTabelaCampo(0)
                tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
                tgrnrCampo.RowIndex = 0

                locgrupocargo = 0

                mskcdcargotce.Enabled = True
                txtdsCargoTCE.Clear()
                mskcdcargotce.Clear()

                cmdprimeiroCargo.Enabled = True
                cmdanteriorcargo.Enabled = True
                cmdproximocargo.Enabled = True
                cmdultimocargo.Enabled = True

                mskcdGrupo.Enabled = True

                OptPermanente.Value = True
                mskcdcargotce.Clear()
                mskcdGrupo.Clear()
                txtDsgrupo.Clear()
                txtdsObs.Clear()

                mskcdGrupo.Enabled = True
                cmdPrimeiro.Enabled = True
                cmdAnterior.Enabled = True
                cmdProximo.Enabled = True
                cmdUltimo.Enabled = True

                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
                ' sequencia proposes the lowest free group code and disables the grid until a
                ' cargo is chosen.
                sequencia()

                supVoltaCampo(mskcdGrupo)

            ElseIf Not mskcdcargotce.Enabled Then

                ReDim locTabelaCampo(0)
                tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
                tgrnrCampo.RowIndex = 0

                locgrupocargo = 0

                mskcdcargotce.Enabled = True
                txtdsCargoTCE.Clear()
                mskcdcargotce.Clear()

                cmdprimeiroCargo.Enabled = True
                cmdanteriorcargo.Enabled = True
                cmdproximocargo.Enabled = True
                cmdultimocargo.Enabled = True


                supVoltaCampo(mskcdcargotce)
            Else

                mskcdGrupo.Enabled = True

                OptPermanente.Value = True
                mskcdcargotce.Clear()
                mskcdGrupo.Clear()
                txtDsgrupo.Clear()
                txtdsObs.Clear()

                mskcdGrupo.Enabled = True
                cmdPrimeiro.Enabled = True
                cmdAnterior.Enabled = True
                cmdProximo.Enabled = True
                cmdUltimo.Enabled = True

                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
                sequencia()

                supVoltaCampo(mskcdGrupo)

            End If

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the lowest unused value of parCampo in parTabela from 1 to 9999.
    ''' parCondicaoComplementar is appended to both queries, so it must start with AND or be empty.
    ''' An empty table (MAX is NULL) gives 1. Otherwise each number is probed with its own query
    ''' until one is missing: existing codes 1, 2 and 4 probe 1, 2 and 3 and return 3. It returns 0
    ''' when a query fails or every number up to 9999 is taken.
    ''' </summary>
    Public Function fugBuscaProximoCodigo(ByVal parDataBase As DAODatabase, ByVal parDatabaseODBC As DAODatabase,
                                          ByVal parTabela As String, ByVal parCampo As String,
                                          Optional ByVal parCondicaoComplementar As String = "") As Short

        fugBuscaProximoCodigo = 0

        Dim locCont As Short

        Try

            glbSQL = "SELECT MAX(" & parCampo & ") ULTIMOCODIGO FROM " & parTabela & " WHERE 1 = 1 " & parCondicaoComplementar

            If Not supCreateRecordset(glbSQL, coSnapShot, parDataBase, parDatabaseODBC, coFORCE_READ_ONLY, glbPlataforma) Then
                Exit Function
            Else
                If IsNull(glbSnapShot("ULTIMOCODIGO").Value) Then
                    fugBuscaProximoCodigo = 1
                Else
                    For locCont = 1 To 9999
                        glbSQL = "SELECT " & parCampo & " FROM " & parTabela & " WHERE " & parCampo & " = " & locCont & " " & parCondicaoComplementar
                        ' Probes go into snpWork, so the MAX result in glbSnapShot stays open
                        ' until the close below.
                        If Not supCreateRecordset(glbSQL, coSnapShot, parDataBase, parDatabaseODBC, coFORCE_READ_ONLY, glbPlataforma, snpWork) Then
                            Exit Function
                        Else
                            If snpWork.EOF Then
                                fugBuscaProximoCodigo = locCont
                                snpWork.Close()
                                Exit For
                            Else
                                snpWork.Close()
                            End If
                        End If
                    Next locCont
                End If
            End If

            glbSnapShot.Close()

        Catch objErr As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Loads the cargo of the current group with the smallest PKID, then refreshes the grid through
    ''' AtualizaCargosGP. For a group with no cargos, focus returns to the cargo code.
    ''' </summary>
    Public Sub cmdPrimeiroCargo_click()

        Try

            If Form.ActiveControl6 IsNot cmdprimeiroCargo Then Exit Sub

            glbSQL = "SELECT TOP 1 * FROM TCSP_CARGO, TCSP_GRUPO_CARGO "
            glbSQL = glbSQL & "WHERE TCSP_CARGO.PKID = TCSP_GRUPO_CARGO.FK_CARGO "
            glbSQL = glbSQL & "AND TCSP_GRUPO_CARGO.FK_GRUPO = " & Val(mskcdGrupo.Text)
            glbSQL = glbSQL & " ORDER BY TCSP_CARGO.PKID "

            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, coFORCE_READ_ONLY, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskcdcargotce)
                Exit Sub
            End If
            mskcdcargotce.Text = glbSnapShot("PKID").Value
            txtdsCargoTCE.Text = glbSnapShot("DS_CARGO_TCE").Value

            glbSnapShot.Close()
            AtualizaCargosGP()
            supVoltaCampo(txtdsCargoTCE)


        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the group with the smallest PKID through LeituraGrupo; with no groups, focus returns
    ''' to the group code.
    ''' </summary>
    Public Sub cmdPrimeiro_Click()
        ' Aciona botão primeiro.

        Try

            If Form.ActiveControl6 IsNot cmdPrimeiro Then Exit Sub

            glbSQL = "SELECT TOP 1 * FROM TCSP_GRUPO ORDER BY PKID"

            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, coFORCE_READ_ONLY, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskcdGrupo)
                Exit Sub
            End If

            mskcdGrupo.Text = glbSnapShot("PKID").Value
            glbSnapShot.Close()

            LeituraGrupo()

            supVoltaCampo(txtDsgrupo)

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the next higher PKID among the group's cargos. Example: linked 3, 7 and 9 with 7 shown
    ''' give 9. At the last cargo nothing changes and focus returns to the code field.
    ''' </summary>
    Public Sub cmdProximoCargo_Click()
        ' Aciona botão próximo cargo.

        Try

            If Form.ActiveControl6 IsNot cmdproximocargo Then Exit Sub

            glbSQL = "SELECT TOP 1 * FROM TCSP_CARGO, TCSP_GRUPO_CARGO "
            glbSQL = glbSQL & "WHERE TCSP_CARGO.PKID = TCSP_GRUPO_CARGO.FK_CARGO "
            glbSQL = glbSQL & "AND TCSP_GRUPO_CARGO.FK_GRUPO = " & Val(mskcdGrupo.Text)
            glbSQL = glbSQL & " AND TCSP_CARGO.PKID > " & Val(mskcdcargotce.Text)
            glbSQL = glbSQL & " ORDER BY TCSP_CARGO.PKID "

            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, coFORCE_READ_ONLY, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskcdcargotce)
                Exit Sub
            End If

            mskcdcargotce.Text = glbSnapShot("PKID").Value
            txtdsCargoTCE.Text = glbSnapShot("DS_CARGO_TCE").Value

            glbSnapShot.Close()
            AtualizaCargosGP()

            supVoltaCampo(txtdsCargoTCE)

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the next higher group. Past the last one it reloads the highest PKID, so groups 2, 5
    ''' and 8 with 8 shown stay on 8.
    ''' </summary>
    Public Sub cmdProximo_Click()
        ' Aciona botão próximo.

        Try

            If Form.ActiveControl6 IsNot cmdProximo Then Exit Sub

            glbSQL = "SELECT TOP 1 * FROM TCSP_GRUPO WHERE PKID > " & Val(mskcdGrupo.Text) & " ORDER BY PKID "

            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, coFORCE_READ_ONLY, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If
            'If the recordset is empty, go to the last record in the recordset

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                glbSQL = "SELECT TOP 1 * FROM TCSP_GRUPO ORDER BY PKID DESC"
                If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      coFORCE_READ_ONLY, glbPlataforma) Then
                    Screen6.MousePointer = 0
                    Exit Sub
                End If
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    supVoltaCampo(mskcdGrupo)
                    Exit Sub
                End If
            End If

            mskcdGrupo.Text = glbSnapShot("PKID").Value
            glbSnapShot.Close()

            LeituraGrupo()

            supVoltaCampo(txtDsgrupo)

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the group's cargo with the highest PKID and refreshes the grid for it.
    ''' </summary>
    Public Sub cmdUltimoCargo_Click()
        ' Aciona botão último.

        Try

            If Form.ActiveControl6 IsNot cmdultimocargo Then Exit Sub

            'Get the last record from the recordset
            glbSQL = "SELECT TOP 1 * FROM TCSP_CARGO, TCSP_GRUPO_CARGO "
            glbSQL = glbSQL & "WHERE TCSP_CARGO.PKID = TCSP_GRUPO_CARGO.FK_CARGO "
            glbSQL = glbSQL & "AND TCSP_GRUPO_CARGO.FK_GRUPO = " & Val(mskcdGrupo.Text)
            glbSQL = glbSQL & " ORDER BY TCSP_CARGO.PKID DESC"

            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, coFORCE_READ_ONLY, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskcdcargotce)
                Exit Sub
            End If

            mskcdcargotce.Text = glbSnapShot("PKID").Value
            txtdsCargoTCE.Text = glbSnapShot("DS_CARGO_TCE").Value

            glbSnapShot.Close()
            AtualizaCargosGP()

            supVoltaCampo(txtdsCargoTCE)

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the group with the highest PKID through LeituraGrupo.
    ''' </summary>
    Public Sub cmdUltimo_Click()
        ' Aciona botão último.

        Try

            If Form.ActiveControl6 IsNot cmdUltimo Then Exit Sub

            'Get the last record from the recordset
            glbSQL = "SELECT TOP 1 * FROM TCSP_GRUPO ORDER BY PKID DESC"

            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, coFORCE_READ_ONLY, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskcdGrupo)
                Exit Sub
            End If

            mskcdGrupo.Text = glbSnapShot("PKID").Value
            glbSnapShot.Close()

            LeituraGrupo()

            supVoltaCampo(txtDsgrupo)

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills description, observation and the option matching CD_FORMA_PROVIMENTO for the code in
    ''' mskcdGrupo; a value other than 1, 2 or 3 leaves the options as they were. When the group
    ''' does not exist, it clears the texts. In either case it empties the grid and the cargo
    ''' fields, because a cargo list belongs to a single group.
    ''' </summary>
    Private Sub LeituraGrupo()
        ''''''''''''''''''''''''''''''
        'TCSP_GRUPO Properties
        'PKID:	Number
        'Field size:	Long Integer
        'DS_GRUPO:	Text
        'Field size:	70
        'DS_OBSERVACAO:	Text
        'Field size:	255
        'CD_FORMA_PROVIMENTO:	Number
        'Field size:	Integer

        glbSQL = "SELECT * FROM TCSP_GRUPO where PKID = " & Val(mskcdGrupo.Text)

        If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, coFORCE_READ_ONLY, glbPlataforma) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then

            txtDsgrupo.Text = glbSnapShot("DS_GRUPO").Value
            txtdsObs.Text = glbSnapShot("DS_OBSERVACAO").Value

            Select Case glbSnapShot("CD_FORMA_PROVIMENTO").Value
                Case 1
                    OptPermanente.Value = True
                Case 2
                    OptComissao.Value = True
                Case 3
                    OptContratados.Value = True
            End Select
        Else

            txtDsgrupo.Clear()
            txtdsObs.Clear()

        End If

        'limpa o array
        ReDim locTabelaCampo(0)
        tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
        tgrnrCampo.RowIndex = 0

        mskcdcargotce.Clear()
        txtdsCargoTCE.Clear()

        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Removes the grid row at RowIndex by shifting later rows up one place and shrinking the
    ''' array. Example: with rows 1 to 4 and row 2 selected, 3 moves to 2, 4 moves to 3, and UBound
    ''' becomes 3. Removing the only row leaves the array empty, so IncluiNovaLinha puts back a
    ''' blank row 1. A RowIndex of 0 means nothing is selected and nothing happens.
    ''' </summary>
    Private Sub excluilinha()

        If tgrnrCampo.RowIndex > 0 Then

            ' The upper bound uses tgrnrCampo.Rows, which the code keeps equal to UBound of the
            ' array.
            For x = tgrnrCampo.RowIndex + 1 To tgrnrCampo.Rows
                locTabelaCampo(x - 1).campo1 = locTabelaCampo(x).campo1
                locTabelaCampo(x - 1).campo2 = locTabelaCampo(x).campo2
                locTabelaCampo(x - 1).campo3 = locTabelaCampo(x).campo3
            Next x
            ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) - 1)

            If UBound6(locTabelaCampo, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
                tgrnrCampo.Refresh(0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the form's default settings and enables the lookup button on grid column 1, which
    ''' tgrnrCampo_ButtonClick handles. It lets pending messages run, then proposes a new group code
    ''' through sequencia.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me.Form)

            LocPrimeiraVez = True
            tgrnrCampo.Column(1).HelpButton = True
            tgrnrCampo.Rows = 1
            DoEvents6()

            sequencia()

            Screen6.MousePointer = 0

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form on the first paint only, once it is displayed.
    ''' </summary>
    Public Sub Form_Paint()

        Try

            If LocPrimeiraVez = True Then
                LocPrimeiraVez = 0
                supLimpaForm(Me.Form)
            End If

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank row only when every existing row has a non-zero code; one row with code 0 or
    ''' empty exits without change. This keeps at most one blank input row. On an empty array the
    ''' loop does not run and row 1 is created.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        For x = 1 To UBound6(locTabelaCampo, 1)
            If Val(locTabelaCampo(x).campo1) = 0 Then Exit Sub
        Next x

        ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
        tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Accepts the group code, skipping when focus moves to the group navigation buttons. An empty
    ''' code returns focus. Otherwise LeituraGrupo loads the group, and a new code keeps blank
    ''' texts. The group code and its navigation then stay disabled until Limpa.
    ''' </summary>
    Public Sub mskcdGrupo_Leave()

        Try

            If Form.ActiveControl6 Is cmdAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiro Then Exit Sub
            If Form.ActiveControl6 Is cmdProximo Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimo Then Exit Sub

            If Not supValidaCampo(mskcdGrupo) Then Exit Sub

            If Not supCampoPreenchido(mskcdGrupo) Then
                supVoltaCampo(mskcdGrupo)
                Exit Sub
            End If

            LeituraGrupo()

            mskcdGrupo.Enabled = False

            cmdPrimeiro.Enabled = False
            cmdAnterior.Enabled = False
            cmdProximo.Enabled = False
            cmdUltimo.Enabled = False


        Catch objErr As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Proposes the lowest unused TCSP_GRUPO PKID. Walking keys in order, locSequencia counts rows
    ''' and the loop stops at the first key larger than the count, which is the first gap. Keys 1,
    ''' 2, 5 stop at key 5 with count 3, giving 3. Keys 1, 2, 3 end with count 3 equal to the last
    ''' key, giving 4. Keys 2, 3 stop at once, giving 1. No rows give 1.
    ''' </summary>
    Private Sub sequencia()

        Dim locSequencia As Short
        Dim uCodigo As Short

        glbSQL = "SELECT PKID FROM TCSP_GRUPO order by PKID "

        If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, coFORCE_READ_ONLY, glbPlataforma) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If
        Do While Not glbSnapShot.EOF

            locSequencia = locSequencia + 1
            uCodigo = glbSnapShot("PKID").Value

            If glbSnapShot("PKID").Value > locSequencia Then Exit Do

            glbSnapShot.MoveNext()

        Loop

        glbSnapShot.Close()
        If locSequencia = 0 Then
            locSequencia = 1
        ElseIf uCodigo = locSequencia Then
            locSequencia = locSequencia + 1
        End If
        mskcdGrupo.Text = locSequencia
        ' The grid stays disabled until mskcdcargotce_Change sees a non-zero cargo code.
        tgrnrCampo.Enabled = False

    End Sub

    ''' <summary>
    ''' Same gap search as sequencia, but over TCSP_CARGO. It runs only when the cargo code is 0,
    ''' empty or negative, so a code already present is never replaced.
    ''' </summary>
    Private Sub SequenciaCargoTCE()

        Dim locSequencia As Short
        Dim uCodigo As Short

        If Val(mskcdcargotce.Text) <= 0 Then

            glbSQL = "SELECT PKID FROM TCSP_CARGO order by PKID "

            If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, coFORCE_READ_ONLY, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If
            Do While Not glbSnapShot.EOF

                locSequencia = locSequencia + 1
                uCodigo = glbSnapShot("PKID").Value

                If glbSnapShot("PKID").Value > locSequencia Then Exit Do

                glbSnapShot.MoveNext()

            Loop
            glbSnapShot.Close()
            If locSequencia = 0 Then
                locSequencia = 1
            ElseIf uCodigo = locSequencia Then
                locSequencia = locSequencia + 1
            End If
            mskcdcargotce.Text = locSequencia

        End If

    End Sub

    ''' <summary>
    ''' Passes the cell change to the shared grid helper supTGCellChange.
    ''' </summary>
    Public Sub tgrnrCampo_CellChange()

        Try

            supTGCellChange(tgrnrCampo)


        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Column 2 holds the description taken from Cargo, so a click there sends the cursor back to
    ''' the code column. Column 3 is reachable only on a row that already has a code.
    ''' </summary>
    Public Sub tgrnrCampo_Click()

        Try

            If tgrnrCampo.ColumnIndex = 2 Then
                tgrnrCampo.ColumnIndex = 1
            End If

            If tgrnrCampo.ColumnIndex = 3 Then
                If locTabelaCampo(tgrnrCampo.RowIndex).campo1 = "" Then
                    tgrnrCampo.ColumnIndex = 1
                End If
            End If

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Cargo lookup for the current grid cell. It lists only cargos with a QUADRO_VAGAS
    ''' row that are not in any TCSP_MOVIMENTO_ANEXO19 row. supTGItemSelect puts the pick into the
    ''' grid, and TAB moves the cursor on.
    ''' </summary>
    Public Sub tgrnrCampo_ButtonClick()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Cargos"
            glbNomeTabela = "Cargo" 'PESN505 - Cargo, PF140 – Cargo
            glbCampo = "cdCargo @dsCargo"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdCargo"

            glbSQL = "SELECT cdCargo, dsCargo FROM Cargo "
            glbSQL = glbSQL & " where exists (select id from QUADRO_VAGAS QV where QV.IDF_CARGO = Cargo.ID)"
            glbSQL = glbSQL & " and cdCargo not in(Select CD_CARGOGP from TCSP_MOVIMENTO_ANEXO19)"

            glbSQL = glbSQL & " ORDER BY cdCargo"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                supTGItemSelect(tgrnrCampo)
                SendKeys("{TAB}", False)
                ' Resetting glbItemSelect to Null6 keeps this pick from being read by the next
                ' lookup.
                glbItemSelect = VB6VariantMethods.Null6
            End If

            Screen6.MousePointer = 0

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies each cell from locTabelaCampo: column 1 gives campo1 and column 2 gives campo2,
    ''' while other columns keep the Value passed in. Nothing is supplied while the grid's RowIndex
    ''' is 0, the state set whenever the array is cleared.
    ''' </summary>
    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try
            If tgrnrCampo.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    Value = locTabelaCampo(Row).campo1
                Case 2
                    Value = locTabelaCampo(Row).campo2
            End Select

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_Enter()

        Try

            supTGGotFocus(tgrnrCampo)

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row is ignored: IncluiNovaLinha always appends at the end, and only when no blank row
    ''' exists.
    ''' </summary>
    Public Sub tgrnrCampo_RowInsert(ByVal Row As Integer)

        Try

            Call IncluiNovaLinha()

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the row at the grid's current RowIndex through excluilinha; the Row argument is not
    ''' used.
    ''' </summary>
    Public Sub tgrnrCampo_RowDelete(ByVal Row As Integer)

        Try

            Call excluilinha()

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only while the grid still has focus, requires a code in row 1, the same rule Grava enforces.
    ''' </summary>
    Public Sub tgrnrCampo_Leave()

        Try

            If Form.ActiveControl6 IsNot tgrnrCampo Then Exit Sub

            If Not supValidaCampo(tgrnrCampo) Then Exit Sub

            If locTabelaCampo(1).campo1 = "" Then
                supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
                supVoltaCampo(tgrnrCampo)
                tgrnrCampo.RowIndex = 1
                tgrnrCampo.ColumnIndex = 1
            End If


        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a code typed in column 1; setting Cancel to True rejects it. A zero or non-numeric
    ''' value is let through without being stored. A code must exist in Cargo, have budgeted
    ''' vacancies, not appear on another row of this grid, and not be listed under another
    ''' group-cargo pair. Only then are code and description written to locTabelaCampo and the grid
    ''' refreshed.
    ''' </summary>
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        Try

            If Not supValidaCampo(tgrnrCampo) Then Exit Sub

            Select Case col

                Case 1
                    If Val(Value) <> 0 Then

                        glbSQL = "SELECT * FROM Cargo where CdCargo = " & Val(Value)
                        If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              coFORCE_READ_ONLY, glbPlataforma) Then

                            Exit Sub

                        Else

                            If glbSnapShot.EOF Then

                                supSMsgBox("Cargo não cadastrado.", 48)
                                Cancel = True
                                glbSnapShot.Close()
                                Exit Sub

                            End If

                            If locQuadroVagas.RetornaControleQuadroVagas(CShort(Val(Value)), 1, True) <> True Then
                                supSMsgBox("Não existe vagas orçadas para este cargo.", 48)
                                Cancel = True
                                glbSnapShot.Close()
                                Exit Sub
                            End If

                            glbSnapShot.Close()
                            'pesquisa se já foi informado o cargo
                            For x = 1 To UBound6(locTabelaCampo, 1)

                                ' x <> Row lets a row keep its own code. Entering 12 again on row
                                ' 1 passes, but entering 12 on row 3 while row 1 holds 12 is
                                ' refused.
                                If Val(locTabelaCampo(x).campo1) = Val(Value) And x <> Row Then
                                    supSMsgBox("Cargo já informado!", 48)
                                    Cancel = True
                                    Exit Sub
                                End If

                            Next x

                        End If

                        ' Same cross-pair check as in Grava, applied as each code is entered. A
                        ' conflict names the group that already lists the code.
                        locgrupocargo = 0

                        glbSQL = "SELECT * FROM TCSP_GRUPO_CARGO where FK_GRUPO  = " & Val(mskcdGrupo.Text)
                        glbSQL = glbSQL & " AND FK_CARGO  = " & Val(mskcdcargotce.Text)

                        If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              coFORCE_READ_ONLY, glbPlataforma) Then Exit Sub
                        If Not glbSnapShot.EOF Then
                            locgrupocargo = glbSnapShot("PKID").Value
                        End If

                        glbSnapShot.Close()

                        glbSQL = "SELECT * FROM TCSP_MOVIMENTO_ANEXO19 where CD_CARGOGP  = " & Val(Value)

                        If locgrupocargo > 0 Then glbSQL = glbSQL & "AND FK_GRUPO_CARGO_TCE  <> " & locgrupocargo

                        If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              coFORCE_READ_ONLY, glbPlataforma) Then

                            Exit Sub
                        Else
                            If Not glbSnapShot.EOF Then

                                glbSQL = "SELECT * FROM TCSP_GRUPO_CARGO where PKID  = " & glbSnapShot(
                                    "FK_GRUPO_CARGO_TCE").Value
                                glbSnapShot.Close()

                                If Not supCreateRecordset(glbSQL, coSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                      coFORCE_READ_ONLY, glbPlataforma) Then
                                    Exit Sub
                                Else
                                    If Not glbSnapShot.EOF Then
                                        supSMsgBox("Cargo " & Val(Value) & " já parametrizado para o grupo " & glbSnapShot(
                                                       "FK_GRUPO").Value & ".", 48)
                                        Cancel = True
                                        glbSnapShot.Close()
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If

                        locTabelaCampo(Row).campo1 = Value

                        locTabelaCampo(Row).campo2 = LeituraCargo(Val(Value))
                        tgrnrCampo.Refresh(0)

                    End If

            End Select


        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Treats the cargo description as required when leaving the field; supCampoPreenchido handles
    ''' the empty case.
    ''' </summary>
    Public Sub txtdsCargoTCE_Leave()

        Try

            If Not supValidaCampo(txtdsCargoTCE) Then Exit Sub

            supCampoPreenchido(txtdsCargoTCE)

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Treats the group description as required when leaving the field; supCampoPreenchido handles
    ''' the empty case.
    ''' </summary>
    Public Sub txtDsgrupo_Leave()

        Try

            If Not supValidaCampo(txtDsgrupo) Then Exit Sub

            supCampoPreenchido(txtDsgrupo)

        Catch objErr As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Binds this controller to its form through the base class constructor.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
