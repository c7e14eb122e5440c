' Maintains the list of codes allowed for one launch-structure level, keyed by integration type,
' fiscal year and level, in table ICEstruturaLancamentoCodigo. The user fills the three masked
' fields in order (type, year, level), and each Leave handler checks the value against the
' database and then disables that field. The level's Leave calls subMontaGrid, which loads the
' codes into the array glfTabelaCampo; the unbound grid reads that array through its Fetch event,
' and cell edits write back into it. Saving deletes every stored code for the key and reinserts
' the array inside a transaction. Calls made without a recordset argument leave their rows in the
' shared glbSnapShot, so each such result must be read and closed before the next call.
Imports VBLibrary
Imports SULibrary

Partial Public Class frmNivelLancamento
    Inherits frmBase


    Private snpParametrosIntegracao As DAORecordset         'Recordset que conter o os parametros da integração
    ''' <summary>
    ''' Form-level loop counter used by both sbbButtonBar_Grava and excluilinha, so a value left by
    ''' one loop carries into the other.
    ''' </summary>
    Private glfIndice As Short
    ''' <summary>
    ''' Integration type code last loaded by subLeitura from ICTIPO.
    ''' </summary>
    Private glfCdTipoIntegracao As Short
    ''' <summary>
    ''' Two-digit integration code followed by a comma, built in subLeitura; code 1 gives "01,". The
    ''' type field's Leave searches this text for the typed code.
    ''' </summary>
    Private glfCdTipoIntegracaoCopia As String
    ''' <summary>
    ''' Name of the temporary sort table: "TMP" followed by the timer value formatted to six digits.
    ''' Set by subMontaGrid and sbbButtonBar_Imprime.
    ''' </summary>
    Private glfNomeTabela As String
    ''' <summary>
    ''' Backing store for the grid, used from index 1. Slot 0 is never shown, so UBound equals the
    ''' number of grid rows.
    ''' </summary>
    Private glfTabelaCampo() As Campos

    ''' <summary>
    ''' One grid row. campo1 holds the code; it is an Object because it may hold text from the
    ''' database or the 0 that CellValidate stores for a blank. campo2 holds the description, and
    ''' campo3 holds "Sim" when the code already appears in ICLOTACAO.
    ''' </summary>
    Friend Structure Campos
        Dim campo1 As Object
        Dim campo2 As String
        Dim campo3 As String
    End Structure

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Reads vlTamanhoCampo for the typed integration and level; there is no year filter. It
    ''' returns 3 when no row matches, and 0 when the query call reports failure, because the
    ''' variable keeps its initial value. It uses its own recordset, so the print loop can call it
    ''' for every row while iterating snpWork.
    ''' </summary>
    Public Function funRetornaTamanho() As Short
        Dim vlTamanhoCampo As Short
        Dim snpTamanho As DAORecordset
        glbSQL = "SELECT * FROM ICESTRUTURALANCAMENTO WHERE"
        glbSQL &= " cdTipoIntegracao = " & mskCdTipoIntegracao.Text
        glbSQL &= " AND cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text
        If Not supCreateRecordset(glbSQL, 0, _
         glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, _
         TipoRecordset.rsOpenStatic, _
         glbPlataforma, _
         snpTamanho) Then

            If Not snpTamanho.EOF Then
                vlTamanhoCampo = snpTamanho("vlTamanhoCampo").Value
            Else
                ' No structure row for this level: a width of 3 is assumed, which gives the mask
                ' "###" in subMontaGrid.
                vlTamanhoCampo = 3
            End If
            'Feixa o recordset
            snpTamanho.Close()
        End If

        Return vlTamanhoCampo
    End Function

    ''' <summary>
    ''' Returns "N", "A" or "D" copied from tpCampo, and "N" when no row matches. If the query call
    ''' reports failure or tpCampo holds any other value, the result is Nothing, and subMontaGrid
    ''' then configures neither column type. It reuses the shared snpWork, so callers must not have
    ''' snpWork open when they call it.
    ''' </summary>
    Public Function funRetornaTipoDado() As String
        Dim vlTipoCampo As String
        glbSQL = "SELECT * FROM ICESTRUTURALANCAMENTO WHERE"
        glbSQL &= " cdTipoIntegracao = " & mskCdTipoIntegracao.Text
        glbSQL &= " AND cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text
        If Not supCreateRecordset(glbSQL, 0, _
         glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, _
         TipoRecordset.rsOpenStatic, _
         glbPlataforma, _
         snpWork) Then

            If Not snpWork.EOF Then
                If snpWork("tpCampo").Value = "N" Then
                    vlTipoCampo = "N"
                ElseIf snpWork("tpCampo").Value = "A" Then
                    vlTipoCampo = "A"
                ElseIf snpWork("tpCampo").Value = "D" Then
                    vlTipoCampo = "D"
                End If
            Else
                vlTipoCampo = "N"
            End If
            'Feixa o recordset
            snpWork.Close()
        End If

        Return vlTipoCampo
    End Function

    Private Sub mskcdtipointegracao_ButtonClick() Handles mskCdTipoIntegracao.ButtonClick
        Try
            ' Lets pending UI messages run before the hourglass cursor is shown.
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            ' The lookup is only offered when a default integration type exists. Its code is read
            ' here, and 0 means none was found.
            glbSQL = "SELECT cdTipoIntegracao FROM ICTIPO "
            glbSQL &= " WHERE inIntegracaoPadrao = -1 "
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.rsOpenStatic, glbPlataforma) Then Exit Sub

            Dim vlCdTipoIntegracao As Short
            If Not glbSnapShot.EOF Then
                vlCdTipoIntegracao = glbSnapShot("cdTipoIntegracao").Value
            Else
                vlCdTipoIntegracao = 0
            End If
            glbSnapShot.Close()
            If vlCdTipoIntegracao <> 0 Then
                ' These globals describe the lookup window for supConsultaTabela: title, table,
                ' fields, column headers, column widths, and which field is returned in
                ' glbItemSelect.
                glbTituloConsulta = "Tipo de Integração"
                glbNomeTabela = "ICTIPO"
                glbCampo = "cdTipoIntegracao @dsTipoIntegracao"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "15 40"
                glbRetorno = "cdTipoIntegracao"

                ' The list is limited to integration codes 1 and 2. Their descriptions are cut to
                ' 13 and 18 characters respectively, and the union is sorted by the cut
                ' description.
                glbSQL = "SELECT DISTINCT cdtipointegracao, SUBSTRING(dsTipoIntegracao,1,13) as dsTipoIntegracao "
                glbSQL &= " FROM ICTIPO "
                glbSQL &= " where cdTipoIntegracao = 1"
                glbSQL &= " Union SELECT DISTINCT cdtipointegracao, SUBSTRING(dsTipoIntegracao,1,18) as dsTipoIntegracao "
                glbSQL &= " FROM ICTIPO "
                glbSQL &= " where cdTipoIntegracao = 2"
                glbSQL &= " ORDER BY dsTipoIntegracao"
            Else
                Call supSMsgBox("Tipo de Integração padrão não cadastrado!", MsgBoxStyle.Exclamation)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Cleared first so that an empty value after the lookup means nothing was chosen.
            glbItemSelect = ""
            supConsultaTabela("", Nothing)
            VB6Methods.DoEvents6()
            If glbItemSelect <> "" Then
                mskCdTipoIntegracao.Text = glbItemSelect
                ' Tab moves focus out of the field, so its Leave handler validates the chosen
                ' code.
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskCdTipoIntegracao)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskcdtipointegracao_Leave() Handles mskCdTipoIntegracao.Leave

        Try
            ' Leave exits quietly when the field fails its own mask validation or is blank.
            If Not supValidaCampo(mskCdTipoIntegracao) Then Exit Sub
            mskCdTipoIntegracao.Description = ""

            If Not supCampoPreenchido(mskCdTipoIntegracao) Then Exit Sub

            mskCdTipoIntegracao.Description = BuscaDescricao("ICTIPO", mskCdTipoIntegracao.Text, "cdTipoIntegracao", "dsTipoIntegracao", "")
            ' The typed code is accepted only if its two-digit form occurs in
            ' glfCdTipoIntegracaoCopia. With a copy text of "01,", typing 1 gives "01" and is
            ' found, while typing 2 gives "02", is not found, and the field is cleared.
            If InStr(glfCdTipoIntegracaoCopia, VB6Methods.Format6(mskCdTipoIntegracao.Text, "00", 0, 0)) = 0 Then
                Call supSMsgBox("Tipo de Integração não cadastrado! Informe o Tipo de Integração padrão, ou, cópias.", MsgBoxStyle.Exclamation)
                mskCdTipoIntegracao.Clear()
                mskCdTipoIntegracao.Description = ""
                supVoltaCampo(mskCdTipoIntegracao)
                Exit Sub
            End If
            ' Reloads the type description and year for the accepted code before the field is
            ' locked.
            subLeitura()
            mskCdTipoIntegracao.Enabled = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskCdNivelEstruturaLancamento_ButtonClick() Handles mskCdNivelEstruturaLancamento.ButtonClick
        Try
            ' The level lookup needs the year, because the query below filters on it.
            If Trim(mskNrAnoExercicio.Text) = "" Then Exit Sub
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Informação de Lançamento"
            glbNomeTabela = "ICEstruturalancamento"
            glbCampo = "ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento @dsLegendalTela"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "15 40"
            glbRetorno = "cdNivelEstruturaLancamento"

            ' Lists only levels that have a register row for this integration and year with
            ' cdTpRegistro other than 7 and dsConteudo 'SIM', and excludes levels 5, 12, 16 and
            ' 20. DISTINCT collapses the several register rows a level can join to. The level's
            ' Leave handler repeats this filter, so typed codes are held to the same set.
            glbSQL = "SELECT DISTINCT ICEstruturaLancamento.cdNivelEstruturaLancamento, ICEstruturaLancamento.dsLegendalTela "
            glbSQL &= "FROM ICEstruturaLancamento, ICEstruturaLancamentoRegistro "
            glbSQL &= "WHERE ICEstruturaLancamento.cdTipoIntegracao = ICEstruturaLancamentoRegistro.cdTipoIntegracao"
            glbSQL &= " AND ICEstruturaLancamento.cdNivelEstruturaLancamento = ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento"
            glbSQL &= " AND ICEstruturaLancamentoRegistro.cdTipoIntegracao = " & mskCdTipoIntegracao.Text
            glbSQL &= " AND ICEstruturaLancamentoRegistro.cdTpRegistro <> 7"
            glbSQL &= " AND ICEstruturaLancamentoRegistro.dsConteudo = 'SIM'"
            glbSQL &= " AND ICEstruturaLancamento.nrAnoExercicio = ICEstruturaLancamentoRegistro.nrAnoExercicio"
            glbSQL &= " AND ICEstruturaLancamento.nrAnoExercicio = " & mskNrAnoExercicio.Text
            glbSQL &= " AND ICEstruturaLancamento.cdNivelEstruturaLancamento NOT IN (5, 12, 16, 20)"
            glbItemSelect = ""
            supConsultaTabela("", Nothing)

            VB6Methods.DoEvents6()
            ' Appending "" turns a Nothing result into an empty string before Trim.
            If Trim(glbItemSelect & "") <> "" Then
                mskCdNivelEstruturaLancamento.Text = glbItemSelect
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskCdNivelEstruturaLancamento)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskCdNivelEstruturaLancamento_Leave() Handles mskCdNivelEstruturaLancamento.Leave
        Try
            ' Two checks follow. The first confirms that the level exists for the type and year,
            ' and keeps that row open in snpWork for its description. The second applies the same
            ' register filter as the lookup.
            If Not supValidaCampo(mskCdNivelEstruturaLancamento) Then Exit Sub
            mskCdNivelEstruturaLancamento.Description = ""
            If Not supCampoPreenchido(mskCdNivelEstruturaLancamento) Then Exit Sub

            'Verifica se a Informação de Lançamento é cadastrado
            glbSQL = "SELECT * FROM ICEstruturaLancamento "
            glbSQL &= "WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text
            glbSQL &= " AND cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text
            glbSQL &= " AND nrAnoExercicio = " & mskNrAnoExercicio.Text
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, _
                                  glbPlataforma, snpWork) Then Exit Sub

            ' Each failure path closes its recordset, returns focus to the level field and leaves
            ' it enabled.
            If snpWork.EOF Then
                snpWork.Close()
                supSMsgBox("Informação de Lançamento não cadastrada!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskCdNivelEstruturaLancamento)
                Exit Sub
            End If

            'Verifica se a Informação de Lançamento é quando necessário ter um registro na estrutura de lançamento e não pode ser cadastrado mais de um.
            glbSQL = "SELECT DISTINCT ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento, ICESTRUTURALANCAMENTO.dsNivelEstruturaLancamento "
            glbSQL &= "FROM ICESTRUTURALANCAMENTO, ICEstruturaLancamentoRegistro "
            glbSQL &= "WHERE ICESTRUTURALANCAMENTO.cdTipoIntegracao = ICEstruturaLancamentoRegistro.cdTipoIntegracao"
            glbSQL &= " AND ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text
            glbSQL &= " AND ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento = ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento"
            glbSQL &= " AND ICEstruturaLancamentoRegistro.cdTipoIntegracao = " & mskCdTipoIntegracao.Text
            glbSQL &= " AND ICEstruturaLancamentoRegistro.cdTpRegistro <> 7"
            glbSQL &= " AND ICEstruturaLancamentoRegistro.dsConteudo = 'SIM'"
            glbSQL &= " AND ICESTRUTURALANCAMENTO.nrAnoExercicio = ICEstruturaLancamentoRegistro.nrAnoExercicio"
            glbSQL &= " AND ICESTRUTURALANCAMENTO.nrAnoExercicio = " & mskNrAnoExercicio.Text
            glbSQL &= " AND ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento NOT IN (5, 12, 16, 20)"

            ' No recordset argument is given, so the rows arrive in glbSnapShot and snpWork from
            ' the first check stays open and usable.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, _
                                  glbPlataforma) Then Exit Sub

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Informação de Lançamento não permite cadastramento de código ou a Informação de Lançamento não pode ser utilizado!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskCdNivelEstruturaLancamento)
                Exit Sub
            End If
            glbSnapShot.Close()

            ' The description comes from the first query's row, which is still open in snpWork.
            mskCdNivelEstruturaLancamento.Description = snpWork("dsLegendalTela").Value
            snpWork.Close()

            ' Printing is enabled only once a level has passed both checks.
            sbbButtonBar.ButtonEnabled("Imprime") = True

            mskCdNivelEstruturaLancamento.Enabled = False
            ' Locks the level and loads its codes into the grid; subMontaGrid also decides whether
            ' the Grava and Exclui buttons are enabled.
            subMontaGrid()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub msknrAnoExercicio_ButtonClick() Handles mskNrAnoExercicio.ButtonClick
        Try

            ' The year list depends on the integration type, so nothing happens until a type is
            ' entered.
            If Trim(mskCdTipoIntegracao.Text) = "" Then Exit Sub
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Ano do Exercício"
            glbNomeTabela = "ICTIPO"
            glbCampo = "dsTipoIntegracao @nrAnoExercicio"
            glbNomeColunas = "[Descrição] [Ano do Exercício]"
            glbTamanhoColunas = "40 15"
            glbRetorno = "nrAnoExercicio"

            ' Offers every ICTIPO row for this integration, one per year, and returns
            ' nrAnoExercicio.
            glbSQL = "SELECT * FROM ICTIPO "
            glbSQL &= "WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text
            glbSQL &= " ORDER BY nrAnoExercicio"
            glbItemSelect = ""
            supConsultaTabela("", Nothing)

            VB6Methods.DoEvents6()
            If Trim(glbItemSelect & "") <> "" Then
                mskNrAnoExercicio.Text = glbItemSelect
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskNrAnoExercicio)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub msknrAnoExercicio_Enter() Handles mskNrAnoExercicio.Enter
        Try
            ' Prefills an empty year with the first row of a descending sort, that is, the latest
            ' year registered for the typed integration with the default flag. Val turns a blank
            ' type into 0. The query call's result is not checked before glbSnapShot is read.
            If Trim(mskNrAnoExercicio.Text) = "" Then
                glbSQL = "Select * from IcTipo"
                glbSQL &= " where cdTipoIntegracao =" & Val(mskCdTipoIntegracao.Text)
                glbSQL &= " and inIntegracaoPadrao = -1 "
                glbSQL &= " order by nrAnoExercicio desc"

                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, _
                                   glbPlataforma)

                If Not glbSnapShot.EOF Then
                    mskNrAnoExercicio.Text = glbSnapShot("nrAnoExercicio").Value
                End If
                glbSnapShot.Close()
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub msknrAnoExercicio_Leave() Handles mskNrAnoExercicio.Leave
        Try
            If Not supValidaCampo(mskNrAnoExercicio) Then Exit Sub
            If Not supCampoPreenchido(mskNrAnoExercicio) Then Exit Sub

            ' Validação do Cadastro do exercício
            glbSQL = "SELECT 1 FROM ICTIPO "
            glbSQL &= "WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text
            glbSQL &= " AND nrAnoExercicio = " & mskNrAnoExercicio.Text
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, _
                                  glbPlataforma) Then Exit Sub

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Call supSMsgBox("Ano do Exercício não cadastrado!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskNrAnoExercicio)
                Exit Sub
            End If
            glbSnapShot.Close()

            ' With the year now filled, subLeitura takes its second branch and reloads the type
            ' for this exact type and year.
            subLeitura()
            mskNrAnoExercicio.Enabled = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        ' Uses On Error instead of Try so that the handler can Resume and retry the failing
        ' statement.
        On Error GoTo TrataErro
        Dim vlResposta As Short
        If supConfirmaExclusao() Then
            ' Looks for accounting allocations on this key before deleting; if any exist, the user
            ' must agree a second time.
            glbSQL = "SELECT * FROM ICLOTACAO "
            glbSQL &= "WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text
            glbSQL &= " AND cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text
            glbSQL &= " AND nrAnoExercicio = " & mskNrAnoExercicio.Text
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, _
                                  glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                vlResposta = supFMsgBox("Existe Lotação Contábil cadastrada para os códigos, Confirma Zerar o código?", _
                                        MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                                        0)
                If vlResposta <> vbYes Then
                    glbSnapShot.Close()
                    Exit Sub
                End If
            End If
            glbSnapShot.Close()
            ' Authorization is checked only after both confirmations and before the transaction
            ' opens, so a refusal leaves nothing to roll back.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub
            Call SupBeginTrans()

            'Apaga os códigos da estrutura de lançamentos
            glbSQL = "DELETE FROM ICEstruturaLancamentoCodigo "
            glbSQL &= "WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text
            glbSQL &= " AND cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text
            glbSQL &= " AND nrAnoExercicio = " & mskNrAnoExercicio.Text
            ' If this delete fails, the transaction is rolled back and the form keeps its data.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecute, _
                                  glbPlataforma) Then
                Call SupRollback()
                Exit Sub
            End If

            'Apaga os registros de lotação contábil do código deletado

            glbSQL = "DELETE FROM ICLOTACAO "
            glbSQL &= "WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text
            glbSQL &= " AND cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text
            glbSQL &= " AND nrAnoExercicio = " & mskNrAnoExercicio.Text

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecute, _
                                  glbPlataforma) Then
                Call SupRollback()
                Exit Sub
            End If

            ' The change is logged before the commit; the form is cleared only after a successful
            ' commit.
            Call supLogAtualizacao(False, "EXC ICEstruturaLancamentoCodigo-CdTipoIntegracao:" & mskCdTipoIntegracao.Text)
            Call SupCommitTrans()

            supLimpaForm(Me)
        End If
        Exit Sub
