' Maintains the eSocial company grouping for the logged-in company: one grouping company
' (agrupadora) and a grid of the companies grouped under it. The grouping company is stored in
' eSocial_Parametros, keyed by the current company's inscription type and number, and each pair is
' a row in esocial_empresa_agrupamento. On load, the grid is built first, then InicializaVariaveis
' works out the company's role and calls Habilita and CarregaEmpresasAgrupadas. Grava and Exclui
' write the parameter row and the pairs inside one transaction. Many helpers reuse the shared
' snpWork recordset, so one helper's query must finish before another helper starts.
Option Explicit On

Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Layouts
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum

Partial Public Class frmeSocialAgrupamentoEmpresa
    Inherits frmBase

    ''' <summary>
    ''' Inscription type of the current company, read from the first row of Empresa. It stays 0 when
    ''' that table has no rows. It is the key for eSocial_Parametros and filters the agrupadora
    ''' lookup.
    ''' </summary>
    Private glftpInscricaoEmpresaAtual As Short
    ''' <summary>
    ''' Inscription number paired with glftpInscricaoEmpresaAtual. It is held as Double and written
    ''' straight into the SQL text.
    ''' </summary>
    Private glfnrInscricaoEmpresaAtual As Double
    ''' <summary>
    ''' Agrupadora for glbCdEmpresa. It is 0 when the company is in no grouping, glbCdEmpresa when
    ''' the company is itself the agrupadora, and otherwise the agrupadora found through the pair
    ''' table. Habilita branches on this value.
    ''' </summary>
    Private glfEmpresaAgrupadora As Short
    ''' <summary>
    ''' Set in Form_Load and cleared on the first Form_Paint, so supLimpaForm runs only once, after
    ''' the form is first drawn.
    ''' </summary>
    Private glfidPrimeiravez As Boolean
    ''' <summary>
    ''' Declared WithEvents so grid lookup button clicks reach glfGrid_ButtonClick. GradeInicializa
    ''' replaces the instance each time it runs.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' DAO used by VerificarEmpresaNaturezaJuridica and VerificarEmpresaExiste to read the company
    ''' roll and each company's own database.
    ''' </summary>
    Private _empresaDao As EmpresaDAO

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the grid from the pair table for the code currently typed in the field. Val turns
    ''' empty text into 0. The inner join with GPview_eSocial_Empresa hides pairs whose grouped
    ''' company is absent from that view.
    ''' </summary>
    Private Sub CarregaEmpresasAgrupadas()

        ' Clears the grid first so that repeated reloads, from Leitura and InicializaVariaveis,
        ' never duplicate rows.
        glfGrid.Dados.DeleteAll()

        If Not supCreateRecordset(String.Format("SELECT cdEmpresa, nmEmpresa FROM  esocial_empresa_agrupamento AS A
INNER JOIN  GPview_eSocial_Empresa AS E ON (E.cdempresa = cdEmpresa_agrupada)
WHERE A.cdEmpresa_agrupadora = {0}", Val(mskEmpresaAgrupadora.Text)), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpWork, glbPlataforma, snpWork) Then
            ' If the query fails, the error goes to subTrataErro and the grid stays empty.
            subTrataErro()
            Exit Sub
        End If

        Do While Not snpWork.EOF

            glfGrid.Dados.Insert()

            glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger = CType(snpWork("cdEmpresa").Value, Integer)
            glfGrid.Dados.FieldByName("dsNomeEmpresa").AsString = CType(snpWork("nmEmpresa").Value, String)

            snpWork.MoveNext()
        Loop
        snpWork.Close()

        ' Atualiza redraws the grid only after the whole buffer has been filled.
        glfGrid.Atualiza()

    End Sub

    ''' <summary>
    ''' Defines the two grid columns: an editable code column with a lookup button and a four-digit
    ''' mask, and a read-only name column that trgGrade_CellValidate fills. This must run before
    ''' InicializaVariaveis, which loads rows into glfGrid.
    ''' </summary>
    Private Sub GradeInicializa()

        trgGrade.Clear()
        
        ' A fresh clsGridData is created and bound to trgGrade. Because the field is WithEvents,
        ' the ClickButton handler follows the new instance.
        glfGrid = New clsGridData()
        glfGrid.Grid = trgGrade

        With glfGrid
            .AdicionaColuna("cdEmpresaAgrupada", enuGridColumnType.gcColunaExterna, "Empresa Agrupada")
            With .ColunaPorNome("cdEmpresaAgrupada")
                .Editavel = True
                .ExibirBotaoConsulta = True
                .Obrigatorio = False
                .Tamanho = 8
                .TipoColuna = enuGridColumnType.gcColunaExterna
                .Mascara = "####"
                .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
                .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            End With

            ' The name column is added as an external column and then switched to a text column by
            ' TipoColuna below.
            .AdicionaColuna("dsNomeEmpresa", enuGridColumnType.gcColunaExterna, "Nome")
            With .ColunaPorNome("dsNomeEmpresa")
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 45
                .TipoColuna = enuGridColumnType.gcColunaTexto
                .AlinhamentoTitulo = SUControls.SUGridAlignment.General
                .AlinhamentoConteudo = SUControls.SUGridAlignment.General
            End With

            .MontaGrid()

            .Atualiza()

        End With

    End Sub

    ''' <summary>
    ''' Sets the buttons, the field and the grid together, using early exits, so the first rule that
    ''' matches wins. First, if the S1000 initial load was sent or the company is in the eSocial
    ''' production environment, everything is locked. Second, a company in no grouping may only
    ''' save. Third, a grouped company, whose agrupadora differs from glbCdEmpresa, is locked.
    ''' Fourth, when the typed code differs from the company, everything is locked. Example:
    ''' glbCdEmpresa 7 grouped under 5 gives glfEmpresaAgrupadora 5, and 5 is not 7, so all is
    ''' disabled.
    ''' </summary>
    Private Sub Habilita()
        ' Verifica se o Evento extra de início ID = 1000 foi enviado ou não.   
        If (eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S1000, 0) Or eSocial_EmpresaEstaNoAmbienteDeProducaoDoESocial(glbCdEmpresa)) Then
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            mskEmpresaAgrupadora.Enabled = False
            trgGrade.Enabled = False
            Exit Sub
        End If

        ' Nothing is saved yet, so Exclui stays off. The user may type any agrupadora code,
        ' because the checks further down do not run for this case.
        If glfEmpresaAgrupadora = 0 Then
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Exclui") = False
            mskEmpresaAgrupadora.Enabled = True
            trgGrade.Enabled = True
            Exit Sub
        End If

        If Not glfEmpresaAgrupadora = glbCdEmpresa Then
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            mskEmpresaAgrupadora.Enabled = False
            trgGrade.Enabled = False
            Exit Sub
        End If

        ' Reached only when the company is itself the agrupadora. This also locks the form when
        ' the field was changed to another code.
        If Not Val(mskEmpresaAgrupadora.Text) = glbCdEmpresa Then
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            mskEmpresaAgrupadora.Enabled = False
            trgGrade.Enabled = False
            Exit Sub
        End If

        If Not eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S1000, 0) Then
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            mskEmpresaAgrupadora.Enabled = True
            trgGrade.Enabled = True
            Exit Sub
        End If

        '====#story161879 Solução temporária por causa do Leiaute 
        ' Em uma futura implementação quando novos cenários forem discutidos pelo grupo do desenvolvimento 
        ' der continuidade na funcionalidade com substituição dos dados base das empresas
        ' Verifica se todas as empresas Inscrição/Agrupadora têm folhas de pagamento
        If eSocial_TemFichaFinanceira(glftpInscricaoEmpresaAtual, glfnrInscricaoEmpresaAtual, 0) Then
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            mskEmpresaAgrupadora.Enabled = False
            trgGrade.Enabled = False
            Exit Sub
        End If

        If UnicaEmpresaInscricao(glftpInscricaoEmpresaAtual, glfnrInscricaoEmpresaAtual) Then
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            mskEmpresaAgrupadora.Enabled = False
            trgGrade.Enabled = False
            Exit Sub
        End If

        ' Enables the buttons only as far as the user's permissions allow. The form's field and
        ' grid are enabled with them.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        mskEmpresaAgrupadora.Enabled = True
        trgGrade.Enabled = True

    End Sub

    ''' <summary>
    ''' Loads the current company's inscription from the company database, then classifies
    ''' glbCdEmpresa by its pair rows. The agrupadora check wins when both lookups are true. It then
    ''' fills the field and description, and applies Habilita before loading the grid.
    ''' </summary>
    Private Sub InicializaVariaveis()

        ' OBTEM TPINSCRICAO E NRINSCRICAO        
        Dim locSQL As String = "SELECT tpInscricao, nrInscricao FROM Empresa"
        Dim snpEmpresa As DAORecordset


        glftpInscricaoEmpresaAtual = 0
        glfnrInscricaoEmpresaAtual = 0
        ' Clears the description first, so a name left from an earlier company does not remain
        ' when no grouping exists.
        mskEmpresaAgrupadora.Description = String.Empty
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpWork, glbPlataforma, snpEmpresa) Then
            subTrataErro()
            Exit Sub
        End If
        ' Only the first row of Empresa is used. With no rows, both inscription fields stay at 0.
        If Not snpEmpresa.EOF Then
            glftpInscricaoEmpresaAtual = CType(snpEmpresa("tpInscricao").Value, Short)
            glfnrInscricaoEmpresaAtual = CType(snpEmpresa("nrInscricao").Value, Double)
        End If
        snpEmpresa.Close()

        Dim EmpresaAgrupada As Boolean = HeEmpresaAgrupada(glbCdEmpresa)

        Dim empresaAgrupadora As Boolean = HeEmpresaAgrupadora(glbCdEmpresa)

        ' Neither agrupadora nor grouped: the field is left as it is, glfEmpresaAgrupadora is 0,
        ' and the grid loads for whatever code the field holds.
        If EmpresaAgrupada = False And empresaAgrupadora = False Then
            glfEmpresaAgrupadora = 0
            Habilita()
            CarregaEmpresasAgrupadas()
            Exit Sub
        ElseIf empresaAgrupadora = True Then
            glfEmpresaAgrupadora = glbCdEmpresa
        Else
            ' Runs only after HeEmpresaAgrupada found a pair row, so the lookup has a row to read.
            glfEmpresaAgrupadora = ObterCodigoEmpresaAgrupadora(glbCdEmpresa)
        End If

        ' Assigning the Short code to Text relies on VB's implicit conversion.
        mskEmpresaAgrupadora.Text = glfEmpresaAgrupadora

        'Pega a descrição da empresa agrupadora
        Dim snpEmpresaDescricao As DAORecordset

        ' The name comes from ROLEMPRESAS here, while Leitura reads it from
        ' GPview_eSocial_Empresa.
        supCreateRecordset($" SELECT nmEmpresa FROM ROLEMPRESAS WHERE cdEmpresa = {glfEmpresaAgrupadora}", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpWork, glbPlataforma, snpEmpresaDescricao)
        mskEmpresaAgrupadora.Description = CType(snpEmpresaDescricao("nmEmpresa").Value, String)
        snpEmpresaDescricao.Close()

        Habilita()
        CarregaEmpresasAgrupadas()

    End Sub

    ''' <summary>
    ''' Refreshes the description for the typed code from the eSocial company view, then reloads the
    ''' grid and reapplies Habilita. An unknown code, or a failed query, returns early and leaves
    ''' the grid and button state untouched. Empty text skips the lookup but still reloads, which
    ''' gives the grid for code 0.
    ''' </summary>
    Private Sub Leitura()

        If Not mskEmpresaAgrupadora.Text = "" Then

            Dim locSQL As String = "SELECT cdEmpresa, nmEmpresa FROM GPview_eSocial_Empresa " &
                                    " WHERE cdEmpresa = " & Val(mskEmpresaAgrupadora.Text)
            Dim locSnap As DAORecordset

            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpWork, glbPlataforma, locSnap) Then
                Exit Sub
            End If

            If locSnap.EOF Then
                mskEmpresaAgrupadora.Description = ""
                locSnap.Close()
                Exit Sub
            End If

            mskEmpresaAgrupadora.Description = CType(locSnap("nmEmpresa").Value, String)
            locSnap.Close()

        End If

        CarregaEmpresasAgrupadas()
        Habilita()

    End Sub

    ''' <summary>
    ''' Both buttons are disabled before anything loads, so neither can be used until Habilita
    ''' decides. The grid is built before InicializaVariaveis because that method fills it.
    ''' </summary>
    Private Sub Form_Load()
        Try
            glfidPrimeiravez = True

            ajustaPropriedadesPadrao(Me)

            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False

            GradeInicializa()

            InicializaVariaveis()

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Clears the form once, on the first paint only, guarded by glfidPrimeiravez.
    ''' </summary>
    Private Sub Form_Paint()
        Try

            If (glfidPrimeiravez = True) Then
                glfidPrimeiravez = False
                supLimpaForm(Me)
            End If

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Prepares the global lookup settings that supConsultaTabela reads, then opens the lookup.
    ''' Only companies with the same inscription type and number as the current company are listed,
    ''' so the agrupadora shares the current inscription. A chosen code lands in glbItemSelect.
    ''' </summary>
    Private Sub mskEmpresaAgrupadora_ButtonClick() Handles mskEmpresaAgrupadora.ButtonClick
        Try

            VB6Methods.Screen6.MousePointer = 11 'vbhourglass

            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            glbTituloConsulta = "Empresas "
            glbNomeTabela = "GP_Empresa_eSocial"
            glbCampo = "[cdempresa][nmEmpresa]"
            glbNomeColunas = "[Empresa] [Nome]"
            glbRetorno = "cdempresa"
            glbTamanhoColunas = "8 40"
            glbSQL = " SELECT cdEmpresa, nmEmpresa FROM GPview_eSocial_Empresa "
            glbSQL += " WHERE tpInscricao = " & glftpInscricaoEmpresaAtual
            glbSQL += " AND nrInscricao = " & glfnrInscricaoEmpresaAtual
            glbSQL += " ORDER BY cdempresa"

            supConsultaTabela("", Nothing)

            VB6Methods.Screen6.MousePointer = 0 'vbdefault

            If glbItemSelect <> "" Then
                mskEmpresaAgrupadora.Text = glbItemSelect
                ' glbItemSelect is reset so a later lookup does not reuse this choice. The TAB key
                ' moves focus out of the field, which triggers the Leave validation.
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

            VB6Methods.Screen6.MousePointer = 0 'vbDefault

            ' Runs even when nothing was chosen, so the description and grid follow whatever the
            ' field holds.
            Leitura()

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Validates the typed agrupadora when focus leaves the field. A code missing from
    ''' GPview_eSocial_Empresa is looked up in ROLEMPRESAS to choose the message, and focus goes
    ''' back to the field. A code that exists but is already a grouped company is refused. Any other
    ''' code runs Leitura. An empty field skips all checks.
    ''' </summary>
    Private Sub mskEmpresaAgrupadora_Leave() Handles mskEmpresaAgrupadora.Leave
        Dim locSnap As DAORecordset

        Try

            If IsNullOrEmpty(mskEmpresaAgrupadora.Text) Then
                Exit Sub
            End If

            If Not supCreateRecordset("SELECT tpInscricao, nrInscricao FROM GPview_eSocial_Empresa WHERE cdempresa = " & Val(mskEmpresaAgrupadora.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpWork, glbPlataforma, locSnap) Then
                subTrataErro()
                Exit Sub
            End If

            If locSnap.EOF Then

                ' Reuses locSnap for the fallback query on the company roll.
                If Not supCreateRecordset("SELECT * FROM ROLEMPRESAS " &
                                      " WHERE cdEmpresa = " & Val(mskEmpresaAgrupadora.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpWork, glbPlataforma, locSnap) Then
                    subTrataErro()
                    Exit Sub
                End If

                If Not locSnap.EOF Then
                    ' Copy companies are told apart by their physical database name, nmFisicoDB,
                    ' through EmpresaOriginal.
                    If Not EmpresaOriginal(locSnap("nmFisicoDB").Value) Then
                        supSMsgBox("A Empresa Agrupadora não pode ser uma cópia de Empresa.", vbExclamation)
                        supVoltaCampo(mskEmpresaAgrupadora)
                        Exit Sub
                    End If

                    supSMsgBox("Empresa não está cadastrada no rol de empresas.", vbExclamation)
                    supVoltaCampo(mskEmpresaAgrupadora)
                    Exit Sub

                End If

                supSMsgBox("Empresa inexistente.", vbExclamation)
                supVoltaCampo(mskEmpresaAgrupadora)

            Else

                locSnap.Close()

                ' The text is passed to an Integer parameter by implicit conversion. A grouped
                ' company cannot also head a grouping.
                If HeEmpresaAgrupada(mskEmpresaAgrupadora.Text) Then
                    supSMsgBox("Uma empresa agrupada não poder ser uma empresa agrupadora.", vbExclamation)
                    supVoltaCampo(mskEmpresaAgrupadora)
                    Exit Sub
                End If

                Leitura()

            End If
        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Removes the grouping. It first checks permission, with messages, then asks for confirmation
    ''' (declining clears the form), then checks authorization. Inside one transaction it sets
    ''' cdEmpresaAgrupadora to 0 on the current inscription's parameter row, keeping the row, and
    ''' deletes every pair of the typed agrupadora. It logs and commits, then clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo trata_erro

        Dim locSQL As String = ""

        If Not supPermiteExclusao(Me, False, True) Then
            Exit Sub
        End If

        If Not supConfirmaExclusao() Then
            supLimpaForm(Me)
            Exit Sub
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        supBeginTrans()

        locSQL = "UPDATE eSocial_Parametros SET "
        locSQL = locSQL & " cdEmpresaAgrupadora = 0"
        locSQL = locSQL & " WHERE tpInscricao = " & glftpInscricaoEmpresaAtual
        locSQL = locSQL & " AND nrInscricao = " & glfnrInscricaoEmpresaAtual

        ' Any failed statement jumps to verifica_erro, where supVerificaErro picks the outcome.
        ' Result 1 uses Resume to run the statement that raised the error again, result 2 clears
        ' the form and restores the cursor, and any other result just leaves.
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpUpdate, glbPlataforma) Then
            GoTo verifica_erro
        End If

        If DeletarAgrupamentos(CType(Val(mskEmpresaAgrupadora.Text), Integer)) = False Then
            GoTo verifica_erro
        End If

        supLogAtualizacao(sbbButtonBar.Menu, "EXC eSocial_Parametros:" & mskEmpresaAgrupadora.Text)

        supCommitTrans()

        supLimpaForm(Me)
        Exit Sub

