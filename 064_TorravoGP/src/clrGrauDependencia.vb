' Maintains the GrauDependencia records. Each record has a numeric code, a description and a link
' to an eSocial 'tpDep' item. Form_Load creates a trigger object based on the company's state,
' prepares the shared parameter container and proposes the next free code. From there the user
' either types a code, which Leitura loads or marks as new through glfInIncluir, or walks through
' the records with the first/previous/next/last buttons. Grava and Exclui work inside a
' transaction. Each one writes the code into the container field CdGrauDependenciaGP before it
' calls the trigger, so the trigger always sees the code on screen.
Imports GP.Dominio
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls

Public Class clrGrauDependencia
    Inherits SUControlador

    ''' <summary>
    ''' Insert/update switch: Leitura sets it True when the typed code has no row, and it is set
    ''' False whenever a record is loaded. Grava builds an INSERT when it is nonzero and an UPDATE
    ''' otherwise. It holds 0 until one of those paths runs.
    ''' </summary>
    Private glfInIncluir As Short
    ''' <summary>
    ''' Company state abbreviation, read once in FactoryTriggerTCE_Initialize and used only to
    ''' choose the trigger implementation.
    ''' </summary>
    Private glfUF As String

    Private glfEsocialValidaLazy As clseSocialValida
    ''' <summary>
    ''' Set only in FactoryTriggerTCE_Initialize, which Form_Load calls first. Every later call to
    ''' Critica, Gravar, Excluir, Ler, Init or LimparForm relies on that having run.
    ''' </summary>
    Private glfFactoryTriggerTCE As ITriggerTCE
    Private glfParametrosTCELazy As clsContainer

    ''' <summary>
    ''' mskcdGrauDependencia holds the GP code, which is the table key. mskcdGrauDependenciaES holds
    ''' the eSocial_CampoItem ID, which is stored in cdGrauDependencia_eSocial. mskGrauDependenciaES
    ''' shows CD_ITEM, with DS_ITEM in its Description.
    ''' </summary>
    Public WithEvents mskcdGrauDependencia As ISUMask
    Public WithEvents txtdsGrauDependencia As ISUMask
    Public WithEvents mskGrauDependenciaES As ISUMask
    Public WithEvents mskcdGrauDependenciaES As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdGrauDependAnterior As ISUCommandButton
    Public WithEvents cmdPrimeiroGrauDepend As ISUCommandButton
    Public WithEvents cmdProximoGrauDepend As ISUCommandButton
    Public WithEvents cmdUltimoGrauDepend As ISUCommandButton

    ''' <summary>
    ''' Creates the validator on first read, so the instance exists only once something asks for it.
    ''' </summary>
    Private Property glfEsocialValida As clseSocialValida
        Get
            If glfEsocialValidaLazy Is Nothing Then
                glfEsocialValidaLazy = New clseSocialValida
            End If
            Return glfEsocialValidaLazy
        End Get
        Set(value As clseSocialValida)
            glfEsocialValidaLazy = value
        End Set
    End Property

    ''' <summary>
    ''' Created on first access. Form_Load then adds one record and the CdGrauDependenciaGP field,
    ''' and every handler writes into that field.
    ''' </summary>
    Private Property locParametrosTCE As clsContainer
        Get
            If glfParametrosTCELazy Is Nothing Then
                glfParametrosTCELazy = New clsContainer
            End If
            Return glfParametrosTCELazy
        End Get
        Set(value As clsContainer)
            glfParametrosTCELazy = value
        End Set
    End Property

    ''' <summary>
    ''' Only hands the form to the base controller; all screen setup waits for Form_Load.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Picks the trigger by state: "MG" gets clsTriggerTCEMGGrauDependencia and every other value
    ''' gets a plain TriggerTCE. If reading the state fails, the error is reported and
    ''' glfFactoryTriggerTCE stays Nothing.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()
        Try
            glfUF = modGPLIB.RetornaSiglaUFEmpresa()
            'Inicializaçao
            Select glfUF
                Case "MG"
                    glfFactoryTriggerTCE = New clsTriggerTCEMGGrauDependencia()
                Case Else
                    glfFactoryTriggerTCE = New TriggerTCE()
            End Select

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Runs one COUNT query per code from 1 to 99 and writes the first code with a count of 0 into
    ''' the code field. Example: with rows 1, 2 and 4, the counts for 1 and 2 are 1, code 3 returns
    ''' 0, and the field gets "3". If every code has a row, the field is left as it was. Called only
    ''' from sequencia, when MAX+1 would pass 99.
    ''' </summary>
    Private Sub ProcuraCodigoLivre()
        Dim locRs As DAORecordset
        Try
            For x = 1 To 99
                ' If a query fails, the cursor is restored and the search stops without touching
                ' the field.
                If Not supCreateRecordset("SELECT Count(cdGrauDependencia) as Contador FROM GrauDependencia where cdGrauDependencia = " & Val(x), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShotFwd, glbPlataforma, locRs) Then
                    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If Not IsNull(locRs("Contador").Value) Then
                    If locRs("Contador").Value = 0 Then
                        mskcdGrauDependencia.Text = x
                        Exit Sub
                    Else
                        If (x = 99) AndAlso (locRs("Contador").Value = 0) Then
                            mskcdGrauDependencia.Text = x
                        End If
                    End If
                End If
            Next
        Catch e As Exception
            ' Rethrows so the error reaches sequencia, which also rethrows, and is finally
            ' reported by Form_Load or Limpa.
            Throw
        Finally
            If Not (locRs Is Nothing) Then
                locRs.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Code lookup. supConsultaTabela reads its settings from shared glb* variables, so they are
    ''' filled first. Platform 1 passes the database name with an empty connect string; any other
    ''' platform passes the ODBC connect string instead. glbRetorno makes the chosen
    ''' cdGrauDependencia come back in glbItemSelect.
    ''' </summary>
    Public Sub mskcdGrauDependencia_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDatabase.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
            End If
            glbTituloConsulta = "Relação de Dependência"
            glbNomeTabela = "GrauDependencia"
            glbCampo = "[cdGrauDependencia] [dsGrauDependencia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdGrauDependencia"
            glbSQL = "SELECT * FROM GrauDependencia ORDER BY DsGrauDependencia"
            supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means nothing was chosen, so focus goes back to the code
            ' field and nothing is read.
            If glbItemSelect <> "" Then
                mskcdGrauDependencia.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdGrauDependencia)
                Exit Sub
            End If
            If mskcdGrauDependencia.Text = "" Then
                supVoltaCampo(mskcdGrauDependencia)
            Else
                ' Leitura either loads the record or switches to insert mode; in both cases focus
                ' moves on to the description.
                Leitura()
                supVoltaCampo(txtdsGrauDependencia)
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Lookup limited to the eSocial_CampoItem rows whose parent eSocial_Campo is 'tpDep'.
    ''' glbRetorno asks for three columns: ID, CD_ITEM and DS_ITEM.
    ''' </summary>
    Public Sub mskGrauDependenciaES_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDatabase.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
            End If

            glbTituloConsulta = "Tipo de Dependente"
            glbNomeTabela = "eSocial_Campo"
            glbCampo = "[CD_ITEM] [DS_ITEM]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "ID CD_ITEM DS_ITEM"
            glbTamanhoColunas = "10 256"

            glbSQL = " SELECT eSocial_CampoItem.ID, CD_ITEM, DS_ITEM FROM eSocial_CampoItem "
            glbSQL &= " INNER JOIN eSocial_Campo "
            glbSQL &= " ON eSocial_Campo.ID = eSocial_CampoItem.ID_CAMPO "
            glbSQL &= " AND eSocial_Campo.NM_CAMPO = 'tpDep'"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                ' Each supRetiraRetorno call takes the next value in glbRetorno order, so these
                ' three assignments must stay in the order ID, CD_ITEM, DS_ITEM.
                mskcdGrauDependenciaES.Text = supRetiraRetorno()
                mskGrauDependenciaES.Text = supRetiraRetorno()
                mskGrauDependenciaES.Description = supRetiraRetorno()
                supVoltaCampo(mskGrauDependenciaES)
                ' Resets the shared selection so a later lookup does not see this one's result.
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Checks a typed eSocial code against the 'tpDep' items. Single quotes are doubled inside the
    ''' literal. A match fills the hidden ID and the description; an unknown code shows a message
    ''' and keeps focus on the field.
    ''' </summary>
    Public Sub mskGrauDependenciaES_Leave()
        Dim locRs As DAORecordset

        Try
            ' Stops quietly when the mask validation fails or the field is empty, so an empty
            ' value is allowed here.
            If Not supValidaCampo(mskGrauDependenciaES) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskGrauDependenciaES) Then
                Exit Sub
            End If

            If Not supCreateRecordset(" SELECT eSocial_CampoItem.ID as Ident, CD_ITEM, DS_ITEM FROM eSocial_CampoItem " &
                                  " INNER JOIN eSocial_Campo " &
                                  " ON eSocial_Campo.ID = eSocial_CampoItem.ID_CAMPO " &
                                  " AND eSocial_Campo.NM_CAMPO = 'tpDep'" &
                                  " AND CD_ITEM = '" & Replace(mskGrauDependenciaES.FormattedText, "'", "''") & "'",
                                  0, glbDatabase, glbDataBaseODBC,
                                  TipoRecordset.SnapShotFwd, glbPlataforma, locRs) Then
                Exit Sub
            End If

            If Not locRs.EOF Then
                mskcdGrauDependenciaES.Text = locRs("Ident").Value
                mskGrauDependenciaES.Text = locRs("CD_ITEM").Value
                mskGrauDependenciaES.Description = locRs("DS_ITEM").Value
            Else
                supSMsgBox("Código do Tipo de Dependente não permitido", vbExclamation)
                supVoltaCampo(mskGrauDependenciaES)
            End If

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        Finally
            If Not (locRs Is Nothing) Then
                locRs.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletion needs a non-blank description. It is refused when any Dependente row still uses
    ''' this code. After that come confirmation and the authorization check. Then a single
    ''' transaction deletes the row, calls the trigger's Excluir, logs the change and calls
    ''' DeletaFiltroResultadoCod, and the form is cleared after commit.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim locRs As DAORecordset
        Dim locSQL As String
        If Trim(txtdsGrauDependencia.Text) = "" Then
            supVoltaCampo(txtdsGrauDependencia)
        Else
            ' Val turns non-numeric text into 0, so this reference check still forms a valid
            ' numeric comparison.
            locSQL = "SELECT cdGrauDependencia from Dependente where cdGrauDependencia = " & Val(mskcdGrauDependencia.Text)

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShotFwd, glbPlataforma, locRs) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                GoTo Fim
            End If

            If Not locRs.EOF Then
                locRs.Close()
                supSMsgBox("Existe dependente cadastrado com este grau de dependência!", vbExclamation)
                supVoltaCampo(txtdsGrauDependencia)
            Else
                locRs.Close()
                If supConfirmaExclusao() Then


                    ' From here on, runtime errors, including those inside the transaction, jump
                    ' to TrataErro instead of ending the handler.
                    On Error GoTo TrataErro
                    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                        GoTo Fim
                    End If


                    supBeginTrans()

                    locSQL = "DELETE * FROM GrauDependencia WHERE CdGrauDependencia = " & CInt(mskcdGrauDependencia.Text)
                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.ActionQuery, glbPlataforma) Then
                        supRollback()
                        supLimpaForm(Form)
                        Exit Sub
                    End If

                    ' The trigger reads the code from the container, so it must be set before
                    ' Excluir. This happens after the DELETE and before commit.
                    locParametrosTCE.Fields("CdGrauDependenciaGP").AsInteger = mskcdGrauDependencia.Text
                    glfFactoryTriggerTCE.Excluir(locParametrosTCE)

                    supLogAtualizacao(sbbButtonBar.Menu, "EXC GRAUDEPENDENCIA-cdGrauDependencia:" & mskcdGrauDependencia.Text)
                    DeletaFiltroResultadoCod(0, 0, 2)

                    supCommitTrans()

                    supLimpaForm(Form)
                    Exit Sub

TrataErro:
                    ' supVerificaErro decides the outcome. 1 runs the failing statement again
                    ' through Resume. 2 falls through to clearing the form and restoring the
                    ' cursor. Any other value leaves without clearing.
                    Select Case supVerificaErro(Err())
                        Case 1
                            Resume
                        Case 2
                        Case Else
                            Exit Sub
                    End Select

                    supLimpaForm(Form)

                    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

                    Exit Sub

                Else
                    Exit Sub
                End If
            End If
        End If
' Target for the early exits on a failed reference query or denied authorization; nothing has been
' changed at that point.
Fim:
    End Sub

    ''' <summary>
    ''' Previous record: selects the codes below the current one in descending order, so the first
    ''' row is the nearest lower code. Example: current 5 with rows 2, 3 and 7 returns 3 then 2, and
    ''' 3 is shown. The LEFT JOIN keeps records with no eSocial link; their eSocial fields are
    ''' filled with "".
    ''' </summary>
    Public Sub cmdGrauDependAnterior_Click()
        Dim locRs As DAORecordset
        Try
            cmdGrauDependAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * FROM GrauDependencia LEFT JOIN eSocial_CampoItem ON eSocial_CampoItem.ID = GrauDependencia.cdGrauDependencia_eSocial " &
                                  "WHERE CdGrauDependencia < " & CInt(Val(mskcdGrauDependencia.Text)) & " ORDER BY CdGrauDependencia DESC",
                                  0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShotFwd, glbPlataforma, locRs) Then
                Exit Sub
            End If

            ' With no lower code the screen is left unchanged and only the focus moves: to the
            ' code field if it is editable, otherwise to the description.
            If locRs.EOF Then
                If mskcdGrauDependencia.Enabled Then
                    supVoltaCampo(mskcdGrauDependencia)
                Else
                    supVoltaCampo(txtdsGrauDependencia)
                End If
                Exit Sub
            End If

            locRs.MoveFirst()
            mskcdGrauDependencia.Text = locRs("cdGrauDependencia").Value
            txtdsGrauDependencia.Text = locRs("DsGrauDependencia").Value
            mskGrauDependenciaES.Text = If(IsNull(locRs("CD_ITEM").Value), "", locRs("CD_ITEM").Value)
            mskGrauDependenciaES.Description = If(IsNull(locRs("DS_ITEM").Value), "", locRs("DS_ITEM").Value)
            mskcdGrauDependenciaES.Text = If(IsNull(locRs("ID").Value), "", locRs("ID").Value)

            ' A loaded record gets Grava and Exclui according to permissions. The code field is
            ' locked so the key cannot be edited, and glfInIncluir is cleared so that Grava
            ' updates.
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskcdGrauDependencia.Enabled = False

            supVoltaCampo(txtdsGrauDependencia)

            glfInIncluir = False
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        Finally
            If Not (locRs Is Nothing) Then
                locRs.Close()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            ' The button is disabled while the handler runs and re-enabled in Finally, even on
            ' failure, which blocks repeated clicks.
            cmdGrauDependAnterior.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Needs a description and a numeric eSocial entry. The trigger's Critica can veto before the
    ''' authorization check and before the transaction, so a veto changes nothing in the database.
    ''' Success then runs the SQL write, Gravar, the log entry and DeletaFiltroResultadoCod, all
    ''' inside one transaction, then commit and clear.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim Inclusao As Short


        If Not supCampoPreenchido(txtdsGrauDependencia) Then
            Exit Sub
        End If

        If Not supNumericoPreenchido(mskGrauDependenciaES, False) Then
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' The code is written into the container before Critica so the trigger checks the code
        ' currently on screen.
        locParametrosTCE.Fields("CdGrauDependenciaGP").AsInteger = mskcdGrauDependencia.Text
        If Not glfFactoryTriggerTCE.Critica(locParametrosTCE) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        If glbPlataforma = 1 Then
            GoTo Continua
        End If