TrataErro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' supVerificaErro decides the outcome: 1 retries the failed statement, and 2 clears the
        ' form. Any other result falls out of the Select with the cursor already reset.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
        End Select

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        '   Coloca controle de erro para evitar situações inesperadas
        On Error GoTo TrataErro
        Dim vlTpOperacao As Short

        'Verifica se essa na estrutura de lançamentos tem um codigo não nullo
        If VB6ArrayMethods.UBound6(glfTabelaCampo, 1) > 0 Then
            If Trim(CStr(glfTabelaCampo(1).campo1)) = "" Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório!", MsgBoxStyle.Exclamation)
                supVoltaCampo(tgrnrCampo)
                Exit Sub
            End If
        End If

        'Verifica se a informação de lançamento tem alguma estrutura de codigo não permitida
        'Código 5 Empresa Contábil
        'Código 12 Ano do exercicio
        'Código 16 Conta corrente
        'Código 20 Empenho desdobramento

        If mskCdNivelEstruturaLancamento.Text = "5" Or _
                    mskCdNivelEstruturaLancamento.Text = "12" Or _
                    mskCdNivelEstruturaLancamento.Text = "16" Or _
                    mskCdNivelEstruturaLancamento.Text = "20" Then
            ' These levels are also excluded from the level lookup and from the level's Leave
            ' check; this guards the save itself.
            Call supSMsgBox("A Informação de Lançamento selecionada não permite alteração!", MsgBoxStyle.Exclamation)
            supVoltaCampo(tgrnrCampo)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' When authorization is refused, the hourglass cursor set just above is left in place.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        ' The delete and all inserts share one transaction.
        Call SupBeginTrans()

        'Apaga os codigos relacionados no Tipo de Integração e Informação de Lançamento passado
        glbSQL = "DELETE FROM ICEstruturaLancamentoCodigo "
        glbSQL &= "WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text
        glbSQL &= " AND cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text
        glbSQL &= " AND nrAnoExercicio = " & mskNrAnoExercicio.Text

        ' The save replaces the whole set: every stored code for the key is removed, then the
        ' grid's non-blank codes are inserted. A code deleted from the grid therefore disappears
        ' from the table.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecute, _
                              glbPlataforma) Then
            Call SupRollback()
            GoTo LimpaForm
        End If

        'Insere na tabela da Estrutura de Lançamento os Codigos do Grid.
        For glfIndice = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)

            ' Blank rows, including the trailing entry row, are skipped; a blank code that
            ' CellValidate stored as 0 does not count as blank here.
            If Trim(CStr(glfTabelaCampo(glfIndice).campo1)) <> "" Then
                glbSQL = "INSERT INTO ICEstruturaLancamentoCodigo ("
                glbSQL &= "cdTipoIntegracao, "
                glbSQL &= "cdNivelEstruturaLancamento, "
                glbSQL &= "cdCodigoNivel, "
                glbSQL &= "dsCodigoNivel, "
                glbSQL &= "nrAnoExercicio"
                glbSQL &= ") VALUES ("
                glbSQL &= mskCdTipoIntegracao.Text & ", "
                glbSQL &= mskCdNivelEstruturaLancamento.Text & ", "
                ' Code and description are written as double-quoted literals. The type, level and
                ' year are concatenated unquoted from the masked fields.
                glbSQL &= """" & supDuplicaAspas(CStr(glfTabelaCampo(glfIndice).campo1)) & """" & ", "
                glbSQL &= """" & supDuplicaAspas(glfTabelaCampo(glfIndice).campo2) & """" & ", "
                glbSQL &= mskNrAnoExercicio.Text
                glbSQL &= ")"

                ' A failure on any insert rolls back the delete and all earlier inserts, then
                ' clears the form without committing.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecute, _
                                      glbPlataforma) Then
                    Call SupRollback()
                    GoTo LimpaForm
                End If
            End If
        Next
        Call supLogAtualizacao(False, If(vlTpOperacao = True, "ALT", "INC") & " ICEstruturaLancamentoCodigo-CdTipoIntegracao:" & mskCdTipoIntegracao.Text)
        Call SupCommitTrans()

