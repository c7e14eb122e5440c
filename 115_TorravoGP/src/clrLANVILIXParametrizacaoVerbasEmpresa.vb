' Maintains, for each competence month, a mapping from each verba of the current company (the
' source, cdVerbaDe) to one or more target verbas (cdVerbaPara), stored in LANVILIX_VERBA_EMPRESA.
' The trgBases grid lists the company's verbas from glfArrayBases. Selecting one filters
' glfArrayVerbas, which holds every mapping of the month, into glfArrayMostra, which the editable
' trgVerbas grid shows and changes. On each base-row change and on save, AtualizaArrayVerbas folds
' glfArrayMostra back into glfArrayVerbas before glfIndex moves, so edits survive switching rows;
' saving then deletes the month's rows and reinserts the merged list in one transaction. When the
' current company is listed as grouped, editing is enabled and target verbas are looked up in the
' grouping company's database, opened with AbreDatabaseEmpresa and then switched back to the
' current company.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID

Public Class clrLANVILIXParametrizacaoVerbasEmpresa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' One mapping row: cdVerbaDe is the source verba, cdVerbaPara the target and DsVerba the
    ''' description a grid shows. In glfArrayBases only cdVerbaDe and DsVerba are filled, and
    ''' cdVerbaPara stays 0.
    ''' </summary>
    Friend Structure VerbasGP
        Dim cdVerbaDe As Short
        Dim cdVerbaPara As Short
        Dim DsVerba As String
    End Structure

    Public WithEvents trgVerbas As SUControls.ISUGrid
    Public WithEvents mskDtCompetencia As SUControls.ISUMask
    Public WithEvents trgBases As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Verbas of the current company as listed in trgBases. Like the other arrays here it is filled
    ''' from index 1 upward, so UBound6 gives the grid's row count.
    ''' </summary>
    Dim glfArrayBases() As VerbasGP
    ''' <summary>
    ''' Every mapping of the loaded competence, across all base verbas; this is the list
    ''' sbbButtonBar_Grava writes.
    ''' </summary>
    Private glfArrayVerbas() As VerbasGP
    ''' <summary>
    ''' Mappings of the selected base verba only, shown and edited in trgVerbas; trgVerbas_Fetch
    ''' reads it by row number.
    ''' </summary>
    Private glfArrayMostra() As VerbasGP
    ''' <summary>
    ''' Scratch buffer used while AtualizaArrayVerbas rebuilds glfArrayVerbas.
    ''' </summary>
    Private glfArrayWork() As VerbasGP
    ''' <summary>
    ''' Row in glfArrayBases whose mappings are currently in glfArrayMostra; it is 0 until a base
    ''' row is chosen, and AtualizaArrayVerbas does nothing while it is 0.
    ''' </summary>
    Private glfIndex As Short

    ''' <summary>
    ''' Set in Form_Load from LANVILIX_EMPRESA_AGRUPADA; it decides whether editing is allowed and
    ''' whether verba lookups go to the grouping company.
    ''' </summary>
    Dim glfEmpresaAtualEhAgrupada As Boolean
    ''' <summary>
    ''' Company whose database holds the target verbas when the current company is grouped; 0 if
    ''' BuscaEmpresaAgrupadora found none.
    ''' </summary>
    Dim glfCdEmpresaAgrupadora As Short

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Rebuilds glfArrayVerbas by keeping every mapping whose source differs from the base at
    ''' glfIndex and then appending the shown rows. Rows whose cdVerbaDe is still 0, such as rows
    ''' inserted in trgVerbas but never validated, are dropped. Example: the list holds 10→20, 11→11
    ''' and 10→30, glfIndex points at base 10 and the grid shows 10→25; the result is 11→11, 10→25.
    ''' This must run before glfIndex changes, because glfIndex identifies which base the shown rows
    ''' belong to.
    ''' </summary>
    Private Sub AtualizaArrayVerbas()
        Dim wi As Short
        Dim wj As Short
        If glfIndex = 0 Then Exit Sub
        ReDim glfArrayWork(0)
        For wi = 1 To UBound6(glfArrayVerbas, 1)
            If glfArrayVerbas(wi).cdVerbaDe <> glfArrayBases(glfIndex).cdVerbaDe Then
                ReDim Preserve glfArrayWork(UBound6(glfArrayWork, 1) + 1)
                glfArrayWork(UBound6(glfArrayWork, 1)).cdVerbaDe = glfArrayVerbas(wi).cdVerbaDe
                glfArrayWork(UBound6(glfArrayWork, 1)).cdVerbaPara = glfArrayVerbas(wi).cdVerbaPara
                glfArrayWork(UBound6(glfArrayWork, 1)).DsVerba = glfArrayVerbas(wi).DsVerba
            End If
        Next
        For wj = 1 To UBound6(glfArrayMostra, 1)
            If glfArrayMostra(wj).cdVerbaDe <> 0 Then
                ReDim Preserve glfArrayWork(UBound6(glfArrayWork, 1) + 1)
                glfArrayWork(UBound6(glfArrayWork, 1)).cdVerbaDe = glfArrayMostra(wj).cdVerbaDe
                glfArrayWork(UBound6(glfArrayWork, 1)).cdVerbaPara = glfArrayMostra(wj).cdVerbaPara
                glfArrayWork(UBound6(glfArrayWork, 1)).DsVerba = glfArrayMostra(wj).DsVerba
            End If
        Next

        ' The rebuilt list replaces the full one, so removed or edited rows of the selected base
        ' no longer appear in glfArrayVerbas.
        glfArrayVerbas = CloneArray6(glfArrayWork, False)
    End Sub

    ''' <summary>
    ''' Copies the mappings whose source equals the base at glfIndex into glfArrayMostra, then
    ''' redraws trgVerbas with one row per mapping and selects the first row. Callers set glfIndex
    ''' first.
    ''' </summary>
    Private Sub MostraVerbas()
        Dim wi As Short

        ReDim glfArrayMostra(0)

        For wi = 0 To UBound6(glfArrayVerbas, 1)
            If glfArrayVerbas(wi).cdVerbaDe = glfArrayBases(glfIndex).cdVerbaDe Then
                ReDim Preserve glfArrayMostra(UBound6(glfArrayMostra, 1) + 1)
                glfArrayMostra(UBound6(glfArrayMostra, 1)).cdVerbaDe = glfArrayVerbas(wi).cdVerbaDe
                glfArrayMostra(UBound6(glfArrayMostra, 1)).cdVerbaPara = glfArrayVerbas(wi).cdVerbaPara
                glfArrayMostra(UBound6(glfArrayMostra, 1)).DsVerba = glfArrayVerbas(wi).DsVerba
            End If
        Next
        ' The grid only receives a row count here and pulls its cell text through trgVerbas_Fetch.
        trgVerbas.Rows = UBound6(glfArrayMostra, 1)
        trgVerbas.RowIndex = 1
        trgVerbas.Refresh(0)
    End Sub

    ''' <summary>
    ''' Copies every remaining record, from the recordset's current position onward, into a new
    ''' array starting at index 1. It leaves the recordset at EOF without closing it. An empty
    ''' recordset gives an array whose upper bound is 0. The recordset must expose cd_verba_de,
    ''' cd_verba_para and DsVerba.
    ''' </summary>
    Private Function GetArrayAuxiliar(pSnpWork As DAORecordset) As VerbasGP()
        Dim wArray(0) As VerbasGP

        While Not pSnpWork.EOF
            ReDim Preserve wArray(UBound6(wArray, 1) + 1)

            wArray(UBound6(wArray, 1)).cdVerbaDe = pSnpWork("cd_verba_de").Value
            wArray(UBound6(wArray, 1)).cdVerbaPara = pSnpWork("cd_verba_para").Value
            wArray(UBound6(wArray, 1)).DsVerba = pSnpWork("DsVerba").Value

            pSnpWork.MoveNext() 'proxi
        End While

        GetArrayAuxiliar = wArray
    End Function

    ''' <summary>
    ''' Loads the mappings of the competence in mskDtCompetencia into glfArrayVerbas, offers to seed
    ''' them when none exist, and then shows the mappings of the selected base. funLeituraVerbas
    ''' must run first, because the seeding for a grouped company walks glfArrayBases.
    ''' </summary>
    Private Sub funLeituraVerbasGP()

        Dim wSnpWorkEmpresa As DAORecordset
        Dim wSnpWorkEmpresaAgrupadora As DAORecordset
        Dim wSql As String
        Dim i As Object
        Dim cintI As Short
        Dim cdTxCompetencia As String
        Dim cdTx As Object
        Dim wArrayAuxiliar() As VerbasGP
        Dim wArrayVerbasGP() As VerbasGP

        'CARREGA CONSULTA
        cdTx = "#" & Format6("01/" & mskDtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0) & "#"

        If IsDate6(mskDtCompetencia.FormattedText) = False Then
            supSMsgBox("Data de Competência inválida.", vbExclamation + vbOKOnly)
            supVoltaCampo(mskDtCompetencia)
            Exit Sub
        End If

        ReDim glfArrayVerbas(0)
        ReDim glfArrayMostra(0)

        ' Verba is joined on CD_VERBA_DE, so DsVerba is the description of the source verba, not
        ' of the target.
        wSql = "SELECT SG.*, Verba.dsVerba" &
                "  FROM LANVILIX_VERBA_EMPRESA SG" &
                " INNER JOIN Verba ON Verba.CdVerba = SG.CD_VERBA_DE " &
                " WHERE SG.DT_COMPETENCIA = CONVERT (DATETIME, " & cdTx & ", 103)"

        If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenSnapshot,
                              glbPlataforma, wSnpWorkEmpresa) Then Exit Sub

        Try

            'CARREGA ARRAY VERBAS
            wArrayVerbasGP = GetArrayAuxiliar(wSnpWorkEmpresa)

            ' GetArrayAuxiliar left the recordset at EOF. Rewinding it when rows were read makes
            ' the EOF test below true only when the competence has no mappings.
            If UBound6(wArrayVerbasGP, 1) <> 0 Then
                wSnpWorkEmpresa.MoveFirst()
            End If

            If wSnpWorkEmpresa.EOF Then
                If supFMsgBox("Não foram encontradas verbas parametrizadas, deseja carregar com as Verbas do GP?",
                              vbQuestion + vbYesNo, 0) = vbYes Then

                    ' For a company that is not grouped, every verba is mapped to itself for the
                    ' month in a single INSERT ... SELECT. The date literal here is built
                    ' month-first.
                    If Not glfEmpresaAtualEhAgrupada Then
                        If Not supCreateRecordset("INSERT INTO LANVILIX_VERBA_EMPRESA (dt_Competencia,  cd_verba_de, cd_verba_para, cd_empresa)" &
                                " SELECT #" & Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# as dtCompetencia" &
                                ", cdVerba as cdVerbaDe, cdVerba as cdVerbaPara, " & glbCdEmpresa & " as cd_empresa from Verba",
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecDirect, glbPlataforma) Then Exit Sub

                    Else
                        ' For a grouped company, this reads the grouping company's verba list and
                        ' then maps each local verba to the grouping verba with the same code and
                        ' the same description. Example: local verba 10 described as X is mapped
                        ' only if the grouping company also has verba 10 described as X; otherwise
                        ' it gets no mapping.
                        AbreDatabaseEmpresa(glfCdEmpresaAgrupadora)

                        cdTx = "#" & Format6("01/" & mskDtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0) & "#"

                        If Not supCreateRecordset("SELECT CdVerba, DsVerba FROM verba", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenSnapshot,
                                     glbPlataforma, wSnpWorkEmpresaAgrupadora) Then Exit Sub

                        Try
                            ReDim wArrayAuxiliar(0)

                            While Not wSnpWorkEmpresaAgrupadora.EOF
                                ReDim Preserve wArrayAuxiliar(UBound6(wArrayAuxiliar, 1) + 1)

                                ' cdVerbaDe is left 0, because only cdVerbaPara and DsVerba take
                                ' part in the match below.
                                wArrayAuxiliar(UBound6(wArrayAuxiliar, 1)).cdVerbaDe = 0
                                wArrayAuxiliar(UBound6(wArrayAuxiliar, 1)).cdVerbaPara = wSnpWorkEmpresaAgrupadora("cdVerba").Value
                                wArrayAuxiliar(UBound6(wArrayAuxiliar, 1)).DsVerba = wSnpWorkEmpresaAgrupadora("DsVerba").Value

                                wSnpWorkEmpresaAgrupadora.MoveNext()
                            End While

                        Finally
                            wSnpWorkEmpresaAgrupadora.Close()
                        End Try

                        ' Switches back so the INSERTs below go to the current company's database.
                        Call AbreDatabaseEmpresa(glbCdEmpresa)

                        For i = 1 To UBound6(glfArrayBases, 1)

                            For cintI = 1 To UBound6(wArrayAuxiliar, 1)
                                If glfArrayBases(i).cdVerbaDe = wArrayAuxiliar(cintI).cdVerbaPara And glfArrayBases(i).DsVerba = wArrayAuxiliar(cintI).DsVerba Then

                                    'INSERE AS VERBAS DO GP NA PARAMETRIZACAO DA EMPRESA ATUAL
                                    If Not supCreateRecordset("INSERT INTO LANVILIX_VERBA_EMPRESA (DT_COMPETENCIA,CD_VERBA_DE,CD_VERBA_PARA,CD_EMPRESA)" &
                                           " VALUES (CONVERT (DATETIME," & cdTx & ", 103)," &
                                           glfArrayBases(i).cdVerbaDe & "," & wArrayAuxiliar(cintI).cdVerbaPara & "," & glbCdEmpresa & ")",
                                           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecDirect, glbPlataforma) Then
                                        Exit Sub
                                    End If

                                    ' Stops at the first match, so each local verba gets at most
                                    ' one seeded mapping.
                                    Exit For
                                End If
                            Next
                        Next
                    End If

                    ' Recarrega verbas parametrizadas
                    If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenSnapshot, glbPlataforma, wSnpWorkEmpresaAgrupadora) Then Exit Sub

                    ' Reads the rows of the original query, re-run against the freshly seeded
                    ' table, so the loop below shows them.
                    wArrayVerbasGP = GetArrayAuxiliar(wSnpWorkEmpresaAgrupadora)
                End If
            End If

        Finally
            wSnpWorkEmpresa.Close()
        End Try

        ' For a grouped company the target description comes from Procuraverba while the grouping
        ' company's database is open, since the target code belongs to that company. Otherwise the
        ' joined description is used. The current company's database is reopened after the loop.
        If glfEmpresaAtualEhAgrupada Then
            AbreDatabaseEmpresa(glfCdEmpresaAgrupadora)
        End If

        For i = 1 To UBound6(wArrayVerbasGP, 1)
            ReDim Preserve glfArrayVerbas(UBound6(glfArrayVerbas, 1) + 1)
            glfArrayVerbas(UBound6(glfArrayVerbas, 1)).cdVerbaDe = wArrayVerbasGP(i).cdVerbaDe
            glfArrayVerbas(UBound6(glfArrayVerbas, 1)).cdVerbaPara = wArrayVerbasGP(i).cdVerbaPara

            If glfEmpresaAtualEhAgrupada Then
                cdTxCompetencia = Procuraverba(wArrayVerbasGP(i).cdVerbaPara, "A")
            Else
                cdTxCompetencia = wArrayVerbasGP(i).DsVerba
            End If

            glfArrayVerbas(UBound6(glfArrayVerbas, 1)).DsVerba = cdTxCompetencia

        Next

        If glfEmpresaAtualEhAgrupada Then AbreDatabaseEmpresa(glbCdEmpresa)

        ' On desktop, leaving a cell of the base grid moves the selection down; the property is
        ' set through late binding on the interface object.
        If supAmbienteDesktop() Then
            CObj(trgBases).ExitMode = SUControls.SUGridSelectionExitMode.Down
        End If
        trgBases.RowIndex = 1
        trgBases.Refresh(0)
        MostraVerbas()

    End Sub

    ''' <summary>
    ''' Opens the generic lookup over the competences already saved. The glb* globals configure
    ''' supConsultaTabela and must all be set before the call.
    ''' </summary>
    Public Sub mskDtCompetencia_ButtonClick()

        Try

            glbNomeDatabase = ""
            glbTituloConsulta = "Verba X Empresa"
            glbNomeTabela = "LANVILIX_VERBA_EMPRESA"
            glbCampo = "[DT_COMPETENCIA]"
            glbTamanhoColunas = "12"
            glbNomeColunas = "[Data]"
            glbRetorno = "DT_COMPETENCIA"
            ' Lists each saved competence once, as day-first text (style 103); the chosen value is
            ' reformatted to month and year for the mask.
            glbSQL = "SELECT DISTINCT(CONVERT (VARCHAR(20), DT_COMPETENCIA, 103)) DT_COMPETENCIA FROM LANVILIX_VERBA_EMPRESA"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskDtCompetencia.Text = Format6(supRetiraRetorno(), "mmyyyy", 0, 0)
                glbItemSelect = Null6

                ' Bases load before mappings. The date field is then locked, so the loaded month
                ' cannot change until the form is cleared.
                funLeituraVerbas()
                funLeituraVerbasGP()
                mskDtCompetencia.Enabled = False
            End If

            ' Runs even when nothing was chosen, so the button states always follow the grouped
            ' flag.
            ManipulaBotoes()

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' When focus leaves the date field with a valid competence, loads the bases and the mappings
    ''' and then locks the field. Any failed check leaves the form as it was.
    ''' </summary>
    Public Sub mskDtCompetencia_Leave()

        Try

            If Not supValidaCampo(mskDtCompetencia) Then Exit Sub
            If Not supCampoPreenchido(mskDtCompetencia) Then Exit Sub

            If Not ValidaData_Suplementar(mskDtCompetencia, "Competência", True) Then Exit Sub

            funLeituraVerbas()
            funLeituraVerbasGP()
            ManipulaBotoes()
            mskDtCompetencia.Enabled = False

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes every mapping of the typed competence after confirmation and an authorization check,
    ''' inside a transaction, and then clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim wcdTXDtRef As String

        Dim wSql As String

        Try

            If mskDtCompetencia.Text <> "" Then
                ' The mask holds only month and year, so "01/" is prepended before the text is
                ' validated as a date.
                If IsDate6("01/" & mskDtCompetencia.FormattedText) = False Then
                    supSMsgBox("Data inválida " & mskDtCompetencia.FormattedText, vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDtCompetencia)
                    Exit Sub
                End If
            Else
                supSMsgBox("Informe a Data", vbExclamation + vbOKOnly)
                supVoltaCampo(mskDtCompetencia)
                Exit Sub
            End If

            wcdTXDtRef = "'" & Format6("01/" & mskDtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0) & "'"

            ' Confirma Exclusao redefine o conteudo das mensagens de exclusao
            If Not supConfirmaExclusao() Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            wSql = "DELETE * FROM LANVILIX_VERBA_EMPRESA WHERE DT_COMPETENCIA = CONVERT (DATETIME, " & wcdTXDtRef & ", 103)"

            ' The rollback runs both on a failed statement and on an exception. The exception is
            ' rethrown so the outer handler reports it, and the form is then not cleared.
            Call supBeginTrans()

            Try
                If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecDirect, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "EXC Parâmetros Verbas , competência: " & mskDtCompetencia.FormattedText)
                supCommitTrans()

            Catch
                supRollback()
                Throw
            End Try


            supLimpaForm(Me.Form)
        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Saves by replacing all rows of the competence with the contents of glfArrayVerbas.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim wcdTXDtRef As String
        Dim wSql As String
        Dim wi As Short

        Try
            ' Merges pending grid edits into glfArrayVerbas first; without this the latest edits
            ' of the selected base would be lost. MostraVerbas then redraws from the merged list.
            Call AtualizaArrayVerbas()
            glfIndex = trgBases.RowIndex
            MostraVerbas()

            If mskDtCompetencia.Text <> "" Then
                If IsDate6("01/" & mskDtCompetencia.FormattedText) = False Then
                    supSMsgBox("Data inválida " & mskDtCompetencia.FormattedText, vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDtCompetencia)
                    Exit Sub
                End If
            Else
                supSMsgBox("Informe a Data", vbExclamation + vbOKOnly)
                supVoltaCampo(mskDtCompetencia)
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            wcdTXDtRef = "'" & Format6("01/" & mskDtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0) & "'"

            ' Delete and reinsert happen in one transaction, so a failure at any step rolls back
            ' and the previous rows remain.
            wSql = "DELETE FROM LANVILIX_VERBA_EMPRESA WHERE DT_COMPETENCIA = CONVERT (DATETIME, " & wcdTXDtRef & ", 103)"

            Call supBeginTrans()

            Try

                If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecDirect, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                For wi = 1 To UBound6(glfArrayVerbas, 1)
                    If glfArrayVerbas(wi).cdVerbaPara = 55 Then
                        wcdTXDtRef = "'" & Format6("01/" & mskDtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0) & "'"
                    End If
                    ' Only mappings with a positive target are written, so rows set to 0 are
                    ' dropped. Example: 10→20, 10→0 and 11→11 produce two INSERTs.
                    If Val(glfArrayVerbas(wi).cdVerbaPara) > 0 Then
                        wSql = "INSERT INTO LANVILIX_VERBA_EMPRESA (dt_competencia,  cd_verba_de, cd_verba_para,cd_empresa) VALUES ("
                        wSql += "CONVERT (DATETIME," & wcdTXDtRef & ", 103)"
                        wSql += ", " & glfArrayVerbas(wi).cdVerbaDe
                        wSql += ", " & glfArrayVerbas(wi).cdVerbaPara
                        wSql += ", " & glbCdEmpresa
                        wSql += ")"

                        If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecDirect, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If
                Next
                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' Clears and unlocks the form only after a successful commit; the early exits keep the
            ' data on screen.
            Call Limpa_form()

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            ' Resets the form and returns focus to the date field so another competence can be
            ' entered.
            Limpa_form()
            supVoltaCampo(mskDtCompetencia)

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub Form_KeyPress(ByRef KeyAscii As Short)

        Try

            ' KeyAscii 27 is Escape, which closes the form.
            If KeyAscii = 27 Then
                supFechaForm()
            End If

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns the first company in RolEmpresas that has no row in LANVILIX_EMPRESA_AGRUPADA.
    ''' Returns 0 when none is found or a query fails.
    ''' </summary>
    Private Function BuscaEmpresaAgrupadora() As Short

        Dim wSnpWorkRolEmpresas As DAORecordset
        Dim wSnpWorkAgrupada As DAORecordset

        ' The company list is read from glbDataBase, while each per-company check runs against the
        ' current company's database.
        If Not supCreateRecordset("SELECT * FROM RolEmpresas ", 0, glbDataBase, glbDataBaseODBC, TipoRecordset.rdOpenSnapshot,
                             glbPlataforma, wSnpWorkRolEmpresas) Then Exit Function

        Try

            While Not wSnpWorkRolEmpresas.EOF
                If Not supCreateRecordset("SELECT 1 FROM LANVILIX_EMPRESA_AGRUPADA WHERE cd_empresa = " & wSnpWorkRolEmpresas("cdEmpresa").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenSnapshot,
                                     glbPlataforma, wSnpWorkAgrupada) Then Exit Function
                ' The inner Finally closes each per-company recordset even when Exit Function
                ' returns a match; the outer Finally closes the company list.
                Try
                    If wSnpWorkAgrupada.EOF Then
                        BuscaEmpresaAgrupadora = wSnpWorkRolEmpresas("cdEmpresa").Value
                        Exit Function
                    End If
                Finally
                    wSnpWorkAgrupada.Close()
                End Try
                wSnpWorkRolEmpresas.MoveNext()
            End While
        Finally
            wSnpWorkRolEmpresas.Close()
        End Try

        BuscaEmpresaAgrupadora = 0

    End Function

    ''' <summary>
    ''' True when the current company has a row in LANVILIX_EMPRESA_AGRUPADA. A failed query counts
    ''' as not grouped, which leaves editing disabled.
    ''' </summary>
    Private Function EhEmpresaAgrupada() As Boolean

        Dim wSnpWork As DAORecordset

        If Not supCreateRecordset(" SELECT 1 FROM LANVILIX_EMPRESA_AGRUPADA WHERE CD_EMPRESA = " & glbCdEmpresa,
                             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenSnapshot,
                             glbPlataforma, wSnpWork) Then
            EhEmpresaAgrupada = False
        Else
            Try
                EhEmpresaAgrupada = Not wSnpWork.EOF
            Finally
                wSnpWork.Close()
            End Try
        End If

    End Function

    ''' <summary>
    ''' Returns True and sets pUltimaData to the most recent competence in LANVILIX_VERBA_EMPRESA.
    ''' On an empty table or a failed query it returns False and leaves pUltimaData unchanged.
    ''' </summary>
    Private Function PossuiRegistros(ByRef pUltimaData As Date) As Boolean
        Dim wSnpWork As DAORecordset

        If Not supCreateRecordset("SELECT TOP 1 DT_COMPETENCIA 
            FROM LANVILIX_VERBA_EMPRESA 
            ORDER BY DT_COMPETENCIA DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.rdOpenSnapshot, glbPlataforma, wSnpWork) Then
            Return False
        End If

        Try
            If Not wSnpWork.EOF Then
                pUltimaData = wSnpWork("DT_COMPETENCIA").Value
                Return True
            End If
        Finally
            wSnpWork.Close()
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Prefills the mask with the latest saved competence, or with glbDtRef when there is none;
    ''' only month and year are kept.
    ''' </summary>
    Private Sub InicializaData()
        Dim wRes As Date

        If (PossuiRegistros(wRes)) Then
            mskDtCompetencia.Text = Format6(wRes, "mmyyyy", 0, 0)
        Else
            mskDtCompetencia.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
        End If
    End Sub

    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Me.Form)

            ' glfIndex starts at 0, so AtualizaArrayVerbas does nothing until a base row has been
            ' chosen.
            glfIndex = 0

            InicializaData()

            ' Each array starts with only index 0, so the grids below get 0 rows.
            ReDim glfArrayMostra(0)
            ReDim glfArrayVerbas(0)
            ReDim glfArrayBases(0)

            glfEmpresaAtualEhAgrupada = EhEmpresaAgrupada()

            ' Only a grouped company gets Grava and Exclui; the grouping company is looked up once
            ' here and reused by every later lookup.
            If (glfEmpresaAtualEhAgrupada) Then
                glfCdEmpresaAgrupadora = BuscaEmpresaAgrupadora()
                sbbButtonBar.Buttons("Grava").Enabled = True
                sbbButtonBar.Buttons("Exclui").Enabled = True
            Else
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            trgBases.Rows = UBound6(glfArrayBases, 1)
            trgBases.Refresh(0)
            trgVerbas.Rows = UBound6(glfArrayBases, 1)
            trgVerbas.Refresh(0)

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Loads every verba of the current company's database into glfArrayBases and sizes trgBases to
    ''' that count. cdVerbaPara stays 0 because a base row carries no mapping.
    ''' </summary>
    Private Sub funLeituraVerbas()

        Dim wSnpWork As DAORecordset
        Dim wSql As String

        ReDim glfArrayBases(0)

        wSql = "SELECT * FROM Verba"

        If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenSnapshot,
                              glbPlataforma, wSnpWork) Then Exit Sub

        Try
            While Not wSnpWork.EOF

                ReDim Preserve glfArrayBases(UBound6(glfArrayBases, 1) + 1)

                glfArrayBases(UBound6(glfArrayBases, 1)).cdVerbaDe = wSnpWork("cdVerba").Value
                glfArrayBases(UBound6(glfArrayBases, 1)).cdVerbaPara = 0
                glfArrayBases(UBound6(glfArrayBases, 1)).DsVerba = wSnpWork("DsVerba").Value

                wSnpWork.MoveNext()

            End While

        Finally
            wSnpWork.Close()
        End Try

        trgBases.Rows = UBound6(glfArrayBases, 1)
        trgBases.Refresh(0)

    End Sub

    ''' <summary>
    ''' Saving, deleting and editing the target grid are allowed only for a grouped company; any
    ''' other company can only view the mappings.
    ''' </summary>
    Private Sub ManipulaBotoes()
        If (glfEmpresaAtualEhAgrupada) Then
            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True
            trgVerbas.Editable = True
        Else
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            trgVerbas.Editable = False
        End If
    End Sub

    ''' <summary>
    ''' Returns to the start state: buttons off, date cleared and then prefilled again, mappings and
    ''' grids cleared, and the date field unlocked for a new competence.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            mskDtCompetencia.Clear()

            ReDim glfArrayVerbas(0)

            trgVerbas.Clear()
            trgBases.Clear()

            mskDtCompetencia.Enabled = True
            InicializaData()

            supVoltaCampo(mskDtCompetencia)

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Grid callback: Row indexes glfArrayBases directly, column 1 gives the code and column 2 the
    ''' description, and any other column stays blank.
    ''' </summary>
    Public Sub trgBases_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgBases.Fetch

        Try

            Select Case col

                Case 1 : Value = Trim(CStr(glfArrayBases(Row).cdVerbaDe))
                Case 2 : Value = Trim(glfArrayBases(Row).DsVerba)

            End Select

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The order matters: first merge the rows shown for the previous base, then move glfIndex,
    ''' then show the new base's rows.
    ''' </summary>
    Public Sub trgBases_RowChange()

        Try

            Call AtualizaArrayVerbas()
            glfIndex = trgBases.RowIndex
            MostraVerbas()

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Opens a code lookup on the Verba table. For a grouped company the grouping company's
    ''' database is opened first, so the codes offered are its verbas, and the current company's
    ''' database is reopened afterward.
    ''' </summary>
    Public Sub trgVerbas_ButtonClick()

        Try

            If (glfEmpresaAtualEhAgrupada) Then
                AbreDatabaseEmpresa(glfCdEmpresaAgrupadora)
            End If

            glbTituloConsulta = "Consulta de Verba por Código"
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba dsVerba"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            glbSQL = "SELECT Verba.cdVerba,dsVerba FROM Verba"
            glbSQL = glbSQL & " ORDER BY dsVerba"
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' supTGItemSelect puts the chosen code into trgVerbas, and a Tab keystroke is sent
                ' to leave the cell.
                supTGItemSelect(trgVerbas)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

            If (glfEmpresaAtualEhAgrupada) Then
                AbreDatabaseEmpresa(glbCdEmpresa)
            End If

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Removes the current row from glfArrayMostra by shifting later entries up one place and
    ''' shrinking the array by one. Example: with 3 rows and row 2 selected, entry 3 moves to
    ''' position 2 and the upper bound becomes 2. The change reaches glfArrayVerbas only on the next
    ''' AtualizaArrayVerbas.
    ''' </summary>
    Public Sub trgVerbas_RowDelete(Row As Integer)

        Dim wi As Short

        Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            If trgVerbas.RowIndex > 0 Then

                For wi = trgVerbas.RowIndex + 1 To trgVerbas.Rows
                    glfArrayMostra(wi - 1) = glfArrayMostra(wi)
                Next
                ReDim Preserve glfArrayMostra(UBound6(glfArrayMostra, 1) - 1)

                trgVerbas.Rows = UBound6(glfArrayMostra, 1)
                trgVerbas.Refresh(0)

            End If

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbas.Fetch

        Try

            Select Case col

                ' Column 1 shows the target code and column 2 its description; the source code is
                ' not displayed because it is the selected base.
                Case 1 : Value = Trim(CStr(glfArrayMostra(Row).cdVerbaPara))
                Case 2 : Value = Trim(glfArrayMostra(Row).DsVerba)

            End Select

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgVerbas_Enter()

        Try

            supTGGotFocus(trgVerbas)

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Appends an empty entry. Its cdVerbaDe stays 0 until column 1 is validated, so
    ''' AtualizaArrayVerbas discards it if it is left unfilled.
    ''' </summary>
    Public Sub trgVerbas_RowInsert(Row As Integer)

        Try
            ReDim Preserve glfArrayMostra(UBound6(glfArrayMostra, 1) + 1)
            trgVerbas.Rows = UBound6(glfArrayMostra, 1)
            trgVerbas.Refresh(0)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates a target code typed in column 1 of trgVerbas and stores it, with its description,
    ''' in glfArrayMostra; setting Cancel rejects the entry.
    ''' </summary>
    Public Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate

        Dim wi As Short
        Dim wj As Short
        Dim wSnpWork As DAORecordset

        Try

            If Not supValidaCampo(trgVerbas) Then Exit Sub

            Select Case col

                Case 1

                    ' First rejects a code already listed for this base, then a code that another
                    ' base already uses as its target in glfArrayVerbas.
                    If Trim(Value) <> "" Then
                        For wi = 1 To UBound6(glfArrayMostra, 1)
                            If wi <> Row Then
                                If glfArrayMostra(wi).cdVerbaPara = Value Then
                                    supSMsgBox("Verba já informada.", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next

                        For wj = 1 To UBound6(glfArrayVerbas, 1)
                            If glfArrayVerbas(wj).cdVerbaPara = Value And Not (glfArrayVerbas(wj).cdVerbaDe = glfArrayMostra(Row).cdVerbaDe) Then
                                supSMsgBox("Verba já está selecionada para outra Verba.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        ' A nonzero code must exist in Verba, and the description found there is
                        ' stored for display. For a grouped company the lookup runs against the
                        ' grouping company's database.
                        If CShort(Value) <> 0 Then
                            If (glfEmpresaAtualEhAgrupada) Then
                                AbreDatabaseEmpresa(glfCdEmpresaAgrupadora)
                            End If

                            If Not supCreateRecordset("SELECT dsVerba FROM Verba WHERE Verba.cdVerba = " & CShort(Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenSnapshot,
                                  glbPlataforma, wSnpWork) Then Exit Sub

                            Try
                                If Not wSnpWork.EOF Then
                                    glfArrayMostra(Row).DsVerba = wSnpWork("DsVerba").Value
                                Else
                                    supSMsgBox("Verba não cadastrada na empresa agrupadora.", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Finally
                                wSnpWork.Close()
                            End Try

                            If (glfEmpresaAtualEhAgrupada) Then
                                AbreDatabaseEmpresa(glbCdEmpresa)
                            End If
                        Else
                            ' A code of 0 clears the description. The row is kept but is not
                            ' saved, because sbbButtonBar_Grava writes only positive targets.
                            glfArrayMostra(Row).DsVerba = ""
                        End If
                    End If
                    ' Tags the row with the selected base so that AtualizaArrayVerbas keeps it.
                    glfArrayMostra(Row).cdVerbaDe = glfArrayBases(glfIndex).cdVerbaDe
                    glfArrayMostra(Row).cdVerbaPara = CShort(Value)

            End Select

            trgVerbas.Refresh(0)


        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
