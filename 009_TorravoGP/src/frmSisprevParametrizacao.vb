' Lets the user pick and save one organogram level number, stored in
' SisprevParametros.nrNivelOrganograma, and shows that level's description from the Nivel table.
' On load and on Limpa, SubLeitura reads the saved number, looks up the company's CdOrganograma in
' EMPRESA, and then fetches the matching Nivel row. The lookup button and the Leave check both
' limit levels to that organogram, and Grava inserts or updates the parameter inside a
' transaction. Every query passes through the shared globals glbSQL and glbSnapShot, so each
' recordset is closed before the next query reuses them.
Imports VBLibrary
Imports SUControls
Imports GP.Comum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Friend Class frmSisprevParametrizacao

    ''' <summary>
    ''' Opened in Grava over the whole SisprevParametros table only to learn whether a row exists:
    ''' EOF leads to INSERT, otherwise to UPDATE.
    ''' </summary>
    Private snfSisprevParametros As DAORecordset
    ''' <summary>
    ''' Refreshed from the first EMPRESA row before each Nivel query; if EMPRESA has no rows it
    ''' keeps its previous value, which starts at 0.
    ''' </summary>
    Private glfOrganogramaPrinci As Short
    ''' <summary>
    ''' True while the lookup is running, so that Leave skips its mandatory and existence checks for
    ''' the field.
    ''' </summary>
    Private glfAbreLupa As Boolean

    Private Sub mskcdNumeroNivel_ButtonClick() Handles mskcdNumeroNivel.ButtonClick
        'OBJETIVO: Lupa para escolher Nível
        '---------------------------------------------------------------------------------------
        Try
            DoEvents6()
            Screen6.MousePointer = vbHourglass
            ' Set before the lookup opens, so a Leave raised meanwhile does not report the
            ' still-empty field as missing.
            glfAbreLupa = True
            'Pegar valor do campo da tabela Empresa 
            glbSQL = "SELECT CdOrganograma FROM EMPRESA"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                glfOrganogramaPrinci = CShort(glbSnapShot!cdOrganograma.Value)
            End If
            glbSnapShot.Close()

            ' Only one of glbConnect and glbNomeDatabase is filled, chosen by glbPlataforma, and
            ' the other is blanked.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Nível"
            glbNomeTabela = "Nivel"
            ' Field, width and heading lists pair up by position: CdNivel is shown with width 6
            ' under "Código", and DsNivel with width 30 under "Descrição".
            glbCampo = "[CdNivel] [DsNivel]"
            glbTamanhoColunas = "6 30"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdNivel DsNivel"
            glbSQL = "SELECT * FROM Nivel WHERE CdOrganograma = " & glfOrganogramaPrinci & " ORDER BY cdNivel "

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' The two supRetiraRetorno calls follow the order of glbRetorno, giving CdNivel
                ' first and then DsNivel.
                mskcdNumeroNivel.Text = supRetiraRetorno()
                lblNmNivel.Caption = supRetiraRetorno()
            Else
                ' If nothing was chosen, focus goes back to the level field and its contents stay
                ' as they were.
                supVoltaCampo(mskcdNumeroNivel)
            End If

            glfAbreLupa = False
            Screen6.MousePointer = vbDefault
            '---------------------------------------------------------------------------------------

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskcdNumeroNivel_Leave() Handles mskcdNumeroNivel.Leave
        ' OBJETIVO: Validar campos Nivel
        '---------------------------------------------------------------------------------------
        Try
            ' Nothing is checked or cleared when supValidaCampo rejects the field.
            If Not supValidaCampo(mskcdNumeroNivel) Then
                Exit Sub
            End If
            '---> Limpa campo Descrição Nivel
            lblNmNivel.Caption = ""

            ' The empty-field message appears only when the lookup is not open.
            If (glfAbreLupa = False) And (mskcdNumeroNivel.Text = "") Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbOKOnly + vbExclamation)
                supVoltaCampo(mskcdNumeroNivel)
                Exit Sub
            End If

            lblNmNivel.Caption = ""
            If Not glfAbreLupa Then
                ' Val turns text such as "0" or "abc" into 0, so both land in the else branch: the
                ' field is cleared and reported as mandatory.
                If Val(mskcdNumeroNivel.Text) > 0 Then
                    ' Grava is enabled before the level's existence is checked; if the level then
                    ' turns out unknown, the field is cleared, and Grava with an empty field only
                    ' shows a prompt.
                    sbbButtonBar.ButtonEnabled("Grava") = True

                    'Pegar valor do campo da tabela Empresa 
                    glbSQL = "SELECT CdOrganograma FROM EMPRESA"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        glfOrganogramaPrinci = CShort(glbSnapShot!cdOrganograma.Value)
                    End If
                    glbSnapShot.Close()

                    Dim slfCdnive As Short

                    If mskcdNumeroNivel.Text = "" Then
                        slfCdnive = 0
                    Else
                        ' The text is non-empty here because Val was above 0; for "12" the Nivel
                        ' query ends with "AND CdNivel = 12".
                        slfCdnive = CShort(mskcdNumeroNivel.Text)
                    End If

                    glbSQL = "SELECT * FROM Nivel"
                    glbSQL = glbSQL & " WHERE CdOrganograma = " & glfOrganogramaPrinci
                    glbSQL &= " AND CdNivel = " & slfCdnive

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        ' A matching row fills the description; no match means the level does not
                        ' belong to the company's organogram.
                        lblNmNivel.Caption = glbSnapShot!dsNivel.Value
                    Else
                        If Not glfAbreLupa Then
                            supSMsgBox("Número do Nível não cadastrado.", vbOKOnly + vbExclamation)
                            supVoltaCampo(mskcdNumeroNivel)
                            lblNmNivel.Caption = ""
                            mskcdNumeroNivel.Text = ""
                            Exit Sub
                        End If
                    End If

                    glbSnapShot.Close()
                Else
                    '--->Limpa campo Nivel e Descrição do Nivel
                    lblNmNivel.Caption = ""
                    mskcdNumeroNivel.Text = ""
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbOKOnly + vbExclamation)
                    supVoltaCampo(mskcdNumeroNivel)
                End If
            End If
            '---------------------------------------------------------------------------------------
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        '---------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler


        glfAbreLupa = False


        ' Authorization is checked before the transaction starts, so a refusal leaves nothing
        ' open.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        'Abre transação
        supBeginTrans()

        glbSQL = "SisprevParametros"
        ' The table name alone is passed as the query, so the recordset covers every
        ' SisprevParametros row.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snfSisprevParametros) Then GoTo ErrorHandler
        If mskcdNumeroNivel.Text <> "" Then
            ' An empty table gets a new row. Otherwise the UPDATE has no WHERE clause and sets
            ' every row; for text "3" it becomes "UPDATE SisprevParametros SET nrNivelOrganograma
            ' = 3".
            If snfSisprevParametros.EOF Then
                glbSQL = "INSERT INTO SisprevParametros ("
                glbSQL = glbSQL & "nrNivelOrganograma) VALUES ("
                glbSQL = glbSQL & Val(mskcdNumeroNivel.Text) & ") "
            Else
                glbSQL = "UPDATE SisprevParametros SET "
                glbSQL = glbSQL & "nrNivelOrganograma = " & Val(mskcdNumeroNivel.Text)
            End If

            ' If the statement fails, the transaction is rolled back and control jumps to
            ' Finaliza, which disables Grava without logging or committing.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                supRollback()
                GoTo Finaliza
            End If
        Else
            ' After this prompt, execution carries on to the log entry and the commit below, with
            ' no write made.
            supSMsgBox("Favor informar o Número do Nível!", vbOKOnly + vbExclamation)
            supVoltaCampo(mskcdNumeroNivel)
        End If


        supLogAtualizacao(sbbButtonBar.Menu, "ALT SisprevParametros")

        snfSisprevParametros.Close()

        supCommitTrans()