' The success path and the rollback path both end here and clear the form, so after saving the
' user starts again from the type field.
LimpaForm:
        supLimpaForm(Me)

SaiSub:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' On an error the cursor is reset. A result of 1 resumes the failing statement and 2 clears the
' form; any other result asks supVerificaErro again and acts on the second answer the same way.
TrataErro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                GoTo LimpaForm
            Case Else
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Select Case supVerificaErro(Err)
                    Case 1
                        Resume
                    Case 2
                        GoTo LimpaForm
                End Select
        End Select

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim vlcampoLinha As String
        vlcampoLinha = ""
        Try

            ' A 132-character buffer that supMontaLinha fills for each printed row.
            vlcampoLinha = Space(132)

            ' The header joins the company name, a fixed title, the reference month as mm/yyyy and
            ' the column headings. Nothing prints if the report cannot be started.
            If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "naEmpresa", "") & _
                         "@><@Tipo Integração Níveis@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Código            Nível@>", Nothing) Then Exit Sub

            ' This tpCampo lookup has no year filter, unlike the one in subMontaGrid.
            glbSQL = "SELECT tpCampo FROM ICEstruturaLancamento WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text & " AND cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, glbPlataforma)

            glbItemSelect = ""
            If Not glbSnapShot.EOF Then
                glbItemSelect = CStr(glbSnapShot("tpCampo").Value)
            End If

            glbSnapShot.Close()
            ' Text codes ("A") sort directly on cdCodigoNivel. Any other type goes through a
            ' temporary table with a numeric copy of the code.
            If Trim(glbItemSelect & "") = "A" Then
                glbSQL = "SELECT * FROM ICEstruturaLancamentoCodigo"
                glbSQL &= " WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text
                glbSQL &= " AND cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text
                glbSQL &= " ORDER BY cdCodigoNivel "
            Else
                glfNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                ' Drops any leftover table with the same generated name; its result is not
                ' checked.
                glbSQL = "DROP TABLE " & glfNomeTabela
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecute, _
                                          glbPlataforma)
                ' Copies this type and level, across all years, into the temporary table.
                glbSQL = "SELECT * INTO " & glfNomeTabela & " FROM ICEstruturaLancamentoCodigo"
                glbSQL &= " WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text
                glbSQL &= " AND cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecute, _
                                          glbPlataforma)
                ' The FLOAT column lets codes sort by value instead of as text. As text, "10"
                ' comes before "9"; as numbers, 9 comes before 10.
                glbSQL = "ALTER TABLE " & glfNomeTabela & " ADD COLUMN cdCodigoNivelNUM FLOAT "
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecute, _
                                          glbPlataforma)

                ' Fills the numeric column from each row's own cdCodigoNivel, matched on type,
                ' level, code and year.
                glbSQL = "UPDATE " & glfNomeTabela & " SET " & glfNomeTabela & ".cdCodigoNivelNUM = "
                glbSQL &= "(SELECT  ICEstruturaLancamentoCodigo.cdCodigoNivel FROM ICEstruturaLancamentoCodigo "
                glbSQL &= "      WHERE ICEstruturaLancamentoCodigo.cdTipoIntegracao = " & glfNomeTabela & ".cdTipoIntegracao"
                glbSQL &= "        AND ICEstruturaLancamentoCodigo.cdNivelEstruturaLancamento = " & glfNomeTabela & ".cdNivelEstruturaLancamento"
                glbSQL &= "        AND ICEstruturaLancamentoCodigo.cdCodigoNivel = " & glfNomeTabela & ".cdCodigoNivel"
                glbSQL &= " AND ICEstruturaLancamentoCodigo.nrAnoExercicio = " & glfNomeTabela & ".nrAnoExercicio)"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecute, _
                                          glbPlataforma)

                glbSQL = "SELECT * FROM " & glfNomeTabela & " "
                glbSQL &= "ORDER BY cdCodigoNivelNUM"
            End If

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, glbPlataforma, snpWork) Then Exit Sub

            While Not snpWork.EOF
                ' Each row asks funRetornaTamanho again, which queries the database once per
                ' printed line.
                supMontaLinha(vlcampoLinha, CStr(snpWork("cdCodigoNivel").Value), funRetornaTamanho(), "E", 1)
                supMontaLinha(vlcampoLinha, CStr(snpWork("dsCodigoNivel").Value), 50, "E", 18)
                supImprimeLinha(vlcampoLinha, "")
                snpWork.MoveNext()
            End While

            'Fecha os Recordsets
            snpWork.Close()

            ' The temporary table is dropped after printing; the result of the drop is not
            ' checked.
            glbSQL = "DROP TABLE " & glfNomeTabela
            supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.rsExecute, _
                                      glbPlataforma)

            supFinalizaRelatorio(Nothing)

            ' Returns focus to the form after the report is finished.
            MyBase.SetFocus()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' Clears the fields without calling subLeitura, so the type field stays empty until
            ' the user fills it.
            subLimpaForm()
            supVoltaCampo(mskCdTipoIntegracao)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub excluilinha()
        ' Removes the current grid row by shifting every later entry down one slot. With codes 10,
        ' 20 and 30 and row 2 current, slot 2 becomes 30 and slot 3 is dropped by the ReDim below.
        For glfIndice = tgrnrCampo.RowIndex To VB6ArrayMethods.UBound6(glfTabelaCampo, 1) - 1
            glfTabelaCampo(glfIndice) = glfTabelaCampo(glfIndice + 1)
        Next
        ReDim Preserve glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1) - 1)
        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
        ' Redraws each remaining row so the shifted values appear.
        For glfIndice = 1 To tgrnrCampo.Rows
            tgrnrCampo.RefreshRow = glfIndice
        Next
        ' The grid always keeps at least one row: if the last code was removed, a blank entry row
        ' is added.
        If VB6ArrayMethods.UBound6(glfTabelaCampo, 1) = 0 Then
            subIncluiNovaLinha()
        Else
            tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
            tgrnrCampo.Refresh(0)
        End If
        ' Moves the cursor to the last row, first column.
        tgrnrCampo.RowIndex = tgrnrCampo.Rows
        tgrnrCampo.ColumnIndex = 1
        tgrnrCampo.Refresh(0)
    End Sub

    Private Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            'posiciona o form

            ajustaPropriedadesPadrao(Me)

            ' The fields are cleared first, so subLeitura sees an empty year and loads the default
            ' integration type with its year.
            subLimpaForm()
            subLeitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub subLeitura()
        Dim vlCdTipoIntegracao As Short

        ' Empty year: the default integration row supplies the type, its description and the year.
        If Trim(mskNrAnoExercicio.Text) = "" Then
            glbSQL = "SELECT * FROM ICTIPO "
            glbSQL &= " WHERE inIntegracaoPadrao = -1 "
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.rsOpenStatic, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                mskCdTipoIntegracao.Text = glbSnapShot("cdTipoIntegracao").Value
                mskCdTipoIntegracao.Description = glbSnapShot("dsTipoIntegracao").Value
                glfCdTipoIntegracao = glbSnapShot("cdTipoIntegracao").Value
                ' The same two-digit-plus-comma text that the type field's Leave checks against.
                glfCdTipoIntegracaoCopia = VB6Methods.Format6(glfCdTipoIntegracao, "00", 0, 0) & ","
                mskNrAnoExercicio.Text = glbSnapShot("nrAnoExercicio").Value
            Else
                vlCdTipoIntegracao = 0
                glbSnapShot.Close()

                supSMsgBox("Tipo de Integração padrão não cadastrado.", MsgBoxStyle.Exclamation)
                ' With no default type configured the form cannot be used, so Ctrl+F4, the
                ' standard Windows shortcut for closing a child window, is sent.
                SendKeys("^{F4}", False)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            glbSnapShot.Close()

            glbSQL = "SELECT * FROM ICTIPO "
            glbSQL &= " WHERE cdTipoIntegracao = " & vlCdTipoIntegracao
            glbSQL &= " AND nrAnoExercicio = " & VB6Methods.Format6(glbDtRef, "YYYY", 0, 0)


        Else
            ' Year filled: reloads the integration row for the typed type and this exact year.
            glbSQL = "SELECT * FROM ICTIPO "
            glbSQL &= " WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text
            If mskNrAnoExercicio.Text = "" Then mskNrAnoExercicio.Text = VB6Methods.Format6(glbDtRef, "YYYY", 0, 0)
            glbSQL &= " AND nrAnoExercicio = " & mskNrAnoExercicio.Text

        End If

        ' When the query succeeds, the fields are refreshed from its row if one exists, and the
        ' grid layout is set either way.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, _
                                  glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                mskCdTipoIntegracao.Text = glbSnapShot("cdTipoIntegracao").Value
                mskCdTipoIntegracao.Description = glbSnapShot("dsTipoIntegracao").Value
                glfCdTipoIntegracao = glbSnapShot("cdTipoIntegracao").Value
                glfCdTipoIntegracaoCopia = VB6Methods.Format6(glfCdTipoIntegracao, "00", 0, 0) & ","

                mskNrAnoExercicio.Text = glbSnapShot("nrAnoExercicio").Value
            End If
            glbSnapShot.Close()

            Dim I As Short
            For I = 1 To tgrnrCampo.Columns
                tgrnrCampo.ColumnCellAttrs(I) = True
            Next
            ' Column 3 holds the "Sim" marker. It is hidden but still supplied by Fetch, so
            ' FetchAttributes can read it.
            tgrnrCampo.ColumnVisible(3) = False
        End If

    End Sub

    Private Sub subIncluiNovaLinha()
        ' Adds one empty entry at the end, and the grid row count follows the new UBound.
        ReDim Preserve glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1) + 1)
        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
        tgrnrCampo.Refresh(0)
    End Sub

    Private Sub subLimpaForm()
        ' Saving, deleting and printing stay disabled until subMontaGrid and the level's Leave
        ' enable them again.
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Imprime") = False
        mskCdTipoIntegracao.Clear()
        mskCdTipoIntegracao.Description = ""
        mskCdTipoIntegracao.Enabled = True
        mskNrAnoExercicio.Clear()
        mskNrAnoExercicio.Enabled = True
        mskCdNivelEstruturaLancamento.Clear()
        mskCdNivelEstruturaLancamento.Description = ""
        mskCdNivelEstruturaLancamento.Enabled = True


        tgrnrCampo.ColumnName(1) = "Código"
        ' Keeps only slot 0, so UBound is 0 and the grid shows no rows.
        ReDim glfTabelaCampo(0)
        tgrnrCampo.Rows = 0

        tgrnrCampo.Clear()
        tgrnrCampo.Refresh(0)
    End Sub

    Private Sub subMontaGrid()
        Dim vlIndice As Short
        Dim vlMascara As String

        vlMascara = ""
        ' Each call to funRetornaTipoDado and funRetornaTamanho runs its own query, so this block
        ' can hit the database several times.
        If funRetornaTipoDado() = "N" Then
            tgrnrCampo.ColumnDataType(1) = SUControls.SUGridColumnDataType.cdNumbers
            vlMascara = ""
            ' Builds one "#" per allowed digit; a size of 4 gives "####".
            For vlIndice = 1 To funRetornaTamanho()
                vlMascara &= "#"
            Next
            tgrnrCampo.ColumnMask(1) = vlMascara
            tgrnrCampo.ColumnLength(1) = funRetornaTamanho()
        ElseIf funRetornaTipoDado() = "A" Then
            tgrnrCampo.ColumnDataType(1) = SUControls.SUGridColumnDataType.cdText
            tgrnrCampo.ColumnMask(1) = ""
            tgrnrCampo.ColumnLength(1) = funRetornaTamanho()
        End If

        'Verifica se o tipo de dado da estrutura é livre ou pre-definido

        glbSQL = "SELECT tpCampo FROM ICEstruturaLancamento WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text & " AND cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text & " AND nrAnoExercicio = " & mskNrAnoExercicio.Text
        ' The result of this query call is not checked before glbSnapShot is read.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, glbPlataforma)

        glbItemSelect = ""
        If Not glbSnapShot.EOF Then
            glbItemSelect = CStr(glbSnapShot("tpCampo").Value)
        End If

        glbSnapShot.Close()

        ' Same split as printing: text codes sort directly, other types are sorted numerically
        ' through a temporary table.
        If Trim(glbItemSelect & "") = "A" Then
            glbSQL = "SELECT * FROM ICEstruturaLancamentoCodigo "
            glbSQL &= " WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text
            glbSQL &= "   AND cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text
            glbSQL &= "   AND nrAnoExercicio = " & mskNrAnoExercicio.Text
            glbSQL &= " ORDER BY cdCodigoNivel "

        Else
            glfNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            glbSQL = "DROP TABLE " & glfNomeTabela
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecute, _
                              glbPlataforma)
            ' Unlike the print query, this copy is limited to the current year.
            glbSQL = "SELECT * INTO " & glfNomeTabela & " FROM ICEstruturaLancamentoCodigo "
            glbSQL &= "WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text
            glbSQL &= " AND nrAnoExercicio = " & mskNrAnoExercicio.Text
            glbSQL &= " AND cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text

            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecute, _
                    glbPlataforma)

            glbSQL = "ALTER TABLE " & glfNomeTabela & " ADD COLUMN cdCodigoNivelNUM FLOAT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecute, _
                    glbPlataforma)

            glbSQL = "UPDATE " & glfNomeTabela & " SET " & glfNomeTabela & ".cdCodigoNivelNUM = "
            glbSQL &= "(SELECT  ICEstruturaLancamentoCodigo.cdCodigoNivel FROM ICEstruturaLancamentoCodigo "
            glbSQL &= "WHERE ICEstruturaLancamentoCodigo.cdTipoIntegracao = " & glfNomeTabela & ".cdTipoIntegracao"
            glbSQL &= " AND ICEstruturaLancamentoCodigo.cdNivelEstruturaLancamento = " & glfNomeTabela & ".cdNivelEstruturaLancamento"
            glbSQL &= " AND ICEstruturaLancamentoCodigo.cdCodigoNivel = " & glfNomeTabela & ".cdCodigoNivel"
            glbSQL &= " AND ICEstruturaLancamentoCodigo.nrAnoExercicio = " & glfNomeTabela & ".nrAnoExercicio)"

            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecute, _
                              glbPlataforma)

            glbSQL = "SELECT * FROM " & glfNomeTabela & " ORDER BY cdCodigoNivelNUM"
        End If

        ' If the code query fails, the grid keeps its previous contents and the cursor is reset.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, _
                              glbPlataforma, snpWork) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        ' The array is rebuilt from scratch, so rows left from an earlier level are discarded.
        ReDim glfTabelaCampo(0)
        If Not snpWork.EOF Then

            ' Deleting is enabled only when codes exist and the year is not earlier than the
            ' reference year. The four-digit strings compare like numbers, so "2023" >= "2024" is
            ' false.
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False) And mskNrAnoExercicio.Text >= VB6Methods.Format6(glbDtRef, "YYYY", 0, 0)

        End If

        While Not snpWork.EOF
            ReDim Preserve glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1) + 1)
            glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1)).campo1 = snpWork("cdCodigoNivel").Value
            glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1)).campo2 = snpWork("dsCodigoNivel").Value

            ' Checks each code against ICLOTACAO. A match marks the row "Sim", which colours it
            ' and blocks typing in it.
            glbSQL = "SELECT * FROM ICLOTACAO "
            glbSQL &= "WHERE cdTipoIntegracao = " & mskCdTipoIntegracao.Text
            glbSQL &= " AND cdNivelEstruturaLancamento = " & mskCdNivelEstruturaLancamento.Text
            glbSQL &= " AND cdCodigoContabil =" & """" & supDuplicaAspas(CStr(snpWork("cdCodigoNivel").Value)) & """"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, _
                                  glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1)).campo3 = "Sim"
            End If
            glbSnapShot.Close()
            snpWork.MoveNext()
        End While
        ' After loading, one blank row is appended for a new code.
        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
        subIncluiNovaLinha()
        tgrnrCampo.Refresh(0)

        'Fecha os Recordsets
        snpWork.Close()

        ' The temporary table is dropped after the grid has been filled.
        glbSQL = "DROP TABLE " & glfNomeTabela
        supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.rsExecute, _
                               glbPlataforma)

    End Sub

    ''' <summary>
    ''' Looks up one description by a quoted key, always restricted to integration type 1. It
    ''' returns "" for a blank code, a failed query or no matching row.
    ''' </summary>
    Private Function BuscaDescricaoEstruturaLancamento(parTabela As String, parCodigo As String, _
                                                       parCampoChave As String, parCampoDescricao As String) As String


        BuscaDescricaoEstruturaLancamento = ""

        Dim snpTmpTabela As DAORecordset                        'Recordset que guardara o retorno

        If Trim(parCodigo) <> "" Then
            glbSQL = "SELECT " & parCampoDescricao & " FROM " & parTabela & _
                     " WHERE " & parCampoChave & " = """ & supDuplicaAspas(parCodigo) & """"
            glbSQL &= " AND cdTipoIntegracao = 1"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, _
                                   glbPlataforma, snpTmpTabela) Then Exit Function
            If Not snpTmpTabela.EOF Then
                BuscaDescricaoEstruturaLancamento = snpTmpTabela(parCampoDescricao).Value
            End If
            snpTmpTabela.Close()
        End If

    End Function

    Private Sub tgrnrCampo_CellChange() Handles tgrnrCampo.CellChange
        'Procedimentos do evento:
        '   Sempre que algum valor é alterado em uma determinada célula, ele habilita a dependente.
        Try
            ' Runs supTGCellChange on this grid each time a cell value changes.
            supTGCellChange(tgrnrCampo)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        ' Objetivo: Implementar eventos Fetch que alimenta o grid com os valores
        Try
            'Sub para exibir os códigos, descrição e sequencia
            Select Case col
                Case 1
                    ' The grid row number is used directly as the array index, which is why slot 0
                    ' is never shown.
                    Value = CStr(glfTabelaCampo(Row).campo1)
                Case 2
                    Value = CStr(glfTabelaCampo(Row).campo2)
                Case 3
                    Value = CStr(glfTabelaCampo(Row).campo3)
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles tgrnrCampo.FetchAttributes
        '''' Objetivo: Implementar eventos fetchAttributes que alimenta o grid com as cores
        Try
            ' Points ColumnText at the row being drawn, so the hidden column 3 is read for that
            ' row.
            tgrnrCampo.ReferenceRow = Row
            ' Rows whose code is used in an allocation get distinct foreground and background
            ' colours.
            If "Sim" = tgrnrCampo.ColumnText(3) Then
                FgColor = 0
                BgColor = &H80FFFF
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter
        Try
            supTGGotFocus(tgrnrCampo)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        Try
            ' A grid row insert grows the array by one blank entry so Fetch has a slot to read.
            subIncluiNovaLinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_keyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        Try
            ' Rows marked "Sim" cannot be typed into, because setting KeyAscii to 0 swallows the
            ' key.
            If glfTabelaCampo(tgrnrCampo.RowIndex).campo3 <> "" Then
                Call supSMsgBox("Código utilizado na Lotação Contábil.", MsgBoxStyle.Exclamation)
                KeyAscii = 0
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave
        Try
            ' The result of the validation is not used here.
            supValidaCampo(tgrnrCampo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, _
                                            ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try

            ' Cells that fail the grid's own validation are left unchanged.
            If Not supValidaCampo(tgrnrCampo) Then Exit Sub

            Dim vlIndice As Short

            Select Case col
                Case 1 'Código
                    'Caso não ocorra mudanças no código
                    If glfTabelaCampo(Row).campo1 = Value Then Exit Sub

                    ' A single space, the value written back on a duplicate, is stored as 0 rather
                    ' than as text.
                    glfTabelaCampo(Row).campo1 = If(Value = " ", 0, Value)

                    'verifica se já existe no grid
                    For vlIndice = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                        ' Rejects a code already present in another row. With rows "10" and "20",
                        ' typing 10 in row 3 matches row 1. The cell is reset to a space, the edit
                        ' is cancelled and Home is sent to the cell.
                        If glfTabelaCampo(vlIndice).campo1 = Value And Not (Row = vlIndice) Then
                            Call supSMsgBox("Código já informado!", MsgBoxStyle.Exclamation)
                            Value = " "
                            glfTabelaCampo(Row).campo1 = If(Value = " ", 0, Value)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            tgrnrCampo.Refresh(0)

                            Exit Sub
                        End If
                    Next
                    ' Redraws only the edited row once the code is accepted.
                    tgrnrCampo.RefreshRow = tgrnrCampo.RowIndex


                Case 2 ' Descrição
                    ' Descriptions are stored as typed, with no duplicate check.
                    glfTabelaCampo(Row).campo2 = Value

                    tgrnrCampo.Refresh(0)

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub



End Class
