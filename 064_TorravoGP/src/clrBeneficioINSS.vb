' Maintains a code-and-description lookup table of INSS benefit species through a data-entry form.
' The user types a code, picks one from a lookup, or steps first/previous/next/last through the
' table. Leitura loads the description for the code and records in glfInIncluir whether the code
' is new. Grava reads that flag to choose between INSERT and UPDATE. Exclui refuses codes still
' referenced by HistoricoAfastamento in the company database. Imprime prints the table. The code
' field is locked whenever a record is on screen and unlocked by Limpa_Form, after which sequencia
' proposes the next free code.
Option Strict Off
Option Explicit On

Imports System.Text
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

''' <summary>
''' Form controller for the benefit species table; the masks and buttons below are wired by event
''' name to the handlers in this class.
''' </summary>
Public Class clrBeneficioINSS
	Inherits SUControlador

	''' <summary>
	''' Insert/update switch shared by Leitura, the navigation handlers and Grava. It is nonzero
	''' only after Leitura finds no row for the typed code, and any record brought onto the screen
	''' sets it back to 0. Its starting value is 0, so Grava issues an UPDATE until Leitura has run.
	''' </summary>
	Dim glfInIncluir As Short

    ''' <summary>
    ''' The code mask holds the integer key, and the description mask holds the only other column;
    ''' every query below reads the key from mskcdEspecieBeneficio.Text.
    ''' </summary>
    Public WithEvents mskcdEspecieBeneficio As SUControls.ISUMask
    Public WithEvents mskdsEpecieBeneficio As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' These four buttons navigate by key order; the Leave handler of the code mask ignores focus
    ''' moving to them so they act on the text as typed.
    ''' </summary>
    Public WithEvents cmdGrauDependAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroGrauDepend As SUControls.ISUCommandButton
    Public WithEvents cmdProximoGrauDepend As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoGrauDepend As SUControls.ISUCommandButton

    ''' <summary>
    ''' Hands the form to SUControlador; later calls reach it through Me.Form and Form.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    'Verifica se existe a tabela criada e auditada na base de dados

    Private Sub CriaTabela()

        ' The table is created and seeded only when the audit call reports it missing. The DDL
        ' differs by glbPlataforma: value 2 gets T-SQL column types, and the other values get
        ' INTEGER/TEXT(50).
        If Not AuditaBaseDados_AuditaDB("GPG", "TipoEspecieBeneficioINSS", " ", " ", 0) Then
            Dim strSQL As String
            If glbPlataforma = 2 Then
                strSQL = "CREATE TABLE TipoEspecieBeneficioINSS ("
                strSQL = strSQL & "cdEspecieBeneficioINSS SMALLINT NOT NULL,"
                strSQL = strSQL & "dsEspecieBeneficioINSS VARCHAR(50) NULL"
                strSQL = strSQL & ")"
            Else
                strSQL = "CREATE TABLE TipoEspecieBeneficioINSS ("
                strSQL = strSQL & "cdEspecieBeneficioINSS INTEGER,"
                strSQL = strSQL & "dsEspecieBeneficioINSS TEXT(50)"
                strSQL = strSQL & ")"
            End If
            ' A failed CREATE is written to locFile with the error number and text, and
            ' glbRelatorioCancelado is set, but execution still goes on to the key and seed rows.
            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, strSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                ' Refreshing the DAO TableDefs collection on platform 1 lets later DAO access see
                ' the table that was just created.
                glbDatabase.TableDefs.Refresh()
            End If
            ' The primary key on the code makes the database reject a duplicate code on a later
            ' INSERT from Grava. Platform 2 adds a clustered constraint, platform 1 uses a
            ' Jet-style index WITH PRIMARY, and any other value uses ALTER TABLE.
            If glbPlataforma = 2 Then
                strSQL = "ALTER TABLE  TipoEspecieBeneficioINSS WITH NOCHECK ADD"
                strSQL = strSQL & " CONSTRAINT PK_TipoEspecieBeneficioINSS PRIMARY KEY CLUSTERED "
                strSQL = strSQL & "(cdEspecieBeneficioINSS)"
                strSQL = strSQL & " ON [PRIMARY]"
            ElseIf glbPlataforma = 1 Then
                strSQL = "CREATE INDEX PrimaryKey ON  TipoEspecieBeneficioINSS "
                strSQL = strSQL & "(cdEspecieBeneficioINSS) WITH PRIMARY"
            Else
                strSQL = "ALTER TABLE TipoEspecieBeneficioINSS ADD PRIMARY KEY (cdEspecieBeneficioINS)"
            End If

            If Not supCreateRecordset(strSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.SUSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, strSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            ' Seeds five fixed species rows, one statement each; the empty Then blocks mean a
            ' failed insert leaves no trace and the next insert still runs.
            strSQL = "Insert into TipoEspecieBeneficioINSS (cdEspecieBeneficioINSS, dsEspecieBeneficioINSS) values (31,'Auxílio doença previdenciário')"
            If Not supCreateRecordset(strSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SUSnapshot, glbPlataforma) Then

            End If

            strSQL = "Insert into TipoEspecieBeneficioINSS (cdEspecieBeneficioINSS, dsEspecieBeneficioINSS) values (32,'Aposentadoria por invalidez previdenciária')"
            If Not supCreateRecordset(strSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SUSnapshot, glbPlataforma) Then

            End If

            strSQL = "Insert into TipoEspecieBeneficioINSS (cdEspecieBeneficioINSS, dsEspecieBeneficioINSS) values (91,'Auxílio doença Acidentária')"
            If Not supCreateRecordset(strSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SUSnapshot, glbPlataforma) Then

            End If

            strSQL = "Insert into TipoEspecieBeneficioINSS (cdEspecieBeneficioINSS, dsEspecieBeneficioINSS) values (92,'Aposentadoria por invalidez acidentária')"
            If Not supCreateRecordset(strSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SUSnapshot, glbPlataforma) Then

            End If

            strSQL = "Insert into TipoEspecieBeneficioINSS (cdEspecieBeneficioINSS, dsEspecieBeneficioINSS) values (93,'Pensão por morte acidentária')"
            If Not supCreateRecordset(strSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SUSnapshot, glbPlataforma) Then

            End If

        End If
    End Sub


    ''' <summary>
    ''' Opens the shared lookup dialog, which supConsultaTabela drives entirely from the glb*
    ''' globals set below, so all of them must be assigned before the call.
    ''' </summary>
    Public Sub mskcdEspecieBeneficio_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' The lookup gets either the DAO database name (platform 1) or the ODBC connect
            ' string, and the other value is blanked so only one source is given.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDatabase.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
            End If
            glbTituloConsulta = "Tipo de Espécie de Benefício INSS"
            glbNomeTabela = "TipoEspecieBeneficioINSS"
            ' Column lists use a bracketed, space-separated form, and glbNomeColunas gives the
            ' headings in the same order as glbCampo.
            glbCampo = "[cdEspecieBeneficioINSS] [dsEspecieBeneficioINSS]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdEspecieBeneficioINSS"
            glbSQL = "SELECT * FROM TipoEspecieBeneficioINSS ORDER BY dsEspecieBeneficioINSS"
            ' busca no cadastro
            supConsultaTabela("", Nothing)
            ' verifica se existe conteúdo na variável de retorno
            If glbItemSelect <> "" Then
                ' An empty glbItemSelect means nothing was chosen, so focus goes back to the code
                ' field and nothing is loaded.
                mskcdEspecieBeneficio.Text = glbItemSelect
            Else
                supVoltaCampo((mskcdEspecieBeneficio))
                Exit Sub
            End If
            If mskcdEspecieBeneficio.Text = "" Then
                supVoltaCampo(mskcdEspecieBeneficio)
            Else
                ' Leitura fills the description, locks the code and sets the insert flag, and then
                ' the cursor moves to the description for editing.
                Leitura()
                supVoltaCampo(mskdsEpecieBeneficio)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ' ****************************************************
    ' * Exclui um registro da tabela de Tipo Espécie de Benefício INSS                   *
    ' ****************************************************
    Public Sub sbbButtonBar_Exclui()
        ' A blank description means no record is on screen, so the delete stops and focus goes to
        ' the description.
        If Trim(mskdsEpecieBeneficio.Text) = "" Then supVoltaCampo((mskdsEpecieBeneficio)) : Exit Sub
        Dim strSQL As String
        Dim snpHistoricoAfastamento As DAORecordset
        ' The dependency check runs against the company database, not the one holding the lookup
        ' table. Val turns non-numeric text into 0 before CInt, so "abc" is checked as code 0.
        strSQL = String.Format("SELECT cdEspecieBeneficioINSS from HistoricoAfastamento where cdEspecieBeneficioINSS = {0}", CInt(Val(mskcdEspecieBeneficio.Text)))
        ' If the check query cannot run, the delete is abandoned and only the mouse pointer is
        ' reset.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUDynaset, glbPlataforma, snpHistoricoAfastamento) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' A single HistoricoAfastamento row using the code is enough to block the delete, and the
        ' recordset is closed on both paths.
        If Not snpHistoricoAfastamento.EOF Then
            snpHistoricoAfastamento.Close()
            supSMsgBox("Existe histórico Afastamento cadastrado com este tipo de benefício.", vbExclamation)
            supVoltaCampo(mskdsEpecieBeneficio)
            Exit Sub
        Else
            snpHistoricoAfastamento.Close()
        End If
        ' The user confirms first and the authorization check comes after; a no at either step
        ' leaves the data untouched.
        If Not supConfirmaExclusao() Then Exit Sub
        ' verifica se há autorização do administrador para a exclusão
        On Error GoTo L0
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
        ' The DELETE, the audit log entry and DeletaFiltroResultadoCod share one transaction, so
        ' the commit happens only after all three have run.
        supBeginTrans()
        strSQL = String.Format("DELETE * FROM TipoEspecieBeneficioINSS WHERE cdEspecieBeneficioINSS = {0}", CInt(mskcdEspecieBeneficio.Text))
        ' When the DELETE fails, the transaction is rolled back and the form is cleared, so the
        ' user starts again from an empty form.
        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUSnapshot, glbPlataforma) Then
            supRollback()
            supLimpaForm(Me.Form)
            Exit Sub
        End If
        supLogAtualizacao(sbbButtonBar.Menu, "EXC TIPOBENEFICIOINSS-cdEspecieBeneficioINSS:" & mskcdEspecieBeneficio.Text)
        Call DeletaFiltroResultadoCod(0, 0, 2)

        supCommitTrans()
        supLimpaForm(Me.Form)
        Exit Sub

L0:
        ' supVerificaErro decides the outcome: 1 re-executes the failing statement through Resume,
        ' 2 clears the form and resets the pointer, and 0 just leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Case 0
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Loads the record with the next lower code. For example, with code 91 on screen the query
    ''' returns codes below 91 in descending order, and the first row, 32, is shown.
    ''' </summary>
    Public Sub cmdGrauDependAnterior_Click()
        Dim snpAux As DAORecordset
        Try
            ' The button stays disabled while the query runs so a second click cannot start
            ' another fetch; Finally re-enables it, and it also runs on the Exit Sub inside Try.
            cmdGrauDependAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Val makes an empty or non-numeric field 0, so from an empty form this finds only
            ' codes below zero.
            If Not supCreateRecordset(String.Format("SELECT * FROM TipoEspecieBeneficioINSS WHERE cdEspecieBeneficioINSS < {0} ORDER BY cdEspecieBeneficioINSS DESC", CInt(Val(mskcdEspecieBeneficio.Text))), 0,
                             glbDatabase, glbDataBaseODBC, TipoRecordset.SUDynaset, glbPlataforma, snpAux) Then Exit Sub
            ' With no lower code the record stays as it is; focus returns to the code field if it
            ' is still editable, otherwise to the description.
            If snpAux.EOF Then
                If mskcdEspecieBeneficio.Enabled Then
                    supVoltaCampo(mskcdEspecieBeneficio)
                Else
                    supVoltaCampo(mskdsEpecieBeneficio)
                End If
            Else
                ' The first row of the descending result is the nearest lower code.
                snpAux.MoveFirst()
                mskcdEspecieBeneficio.Text = snpAux("cdEspecieBeneficioINSS").Value
                mskdsEpecieBeneficio.Text = snpAux("dsEspecieBeneficioINSS").Value
                ' Delete and save are enabled only as far as the permission helpers allow, and
                ' Limpa is always enabled so the user can leave the record.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                ' Locking the code and clearing the insert flag makes the next Grava an UPDATE of
                ' this key.
                mskcdEspecieBeneficio.Enabled = False
                supVoltaCampo(mskdsEpecieBeneficio)
                glfInIncluir = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If snpAux IsNot Nothing Then snpAux.Close()
            cmdGrauDependAnterior.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ' ***********************************************************
    ' * Grava as informações no ACCESS e atualiza tela          *
    ' ***********************************************************
    Public Sub sbbButtonBar_Grava()
        ' Both fields must be filled, and the code must be numeric, before authorization is asked.
        If Not supNumericoPreenchido(mskcdEspecieBeneficio, False) Then Exit Sub
        If Not supCampoPreenchido(mskdsEpecieBeneficio) Then Exit Sub
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        On Error GoTo L2
        supBeginTrans()
        Dim stpGravacao As Short
        Dim strSQL As StringBuilder = New StringBuilder()
        ' The insert flag set by Leitura or the navigation handlers decides the statement: nonzero
        ' builds an INSERT, zero an UPDATE keyed on the locked code.
        If glfInIncluir Then
            stpGravacao = 0
            strSQL.Clear()
            strSQL.Append("INSERT INTO TipoEspecieBeneficioINSS (cdEspecieBeneficioINSS, dsEspecieBeneficioINSS) VALUES (")
            strSQL.Append(String.Format("{0}, ", CInt(mskcdEspecieBeneficio.Text)))
            ' Single quotes in the description are doubled so the literal stays well formed; for
            ' example, it's is written as 'it''s'.
            strSQL.Append(String.Format("'{0}')", Replace(mskdsEpecieBeneficio.Text, "'", "''")))
        Else
            stpGravacao = -1
            strSQL.Clear()
            strSQL.Append("UPDATE TipoEspecieBeneficioINSS SET ")
            strSQL.Append(String.Format("dsEspecieBeneficioINSS = '{0}' ", Replace(mskdsEpecieBeneficio.Text, "'", "''")))
            strSQL.Append(String.Format("WHERE cdEspecieBeneficioINSS = {0}", CInt(mskcdEspecieBeneficio.Text)))
        End If
        ' A failed statement rolls back the transaction and clears the form. On success the log
        ' entry and DeletaFiltroResultadoCod run before the commit, inside the same transaction.
        If Not supCreateRecordset(strSQL.ToString(), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUSnapshot, glbPlataforma) Then
            supRollback()
            supLimpaForm(Me.Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            ' stpGravacao records which statement was built, so the log line starts with INC for
            ' an insert and ALT for an update.
            supLogAtualizacao(sbbButtonBar.Menu, If(stpGravacao = 0, "INC", "ALT") & " TIPOBENEFICIOINSS-cdEspecieBeneficioINSS:" & mskcdEspecieBeneficio.Text)
            Call DeletaFiltroResultadoCod(0, 0, 2)
            supCommitTrans()
        End If
        ' After a successful save the form is cleared; the saved record is not left on screen.
        supLimpaForm(Me.Form)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L2:
        ' Same outcomes as the delete handler, except that result 0 falls through to End Sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub
    ' *********************************************************
    ' * Rotina de impressão do conteúdo da Tipo Espécie de Benefício INSS do Beneficiario                  *
    ' *********************************************************
    Public Sub sbbButtonBar_Imprime()
        Dim strAux = ""
        Dim strNum = ""
        Dim snpRelatorio As VBLibrary.DAORecordset
        Try
            ' peco o reporte dos dados
            If Not supCreateRecordset("SELECT * FROM TipoEspecieBeneficioINSS " & "ORDER BY cdEspecieBeneficioINSS ", 0,
                         glbDatabase, glbDataBaseODBC, TipoRecordset.SUDynaset, glbPlataforma, snpRelatorio) Then
                supLimpaForm(Me.Form)
                Exit Sub
            End If
            ' An empty table gives a message instead of a blank report.
            If snpRelatorio.EOF Then
                supSMsgBox("Tabela vazia!", vbExclamation)
                supLimpaForm(Me.Form)
                Exit Sub
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' The header is a <@...@>-delimited string holding the company name, the report title,
            ' the reference month as mm/yyyy and the column heading line. If initialization fails,
            ' the recordset is closed and printing stops.
            If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><" _
                        & "@Tipo Espécie de Benefício INSS@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) _
                        & "@><" & "@Código  Descrição@>", Nothing) Then
                snpRelatorio.Close()
                supLimpaForm(Me.Form)
                Exit Sub
            End If
            supImprimeLinha("", "")
            Do While Not snpRelatorio.EOF
                ' glbRelatorioCancelado is checked before each row, so a cancellation stops the
                ' listing at the next line.
                If glbRelatorioCancelado Then Exit Do
                strAux = Space(132)
                strNum = snpRelatorio("cdEspecieBeneficioINSS").Value
                ' The code is padded to an 8-character column before the description. For example,
                ' "31" gets 6 spaces, so the description starts at column 9. Mid caps the measured
                ' length at 8, so a longer code gets no padding.
                strAux = strNum & Space(8 - VB6Methods.Len6(Mid(strNum, 1, 8))) & snpRelatorio("dsEspecieBeneficioINSS").Value
                supImprimeLinha(strAux, "")
                snpRelatorio.MoveNext()
            Loop
            snpRelatorio.Close()
            supFinalizaRelatorio(Nothing)
            supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If snpRelatorio IsNot Nothing Then snpRelatorio.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ' *********************************************************
    ' * Rotina de Limpeza de Form para nova Leitura                     *
    ' *********************************************************
    Public Sub sbbButtonBar_Limpa()
        ' Resets the form for a new entry: the buttons are disabled, the fields are cleared, a
        ' fresh code is proposed and focus returns to the code field.
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Limpa_Form()
            sequencia()
            supVoltaCampo(mskcdEspecieBeneficio)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdPrimeiroGrauDepend_Click()
        Dim snpAux As DAORecordset
        Try
            cmdPrimeiroGrauDepend.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' TOP 1 with ascending order gives the lowest code in the table; an empty table only
            ' returns focus to the code field.
            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoEspecieBeneficioINSS ORDER BY cdEspecieBeneficioINSS",
                             0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUDynaset, glbPlataforma, snpAux) Then Exit Sub
            If snpAux.EOF Then
                supVoltaCampo(mskcdEspecieBeneficio)
                Exit Sub
            Else
                mskcdEspecieBeneficio.Text = snpAux("cdEspecieBeneficioINSS").Value
                mskdsEpecieBeneficio.Text = snpAux("dsEspecieBeneficioINSS").Value
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                mskcdEspecieBeneficio.Enabled = False
                supVoltaCampo(mskdsEpecieBeneficio)
                glfInIncluir = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If snpAux IsNot Nothing Then snpAux.Close()
            cmdPrimeiroGrauDepend.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    Public Sub cmdProximoGrauDepend_Click()
        Dim snpAux As DAORecordset
        Try
            cmdProximoGrauDepend.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Fetches the nearest higher code. For example, 32 leads to 91, and an empty field
            ' (Val gives 0) leads to the lowest positive code.
            If Not supCreateRecordset(String.Format("SELECT TOP 1 * FROM TipoEspecieBeneficioINSS WHERE cdEspecieBeneficioINSS > {0} ORDER BY cdEspecieBeneficioINSS ", CInt(Val(mskcdEspecieBeneficio.Text))), 0,
                             glbDatabase, glbDataBaseODBC, TipoRecordset.SUDynaset, glbPlataforma, snpAux) Then Exit Sub
            ' Past the highest code nothing changes; focus goes back to whichever field is still
            ' editable.
            If snpAux.EOF Then
                If mskcdEspecieBeneficio.Enabled Then
                    supVoltaCampo(mskcdEspecieBeneficio)
                Else
                    supVoltaCampo(mskdsEpecieBeneficio)
                End If
            Else
                mskcdEspecieBeneficio.Text = snpAux("cdEspecieBeneficioINSS").Value
                mskdsEpecieBeneficio.Text = snpAux("dsEspecieBeneficioINSS").Value
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                mskcdEspecieBeneficio.Enabled = False
                supVoltaCampo(mskdsEpecieBeneficio)
                glfInIncluir = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If snpAux IsNot Nothing Then snpAux.Close()
            cmdProximoGrauDepend.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    Public Sub cmdUltimoGrauDepend_Click()
        Dim snpAux As DAORecordset
        Try
            cmdUltimoGrauDepend.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Descending order with TOP 1 gives the highest code in the table.
            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoEspecieBeneficioINSS ORDER BY cdEspecieBeneficioINSS DESC",
                             0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUDynaset, glbPlataforma, snpAux) Then Exit Sub
            If snpAux.EOF Then
                supVoltaCampo(mskcdEspecieBeneficio)
                Exit Sub
            Else
                mskcdEspecieBeneficio.Text = snpAux("cdEspecieBeneficioINSS").Value
                mskdsEpecieBeneficio.Text = snpAux("dsEspecieBeneficioINSS").Value
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                mskcdEspecieBeneficio.Enabled = False
                supVoltaCampo(mskdsEpecieBeneficio)
                glfInIncluir = False
                glfInIncluir = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If snpAux IsNot Nothing Then snpAux.Close()
            cmdUltimoGrauDepend.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ' *********************************************************
    ' * Rotina de inicialização de tela para nova Leitura                     *
    ' *********************************************************
    Public Sub Form_Load()
        ' Applies the standard form settings, then clears the fields and proposes the next code,
        ' in the same order as the Limpa button.
        Try
            ajustaPropriedadesPadrao(Me.Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Limpa_Form()
            sequencia()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the typed code. The insert flag is cleared and the code is locked before the query,
    ''' and the flag is set back to nonzero only when no row matches, so Grava will INSERT.
    ''' </summary>
    Private Sub Leitura()
        Dim snpAux As DAORecordset
        Try
            glfInIncluir = False
            ' Saving is offered by permission whether or not the code exists, while delete is
            ' enabled only after a row is found.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            mskcdEspecieBeneficio.Enabled = False
            If Not supCreateRecordset("SELECT * FROM TipoEspecieBeneficioINSS WHERE cdEspecieBeneficioINSS = " & CStr(CInt(Val(mskcdEspecieBeneficio.Text))), 0,
                            glbDatabase, glbDataBaseODBC, TipoRecordset.SUDynaset, glbPlataforma, snpAux) Then Exit Sub
            ' A missing code leaves the description as the user typed it, ready to be saved as a
            ' new row.
            If snpAux.EOF Then
                glfInIncluir = True
                Exit Sub
            Else
                mskdsEpecieBeneficio.Text = snpAux("dsEspecieBeneficioINSS").Value
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            End If
        Finally
            If snpAux IsNot Nothing Then snpAux.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Empties both fields, disables save and delete, and unlocks the code so a new key can be
    ''' typed.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            mskcdEspecieBeneficio.Text = ""
            mskdsEpecieBeneficio.Text = ""
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdEspecieBeneficio.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the record when focus leaves the code field. It does nothing when focus moves to a
    ''' navigation button or the button bar, so those handlers run without an extra lookup first.
    ''' </summary>
    Public Sub mskcdEspecieBeneficio_Leave()
        Try
            If CObj(Form.ActiveControl6) Is cmdProximoGrauDepend Then Exit Sub
            If CObj(Form.ActiveControl6) Is cmdGrauDependAnterior Then Exit Sub
            If CObj(Form.ActiveControl6) Is cmdPrimeiroGrauDepend Then Exit Sub
            If CObj(Form.ActiveControl6) Is cmdUltimoGrauDepend Then Exit Sub
            If CObj(Form.ActiveControl6) Is sbbButtonBar Then Exit Sub
            ' Leitura runs only for a value that passes validation and is filled.
            If Not supValidaCampo(mskcdEspecieBeneficio) Then Exit Sub
            If Not supCampoPreenchido(mskcdEspecieBeneficio) Then Exit Sub
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes a code for a new entry, starting from MAX+1. For example, with the five seed rows
    ''' the maximum is 93 and the field gets 94. An empty table yields NULL, so the field gets 1.
    ''' </summary>
    Private Sub sequencia()
        Dim SQL As StringBuilder
        Dim snpAux As DAORecordset

        Try
            Dim intCdEspecieBeneficioINSS As Short
            SQL = New StringBuilder("SELECT MAX(cdEspecieBeneficioINSS) as Ultimo FROM TipoEspecieBeneficioINSS ")
            If Not supCreateRecordset(SQL.ToString(), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUDynaset, glbPlataforma, snpAux) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not IsNull(snpAux("Ultimo").Value) Then
                mskcdEspecieBeneficio.Text = CStr(snpAux("Ultimo").Value + 1)
                ' When MAX+1 reaches three digits (maximum 99 gives 100), codes 1 through 99 are
                ' checked in order and the first one without a row is proposed. If all are taken,
                ' MAX+1 stays in the field. A MAX+1 of four or more digits is kept without
                ' searching.
                If VB6Methods.Len6(snpAux("Ultimo").Value + 1) = 3 Then
                    For intCdEspecieBeneficioINSS = 1 To 99
                        SQL.Clear()
                        SQL.Append("SELECT cdEspecieBeneficioINSS FROM TipoEspecieBeneficioINSS ")
                        SQL.Append(String.Format(" Where cdEspecieBeneficioINSS = {0}", intCdEspecieBeneficioINSS))
                        ' Each candidate costs one query, and the loop stops at the first code
                        ' with no row.
                        If Not supCreateRecordset(SQL.ToString(), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUDynaset, glbPlataforma, snpWork) Then
                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        Else
                            If snpWork.EOF Then
                                mskcdEspecieBeneficio.Text = CStr(intCdEspecieBeneficioINSS)
                                Exit Sub
                            Else
                                snpWork.Close()
                            End If
                        End If
                    Next
                    Exit Sub
                End If
            Else
                mskcdEspecieBeneficio.Text = "1"
            End If
        Finally
            If snpAux IsNot Nothing Then snpAux.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Validates the description when it loses focus; the result of the filled check is not used
    ''' here and nothing is loaded or saved.
    ''' </summary>
    Public Sub mskdsEpecieBeneficio_Leave()
        Try
            If Not supValidaCampo(mskdsEpecieBeneficio) Then Exit Sub
            supCampoPreenchido(mskdsEpecieBeneficio)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
