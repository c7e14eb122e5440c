' Drives a maintenance screen for transport lines keyed by lotação, transport company and line
' code, with lookups, first/previous/next/last navigation, save, delete and a printed listing. The
' break level read in Form_Load decides the key mode: when it is nonzero, the unmasked lotação
' typed in txtCdLotacao is part of every key, and otherwise every query uses a single space.
' TrataMascaraLotacao refreshes that key in glfTeste before each query. Leitura, the four
' navigation buttons and sequencia all refill the shared snpLinhaTransporte recordset, and its EOF
' state later decides whether Grava inserts or updates and whether Exclui finds a row. Save and
' delete run between supBeginTrans and supCommitTrans and roll back when a statement fails or
' throws.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary
Imports SULibrary

''' <summary>
''' Holds the screen state in private fields that the event handlers below share, so the order in
''' which handlers run matters for what those fields contain.
''' </summary>
Public Class clrLinhaTransporte
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Break level from InstalacaoGeral.InQuebraValeTransporte. Zero means lines are not split by
    ''' lotação. A nonzero value turns lotação handling on and is also the NrNivel a lotação must
    ''' have.
    ''' </summary>
    Private glfInQuebraVale As Short
    ''' <summary>
    ''' Edit mask for lotação codes, loaded in Form_Load only when the break level is nonzero. It is
    ''' used to type, complete, re-mask and descend codes.
    ''' </summary>
    Private glfMascara As String = ""
    ''' <summary>
    ''' Passed as the second argument to every supTiraMascara call; nothing else in this class reads
    ''' it.
    ''' </summary>
    Private glfRetorno As Short
    ''' <summary>
    ''' Current lotação key for SQL. It holds the unmasked txtCdLotacao text in break mode, or one
    ''' space otherwise. TrataMascaraLotacao refreshes it, so that call must come before any query
    ''' that embeds this value.
    ''' </summary>
    Private glfTeste As String = ""
    ''' <summary>
    ''' cdOrganograma of the first Empresa row, loaded only in break mode; it scopes every Lotacao
    ''' query.
    ''' </summary>
    Private glfCdOrganograma As Short
    ''' <summary>
    ''' Print break control: the cdLotacao of the last row whose lotação heading was printed; reset
    ''' to empty before each listing.
    ''' </summary>
    Private glfLotacao2 As String = ""
    ''' <summary>
    ''' Code returned by AcessaLotacao during printing, shown masked in report column 1.
    ''' </summary>
    Private glfCdLotacao As String = ""
    ''' <summary>
    ''' Name set as a side effect of AcessaLotacao and printed next to glfCdLotacao.
    ''' </summary>
    Private glfNaLotacao As String = ""

    Private snpEmpresa As DAORecordset
    Private snpEmpresaTransporte As DAORecordset
    ''' <summary>
    ''' Shared recordset refilled by Leitura, by the navigation buttons and by sequencia. Grava and
    ''' Exclui read its EOF state, so whichever of these ran last decides what they see.
    ''' </summary>
    Private snpLinhaTransporte As DAORecordset
    Private snpInstalacaoValeTransporte As DAORecordset
    Private snpInstalacaoGeral As DAORecordset

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Looks up the Lotacao row for glfCdOrganograma and glfTeste. On a hit it stores the name in
    ''' glfNaLotacao and returns the code. When no row matches or the open fails, it returns empty
    ''' text and does not touch glfNaLotacao.
    ''' </summary>
    Private Function AcessaLotacao() As String
        Dim snpLotacao As DAORecordset

        If Not supCreateRecordset(
        String.Format("SELECT * 
            FROM Lotacao 
            WHERE cdOrganograma = {0} 
                AND cdLotacao = '{1}'",
        glfCdOrganograma, supDuplicaAspas(glfTeste)),
        0,
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpLotacao) Then
            Return ""
        End If
        ' The recordset is closed only when the open succeeded, because the failed-open path
        ' returns before this Try.
        Try
            If Not snpLotacao.EOF Then
                glfNaLotacao = snpLotacao("NmLotacao").Value
                Return snpLotacao("CdLotacao").Value
            Else
                Return ""
            End If
        Finally
            snpLotacao.Close()
        End Try
    End Function

    Public WithEvents mskCdEmpresaTransp As ISUMask

    Public Sub mskCdEmpresaTransp_ButtonClick()
        Try
            ' Lets pending window messages run before the lookup opens.
            Call VB6Methods.DoEvents6()

            ' Refreshes glfTeste so that the lookup receives the current lotação key through
            ' glbParametro.
            Call TrataMascaraLotacao()

            glbParametro = glfTeste

            Call ConsultaTabela("Empresas de Transporte", "")

            ' An empty glbItemSelect means nothing was picked, so any code already typed is kept.
            If glbItemSelect <> "" Then
                mskCdEmpresaTransp.Text = CType(glbItemSelect, String)
            End If

            ' When a code is present, its description is read, sequencia proposes the next free
            ' line code and focus moves to the line field; otherwise focus stays on the company
            ' field.
            If mskCdEmpresaTransp.Text <> "" Then
                mskCdEmpresaTransp.Description = LeituraEmpresaTransp(mskCdEmpresaTransp.Text)

                Call sequencia()

                Call supVoltaCampo(mskCdLinhaTransp)
            Else
                Call supVoltaCampo(mskCdEmpresaTransp)
            End If

            ' Restores the default mouse pointer.
            VB6Methods.Screen6.MousePointer = 0

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents mskCdLinhaTransp As ISUMask

    Public Sub mskCdLinhaTransp_ButtonClick()
        Try
            Call VB6Methods.DoEvents6()

            Call TrataMascaraLotacao()

            glbParametro = glfTeste
            ' glbParametro1 adds the company code to the lotação key already in glbParametro; Val
            ' turns empty text into 0.
            glbParametro1 = Val(mskCdEmpresaTransp.Text)

            Call ConsultaTabela("Linhas de Transporte", "")

            If glbItemSelect <> "" Then
                mskCdLinhaTransp.Text = CType(glbItemSelect, String)
            Else
                ' Clearing the code when nothing is picked sends the branch below to sequencia, so
                ' a new code is proposed instead of a record being read.
                mskCdLinhaTransp.Clear()
            End If

            'Caso haja dado selecionado, faz o que for pertinente com esse dado.
            If mskCdLinhaTransp.Text <> "" Then
                ' Leitura loads the chosen line and locks the key fields, so focus moves to the
                ' description.
                Call Leitura()

                Call supVoltaCampo(txtDsLinhaTransp)
            Else
                Call sequencia()

                Call supVoltaCampo(mskCdLinhaTransp)
            End If

            'Seta mouse para o formato default.
            VB6Methods.Screen6.MousePointer = 0

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents txtCdLotacao As ISUMask

    Public Sub txtCdLotacao_ButtonClick()
        Try
            Call VB6Methods.DoEvents6()

            ' Configures the generic lookup through globals before supConsultaTabela runs. The SQL
            ' lists only lotações of the main organogram whose NrNivel equals the break level, so
            ' a lotação at another level cannot be picked here.
            glbTituloConsulta = "Lotação"
            glbNomeTabela = "Lotacao"
            glbCampo = "[cdLotacao][nmLotacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "30 50"
            glbRetorno = "cdLotacao"
            glbSQL = "Select * from Lotacao where cdOrganograma = " & glfCdOrganograma &
                " and NrNivel = " & glfInQuebraVale &
                " order by CdLotacao"
            glbNomeDatabase = ""
            ' The lookup reuses the connection string of the company ODBC database.
            modSUSQL.glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' The lookup returns the raw cdLotacao, so it is re-masked with glfMascara before
                ' it is shown and validated.
                txtCdLotacao.Text = supEditaMascara(CType(glbItemSelect, String), glfMascara)

                Call LeituraLotacao()

                Call supVoltaCampo(mskCdEmpresaTransp)
            Else
                Call supVoltaCampo(txtCdLotacao)
            End If

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents mskTpTransporte As ISUMask

    Public Sub mskTpTransporte_ButtonClick()
        Try
            Call VB6Methods.DoEvents6()

            ' Opens the transport type lookup; the value picked comes back in glbItemSelect.
            Call ConsultaTabela("Meio de Transporte", "")

            If glbItemSelect <> "" Then
                mskTpTransporte.Text = CType(glbItemSelect, String)
            Else
                ' When nothing is picked, focus stays on the field and the description lookup is
                ' skipped.
                Call supVoltaCampo(mskTpTransporte)
                Exit Sub
            End If

            If mskTpTransporte.Text = "" Then
                Call supVoltaCampo(mskTpTransporte)
            Else
                mskTpTransporte.Description = ProcuraTipoTransp(mskTpTransporte.Text)

                ' Focus jumps to the button bar only when Grava is enabled; otherwise focus is
                ' left where it was.
                If sbbButtonBar.Buttons.Item("Grava").Enabled = True Then
                    Call supVoltaCampo(sbbButtonBar)
                End If
            End If

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public Sub sbbButtonBar_Exclui()
        Try
            ' Without delete permission the handler stops silently.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If

            ' A blank description stops the delete before any query runs and sends the user back
            ' to that field.
            If Trim(txtDsLinhaTransp.Text) = "" Then
                Call supVoltaCampo(txtDsLinhaTransp)

                Exit Sub
            End If

            ' The EOF test checks whatever query last filled snpLinhaTransporte, normally the row
            ' loaded by Leitura or by a navigation button.
            If snpLinhaTransporte.EOF Then

                Call supSMsgBox("Registro não existe para exclusão.", MsgBoxStyle.Exclamation)

                Call supVoltaCampo(txtDsLinhaTransp)

                Exit Sub
            End If

            ' Refreshes glfTeste so the WHERE clause targets the lotação that is currently on
            ' screen.
            Call TrataMascaraLotacao()

            ' One WHERE clause with the full three-part key serves both the employee check and
            ' every DELETE below. Quotes in the lotação are doubled, and Val turns the code texts
            ' into numbers.
            Dim whereBasico As String = String.Format(
                "WHERE CdEmpresaTransp = {0} AND CdLinhaTransp = {1} AND CdLotacao = '{2}'",
                Val(mskCdEmpresaTransp.Text), Val(mskCdLinhaTransp.Text), supDuplicaAspas(glfTeste))
            Dim perguntaExclusao As String

            ' Linked employees only change the wording of the question; the delete is still
            ' allowed.
            If ExisteFuncionarioLinha(whereBasico) Then
                perguntaExclusao = "Existe Funcionário cadastrado nesta linha de transporte, confirma a exclusão?"
            Else
                perguntaExclusao = "Confirma a exclusão?"
            End If

            ' The question has only Yes and No buttons, and only No cancels the delete.
            If supFMsgBox(perguntaExclusao, vbQuestion + vbYesNo + vbDefaultButton1, 0) = vbNo Then
                Call supVoltaCampo(txtDsLinhaTransp)
                Exit Sub
            End If

            Try
                modSUSQL.supBeginTrans()

                ' Rows in LinhaPeriodo, FuncionarioLinha and MovimentoTransporte are deleted
                ' before the LinhaTransporte row, all inside the same transaction.
                Dim deletLinhaPeriodo As String = String.Format(
                    "DELETE FROM LinhaPeriodo {0}",
                    whereBasico)
                Dim deletFuncionarioLinha As String = String.Format(
                    "DELETE FROM FuncionarioLinha {0}",
                    whereBasico)
                ' Only movements with DtRefDesconto on or after glbDtRef are deleted, and earlier
                ' movements stay. The date is written between # signs in mm/dd/yyyy order, the
                ' Jet/Access literal form, so day 5 of month 3 becomes 03/05.
                Dim deletMovimentoTransporte As String = String.Format(
                    "DELETE FROM MovimentoTransporte {0} AND DtRefDesconto >= #{1}#",
                    whereBasico, VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0))
                Dim deletLinhaTransporte As String = String.Format(
                    "DELETE FROM LinhaTransporte {0}",
                    whereBasico)

                ' OrElse stops at the first statement that fails, so later deletes are never sent
                ' and the work is rolled back. Exit Sub then leaves the form unchanged.
                If supCreateRecordset(deletLinhaPeriodo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenSnapshot, glbPlataforma) = False OrElse
                    supCreateRecordset(deletFuncionarioLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenSnapshot, glbPlataforma) = False OrElse
                    supCreateRecordset(deletMovimentoTransporte, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenSnapshot, glbPlataforma) = False OrElse
                    supCreateRecordset(deletLinhaTransporte, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenSnapshot, glbPlataforma) = False Then

                    'Desfaz transação.
                    Call modSUSQL.supRollback()

                    Exit Sub
                End If

                ' Runs inside the transaction before the commit, with the same arguments that
                ' Grava uses after a save.
                Call DeletaFiltroResultadoCod(0, 0, 39)

                'Encerra transação.
                Call modSUSQL.supCommitTrans()

                ' The log entry takes the deleted line's key from snpLinhaTransporte after the
                ' commit.
                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC LINHATRANSPORTE - CdLotacao:" & snpLinhaTransporte("cdLotacao").Value & " ;CdEmpresaTransp:" & snpLinhaTransporte("CdEmpresaTransp").Value & " ;CdLinhaTransp:" & snpLinhaTransporte("CdLinhaTransp").Value)
            Catch
                'Desfaz transação.
                Call supRollback()

                ' An exception rolls back and is rethrown to the outer handler, so the form is not
                ' cleared.
                Throw
            End Try

            'Limpa tela.
            Call supLimpaForm(Me.Form)

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        Try
            ' In break mode a lotação is required and must resolve through LeituraLotacao, which
            ' fills txtCdLotacao.Description; an empty description blocks the save.
            If glfInQuebraVale Then
                If txtCdLotacao.Text = "" Then
                    supSMsgBox("Falta informar a Lotação.", vbExclamation)
                    Call supVoltaCampo(txtCdLotacao)
                    Exit Sub
                Else
                    Call LeituraLotacao()

                    If txtCdLotacao.Description = "" Then
                        supSMsgBox("Lotação Inválida.", vbExclamation)
                        Call supVoltaCampo(txtCdLotacao)
                        Exit Sub
                    End If
                End If
            End If

            'Verifica codigo
            If mskCdEmpresaTransp.Text = "" Or Val(mskCdEmpresaTransp.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(mskCdEmpresaTransp)
                Exit Sub
            End If

            ' The company must exist under the lotação key in glfTeste, because
            ' LeituraEmpresaTransp filters by it; an empty description means no such company.
            mskCdEmpresaTransp.Description = LeituraEmpresaTransp(mskCdEmpresaTransp.Text)

            If mskCdEmpresaTransp.Description = "" Then
                supSMsgBox("Empresa de Transporte não cadastrada.", vbExclamation)
                Call supVoltaCampo(mskCdEmpresaTransp)
                Exit Sub
            End If

            'verifica Linha de transporte.
            If Trim(txtDsLinhaTransp.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(txtDsLinhaTransp)
                Exit Sub
            End If

            'Verifica codigo
            If mskTpTransporte.Text = "" Or Val(mskTpTransporte.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(mskTpTransporte)
                Exit Sub
            End If

            ' The transport type must exist in TipoTransporte; an empty description blocks the
            ' save.
            mskTpTransporte.Description = ProcuraTipoTransp(mskTpTransporte.Text)

            If mskTpTransporte.Description = "" Then
                supSMsgBox("Meio de Transporte não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskTpTransporte)
                Exit Sub
            End If

            ' Authorization is checked only after every field check has passed, so a user without
            ' permission still sees the validation messages.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Exit Sub
            End If

            ' Refreshes glfTeste right before the SQL is built, so the saved key matches the
            ' screen.
            Call TrataMascaraLotacao()

            'Inicia transação.
            Call modSUSQL.supBeginTrans()
            Try
                Dim inclusao As Short
                Dim sql As String

                ' EOF on the recordset left by Leitura or navigation means no row with this key
                ' exists, so the record is inserted; otherwise it is updated.
                If snpLinhaTransporte.EOF Then
                    ' inclusao is a Short, so True stores -1, and the If() in the log line treats
                    ' any nonzero value as true.
                    inclusao = True

                    sql = String.Format(
                    "INSERT INTO LinhaTransporte 
                        (
                        	cdLotacao
                        	,CdEmpresaTransp
                        	,CdLinhaTransp
                        	,DsLinhaTransp
                        	,TpTransporte
                        )
                        VALUES
                        (
                        	'{0}'
                        	,{1}
                        	,{2}
                        	,'{3}'
                        	,{4}
                        )",
                    supDuplicaAspas(glfTeste),
                    Val(mskCdEmpresaTransp.Text),
                    Val(mskCdLinhaTransp.Text),
                    supDuplicaAspas(txtDsLinhaTransp.Text),
                    Val(mskTpTransporte.Text))
                Else
                    inclusao = False

                    ' The key columns are written with the same values the WHERE clause matches.
                    ' In practice only the description and the transport type change.
                    sql = String.Format(
                    "UPDATE LinhaTransporte
                        SET cdLotacao = '{0}'
                        	,CdEmpresaTransp = {1}
                        	,CdLinhaTransp = {2}
                        	,DsLinhaTransp = '{3}'
                        	,TpTransporte = {4}
                        WHERE CdLotacao = '{5}'
                        	AND CdEmpresaTransp = {6}
                        	AND CdLinhaTransp = {7}",
                    supDuplicaAspas(glfTeste),
                    Val(mskCdEmpresaTransp.Text),
                    Val(mskCdLinhaTransp.Text),
                    supDuplicaAspas(txtDsLinhaTransp.Text),
                    Val(mskTpTransporte.Text),
                    supDuplicaAspas(glfTeste),
                    Val(mskCdEmpresaTransp.Text),
                    Val(mskCdLinhaTransp.Text))
                End If

                ' A failed statement rolls back and exits without clearing the form, so the
                ' entered data stays on screen.
                If Not supCreateRecordset(
                sql,
                0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                RecordsetTypeEnum.dbOpenSnapshot, glbPlataforma) Then

                    'Desfaz transação.
                    Call supRollback()

                    Exit Sub
                End If

                ' The log entry is written before the commit, inside the transaction.
                Call supLogAtualizacao(sbbButtonBar.Menu, If(inclusao, "INC", "ALT") & "  LINHATRANSPORTE - CdLotacao:" & glfTeste & " ;CdEmpresaTransp:" & mskCdEmpresaTransp.Text & " ;CdLinhaTransp:" & mskCdLinhaTransp.Text)

                Call DeletaFiltroResultadoCod(0, 0, 39)

                'Encerra transação.
                Call modSUSQL.supCommitTrans()
            Catch
                'Desfaz transação.
                Call modSUSQL.supRollback()

                Throw
            End Try

            'Limpar tela depois do commt.
            Call supLimpaForm(Me.Form)
            ' After the form is cleared, sequencia proposes the next free line code and focus
            ' returns to the line field.
            Call sequencia()

            Call supVoltaCampo(mskCdLinhaTransp)

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Imprime()
        Dim lfiLinhas As Short
        Dim lfiEmpresas As Short
        Dim snpLinhaTransporteImp As DAORecordset
        Dim lfiEmpresa2 As Short

        Try
            ' Without break mode only rows whose lotação is one space are listed. With break mode
            ' every row is listed, ordered by lotação, so the break logic below sees each lotação
            ' as one run.
            If glfInQuebraVale = 0 Then
                If Not supCreateRecordset(
                "SELECT * FROM LinhaTransporte WHERE CdLotacao = ' ' ORDER BY CdEmpresaTransp, CdLinhaTransp",
                0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpLinhaTransporteImp) Then Exit Sub
            Else
                If Not supCreateRecordset(
                "SELECT * FROM LinhaTransporte ORDER BY CdLotacao, CdEmpresaTransp, CdLinhaTransp",
                0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpLinhaTransporteImp) Then Exit Sub
            End If

            Try
                ' An empty result shows a message and the Finally block still closes the
                ' recordset.
                If snpLinhaTransporteImp.EOF Then

                    Call supSMsgBox("Não há dados para impressão.", vbExclamation)

                    Exit Sub
                End If

                ' The report header is built from glbNomeEmpresa and glbDtRef as mm/yyyy; a False
                ' return ends the listing before any line is printed.
                If supInicializaRelatorio(39, "<@" & glbNomeEmpresa & "@><@Data Ref. " & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then
                    Exit Sub
                End If

                'Inicializa variáveis usadas para controle de quebras.
                glfLotacao2 = ""

                ' Each pass fills glbColunas 1 to 7 and prints one detail line. The lotação and
                ' company columns carry text only on the row where their value changes and are
                ' blank otherwise.
                While Not snpLinhaTransporteImp.EOF
                    ' A cancelled report stops the loop, but the totals and supFinalizaRelatorio
                    ' still run.
                    If glbRelatorioCancelado Then Exit While

                    If glfInQuebraVale = 0 Then
                        glbColunas(1).dsTexto = " "
                        glbColunas(2).dsTexto = " "
                        ' Keeps glfTeste at one space, so LeEmpresaTransp reads companies under
                        ' the same key the rows were filtered by.
                        glfTeste = Space(1)
                    Else
                        'Verifica  Lotação.
                        If glfLotacao2 <> snpLinhaTransporteImp("cdLotacao").Value Then
                            ' A new lotação starts with a blank separator line.
                            supImprimeLinha(" ", "")

                            'Atribui novo valor à quebra.
                            glfLotacao2 = snpLinhaTransporteImp("cdLotacao").Value

                            ' AcessaLotacao uses glfTeste, which TrataMascaraLotacao takes from
                            ' the txtCdLotacao text. Its result fills column 1 as the masked code,
                            ' a dash and the name.
                            Call TrataMascaraLotacao()

                            glfCdLotacao = AcessaLotacao()

                            glbColunas(1).dsTexto = supEditaMascara(glfCdLotacao, glfMascara) & "-" & glfNaLotacao
                            glbColunas(2).dsTexto = " "

                            'Inicializa valor de controle.
                            lfiEmpresa2 = 0
                        Else
                            glbColunas(1).dsTexto = " "
                            glbColunas(2).dsTexto = " "
                        End If
                    End If

                    'Verifica Empresa de Transporte.
                    If lfiEmpresa2 <> snpLinhaTransporteImp("CdEmpresaTransp").Value Then
                        'Atribui nova quebra.
                        lfiEmpresa2 = snpLinhaTransporteImp("CdEmpresaTransp").Value

                        ' This counts company breaks, not distinct companies. lfiEmpresa2 is reset
                        ' to 0 at each lotação break, so a company listed under two lotações is
                        ' counted twice.
                        lfiEmpresas = lfiEmpresas + 1

                        Call TrataMascaraLotacao()

                        ' Column 3 shows the company code, a dash and the description read under
                        ' the current glfTeste.
                        glbColunas(3).dsTexto = CStr(snpLinhaTransporteImp("CdEmpresaTransp").Value) & "-" & LeEmpresaTransp(lfiEmpresa2)
                        glbColunas(4).dsTexto = " "
                    Else
                        glbColunas(3).dsTexto = " "
                        glbColunas(4).dsTexto = " "
                    End If

                    'Imprime linha Linha de Transporte.
                    glbColunas(5).dsTexto = CStr(snpLinhaTransporteImp("CdLinhaTransp").Value) & "-" & snpLinhaTransporteImp("DsLinhaTransp").Value
                    glbColunas(6).dsTexto = " "
                    ' Column 7 shows the transport type code and its description, looked up again
                    ' for every row.
                    glbColunas(7).dsTexto = CStr(snpLinhaTransporteImp("TpTransporte").Value) & "-" & ProcuraTipoTransp(snpLinhaTransporteImp("TpTransporte").Value)

                    'Imprime uma linha no detalhe.
                    supMontaImprimeLinhaDetalhe()

                    'incrementa contador de linhas.
                    lfiLinhas = lfiLinhas + 1

                    ' Moves on to the next row; lfiLinhas has already counted this one.
                    Call snpLinhaTransporteImp.MoveNext()
                End While

                ' Totals are printed after the loop, including when it ended by cancellation.
                supImprimeLinha("Total de Linhas listadas............. " & lfiLinhas, "")
                supImprimeLinha("Total de Empresas listadas........... " & lfiEmpresas, "")

                'Finaliza relatório.
                Call supFinalizaRelatorio(Nothing)
            Finally
                ' Closes the report recordset whether the listing finished, returned early or
                ' threw.
                Call snpLinhaTransporteImp.Close()
            End Try

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        Finally
            ' Focus after printing follows the screen state: the description if the keys are
            ' locked, else the line code if it is filled, else the company. The lotação field gets
            ' focus only when break mode is on and that field is empty.
            If mskCdLinhaTransp.Enabled = False Then
                Call supVoltaCampo(txtDsLinhaTransp)
            Else
                If mskCdLinhaTransp.Text <> "" Then
                    Call supVoltaCampo(mskCdLinhaTransp)
                Else
                    If mskCdEmpresaTransp.Text <> "" Then
                        Call supVoltaCampo(mskCdEmpresaTransp)
                    Else
                        If txtCdLotacao.Text = "" And glfInQuebraVale <> 0 Then
                            Call supVoltaCampo(txtCdLotacao)
                        Else
                            Call supVoltaCampo(mskCdEmpresaTransp)
                        End If
                    End If
                End If
            End If
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            ' Both buttons are disabled before the clear, and Limpa_Form disables them again.
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            ' Limpa_Form keeps the company and the lotação while a line code is on screen. A
            ' second click, with the code now empty, clears them as well.
            Call Limpa_Form()

            ' The lotação field receives focus only in break mode and only when it is empty.
            If txtCdLotacao.Text = "" And glfInQuebraVale <> 0 Then
                Call supVoltaCampo(txtCdLotacao)
            Else
                Call supVoltaCampo(mskCdEmpresaTransp)
            End If

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents cmdLinhaAnterior As ISUCommandButton

    Public Sub cmdLinhaAnterior_Click()
        Try
            ' Ignores the event unless this button is the form's active control.
            If Me.Form.ActiveControl6 IsNot cmdLinhaAnterior Then Exit Sub

            VB6Methods.Screen6.MousePointer = vbHourglass

            ' trata masdcara de Lotação.
            Call TrataMascaraLotacao()

            ' Selects lines of the same lotação and company with a lower code, highest first. An
            ' empty code gives Val 0, so only negative codes would qualify.
            If Not supCreateRecordset(
            "Select * from LinhaTransporte WHERE CdLotacao = '" & supDuplicaAspas(glfTeste) & "' and CdEmpresaTransp = " & Val(mskCdEmpresaTransp.Text) & " and CdLinhaTransp < " & Val(mskCdLinhaTransp.Text) & " order by CdLinhaTransp DESC",
            0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpLinhaTransporte) Then
                Call snpLinhaTransporte.Close()
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            If snpLinhaTransporte.EOF Then
                Call supVoltaCampo(txtDsLinhaTransp)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            ' MovePrevious from the first row lands on BOF, and the check below returns to the
            ' first row, so the nearest lower code is shown. Example: with codes 1, 3 and 7 and
            ' code 7 on screen, the rows are 3 and 1; MovePrevious hits BOF and MoveFirst shows 3.
            If mskCdLinhaTransp.Text = "" Then
                Call snpLinhaTransporte.MoveFirst()
            Else
                Call snpLinhaTransporte.MovePrevious()
            End If
            If snpLinhaTransporte.BOF Then
                Call snpLinhaTransporte.MoveFirst()
            End If

            ' The found row replaces all four fields, including the company code.
            mskCdEmpresaTransp.Text = snpLinhaTransporte("CdEmpresaTransp").Value
            mskCdLinhaTransp.Text = snpLinhaTransporte("CdLinhaTransp").Value
            txtDsLinhaTransp.Text = snpLinhaTransporte("DsLinhaTransp").Value
            mskTpTransporte.Text = snpLinhaTransporte("TpTransporte").Value

            mskTpTransporte.Description = ProcuraTipoTransp(mskTpTransporte.Text)

            ' Delete and save follow the permission helpers. The keys are then locked, so a save
            ' updates this row.
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskCdEmpresaTransp.Enabled = False
            mskCdLinhaTransp.Enabled = False
            If glfInQuebraVale Then
                txtCdLotacao.Enabled = False
            End If

            Call supVoltaCampo(txtDsLinhaTransp)

            Me.cmdLinhaAnterior.Enabled = True

            VB6Methods.Screen6.MousePointer = 0

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents cmdPrimeiraLinha As ISUCommandButton

    Public Sub cmdPrimeiraLinha_Click()
        Try
            If Me.Form.ActiveControl6 IsNot cmdPrimeiraLinha Then Exit Sub

            VB6Methods.Screen6.MousePointer = vbHourglass

            Call TrataMascaraLotacao()

            Dim lfwQuery As String

            ' The subquery takes the lowest line code of zero or more for the current lotação and
            ' company. The outer query selects LinhaTransporte rows with that code, and the first
            ' row returned is shown.
            lfwQuery = "Select * from LinhaTransporte WHERE cdLinhaTransp in"
            lfwQuery = lfwQuery & " (Select min(cdLinhaTransp) from LinhaTransporte WHERE CdLotacao = '" & supDuplicaAspas(glfTeste) & "' and CdEmpresaTransp = " & Val(mskCdEmpresaTransp.Text) & " and CdLinhaTransp >= " & 0 & ")"

            If Not supCreateRecordset(
            lfwQuery,
            0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpLinhaTransporte) Then
                Call supSMsgBox("Não há dados para impressão.", vbExclamation)
                Call supVoltaCampo(mskCdLinhaTransp)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            ' No matching code means no row is loaded, and focus returns to the line field.
            If snpLinhaTransporte.EOF Then
                Call snpLinhaTransporte.Close()
                Call supSMsgBox("Não há dados para impressão.", vbExclamation)
                Call supVoltaCampo(mskCdLinhaTransp)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            ' The found row replaces all four fields, including the company code.
            mskCdEmpresaTransp.Text = snpLinhaTransporte("CdEmpresaTransp").Value
            mskCdLinhaTransp.Text = snpLinhaTransporte("CdLinhaTransp").Value
            txtDsLinhaTransp.Text = snpLinhaTransporte("DsLinhaTransp").Value
            mskTpTransporte.Text = snpLinhaTransporte("TpTransporte").Value

            mskTpTransporte.Description = ProcuraTipoTransp(mskTpTransporte.Text)

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskCdEmpresaTransp.Enabled = False
            mskCdLinhaTransp.Enabled = False
            If glfInQuebraVale Then
                txtCdLotacao.Enabled = False
            End If

            Call supVoltaCampo(txtDsLinhaTransp)

            Me.cmdPrimeiraLinha.Enabled = True

            VB6Methods.Screen6.MousePointer = 0

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents cmdProximaLinha As ISUCommandButton

    Public Sub cmdProximaLinha_Click()
        Try
            If Me.Form.ActiveControl6 IsNot cmdProximaLinha Then Exit Sub

            VB6Methods.Screen6.MousePointer = vbHourglass

            Call TrataMascaraLotacao()

            ' The >= filter keeps the current row first, so MoveNext steps past it. An empty code
            ' gives Val 0, and MoveFirst then shows the lowest code.
            If Not supCreateRecordset(
            "Select * from LinhaTransporte WHERE CdLotacao = '" & supDuplicaAspas(glfTeste) & "' and CdEmpresaTransp = " & Val(mskCdEmpresaTransp.Text) & " and CdLinhaTransp >= " & Val(mskCdLinhaTransp.Text) & " order by CdLinhaTransp",
            0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpLinhaTransporte) Then
                VB6Methods.Screen6.MousePointer = 0
                Call supSMsgBox("Não há dados para impressão.", vbExclamation)
                Call supVoltaCampo(mskCdLinhaTransp)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            If snpLinhaTransporte.EOF Then
                Call snpLinhaTransporte.Close()
                Call supVoltaCampo(mskCdLinhaTransp)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            If mskCdLinhaTransp.Text = "" Then
                Call snpLinhaTransporte.MoveFirst()
            Else
                Call snpLinhaTransporte.MoveNext()
            End If
            ' Past the end, MoveLast shows the last row. Example with codes 1, 3 and 7: code 3 on
            ' screen gives rows 3 and 7 and shows 7. Code 7 on screen hits EOF after MoveNext and
            ' shows 7 again. Code 4, which is not stored, gives row 7 alone and also shows 7.
            If snpLinhaTransporte.EOF Then
                Call snpLinhaTransporte.MoveLast(0)
            End If

            mskCdEmpresaTransp.Text = snpLinhaTransporte("CdEmpresaTransp").Value
            mskCdLinhaTransp.Text = snpLinhaTransporte("CdLinhaTransp").Value
            txtDsLinhaTransp.Text = snpLinhaTransporte("DsLinhaTransp").Value
            mskTpTransporte.Text = snpLinhaTransporte("TpTransporte").Value

            mskTpTransporte.Description = ProcuraTipoTransp(mskTpTransporte.Text)

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskCdEmpresaTransp.Enabled = False
            mskCdLinhaTransp.Enabled = False
            If glfInQuebraVale Then
                txtCdLotacao.Enabled = False
            End If

            Call supVoltaCampo(txtDsLinhaTransp)

            Me.cmdProximaLinha.Enabled = True

            VB6Methods.Screen6.MousePointer = 0

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents cmdUltimaLinha As ISUCommandButton

    Public Sub cmdUltimaLinha_Click()
        Try
            If Me.Form.ActiveControl6 IsNot cmdUltimaLinha Then Exit Sub

            VB6Methods.Screen6.MousePointer = vbHourglass

            Call TrataMascaraLotacao()

            Dim lfwQuery As String

            lfwQuery = "Select * from LinhaTransporte WHERE cdLinhaTransp in"
            ' Same shape as cmdPrimeiraLinha, but the subquery takes the highest line code for the
            ' current lotação and company.
            lfwQuery = lfwQuery & " (Select max(cdLinhaTransp) from LinhaTransporte WHERE CdLotacao = '" & supDuplicaAspas(glfTeste) & "' and CdEmpresaTransp = " & Val(mskCdEmpresaTransp.Text) & " and CdLinhaTransp >= " & 0 & ")"

            If Not supCreateRecordset(
            lfwQuery,
            0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpLinhaTransporte) Then
                Call supSMsgBox("Não há dados para impressão.", vbExclamation)
                Call supVoltaCampo(mskCdLinhaTransp)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            ' No matching code means no row is loaded, and focus returns to the line field.
            If snpLinhaTransporte.EOF Then
                Call snpLinhaTransporte.Close()
                Call supSMsgBox("Não há dados para impressão.", vbExclamation)
                Call supVoltaCampo(mskCdLinhaTransp)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            mskCdEmpresaTransp.Text = snpLinhaTransporte("CdEmpresaTransp").Value
            mskCdLinhaTransp.Text = snpLinhaTransporte("CdLinhaTransp").Value
            txtDsLinhaTransp.Text = snpLinhaTransporte("DsLinhaTransp").Value
            mskTpTransporte.Text = snpLinhaTransporte("TpTransporte").Value

            mskTpTransporte.Description = ProcuraTipoTransp(mskTpTransporte.Text)

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskCdEmpresaTransp.Enabled = False
            mskCdLinhaTransp.Enabled = False
            If glfInQuebraVale Then
                txtCdLotacao.Enabled = False
            End If

            Call supVoltaCampo(txtDsLinhaTransp)

            Me.cmdUltimaLinha.Enabled = True

            VB6Methods.Screen6.MousePointer = 0

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me.Form)

            ' The hourglass stays until the end of the load; the early exits close the form
            ' instead.
            VB6Methods.Screen6.MousePointer = vbHourglass

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            ' Recupera Instalacao Geral.
            If Not supCreateRecordset(
            "SELECT * FROM InstalacaoGeral",
            DAOEnums.RecordsetOptionEnum.dbFailOnError,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpInstalacaoGeral) Then
                Call supSMsgBox("Instalação Geral não está cadastrada.", vbExclamation)
                Call SendKeys("^{F4}", False)
                Exit Sub
            End If

            Try
                ' InstalacaoGeral must have a row with a non-null, non-blank
                ' InQuebraValeTransporte. Otherwise a message is shown and Ctrl+F4 is sent to
                ' close the form.
                If snpInstalacaoGeral.EOF Then
                    Call supSMsgBox("Instalação Geral não está cadastrada.", vbExclamation)
                    Call snpInstalacaoGeral.Close()
                    Call SendKeys("^{F4}", False)
                    Exit Sub
                End If

                If IsNull(snpInstalacaoGeral("InQuebraValeTransporte").Value) Then
                    supSMsgBox("Indicador de quebra do Vale Transporte na Instalação não está cadastrado.", vbExclamation)
                    Call snpInstalacaoGeral.Close()
                    Call SendKeys("^{F4}", False)
                    Exit Sub
                End If

                ' Appending empty text turns the value into a string, so Trim can test it for
                ' blanks.
                If Trim(snpInstalacaoGeral("InQuebraValeTransporte").Value & "") = "" Then
                    supSMsgBox("Indicador de quebra do Vale Transporte na Instalação não está cadastrado.", vbExclamation)
                    Call snpInstalacaoGeral.Close()
                    Call SendKeys("^{F4}", False)
                    Exit Sub
                End If

                ' Only the first InstalacaoGeral row is used; the value is stored in a Short.
                glfInQuebraVale = snpInstalacaoGeral("InQuebraValeTransporte").Value
            Finally
                Call snpInstalacaoGeral.Close()
            End Try

            ' A failed open of InstalacaoValeTransporte closes the form without a message; an
            ' empty table closes it with one.
            If Not supCreateRecordset(
            "SELECT * FROM InstalacaoValeTransporte",
            0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpInstalacaoValeTransporte) Then
                Call SendKeys("^{F4}", False)
                Exit Sub
            End If

            Try
                If snpInstalacaoValeTransporte.EOF Then
                    Call supSMsgBox("Falta Parametrização do Vale Transporte.", vbExclamation)
                    Call SendKeys("^{F4}", False)
                    Exit Sub
                End If
            Finally
                Call snpInstalacaoValeTransporte.Close()
            End Try

            ' Without break mode the lotação field is hidden, and glfCdOrganograma and glfMascara
            ' stay at their initial values.
            If glfInQuebraVale = False Then
                txtCdLotacao.Visible = False
            Else
                glfCdOrganograma = ProcuraOrganogramaPrincipal()
                glfMascara = ProcuraMascaraLotacao(glfCdOrganograma)
            End If

            ' Leaves the screen empty, with the key fields enabled and Grava and Exclui disabled.
            Call Limpa_Form()

            VB6Methods.Screen6.MousePointer = 0

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns DsEmpresaTransp for the company code under the lotação key in glfTeste. It returns
    ''' empty text when the open fails or no row matches. The query is the same as in
    ''' LeituraEmpresaTransp, and both use the snpEmpresaTransporte field.
    ''' </summary>
    Private Function LeEmpresaTransp(ByVal pEmp As Object) As String
        If Not supCreateRecordset(String.Format(
        "SELECT 
                DsEmpresaTransp 
            FROM EmpresaTransporte 
            WHERE CdLotacao = '{0}' 
                AND CdEmpresaTransp = {1}",
        supDuplicaAspas(glfTeste), Val(pEmp)),
        0,
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpEmpresaTransporte) Then
            Return ""
        End If

        Try
            If snpEmpresaTransporte.EOF = False Then
                Return snpEmpresaTransporte("DsEmpresaTransp").Value
            Else
                Return ""
            End If
        Finally
            Call snpEmpresaTransporte.Close()
        End Try
    End Function

    ''' <summary>
    ''' Reads the line with the full key into the shared snpLinhaTransporte and locks the key fields
    ''' whether or not a row exists, so a new code is also fixed for Grava's insert. The
    ''' description, the type and Exclui are filled only when a row is found. A failed open exits
    ''' before anything changes.
    ''' </summary>
    Private Sub Leitura()
        'Trata mascara da Lotação.
        Call TrataMascaraLotacao()

        If Not supCreateRecordset(
        String.Format(
        "SELECT * 
            FROM LinhaTransporte 
            WHERE CdLotacao = '{0}' 
                AND CdEmpresaTransp = {1} 
                AND CdLinhaTransp = {2}",
        supDuplicaAspas(glfTeste), Val(mskCdEmpresaTransp.Text), Val(mskCdLinhaTransp.Text)),
        0,
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpLinhaTransporte) Then Exit Sub

        'Verifica se registro existe.
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        ' The key fields stay locked until Limpa_Form enables them again.
        mskCdLinhaTransp.Enabled = False
        mskCdEmpresaTransp.Enabled = False
        If glfInQuebraVale Then
            txtCdLotacao.Enabled = False
        End If

        ' With no row found, the description and type keep what the user typed and Exclui stays as
        ' it was.
        If snpLinhaTransporte.EOF = False Then
            txtDsLinhaTransp.Text = snpLinhaTransporte("DsLinhaTransp").Value
            mskTpTransporte.Text = snpLinhaTransporte("TpTransporte").Value

            mskTpTransporte.Description = ProcuraTipoTransp(mskTpTransporte.Text)

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Used by the company field and by Grava. An empty result means the company is not registered
    ''' under the current lotação key.
    ''' </summary>
    Private Function LeituraEmpresaTransp(ByVal pEmp As Object) As String
        If Not supCreateRecordset(String.Format(
        "SELECT 
                DsEmpresaTransp 
            FROM EmpresaTransporte 
            WHERE CdLotacao = '{0}' 
                AND CdEmpresaTransp = {1}",
        supDuplicaAspas(glfTeste), Val(pEmp)),
        0,
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpEmpresaTransporte) Then
            Return ""
        End If

        Try
            If snpEmpresaTransporte.EOF = False Then
                Return snpEmpresaTransporte("DsEmpresaTransp").Value
            Else
                Return ""
            End If
        Finally
            Call snpEmpresaTransporte.Close()
        End Try
    End Function

    ''' <summary>
    ''' Resolves the masked lotação to its name in txtCdLotacao.Description, under glfCdOrganograma.
    ''' A row whose nrNivel differs from the break level only raises a message. No row clears the
    ''' name and shows a message. A failed open does nothing.
    ''' </summary>
    Private Sub LeituraLotacao()
        Dim snpLotacao As DAORecordset

        Call TrataMascaraLotacao()

        If supCreateRecordset(
        String.Format(
        "SELECT * 
            FROM Lotacao 
            WHERE cdOrganograma = {0} 
                AND cdLotacao = '{1}'",
        glfCdOrganograma, supDuplicaAspas(glfTeste)),
        0,
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpLotacao) = True Then

            If snpLotacao.EOF = False Then
                If snpLotacao("nrNivel").Value <> glfInQuebraVale Then
                    supSMsgBox("Lotação incompatível com o nível de quebra do Vale Transporte na Instalação.", vbExclamation)
                    Exit Sub
                Else
                    txtCdLotacao.Description = snpLotacao("nmLotacao").Value
                End If
            Else
                txtCdLotacao.Description = ""
                supSMsgBox("Lotação não cadastrada.", vbExclamation)
            End If
        End If
    End Sub

    Private Sub Limpa_Form()
        Try
            ' An empty line code means no line is on screen, so the company and the lotação are
            ' cleared too. With a code present they are kept, so another line can be entered under
            ' them.
            If mskCdLinhaTransp.Text = "" Then
                mskCdEmpresaTransp.Clear()
                If glfInQuebraVale Then
                    txtCdLotacao.Clear()
                End If
            End If

            'Limpa os campos.
            mskCdEmpresaTransp.Description = ""
            ' The line fields are always cleared; the company description is reset even when its
            ' code is kept.
            mskCdLinhaTransp.Clear()
            txtDsLinhaTransp.Clear()
            mskTpTransporte.Clear()

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            ' Unlocks the key fields that Leitura and the navigation buttons lock.
            mskCdEmpresaTransp.Enabled = True
            mskCdLinhaTransp.Enabled = True
            If glfInQuebraVale Then
                txtCdLotacao.Enabled = True
            End If

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskCdEmpresaTransp_Leave()
        Try
            ' When supValidaCampo rejects the leave, the handler stops without any checks.
            If supValidaCampo(mskCdEmpresaTransp) = False Then Exit Sub

            Call TrataMascaraLotacao()

            'Verifica Empresa de Transporte.
            If mskCdEmpresaTransp.Text = "" Or Val(mskCdEmpresaTransp.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(mskCdEmpresaTransp)
                Exit Sub
            End If

            mskCdEmpresaTransp.Description = LeituraEmpresaTransp(mskCdEmpresaTransp.Text)

            If mskCdEmpresaTransp.Description = "" Then
                supSMsgBox("Empresa de Transporte não cadastrada.", vbExclamation)
                Call supVoltaCampo(mskCdEmpresaTransp)
            Else
                ' A valid company proposes the next free line code.
                Call sequencia()
            End If

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskCdLinhaTransp_Enter()
        Try
            If mskCdEmpresaTransp.Text = "" Then Exit Sub

            ' Outside break mode, the next free code is proposed each time the line field gains
            ' focus with a company filled; in break mode the company field handlers do this.
            If glfInQuebraVale = 0 Then
                Call sequencia()
            End If

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskCdLinhaTransp_Leave()
        Try
            ' Moving to a navigation button skips validation, so an empty or zero code does not
            ' raise the required-field message before that button's query runs.
            If Me.Form.ActiveControl6 Is cmdProximaLinha Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdLinhaAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiraLinha Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimaLinha Then Exit Sub

            If supValidaCampo(mskCdLinhaTransp) = False Then Exit Sub

            'verifica codigo
            If mskCdLinhaTransp.Text = "" Or Val(mskCdLinhaTransp.Text) = 0 Then
                ' A code of 0 is rejected just like empty text.
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(mskCdLinhaTransp)
                Exit Sub
            End If

            ' Loads the line or prepares a new one, and locks the keys.
            Call Leitura()

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskTpTransporte_Leave()
        Try
            If supValidaCampo(mskTpTransporte) = False Then Exit Sub

            'Verifica codigo
            If mskTpTransporte.Text = "" Or Val(mskTpTransporte.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(mskTpTransporte)
                Exit Sub
            End If

            mskTpTransporte.Description = ProcuraTipoTransp(mskTpTransporte.Text)

            If mskTpTransporte.Description = "" Then
                supSMsgBox("Meio de Transporte não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskTpTransporte)
            End If

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns whether FuncionarioLinha has at least one row under the given WHERE clause; TOP 1
    ''' limits the read to one row. A failed open returns False, so Exclui asks the plain question.
    ''' </summary>
    Private Function ExisteFuncionarioLinha(ByVal whereBasico As String)
        Dim snpFuncionarioLinha As DAORecordset

        Try
            Dim sql As String = String.Format("SELECT TOP 1 cdLotacao FROM FuncionarioLinha {0}", whereBasico)

            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpFuncionarioLinha) Then
                Return False
            Else
                Return (Not snpFuncionarioLinha.EOF)
            End If
        Finally
            snpFuncionarioLinha.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns cdOrganograma of the first Empresa row, or 0 when the open fails or the table is
    ''' empty.
    ''' </summary>
    Private Function ProcuraOrganogramaPrincipal() As Short
        If Not supCreateRecordset("SELECT * FROM Empresa", 0,
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpEmpresa) Then
            Return 0
        End If

        Try
            Return If(snpEmpresa.EOF, 0, snpEmpresa("cdOrganograma").Value)
        Finally
            snpEmpresa.Close()
        End Try
    End Function

    ''' <summary>
    ''' Concatenating empty text before Val turns a null or non-numeric type into 0, so the query
    ''' always receives a number. It returns empty text when the open fails or nothing matches.
    ''' </summary>
    Private Function ProcuraTipoTransp(ByVal PTipo As Object) As String
        Dim SnpTipoTransp As DAORecordset

        If Not supCreateRecordset(
        "SELECT DsTipoTransporte FROM TipoTransporte where TpTransporte = " & Val(PTipo & ""),
        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, SnpTipoTransp) Then
            Return ""
        End If

        Try
            If SnpTipoTransp.EOF = False Then
                Return SnpTipoTransp("DsTipoTransporte").Value
            Else
                Return ""
            End If
        Finally
            SnpTipoTransp.Close()
        End Try
    End Function

    ''' <summary>
    ''' Proposes the lowest free line code for the current lotação and company and writes it to
    ''' mskCdLinhaTransp. The result replaces snpLinhaTransporte, so Leitura must run afterwards
    ''' before Grava or Exclui rely on that recordset.
    ''' </summary>
    Private Sub sequencia()
        Dim sql As String

        Call TrataMascaraLotacao()

        ' The first branch yields 1 when code 1 is unused; it selects from LinhaTransporte, so it
        ' needs at least one row in that table. The second branch yields one plus the lowest code
        ' whose successor is missing. Example: codes 1, 2, 3 and 5 exclude 1, and the codes
        ' without a successor are 3 and 5, so MIN is 3 and 4 is proposed.
        sql = String.Format(
        "SELECT 1 AS ProximoCodigo
            FROM LinhaTransporte
            WHERE NOT EXISTS (
            		SELECT 1
            		FROM LinhaTransporte
            		WHERE CdLinhaTransp = 1
            			AND CdLotacao = '{0}'
            			AND CdEmpresaTransp = {1})
            UNION
            SELECT MIN(CdLinhaTransp) + 1 AS ProximoCodigo
            FROM LinhaTransporte H1
            WHERE NOT EXISTS (
            		SELECT 1
            		FROM LinhaTransporte H2
            		WHERE (H1.CdLinhaTransp + 1) = H2.CdLinhaTransp
            			AND CdLotacao = '{2}'
            			AND CdEmpresaTransp = {3})
            	AND CdLotacao = '{4}'
            	AND CdEmpresaTransp = {5}",
        supDuplicaAspas(glfTeste),
        Val(mskCdEmpresaTransp.Text),
        supDuplicaAspas(glfTeste),
        Val(mskCdEmpresaTransp.Text),
        supDuplicaAspas(glfTeste),
        Val(mskCdEmpresaTransp.Text))

        ' MIN over no rows gives a null ProximoCodigo, which falls back to 1. No rows also gives
        ' 1, and a failed open leaves the field unchanged.
        If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordsetTypeEnum.dbOpenDynaset, glbPlataforma, snpLinhaTransporte) = True Then
            If snpLinhaTransporte.EOF = False Then
                ' When both branches return a row, the first row of the UNION result is used.
                snpLinhaTransporte.MoveFirst()

                If IsNull(snpLinhaTransporte("ProximoCodigo").Value) = False Then
                    mskCdLinhaTransp.Text = snpLinhaTransporte("ProximoCodigo").Value
                Else
                    mskCdLinhaTransp.Text = "1"
                End If
            Else
                mskCdLinhaTransp.Text = "1"
            End If
        End If
    End Sub

    ''' <summary>
    ''' The only place that sets glfTeste: the unmasked lotação in break mode, one space otherwise,
    ''' so rows saved without break mode carry a space in CdLotacao.
    ''' </summary>
    Private Sub TrataMascaraLotacao()
        If glfInQuebraVale Then
            glfTeste = supTiraMascara(txtCdLotacao.Text, glfRetorno)
        Else
            glfTeste = Space(1)
        End If
    End Sub

    Public Sub txtCdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' Delete is swallowed by setting KeyCode to zero, and the character with code 255 is
            ' queued through SendKeys instead.
            If KeyCode = vbKeyDelete Then
                KeyCode = 0

                SendKeys(VB6VariantMethods.Chr6(255), False)
            End If

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtCdLotacao_KeyPress(ByRef keyascii As Short)
        Try
            ' Every keystroke passes through supDigitaMascara with the lotação mask.
            Call supDigitaMascara(txtCdLotacao, keyascii, glfMascara)
        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtCdLotacao_Leave()
        Try
            If supValidaCampo(txtCdLotacao) = False Then Exit Sub

            '' Verifica lotação.
            If txtCdLotacao.Text = "" Then
                supSMsgBox("Lotação Inválida.", vbExclamation)
                Call supVoltaCampo(txtCdLotacao)
                Exit Sub
            End If

            If txtCdLotacao.Text <> "" Then
                ' Pads the typed code to the full mask with zeros before the zero check and the
                ' lookup.
                txtCdLotacao.Text = supCompletaMascara(txtCdLotacao.Text, glfMascara, "0")
            End If

            If txtCdLotacao.Text <> "" Then
                ' The code is rejected when its unmasked digits are all zero, or when
                ' VerificaMascaraZerada finds an all-zero rightmost segment.
                If VerificaMascaraZerada(txtCdLotacao.Text) Then
                    supSMsgBox("Lotacao Inválida.", vbExclamation)
                    Call supVoltaCampo(txtCdLotacao)
                    Exit Sub
                End If

                Call LeituraLotacao()
            End If

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents txtDsLinhaTransp As ISUMask

    Public Sub txtDsLinhaTransp_Leave()
        Try
            ' When supValidaCampo rejects the leave, the fill check is skipped.
            If supValidaCampo(txtDsLinhaTransp) = False Then Exit Sub

            Call supCampoPreenchido(txtDsLinhaTransp)

        Catch excecao As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the code is invalid. The parameter shadows the txtCdLotacao field, so only
    ''' the passed text is examined. There is no declared return type, so the result is an Object
    ''' holding a Boolean.
    ''' </summary>
    Private Function VerificaMascaraZerada(ByVal txtCdLotacao As Object)
        Dim glfI As Short
        Dim glfF As Short

        Dim lfwRetorno As String

        lfwRetorno = txtCdLotacao

        ' A code whose unmasked value is 0 is invalid at once, without any segment scan.
        If Val(supTiraMascara(txtCdLotacao, glfRetorno)) = 0 Then
            VerificaMascaraZerada = True
            Exit Function
        End If

        Do While lfwRetorno <> ""
            'Pega a quantidade de caréteres.
            glfI = VB6Methods.Len6(lfwRetorno)

            ' glfF = -1 means no nonzero digit has been found yet in the rightmost segment.
            glfF = -1
            'Varre a string da direita para esquerda verificando o que há de diferente de ZERO.
            Do While glfI <> 0
                ' A dot reached before any nonzero digit means the rightmost segment is all zeros.
                ' Example: 01.02.00 reads 0, then 0, then the dot, so glfF stays -1.
                If Mid(lfwRetorno, glfI, 1) = "." Then Exit Do

                If Mid(lfwRetorno, glfI, 1) <> "0" Then

                    glfF = 0

                    Exit Do
                End If

                glfI = glfI - 1
            Loop

            ' An all-zero segment stops the loop while lfwRetorno is still non-empty, which makes
            ' the function return True.
            If glfF <> 0 Then Exit Do

            'Se tiver, redimensiona mascara em um nivel.
            lfwRetorno = supTiraMascara(lfwRetorno, glfRetorno)    'traz mascara sem pontos

            'Leva mascara menor um nivel
            lfwRetorno = supEditaMascara(supDesceNivelMascara(lfwRetorno, glfMascara), glfMascara)    'coloca pontos a mascara sem um nivel
        Loop

        ' The code is valid only when successive supDesceNivelMascara passes reduce it to empty
        ' text.
        If lfwRetorno = "" Then
            VerificaMascaraZerada = False
        Else
            VerificaMascaraZerada = True
        End If
    End Function

End Class