Finaliza:
        ' Grava stays disabled until a positive level is entered again in the field's Leave.
        sbbButtonBar.ButtonEnabled("Grava") = False
        Exit Sub

ErrorHandler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        Exit Sub
    End Sub

    Private Sub Form_Load()
        '---------------------------------------------------------------------------------------
        Try
            ' Default properties are applied first, then the form is cleared, then the saved value
            ' is loaded into it.
            ajustaPropriedadesPadrao(Me)

            glfAbreLupa = False
            LimpaFormNovo(Me)
            SubLeitura()
            '---------------------------------------------------------------------------------------
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Inicializacao_de_Campos()
        DoEvents6()
        mskcdNumeroNivel.Text = ""
        lblNmNivel.Caption = ""
    End Sub

    Private Sub Limpa_form()
        '---------------------------------------------------------------------------------------
        Try
            mskcdNumeroNivel.Text = ""
            lblNmNivel.Caption = ""
            '---------------------------------------------------------------------------------------
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the saved level and its description into the form; it is called on load and again from
    ''' Limpa.
    ''' </summary>
    Private Sub SubLeitura()

        glbSQL = "SELECT * FROM SisprevParametros"
        Dim slfNivel As Short
        ' Not applied to a successful (True) result gives False, which compares equal to 0, so
        ' each block here runs only when its recordset opened.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                If Not IsNullOrEmpty(glbSnapShot!nrNivelOrganograma.Value) Then
                    mskcdNumeroNivel.Text = glbSnapShot!nrNivelOrganograma.Value
                    slfNivel = CShort(mskcdNumeroNivel.Text)
                End If
            End If
            glbSnapShot.Close()

            ' With no saved value the level query asks for CdNivel = 0, so the description stays
            ' empty unless such a row exists.
            If mskcdNumeroNivel.Text = "" Then
                slfNivel = 0
            End If

            '--> Pegar valor do campo Organograma Principal
            glbSQL = "SELECT CdOrganograma FROM EMPRESA"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)) = 0 Then

                If Not glbSnapShot.EOF Then
                    glfOrganogramaPrinci = CShort(glbSnapShot!cdOrganograma.Value)
                End If
                glbSnapShot.Close()

                glbSQL = "SELECT * FROM Nivel"
                glbSQL = glbSQL & " WHERE CdOrganograma = " & glfOrganogramaPrinci
                glbSQL = glbSQL & " AND CdNivel = " & slfNivel
                glbSQL = glbSQL & " ORDER BY CdNivel "
                ' Only the description is taken from this result, and only from its first row.
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)) = 0 Then
                    If Not glbSnapShot.EOF Then
                        lblNmNivel.Caption = glbSnapShot!dsNivel.Value
                    End If
                    glbSnapShot.Close()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Limpa does not leave the form blank: after clearing, it reloads the stored level, so it
    ''' discards unsaved edits.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        '---------------------------------------------------------------------------------------
        Try
            ' Desabilita Botao de Gravacao de inclusao
            sbbButtonBar.ButtonEnabled("Grava") = False
            ' aciona a rotina que limpa os campos


            Limpa_form()

            ' Resets the flag in case a lookup was left unfinished, so the next Leave validates
            ' normally.
            glfAbreLupa = False
            ' Posiciona foco no primeiro campo
            supVoltaCampo(mskcdNumeroNivel)

            'traz informações do banco
            SubLeitura()

            Screen6.MousePointer = vbDefault
            '---------------------------------------------------------------------------------------
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label1 = New VB6ControlArray(Of SULabel)(New SULabel() {Label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub


End Class