verifica_erro:

        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = 0 'vbdefault
                Exit Sub

            Case Else
                Exit Sub

        End Select

trata_erro:

        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' Saves the grouping in one transaction. It keeps the inAmbiente value of the last
    ''' eSocial_Parametros row read, defaulting to 2 when the table is empty. It inserts or updates
    ''' the current inscription's parameter row, then syncs the pairs with the grid, logs INC or
    ''' ALT, and commits. After success the form stays locked until it is cleared.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo trata_erro

        Dim locSQL As String = ""

        If mskEmpresaAgrupadora.Text = "" Then
            supSMsgBox("Informe a Empresa Agrupadora.", vbExclamation)
            supVoltaCampo(mskEmpresaAgrupadora)
            Exit Sub
        End If

        If Not supPermiteGravacao(Me, False, True) Then
            Exit Sub
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        supBeginTrans()

        locSQL = "SELECT inAmbiente FROM eSocial_Parametros "
        Dim insert As Boolean
        Dim locInsidu As Short = 2
        ' Every row of eSocial_Parametros is scanned, not just this inscription's, and the last
        ' value read overwrites the earlier ones. Example: rows with values 1 then 1 give 1, and
        ' no rows leave 2.
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpWork, glbPlataforma, snpWork) Then
            GoTo verifica_erro
        End If
        Do While Not snpWork.EOF
            locInsidu = CType(snpWork("inAmbiente").Value, Short)
            snpWork.MoveNext()
        Loop
        snpWork.Close()

        locSQL = "SELECT cdEmpresaAgrupadora FROM eSocial_Parametros "
        locSQL = locSQL & " WHERE tpInscricao = " & glftpInscricaoEmpresaAtual
        locSQL = locSQL & " AND nrInscricao = " & glfnrInscricaoEmpresaAtual

        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpWork, glbPlataforma, snpWork) Then
            GoTo verifica_erro
        End If

        ' No parameter row for this inscription means a first save. The insert flag then also
        ' selects the pair strategy below: a plain insert of every grid code instead of a diff.
        If snpWork.EOF Then
            insert = True
            locSQL = "INSERT INTO eSocial_Parametros (cdEmpresaAgrupadora, tpInscricao, nrInscricao, inAmbiente) "
            locSQL += " VALUES (" & Val(mskEmpresaAgrupadora.Text) & ", " & glftpInscricaoEmpresaAtual & ", " & glfnrInscricaoEmpresaAtual & ", " & locInsidu & ")"
        Else
            insert = False
            locSQL = "UPDATE eSocial_Parametros"
            locSQL = locSQL & " SET cdEmpresaAgrupadora = " & Val(mskEmpresaAgrupadora.Text)
            locSQL = locSQL & " , inAmbiente = " & locInsidu
            locSQL = locSQL & " WHERE tpInscricao = " & glftpInscricaoEmpresaAtual
            locSQL = locSQL & " AND nrInscricao = " & glfnrInscricaoEmpresaAtual
        End If

        snpWork.Close()

        ' Runs the INSERT or UPDATE built above, with the snpUpdate recordset type.
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpUpdate, glbPlataforma) Then
            GoTo verifica_erro
        End If

        If insert = True Then
            If SalvarEmpresasAgrupadas(CType(Val(mskEmpresaAgrupadora.Text), Integer)) = False Then
                GoTo verifica_erro
            End If
        Else
            If UpdateEmpresasAgrupadas(CType(Val(mskEmpresaAgrupadora.Text), Integer)) = False Then
                GoTo verifica_erro
            End If
        End If

        supLogAtualizacao(sbbButtonBar.Menu, "" & If(insert, "INC", "ALT") & " eSocial_Parametros:" & mskEmpresaAgrupadora.Text)

        supCommitTrans()

        ' Runs after the commit, so the parameter rows it may create are outside the transaction
        ' above.
        VerificarEmpresasParametrizadasNaturezaJuridica()

        supSMsgBox("Dados cadastrados com sucesso.", vbInformation)
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        mskEmpresaAgrupadora.Enabled = False
        trgGrade.Enabled = False

        Exit Sub
verifica_erro:

        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = 0 'vbdefault
                Exit Sub

            Case Else
                Exit Sub

        End Select

trata_erro:
        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' Clears the field and grid, then reruns InicializaVariaveis, which restores the saved
    ''' grouping of glbCdEmpresa and reapplies Habilita. Focus returns to the field only if Habilita
    ''' left it enabled.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            mskEmpresaAgrupadora.Text = ""
            mskEmpresaAgrupadora.Description = ""

            glfGrid.Dados.DeleteAll()

            InicializaVariaveis()

            If mskEmpresaAgrupadora.Enabled Then
                supVoltaCampo(mskEmpresaAgrupadora)
            End If

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Shared error dispatcher for the current Err. A result of 2 clears the form, and results
    ''' other than 1 or 2 do nothing.
    ''' </summary>
    Private Sub subTrataErro()

        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Me)

            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Lookup for the grid's code column. It lists companies already grouped under the typed
    ''' agrupadora, together with companies that appear in no pair either as grouped or as
    ''' agrupadora. The typed agrupadora itself is excluded. The chosen code goes into the active
    ''' cell, and TAB moves on so trgGrade_CellValidate checks it.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ColumnName As String) Handles glfGrid.ClickButton
        Try
            Select Case ColumnName
                Case "cdEmpresaAgrupada"
                    glbTituloConsulta = "Empresa"
                    glbNomeTabela = "esocial_empresa_agrupamento"
                    glbCampo = "@[cdempresa][NmEmpresa]"
                    glbNomeColunas = "[Código][Descrição]"
                    glbTamanhoColunas = "10 @40"
                    glbRetorno = "[cdempresa]"

                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect

                    glbSQL = $"SELECT  E.cdEmpresa
       ,E.nmEmpresa