Continua:

        On Error GoTo TrataErro

        supBeginTrans()

        Dim locSqlText As New System.Text.StringBuilder()

        ' Insert mode writes all three columns; update mode changes the description and the
        ' eSocial link for the row with the on-screen code.
        If glfInIncluir Then
            Inclusao = 0
            locSqlText.Append("INSERT INTO GrauDependencia (CdGrauDependencia, cdGrauDependencia_eSocial, DsGrauDependencia) VALUES (")
            ' CInt raises an error on empty or non-numeric text; that error goes to TrataErro
            ' while the transaction is open.
            locSqlText.Append(String.Format("{0}, ", CInt(mskcdGrauDependencia.Text)))
            locSqlText.Append(String.Format("{0}, ", CInt(mskcdGrauDependenciaES.Text)))
            ' The description is run through supDuplicaAspas and wrapped in double quotes as a
            ' string literal.
            locSqlText.Append(String.Format("""{0}"")", supDuplicaAspas(txtdsGrauDependencia.Text)))
        Else
            Inclusao = -1
            locSqlText.Append("UPDATE GrauDependencia SET ")
            locSqlText.Append(String.Format("DsGrauDependencia = ""{0}"" ", supDuplicaAspas(txtdsGrauDependencia.Text)))
            locSqlText.Append(String.Format(", cdGrauDependencia_eSocial = {0} ", CInt(mskcdGrauDependenciaES.Text)))
            locSqlText.Append(String.Format("WHERE CdGrauDependencia = {0}", CInt(mskcdGrauDependencia.Text)))
        End If

        If Not supCreateRecordset(locSqlText.ToString(), 0, glbDatabase, glbDataBaseODBC,
                              TipoRecordset.ActionQuery, glbPlataforma) Then
            ' A failed write rolls back and clears the form, so any edits are lost and the user
            ' must start again.
            supRollback()
            supLimpaForm(Form)
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Gravar receives glfInIncluir so the trigger can handle an insert differently from an
        ' update.
        glfFactoryTriggerTCE.Gravar(glfInIncluir, locParametrosTCE)

        ' Inclusao 0 is logged as "INC" and -1 as "ALT", matching the statement built above.
        supLogAtualizacao(sbbButtonBar.Menu, String.Concat(If(Inclusao = 0, "INC", "ALT"), " GRAUDEPENDECIA-cdGrauDependencia:", mskcdGrauDependencia.Text))
        DeletaFiltroResultadoCod(0, 0, 2)

        supCommitTrans()

        supLimpaForm(Form)

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        ' Same outcomes as in Exclui: 1 retries, 2 clears the form, any other value leaves without
        ' clearing.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(Form)

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Clears the form and prints every record in code order. Each line has the code in column 1, a
    ''' blank column 2 and the description in column 3. An empty table only shows a message, and the
    ''' recordset is closed in Finally on every path.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim locRs As DAORecordset

        Try

            supLimpaForm(Form)

            If Not supCreateRecordset("SELECT * FROM GrauDependencia ORDER BY CdGrauDependencia ",
                                            0, glbDatabase, glbDataBaseODBC,
                                            TipoRecordset.SnapShotFwd, glbPlataforma, locRs) Then
                supLimpaForm(Form)
                Exit Sub
            End If

            If locRs.EOF Then
                supSMsgBox("Tabela vazia!", vbExclamation)
                supLimpaForm(Form)
                Exit Sub
            End If

            'Inicializar relatorio
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Report 6 gets a header built from the company name and the reference date formatted
            ' as mm/yyyy; if setup fails, nothing is printed.
            If Not supInicializaRelatorio(6, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                supLimpaForm(Form)
                Exit Sub
            End If

            While Not locRs.EOF

                ' Cancellation is checked before each line, so a cancel stops after the current
                ' line and the report is still finalized.
                If glbRelatorioCancelado Then
                    Exit While
                End If

                glbColunas(1).dsTexto = locRs("cdGrauDependencia").Value
                glbColunas(2).dsTexto = " "
                glbColunas(3).dsTexto = locRs("DsGrauDependencia").Value

                'Imprimir linha do relatorio
                supMontaImprimeLinhaDetalhe()
                locRs.MoveNext()
            End While

            supFinalizaRelatorio(Nothing)

            supLimpaForm(Form)

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        Finally
            If Not (locRs Is Nothing) Then
                locRs.Close()
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Resets the screen for a new entry. It clears the fields, proposes the next code through
    ''' sequencia, focuses the code field and lets the trigger clear its own state.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            Limpa_Form()
            sequencia()
            supVoltaCampo(mskcdGrauDependencia)
            glfFactoryTriggerTCE.LimparForm()
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' First record: TOP 1 in ascending code order. It sets the same field, button and mode state
    ''' as the other navigation handlers.
    ''' </summary>
    Public Sub cmdPrimeiroGrauDepend_Click()
        Dim locRs As DAORecordset
        Try
            cmdPrimeiroGrauDepend.Enabled = False

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM GrauDependencia LEFT JOIN eSocial_CampoItem ON eSocial_CampoItem.ID = GrauDependencia.cdGrauDependencia_eSocial " &
                                  "ORDER BY CdGrauDependencia",
                                  0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShotFwd, glbPlataforma, locRs) Then
                Exit Sub
            End If

            ' An empty table leaves the screen as it is and returns focus to the code field.
            If locRs.EOF Then
                supVoltaCampo(mskcdGrauDependencia)
                Exit Sub
            End If

            mskcdGrauDependencia.Text = locRs("cdGrauDependencia").Value
            txtdsGrauDependencia.Text = locRs("DsGrauDependencia").Value
            mskGrauDependenciaES.Text = If(IsNull(locRs("CD_ITEM").Value), "", locRs("CD_ITEM").Value)
            mskGrauDependenciaES.Description = If(IsNull(locRs("DS_ITEM").Value), "", locRs("DS_ITEM").Value)
            mskcdGrauDependenciaES.Text = If(IsNull(locRs("ID").Value), "", locRs("ID").Value)

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskcdGrauDependencia.Enabled = False

            supVoltaCampo(txtdsGrauDependencia)

            glfInIncluir = False
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        Finally
            If Not (locRs Is Nothing) Then
                locRs.Close()
            End If
            cmdPrimeiroGrauDepend.Enabled = True
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Next record: TOP 1 among the codes above the current one. Example: current 3 with rows 1, 4
    ''' and 9 shows 4. A blank code field counts as 0 through Val, so the lowest code above 0 is
    ''' shown.
    ''' </summary>
    Public Sub cmdProximoGrauDepend_Click()
        Dim locRs As DAORecordset
        Try
            cmdProximoGrauDepend.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM GrauDependencia LEFT JOIN eSocial_CampoItem ON eSocial_CampoItem.ID = GrauDependencia.cdGrauDependencia_eSocial " &
                                  "WHERE CdGrauDependencia > " & CInt(Val(mskcdGrauDependencia.Text)) & " ORDER BY CdGrauDependencia ",
                                  0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShotFwd, glbPlataforma, locRs) Then
                Exit Sub
            End If

            If locRs.EOF Then
                If mskcdGrauDependencia.Enabled Then
                    supVoltaCampo(mskcdGrauDependencia)
                Else
                    supVoltaCampo(txtdsGrauDependencia)
                End If
                Exit Sub
            End If

            mskcdGrauDependencia.Text = locRs("cdGrauDependencia").Value
            txtdsGrauDependencia.Text = locRs("DsGrauDependencia").Value
            mskGrauDependenciaES.Text = If(IsNull(locRs("CD_ITEM").Value), "", locRs("CD_ITEM").Value)
            mskGrauDependenciaES.Description = If(IsNull(locRs("DS_ITEM").Value), "", locRs("DS_ITEM").Value)
            mskcdGrauDependenciaES.Text = If(IsNull(locRs("ID").Value), "", locRs("ID").Value)

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskcdGrauDependencia.Enabled = False

            supVoltaCampo(txtdsGrauDependencia)

            glfInIncluir = False
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        Finally
            If Not (locRs Is Nothing) Then
                locRs.Close()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            cmdProximoGrauDepend.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Last record: TOP 1 in descending code order, loaded exactly like the other navigation
    ''' handlers.
    ''' </summary>
    Public Sub cmdUltimoGrauDepend_Click()
        Dim locRs As DAORecordset
        Try
            cmdUltimoGrauDepend.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM GrauDependencia LEFT JOIN eSocial_CampoItem ON eSocial_CampoItem.ID = GrauDependencia.cdGrauDependencia_eSocial " &
                                  "ORDER BY CdGrauDependencia DESC",
                                  0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShotFwd, glbPlataforma, locRs) Then
                Exit Sub
            End If

            If locRs.EOF Then
                locRs.Close()
                supVoltaCampo(mskcdGrauDependencia)
                Exit Sub
            End If

            mskcdGrauDependencia.Text = locRs("cdGrauDependencia").Value
            txtdsGrauDependencia.Text = locRs("DsGrauDependencia").Value
            mskGrauDependenciaES.Text = If(IsNull(locRs("CD_ITEM").Value), "", locRs("CD_ITEM").Value)
            mskGrauDependenciaES.Description = If(IsNull(locRs("DS_ITEM").Value), "", locRs("DS_ITEM").Value)
            mskcdGrauDependenciaES.Text = If(IsNull(locRs("ID").Value), "", locRs("ID").Value)

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskcdGrauDependencia.Enabled = False

            supVoltaCampo(txtdsGrauDependencia)

            locRs.Close()

            glfInIncluir = False

            glfInIncluir = False
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        Finally
            If Not (locRs Is Nothing) Then
                locRs.Close()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            cmdUltimoGrauDepend.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' The order matters. The trigger must exist, and the container must hold a record with the
    ''' long field CdGrauDependenciaGP, before any handler writes to them. The form defaults, the
    ''' cleared fields and the proposed code come next, and the trigger's Init with the form comes
    ''' last.
    ''' </summary>
    Public Sub Form_Load()
        Try
            FactoryTriggerTCE_Initialize()

            locParametrosTCE.Insert()
            locParametrosTCE.AddField("CdGrauDependenciaGP", enuContainerDataType.evTlong)

            ajustaPropriedadesPadrao(Form)
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            Limpa_Form()
            sequencia()
            glfFactoryTriggerTCE.Init(Form)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Reads the typed code. It first locks the code field, clears glfInIncluir and sets Grava by
    ''' permission. If no row exists it switches to insert mode and leaves the other fields and
    ''' Exclui as they were. If a row exists it passes the code to the trigger's Ler, fills the
    ''' fields and enables Exclui by permission.
    ''' </summary>
    Private Sub Leitura()
        Dim locRs As DAORecordset
        Try
            glfInIncluir = False
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            mskcdGrauDependencia.Enabled = False
            If Not supCreateRecordset("SELECT * FROM GrauDependencia LEFT JOIN eSocial_CampoItem ON eSocial_CampoItem.ID = GrauDependencia.cdGrauDependencia_eSocial " &
                "WHERE CdGrauDependencia = " & CInt(Val(mskcdGrauDependencia.Text)), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShotFwd, glbPlataforma, locRs) Then

                Exit Sub

            End If
            ' A missing row is not an error here; it is how a new code enters insert mode.
            If locRs.EOF Then
                glfInIncluir = True
                Exit Sub
            End If

            locParametrosTCE.Fields("CdGrauDependenciaGP").AsInteger = mskcdGrauDependencia.Text
            ' Ler runs before the screen fields are filled, with the container already holding the
            ' code being read.
            glfFactoryTriggerTCE.Ler(locParametrosTCE)

            txtdsGrauDependencia.Text = locRs("DsGrauDependencia").Value
            mskGrauDependenciaES.Text = If(IsNull(locRs("CD_ITEM").Value), "", locRs("CD_ITEM").Value)
            mskGrauDependenciaES.Description = If(IsNull(locRs("DS_ITEM").Value), "", locRs("DS_ITEM").Value)
            mskcdGrauDependenciaES.Text = If(IsNull(locRs("ID").Value), "", locRs("ID").Value)

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        Catch e As Exception
            Throw
        Finally
            If Not (locRs Is Nothing) Then
                locRs.Close()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Clears all four fields, disables Grava and Exclui, and unlocks the code field so a new key
    ''' can be typed.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            mskcdGrauDependencia.Text = ""
            txtdsGrauDependencia.Text = ""
            mskGrauDependenciaES.Clear()
            mskcdGrauDependenciaES.Clear()
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            mskcdGrauDependencia.Enabled = True
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the code field normally reads the record. The read is skipped when focus is moving
    ''' to a navigation button or to the button bar, so those actions run without first loading the
    ''' typed code.
    ''' </summary>
    Public Sub mskcdGrauDependencia_Leave()

        Try
            If Form.ActiveControl6 Is cmdProximoGrauDepend Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdGrauDependAnterior Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdPrimeiroGrauDepend Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdUltimoGrauDepend Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            If Not supValidaCampo(mskcdGrauDependencia) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdGrauDependencia) Then
                Exit Sub
            End If

            Leitura()

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes MAX(code)+1; example: a maximum of 12 gives "13". An empty table makes MAX null,
    ''' and the proposal is "1". A maximum of 99 gives 100, which is above the 99 limit, so the
    ''' first unused code from ProcuraCodigoLivre is used instead.
    ''' </summary>
    Private Sub sequencia()
        Dim locRs As DAORecordset
        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            If Not supCreateRecordset("SELECT MAX(CdGrauDependencia) as Ultimo FROM GrauDependencia ",
                                  0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShotFwd, glbPlataforma, locRs) Then
                Exit Sub
            End If
            If Not IsNull(locRs("Ultimo").Value) Then
                If ((locRs("Ultimo").Value) + 1) > 99 Then
                    ProcuraCodigoLivre()
                Else
                    mskcdGrauDependencia.Text = (locRs("Ultimo").Value) + 1
                End If
            Else
                mskcdGrauDependencia.Text = "1"
            End If
        Catch e As Exception
            Throw
        Finally
            If Not (locRs Is Nothing) Then
                locRs.Close()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Validates the description when focus leaves. The result of the fill check is not used, so
    ''' leaving the field empty does not stop anything here.
    ''' </summary>
    Public Sub txtdsGrauDependencia_Leave()

        Try
            If Not supValidaCampo(txtdsGrauDependencia) Then
                Exit Sub
            End If

            supCampoPreenchido(txtdsGrauDependencia)

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
End Class
