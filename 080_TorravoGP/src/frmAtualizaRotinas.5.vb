' Adds two columns to the DirfTopico table and handles the option, checkbox and year fields of the
' routine-update form. Each AtualizaDirfTopico method adds cdTipoRegistro and cdOperadora to the
' current company database. It then walks the grouped companies in EmpresaAgrupadaDirf for a base
' year, points glbDatabaseEmpresaODBC at each one's ODBC database to repeat the change, and
' restores the saved handles at the end. The event handlers keep chkUltima and chkAnterior
' exclusive and sync the Dirf/RAIS checkboxes with the OpDirf/OpRais options. They re-enable the
' "grava" button and check mskAno and mskAnoCopia, using the shared glbSQL string and glbSnapShot
' recordset.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmAtualizaRotinas
    Inherits frmBase

    ''' <summary>
    ''' Adds the two DirfTopico columns to the current database, then to every grouped company
    ''' database listed for the copy year, with 2010 as the year when mskAnoCopia is blank or zero.
    ''' Each ALTER runs only when AuditaBaseDados returns False for that column, so repeated runs do
    ''' not add the column twice.
    ''' </summary>
    Private Sub AtualizaDirfTopico2010()
        Dim rsEmpresaAGrupada As DAORecordset
        Dim BDCopia As DAODatabase
        Dim BDRaiz As DAODatabase
        Dim BDRaizMemoria As DAODatabase

        ' The loop below overwrites glbDatabaseEmpresaODBC, so both global handles are saved here
        ' and put back after the loop.
        BDRaiz = glbDataBaseEmpresa
        BDRaizMemoria = glbDatabaseEmpresaODBC

        If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro", " ", 0) Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora", " ", 0) Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' Val of a blank or non-numeric mask gives 0, so an empty mskAnoCopia queries dtAnoBase =
        ' 2010, while "2009" queries 2009. Only rows with inEmpresaAGrupadora = 0 are read, sorted
        ' by company code.
        glbSQL = "Select Distinct * from EmpresaAgrupadaDirf " & "where dtAnoBase = " & If(Val(mskAnoCopia.Text) = 0, 2010, Val(mskAnoCopia.Text)) & " AND inEmpresaAGrupadora = 0 order by cdEmpresaAgrupada  "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsEmpresaAGrupada) = True Then
            Do While Not rsEmpresaAGrupada.EOF
                ' A zero or non-numeric company code ends the whole loop, not just that row.
                If Val(rsEmpresaAGrupada("cdempresaAgrupada").Value) = 0 Then Exit Do

                glbItemSelect = TraduzBancoDadosINI(CShort(rsEmpresaAGrupada("cdempresaAgrupada").Value), "")

                ' The name is upper-cased and its single quotes are doubled before it is embedded.
                ' Comparing with upper(name) makes the lookup case-insensitive. The query runs on
                ' modSULIB.glbDatabase, and its rows land in glbSnapShot.
                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, modSULIB.glbDatabase, modSUSQL.glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub

                ' If a mapped database does not exist on the server, the loop stops, and the
                ' remaining companies are not updated.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Exit Do
                End If

                glbSnapShot.Close()

                VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

                ' A failure to open the company database leaves the method at once.
                If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", BDCopia) Then Exit Sub

                ' In DAO, a QueryTimeout of 0 means the ALTER statements never time out.
                BDCopia.QueryTimeout = 0
                ' The ALTER statements below pass glbDatabaseEmpresaODBC, so from here on they act
                ' on the grouped company's database instead of the root one.
                glbDatabaseEmpresaODBC = BDCopia

                If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro", " ", 0) Then
                    glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
                End If

                If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora", " ", 0) Then
                    glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
                End If

                ' The cursor advances only after both column checks have run for the current
                ' company.
                rsEmpresaAGrupada.MoveNext()

            Loop
        End If


        ' This restores the root handles so later code works on the original company again.
        glbDataBaseEmpresa = BDRaiz
        glbDatabaseEmpresaODBC = BDRaizMemoria


    End Sub

    ''' <summary>
    ''' Follows the same steps as AtualizaDirfTopico2010, but falls back to base year 2011 when
    ''' mskAnoCopia is blank or zero.
    ''' </summary>
    Private Sub AtualizaDirfTopico2011()
        Dim rsEmpresaAGrupada As DAORecordset
        Dim BDCopia As DAODatabase
        Dim BDRaiz As DAODatabase
        Dim BDRaizMemoria As DAODatabase

        BDRaiz = glbDataBaseEmpresa
        BDRaizMemoria = glbDatabaseEmpresaODBC

        If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro", " ", 0) Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora", " ", 0) Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' An empty mskAnoCopia gives Val = 0, so this query reads dtAnoBase = 2011.
        glbSQL = "Select Distinct * from EmpresaAgrupadaDirf " & "where dtAnoBase = " & If(Val(mskAnoCopia.Text) = 0, 2011, Val(mskAnoCopia.Text)) & " AND inEmpresaAGrupadora = 0 order by cdEmpresaAgrupada  "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsEmpresaAGrupada) = True Then
            Do While Not rsEmpresaAGrupada.EOF
                If Val(rsEmpresaAGrupada("cdempresaAgrupada").Value) = 0 Then Exit Do

                glbItemSelect = TraduzBancoDadosINI(CShort(rsEmpresaAGrupada("cdempresaAgrupada").Value), "")

                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, modSULIB.glbDatabase, modSUSQL.glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub

                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Exit Do
                End If

                glbSnapShot.Close()

                VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

                If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", BDCopia) Then Exit Sub

                BDCopia.QueryTimeout = 0
                glbDatabaseEmpresaODBC = BDCopia

                If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro", " ", 0) Then
                    glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
                End If

                If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora", " ", 0) Then
                    glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
                End If

                rsEmpresaAGrupada.MoveNext()
            Loop
        End If

        glbDataBaseEmpresa = BDRaiz
        glbDatabaseEmpresaODBC = BDRaizMemoria

    End Sub

    ''' <summary>
    ''' Follows the same steps as AtualizaDirfTopico2010, but falls back to base year 2012 when
    ''' mskAnoCopia is blank or zero.
    ''' </summary>
    Private Sub AtualizaDirfTopico2012()
        Dim rsEmpresaAGrupada As DAORecordset
        Dim BDCopia As DAODatabase
        Dim BDRaiz As DAODatabase
        Dim BDRaizMemoria As DAODatabase

        BDRaiz = glbDataBaseEmpresa
        BDRaizMemoria = glbDatabaseEmpresaODBC

        If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro", " ", 0) Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora", " ", 0) Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' An empty mskAnoCopia gives Val = 0, so this query reads dtAnoBase = 2012.
        glbSQL = "Select Distinct * from EmpresaAgrupadaDirf " & "where dtAnoBase = " & If(Val(mskAnoCopia.Text) = 0, 2012, Val(mskAnoCopia.Text)) & " AND inEmpresaAGrupadora = 0 order by cdEmpresaAgrupada  "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsEmpresaAGrupada) = True Then
            Do While Not rsEmpresaAGrupada.EOF
                If Val(rsEmpresaAGrupada("cdempresaAgrupada").Value) = 0 Then Exit Do

                glbItemSelect = TraduzBancoDadosINI(CShort(rsEmpresaAGrupada("cdempresaAgrupada").Value), "")

                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, modSULIB.glbDatabase, modSUSQL.glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub

                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Exit Do
                End If

                glbSnapShot.Close()

                VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

                If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", BDCopia) Then Exit Sub

                BDCopia.QueryTimeout = 0
                glbDatabaseEmpresaODBC = BDCopia

                If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro", " ", 0) Then
                    glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
                End If

                If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora", " ", 0) Then
                    glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
                End If

                rsEmpresaAGrupada.MoveNext()
            Loop
        End If

        glbDataBaseEmpresa = BDRaiz
        glbDatabaseEmpresaODBC = BDRaizMemoria

    End Sub

    ''' <summary>
    ''' Resets the mouse pointer to the default before closing the form, so a busy cursor set during
    ''' processing does not outlive it.
    ''' </summary>
    Private Sub cmdReorganiza_Enter()

        On Error GoTo TrataErro

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        VB6Methods.Unload6(Me)

        Exit Sub


TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Copies CampoBaseDados, structure and rows, into a new table named CampoBaseDadosDirf, then
    ''' gives that table a clustered primary key on cdCampo.
    ''' </summary>
    Private Sub CriaTabelaCampoBaseDadosDirf()

        ' Lets pending UI messages run before the blocking copy starts.
        VB6Methods.DoEvents6()

        ' In SQL Server, SELECT INTO creates the target table and fails if CampoBaseDadosDirf
        ' already exists.
        glbSQL = "SELECT CampoBaseDados.* INTO CampoBaseDadosDirf"
        glbSQL = glbSQL & " FROM CampoBaseDados"

        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' SELECT INTO does not carry the source table's keys, so the primary key has to be added
        ' separately after the copy.
        glbSQL = "ALTER TABLE CampoBaseDadosDirf WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_CampoBaseDadosDirf PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(cdCampo)"
        glbSQL = glbSQL & " ON [PRIMARY]"

        supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Checking "previous year" clears chkUltima and unlocks both year fields. Unchecking it
    ''' empties and locks them, so stale years cannot feed the copy year used elsewhere.
    ''' </summary>
    Private Sub chkAnterior_Click() Handles chkAnterior.Click

        On Error GoTo TrataErro

        ' Any non-zero checkbox value counts as checked here.
        If chkAnterior.Value Then
            If chkUltima.Value = VBRUN.CheckBoxConstants.vbChecked Then
                chkUltima.Value = VBRUN.CheckBoxConstants.vbUnchecked
            End If
            mskAno.Enabled = True
            mskAnoCopia.Enabled = True
        Else
            mskAno.Text = String.Empty
            mskAnoCopia.Text = String.Empty
            mskAno.Enabled = False
            mskAnoCopia.Enabled = False
        End If

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Leaving the Dirf checkbox re-enables the save button.
    ''' </summary>
    Private Sub chkDirf_Leave() Handles chkDirf.Leave

        On Error GoTo TrataErro

        sbbButtonBar.Buttons.Item("grava").Enabled = True

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Leaving the RAIS checkbox re-enables the save button.
    ''' </summary>
    Private Sub chkRAIS_Leave() Handles chkRAIS.Leave

        On Error GoTo TrataErro

        sbbButtonBar.Buttons.Item("grava").Enabled = True

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Checking chkUltima clears chkAnterior, so at most one installation mode is checked.
    ''' Unchecking it changes nothing.
    ''' </summary>
    Private Sub chkUltima_Click() Handles chkUltima.Click

        On Error GoTo TrataErro

        If chkUltima.Value = VBRUN.CheckBoxConstants.vbChecked Then
            If chkAnterior.Value = VBRUN.CheckBoxConstants.vbChecked Then
                chkAnterior.Value = VBRUN.CheckBoxConstants.vbUnchecked
            End If
        End If

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        On Error GoTo TrataErro

        Call supForm_KeyDown(KeyCode, Shift, Me)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Applies the default form properties, then starts in Dirf mode by selecting OpDirf. The
    ''' chkUltima caption shows locAnoRefGeracaoArq as the current standard installation year.
    ''' </summary>
    Private Sub Form_Load()

        On Error GoTo TrataErro

        Call ajustaPropriedadesPadrao(Me)

        OpDirf.Value = True
        chkUltima.Text = "&Instalação Padrão Atual (" & locAnoRefGeracaoArq & ")"

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Errors are ignored so that closing frmAviso never blocks this form from unloading.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        VB6Methods.Unload6(frmAviso)

    End Sub

    ''' <summary>
    ''' Checks the base year to be created. It must be non-zero and no later than the previous
    ''' calendar year.
    ''' </summary>
    Private Sub mskAno_Leave() Handles mskAno.Leave

        On Error GoTo TrataErro

        Dim AnoCorrente As String = String.Empty

        If Not supValidaCampo(Me.mskAno) Then Exit Sub

        ' A blank or zero year shows a warning, and focus returns to the field only while it is
        ' enabled.
        If Val(mskAno.Text) = 0 Then
            Call supSMsgBox("Indique qual é o Ano base a ser criado!", vbExclamation)
            If mskAno.Enabled = True Then
                Call supVoltaCampo(Me.mskAno)
            End If
            Exit Sub
        End If

        ' The limit is the previous calendar year, kept as text.
        AnoCorrente = CStr(Year(Now) - 1)

        ' This is a string comparison, which matches numeric order for four-digit years. A
        ' too-late year warns and then clears the whole form through supLimpaForm.
        If mskAno.Text > AnoCorrente Then

            Call supSMsgBox("Ano Base informado maior que o ano atual.", vbExclamation)
            Call supLimpaForm(Me)

            Exit Sub

        End If

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Checks that the year to copy from names an existing installation: InstalacaoRais when OpRais
    ''' is selected, otherwise InstalacaoDirf.
    ''' </summary>
    Private Sub mskAnoCopia_Leave() Handles mskAnoCopia.Leave

        On Error GoTo TrataErro

        If Not supValidaCampo(Me.mskAnoCopia) Then Exit Sub

        If Val(mskAnoCopia.Text) = 0 Then
            Call supSMsgBox("Indique qual é o Ano que será usado para fazer a cópia.", vbExclamation)
            If mskAnoCopia.Enabled = True Then
                Call supVoltaCampo(Me.mskAnoCopia)
            End If
            Exit Sub
        End If

        ' The RAIS branch returns early, so the Dirf lookup below runs only when OpRais is not
        ' selected.
        If OpRais.Value = True Then
            glbSQL = "Select * from InstalacaoRais where dtAnoBAse = " & Val(mskAnoCopia.Text)
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma)

            ' An empty result means no installation exists for that year, so the user is sent back
            ' to the field.
            If glbSnapShot.EOF Then
                Call supSMsgBox("Instalação indicada não cadastrada! Informe o ano de uma instalação já cadastrada.", vbExclamation)
                Call supVoltaCampo(Me.mskAnoCopia)
                Exit Sub
            Else
                glbSnapShot.Close()
            End If

            Exit Sub
        End If

        glbSQL = "Select * from InstalacaoDirf where dtAnoBAse = " & Val(mskAnoCopia.Text)
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma)

        If glbSnapShot.EOF Then
            Call supSMsgBox("Instalação indicada não cadastrada! Informe o ano de uma instalação já cadastrada.", vbExclamation)
            Call supVoltaCampo(Me.mskAnoCopia)
            Exit Sub
        Else
            glbSnapShot.Close()
        End If

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Switches the checkboxes to Dirf mode and resets both installation choices to unchecked,
    ''' while leaving chkAnterior available.
    ''' </summary>
    Private Sub OpDirf_Click() Handles OpDirf.Click

        On Error GoTo TrataErro

        chkDirf.Value = VBRUN.CheckBoxConstants.vbChecked
        chkRAIS.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkUltima.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkAnterior.Enabled = True
        chkAnterior.Value = VBRUN.CheckBoxConstants.vbUnchecked

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Re-syncs the Dirf/RAIS checkboxes with the OpDirf selection when focus leaves it. Both
    ''' installation choices are cleared, and saving is re-enabled.
    ''' </summary>
    Private Sub OpDirf_Leave() Handles OpDirf.Leave

        On Error GoTo TrataErro

        If OpDirf.Value = True Then
            chkDirf.Value = VBRUN.CheckBoxConstants.vbChecked
            chkRAIS.Value = VBRUN.CheckBoxConstants.vbUnchecked
        Else
            chkDirf.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkRAIS.Value = VBRUN.CheckBoxConstants.vbChecked
        End If

        chkUltima.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkAnterior.Enabled = True
        chkAnterior.Value = VBRUN.CheckBoxConstants.vbUnchecked
        sbbButtonBar.Buttons.Item("grava").Enabled = True

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Mirrors OpDirf_Click for RAIS: it checks chkRAIS, clears chkDirf and resets both
    ''' installation choices.
    ''' </summary>
    Private Sub OpRais_Click() Handles OpRais.Click

        On Error GoTo TrataErro

        chkDirf.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkRAIS.Value = VBRUN.CheckBoxConstants.vbChecked
        chkUltima.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkAnterior.Enabled = True
        chkAnterior.Value = VBRUN.CheckBoxConstants.vbUnchecked

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Leaving the RAIS option only re-enables the save button and does not re-sync the checkboxes.
    ''' </summary>
    Private Sub OpRais_Leave() Handles OpRais.Leave

        On Error GoTo TrataErro

        sbbButtonBar.Buttons.Item("grava").Enabled = True

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub
End Class