FROM esocial_empresa_agrupamento AS A
INNER JOIN GPview_eSocial_Empresa AS E
ON (E.cdempresa = A.cdEmpresa_agrupada)
WHERE A.cdEmpresa_agrupadora = {Val(mskEmpresaAgrupadora.Text)}
UNION 
SELECT  E.cdEmpresa
       ,E.nmEmpresa
FROM GPview_eSocial_Empresa AS E
WHERE E.cdempresa NOT IN ( SELECT cdEmpresa_agrupada FROM esocial_empresa_agrupamento AS A WHERE E.cdempresa = A.cdEmpresa_agrupada) 
AND   E.cdempresa NOT IN ( SELECT cdEmpresa_agrupadora FROM esocial_empresa_agrupamento AS A WHERE E.cdempresa = A.cdEmpresa_agrupadora GROUP BY cdEmpresa_agrupadora)
AND E.cdEmpresa != {Val(mskEmpresaAgrupadora.Text)}"

                    supConsultaTabela("", Nothing)

                    If glbItemSelect <> "" Then
                        glfGrid.PreencheCelulaAtiva(CType(glbItemSelect, String))
                        modRotinas.SendKeys("{TAB}", True)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
            End Select
        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Validates a code typed in column 1 of the grid. Blank or 0 clears the name. Otherwise it
    ''' refuses the agrupadora's own code, a code already in the grid, a code already in any
    ''' grouping, a code whose company database is missing, and a code with a different inscription
    ''' number unless its nature code is 1333. Example: with agrupadora 10, typing 10 is refused,
    ''' and typing 15 when row 2 holds 15 gives "Código já informado".
    ''' </summary>
    Private Sub trgGrade_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgGrade.CellValidate
        Try
            ' Makes the edited row current so the field reads and writes below apply to it.
            glfGrid.Dados.Index = Row
            Select Case Col
                Case 1
                    If Val(Value) = 0 Then
                        glfGrid.Dados.Fields("dsNomeEmpresa").AsString = String.Empty
                        glfGrid.AtualizaLinha(Row)
                    Else
                        If Val(mskEmpresaAgrupadora.Text) = Value Then
                            supSMsgBox("O código informado é invalido. Insira um novo valor.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        ElseIf glfGrid.Dados.Fields("cdEmpresaAgrupada").AsInteger <> Value Then
                            If glfGrid.Dados.Locate("cdEmpresaAgrupada", Value) Then
                                supSMsgBox("Código já informado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                            If HeEmpresaAgrupada(Value) Or HeEmpresaAgrupadora(Value) Then
                                supSMsgBox("O código informado é invalido. Insira um novo valor.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                            ' VerificarEmpresaExiste returns True when the company cannot be
                            ' found, so True here means reject.
                            If VerificarEmpresaExiste(Value) Then
                                supSMsgBox("Código de empresa não existe.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                            ' Verifica o CNPJ e natureza jurídica da empresa
                            ' Somente é permitido agrupar empresas com CNPJ distinto se natureza jurídica for igual a 133-3.
                            If VerificarCnpjEmpresaAgrupadas(Value, mskEmpresaAgrupadora.Text) And Not VerificarEmpresaNaturezaJuridica(Value) Then
                                supSMsgBox("Somente é permitido agrupar empresas com CNPJ distinto se natureza jurídica for igual a 133-3.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                            ' This call form passes no recordset, and the result is read back
                            ' through glbSnapShot.
                            supCreateRecordset($"SELECT nmEmpresa FROM GPview_eSocial_Empresa WHERE cdEmpresa = {CInt(Value)}", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpWork, glbPlataforma)

                            If glbSnapShot.EOF = True Then

                                supSMsgBox("Código não Cadastrado.", vbExclamation)
                                Cancel = True

                                Exit Sub
                            End If

                            glfGrid.Dados.Fields("dsNomeEmpresa").AsString = CType(glbSnapShot("nmEmpresa").Value, String)

                            glbSnapShot.Close()

                            glfGrid.AtualizaLinha(Row)
                        End If
                    End If
            End Select
        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Private Function DeletarAgrupamentos(codigoAgrupador As Integer) As Boolean
        ' Deletes every pair of the agrupadora. It returns True when supCreateRecordset returns
        ' nonzero.
        Return supCreateRecordset(String.Format("DELETE FROM esocial_empresa_agrupamento WHERE cdEmpresa_agrupadora = {0}", codigoAgrupador), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpUpdate, glbPlataforma) <> 0
    End Function

    Private Function DeletarAgrupamento(codigoAgrupador As Integer, codigoAgrupado As Integer) As Boolean
        ' Deletes a single agrupadora and grouped pair.
        Return supCreateRecordset(String.Format("DELETE FROM esocial_empresa_agrupamento WHERE cdEmpresa_agrupadora = {0} AND cdEmpresa_agrupada = {1}", codigoAgrupador, codigoAgrupado), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpUpdate, glbPlataforma) <> 0
    End Function

    Private Function SalvarAgrupamento(codigoAgrupador As Integer, codigoAgrupado As Integer) As Boolean
        ' The INSERT has no column list, so it depends on the table's column order being
        ' agrupadora, then grouped company.
        Return supCreateRecordset(String.Format("INSERT INTO esocial_empresa_agrupamento VALUES ({0},{1})", codigoAgrupador, codigoAgrupado), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpUpdate, glbPlataforma) <> 0
    End Function

    ''' <summary>
    ''' First-save path: inserts one pair per grid code. List.Remove drops the first 0, the value a
    ''' blank grid row yields. It stops at the first failed insert and returns False, so Grava goes
    ''' to its error path.
    ''' </summary>
    Private Function SalvarEmpresasAgrupadas(codigoAgrupador As Integer) As Boolean
        Dim presentIdList = ObterCodigoEmpresasAgrupadasGrid()
        presentIdList.Remove(0)

        If presentIdList.Any() = False Then
            Return True
        End If

        For Each codigoAgrupado As Integer In presentIdList
            Dim possuiSucesso = SalvarAgrupamento(codigoAgrupador, codigoAgrupado)
            If possuiSucesso = False Then
                Return possuiSucesso
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Update path. An empty grid deletes all pairs. Otherwise it compares the saved codes with the
    ''' grid codes and writes only the differences, inserting before deleting. Example: saved {3,4}
    ''' and grid {4,6} insert 6, delete 3 and leave 4 untouched.
    ''' </summary>
    Private Function UpdateEmpresasAgrupadas(codigoAgrupador As Integer) As Boolean
        Dim presentIdList = ObterCodigoEmpresasAgrupadasGrid()
        presentIdList.Remove(0)

        If presentIdList.Any() = False Then
            Return DeletarAgrupamentos(codigoAgrupador)
        End If

        Dim savedIdList = ObterCodigoEmpresasAgrupadas(codigoAgrupador)

        Dim keyToDelete = savedIdList.Where(Function(i) presentIdList.Any(Function(j) j = i) = False).ToList()
        Dim keyToInsert = presentIdList.Where(Function(i) savedIdList.Any(Function(j) j = i) = False).ToList()

        For Each codigoAgrupado As Integer In keyToInsert
            Dim possuiSucesso = SalvarAgrupamento(codigoAgrupador, codigoAgrupado)
            If possuiSucesso = False Then
                Return possuiSucesso
            End If
        Next

        For Each codigoAgrupado As Integer In keyToDelete
            Dim possuiSucesso = DeletarAgrupamento(codigoAgrupador, codigoAgrupado)
            If possuiSucesso = False Then
                Return possuiSucesso
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Walks the grid buffer from its first record and collects each code. Blank codes come back as
    ''' 0, and the cursor is left at EOF.
    ''' </summary>
    Private Function ObterCodigoEmpresasAgrupadasGrid() As List(Of Integer)
        Dim idList = New List(Of Integer)

        glfGrid.Dados.MoveFirst()

        Do While Not glfGrid.Dados.EOF
            idList.Add(glfGrid.Dados.Fields("cdEmpresaAgrupada").AsInteger)
            glfGrid.Dados.MoveNext()
        Loop

        Return idList
    End Function

    ''' <summary>
    ''' Reads the saved grouped codes for the code in the field. The inner join returns only
    ''' companies present in GPview_eSocial_Empresa. The results are read through snpWork.
    ''' </summary>
    Private Function ObterCodigoEmpresasAgrupadas(codigoAgrupador As Integer) As List(Of Integer)
        Dim idList = New List(Of Integer)

        supCreateRecordset($"SELECT cdEmpresa FROM  esocial_empresa_agrupamento AS A
INNER JOIN  GPview_eSocial_Empresa AS E ON (E.cdempresa = cdEmpresa_agrupada)
WHERE A.cdEmpresa_agrupadora = {Val(mskEmpresaAgrupadora.Text)}", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpWork, glbPlataforma, snpWork)

        Do While Not snpWork.EOF
            idList.Add(CType(snpWork("cdEmpresa").Value, Integer))
            snpWork.MoveNext()
        Loop

        Return idList
    End Function

    ''' <summary>
    ''' True when the code appears as a grouped company in any pair. Finally closes snpWork even on
    ''' the early return.
    ''' </summary>
    Private Function HeEmpresaAgrupada(codigoEmpresa As Integer) As Boolean

        Try
            locSQL = $"SELECT 1 FROM esocial_empresa_agrupamento WHERE  cdEmpresa_agrupada = {codigoEmpresa}"

            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpWork, glbPlataforma, snpWork) Then
                subTrataErro()
                Return False
            End If

            Return Not snpWork.EOF

        Finally
            snpWork.Close()
        End Try

    End Function

    ''' <summary>
    ''' True when the code heads any pair, meaning it is an agrupadora. Finally closes snpWork even
    ''' on the early return.
    ''' </summary>
    Private Function HeEmpresaAgrupadora(codigoEmpresa As Integer) As Boolean

        Try
            locSQL = $"SELECT 1 FROM esocial_empresa_agrupamento WHERE  cdEmpresa_agrupadora = {codigoEmpresa}"

            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpWork, glbPlataforma, snpWork) Then
                subTrataErro()
                Return False
            End If

            Return Not snpWork.EOF

        Finally
            snpWork.Close()

        End Try

    End Function

    'Function Para encontrar o codigo da empresa agrupadora baseada no código da empresa agrupada
    Private Function ObterCodigoEmpresaAgrupadora(codigoEmpresaAgrupada As Integer) As Integer

        ' Reads cdEmpresa_agrupadora from the first pair row of the grouped company. Callers first
        ' confirm a row exists with HeEmpresaAgrupada.
        Try

            supCreateRecordset($"SELECT cdEmpresa_agrupadora FROM esocial_empresa_agrupamento WHERE cdEmpresa_agrupada = {codigoEmpresaAgrupada}", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpWork, glbPlataforma, snpWork)

            Return CType(snpWork("cdEmpresa_agrupadora").Value, Integer)

        Finally
            snpWork.Close()

        End Try

    End Function

    ''' <summary>
    ''' Runs after a successful save and checks every pair in the table, not only the current
    ''' grouping. Each grouped company is loaded from its own physical database. If no
    ''' eSocial_Parametros row exists yet for its inscription number, one is inserted, as long as
    ''' its nature code is 1333 or it is its own agrupadora. Example: grouped company 20 with nature
    ''' 1333 and no parameter row gets a new row.
    ''' </summary>
    Private Sub VerificarEmpresasParametrizadasNaturezaJuridica()
        Dim snpEsocialAgrupamento As DAORecordset
        Dim empresaDao As New EmpresaDAO(glbDatabaseEmpresaODBC)

        funCreateRecordsetEx($" SELECT EG.cdEmpresa_agrupadora as cdEmpresaAgrupadora, cdempresa as cdEmpresa, nmFisicoDB, tpInscricao, NrInscricao
FROM esocial_empresa_agrupamento EG
INNER JOIN GPview_esocial_empresa EE ON EE.cdempresa = EG.cdEmpresa_agrupada  ", 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpWork, glbPlataforma, snpEsocialAgrupamento)

        While Not snpEsocialAgrupamento.EOF
            ' The EmpresaDAO reads the company from the database named by nmFisicoDB, which
            ' supplies CdNaturezaJuridica and the inscription.
            Dim empresa = empresaDao.ObterPorNomeFisico(CType(snpEsocialAgrupamento("cdEmpresa").Value, Integer), CType(snpEsocialAgrupamento("nmFisicoDB").Value, String), Nothing)

            If VerificarEsocialParametros(empresa.NrInscricao) = True Then
                snpEsocialAgrupamento.MoveNext()
            ElseIf Not empresa.CdNaturezaJuridica = 1333 And empresa.cdEmpresa <> snpEsocialAgrupamento("cdEmpresaAgrupadora").Value Then
                snpEsocialAgrupamento.MoveNext()
            Else
                SalvarEsocialParametros(empresa)
                snpEsocialAgrupamento.MoveNext()
            End If
        End While
    End Sub

    Private Function SalvarEsocialParametros(ByVal empresa As EmpresaModel) As Boolean

        ' Inserts values by position: inscription type, inscription number, company code, three
        ' empty strings, null and 2.
        Return funCreateRecordsetEx($"INSERT INTO eSocial_Parametros VALUES ({empresa.TpInscricao},{empresa.NrInscricao},{empresa.cdEmpresa},'','','', null, 2)", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpUpdate, glbPlataforma)

    End Function

    Private Function VerificarEsocialParametros(ByVal nrInscricao As Double) As Boolean

        ' Matches on inscription number only. The type is not checked, and any matching row
        ' counts.
        funConsultaSQLEx($"SELECT cdEmpresaAgrupadora, nrInscricao from eSocial_Parametros WHERE nrInscricao = {nrInscricao}", 512, glbDataBaseODBC, snpWork)

        If Not snpWork.EOF Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Builds a list such as "15,10," from the codes, trims the trailing comma, and compares the
    ''' inscription numbers of the first two companies returned. It returns True when they differ,
    ''' which is how CellValidate detects grouping across different CNPJs.
    ''' </summary>
    Public Function VerificarCnpjEmpresaAgrupadas(ByVal ParamArray empresas() As String) As Boolean
        'Verifica se as empresas a serem agrupadas têm CNPJs diferentes
        Dim cdEmpresas As String

        For Each cdEmpresa As String In empresas
            cdEmpresas += VB6Support.Concat6(New Object() {Val(cdEmpresa), ","})
        Next

        Dim listaEmpresas = supEnumeraSQL(Of EmpresaModel)($"SELECT * FROM GPview_eSocial_Empresa WHERE cdEmpresa in ({cdEmpresas.Remove(cdEmpresas.Length - 1)}) ", 512, glbDataBaseODBC)

        If Not listaEmpresas(0).NrInscricao = listaEmpresas(1).NrInscricao Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Looks up the company's physical database name on the company roll, loads the company from
    ''' it, and returns True only when CdNaturezaJuridica equals 1333.
    ''' </summary>
    Public Function VerificarEmpresaNaturezaJuridica(ByVal cdEmpresa As Integer) As Boolean
        Dim rolEmpresas = _empresaDao.ObterRolEmpresas(cdEmpresa)
        Dim empresa = _empresaDao.ObterPorNomeFisico(cdEmpresa, rolEmpresas.NmFisicoDB, Nothing)

        If empresa.CdNaturezaJuridica = 1333 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The name reads as existence, but the result is inverted. It returns True when the company
    ''' has no physical database name, when that database does not exist on the ODBC connection, or
    ''' when any exception occurs, and False only when the database exists.
    ''' </summary>
    Public Function VerificarEmpresaExiste(ByVal cdEmpresa As Integer) As Boolean
        Dim rolEmpresas = _empresaDao.ObterRolEmpresas(cdEmpresa)
        Try
            If rolEmpresas.NmFisicoDB = vbNullString Then
                Return True
            End If
            Return Not glbDataBaseODBC.ExisteBancoDados(rolEmpresas.NmFisicoDB)

        Catch ex As Exception
            Return True
        End Try


    End Function

End Class
