' A Windows form edits the opening and closing term texts of a diary, stored in
' PPAParametrosDiario with one row per idDiario and dtVigencia. Form_Load picks the diary from
' SISTEMA_ENTRADA. The first Paint then loads the row in effect for glbExercicio. Leaving the date
' field validates the date and calls subCarregaDados, which loads that date's row or offers to
' copy the latest earlier one. The flag glfInclusao records whether no row exists yet for the
' chosen date.
Option Strict Off
Option Explicit On
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Constants
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.clsContainer
Imports GARMETIX.Financeira.Dados
Public Class frmTermoDiario
    Inherits SUControls.SUForm
    '------------------------------------------------------------------------------------------------------------------------
    '| Objetivo.: Estabelecer as folhas das páginas de Abertura e encerramento do Diário Geral do Cadastro
    '|
    '------------------------------------------------------------------------------------------------------------------------

    Dim snpTermo As VBLibrary.DAORecordset
    ''' <summary>
    ''' Set to 1 for CPcetil and 2 for STcetil in Form_Load; it stays at its default of zero for any
    ''' other system, and every query filters by it.
    ''' </summary>
    Dim locIdDiario As Short
    ''' <summary>
    ''' Counts Return keys typed since focus entered the current term box; both boxes share this
    ''' counter and each resets it on Enter.
    ''' </summary>
    Dim locNrEnters As Short
    ''' <summary>
    ''' True when the chosen vigência has no row, including after data was copied from an earlier
    ''' vigência.
    ''' </summary>
    Dim glfInclusao As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'Chamada requerida pelo Windows Form Designer.
        InitializeComponents()
        ' The save button is wired here with AddHandler rather than a Handles clause.
        AddHandler sbbButtonBar.Grava, AddressOf sbbButtonBar_Grava
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Fills the global lookup parameters, runs the generic lookup, then copies the selected row
    ''' back into the date and situation controls.
    ''' </summary>
    Private Sub cmdBusca_Click() Handles cmdBusca.Click

        glbWhere = ""
        ' Platform 1 addresses the database by name with an empty connect string; others use the
        ' ODBC connect string.
        If glbPlataforma <> 1 Then
            glbConnect = glbDataBasePAODBC.Connect
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBasePA
        End If

        'Titulo da Tela
        glbTituloConsulta = "Vigências do Termo de Abertura e Encerramento"

        glbNomeTabela = "PPAParametrosDiario"
        glbCampo = "@dtVigencia indSituacao"
        glbNomeColunas = "[Vigência] [Situação]"
        glbTamanhoColunas = "11 15"
        glbRetorno = "dtVigencia idSituacao"
        'Comanndo SQL
        glbSQL = "SELECT dtVigencia, iif(idSituacao = 0,'Ativado','Desativado') as indSituacao, idSituacao"
        glbSQL = glbSQL & " FROM PPAParametrosDiario"
        glbSQL = glbSQL & " WHERE idDiario = " & locIdDiario
        glbSQL = glbSQL & " ORDER BY dtVigencia"

        'Chama rotina generica que efetua as consultas
        supConsultaTabela2("", glbSQL, 0, Nothing)

        glbWhere = ""
        VisualBasic6_Support.Screen6.MousePointer = vbDefault
        mskdtVigencia.Enabled = True
        supVoltaCampo(mskdtVigencia)

        ' glbRetorno lists dtVigencia before idSituacao, matching the order in which the two
        ' supRetiraRetorno results are assigned.
        If glbItemSelect <> "" Then
            mskdtVigencia.Text = supRetiraRetorno()
            cboSituacao.ListIndex = supRetiraRetorno()
            DoEvents6()
            ' Sending TAB moves focus out of the date box, so its Leave handler validates the
            ' chosen date and loads its record.
            modRotinas.SendKeys("{TAB}", False)
            DoEvents6()
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
        End If

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        glbContextIDFuncao = Me.HelpContextID

        subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)

        supTornaLabelTransparente(Me)

        If SISTEMA_ENTRADA = "CPcetil" Then

            Caption = "Termos de Abertura e Encerramento do Diário Geral"
            locIdDiario = 1

        ElseIf SISTEMA_ENTRADA = "STcetil" Then

            Caption = "Termos de Abertura e Encerramento do Diário de Tesouraria"
            locIdDiario = 2

            HelpContextID = 1322

        End If

        supTornaLabelTransparente(Me)

        ' Combo values 0 and 1 match the idSituacao codes used by the queries.
        sugInsereRegistroCombo(cboSituacao, "Ativado", 0)
        sugInsereRegistroCombo(cboSituacao, "Desativado", 1)
        sugPosicionaCombo(cboSituacao, 0)
        glfInclusao = False
        ' Marks the form so that only the first Paint clears it and loads data.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        Dim rs As New SULibrary.clsContainer
        ' Paint fires repeatedly, so the tag limits the load to once; later paints only clear the
        ' tag.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)

            KeyPreview = True

            ' Takes this diary's rows from the highest vigência year, across the whole table, that
            ' is not after glbExercicio; with exercício 2015 and vigências 2013 and 2016, the 2013
            ' rows are chosen.
            CarregaSQL_PA("SELECT * FROM PPAParametrosDiario " &
                    " WHERE idDiario = " & locIdDiario &
                    "   AND Year(dtVigencia) = (SELECT MAX(Year(dtVigencia)) " &
                    "FROM PPAParametrosDiario WHERE Year(dtVigencia) <= " & glbExercicio & ")", rs, False)
            glfInclusao = False
            If rs.EOF Then
                glfInclusao = True
            Else
                mskdtVigencia.Text = rs.FieldByName("dtVigencia").AsDate
                sugPosicionaCombo(cboSituacao, rs.FieldByName("idSituacao").AsInteger)
                txtTermoAbertura.Text = rs.FieldByName("dsTermoAbertura").AsString
                txtTermoEncerramento.Text = rs.FieldByName("dsTermoEncerramento").AsString
            End If
            ' The date stays locked after a load until Limpa re-enables it.
            mskdtVigencia.Enabled = False

        Else
            Me.Tag = ""
        End If
    End Sub

    Private Sub mskdtVigencia_ButtonClick() Handles mskdtVigencia.ButtonClick
        ' The calendar opens on 1 January of the movement year, the only day the date field
        ' accepts.
        glbDtCalendario = "01/01/" & Year(glbDtMovimento)
        glbTopCalendario = mskdtVigencia.Top + Me.Top + 1350
        glbLeftCalendario = mskdtVigencia.Left + mskdtVigencia.Width + Me.Left + 100

        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        CPGeral.frmCalendario.Show(vbModal, Nothing)

        ' The date is copied only when the calendar left a valid date in the global.
        If IsDate6(glbDtCalendario) Then
            mskdtVigencia.Text = glbDtCalendario
        End If
    End Sub

    Private Sub mskdtVigencia_Leave() Handles mskdtVigencia.Leave

        If supValidaCampo(mskdtVigencia) Then
            ' Skips validation when focus moved to the lookup button, so a half-typed date does
            ' not raise errors.
            If Not cmdBusca Is ActiveControl6 Then
                If supCampoPreenchido(CObj(mskdtVigencia)) Then

                    If supValidaData(CObj(mskdtVigencia), "") Then
                        ' For example, 15/03/2014 is rejected, while 01/01/2014 passes on to the
                        ' year check.
                        If Not (Day(CDate6(mskdtVigencia.Text)) = 1 And Month(CDate6(mskdtVigencia.Text)) = 1) Then
                            supSMsgBox("A data de alteração deverá ser obrigatoriamente o primeiro dia do ano.", vbExclamation)
                            subVoltaCampo(mskdtVigencia)
                        Else
                            'A vigência do termo de abertura e encerramento do Diário não pode ser inferior ao exercício da CP
                            If Year(CDate(mskdtVigencia.Text)) < 2013 Then
                                supSMsgBox("O ano da vigência deverá ser superior a 2012.", vbExclamation)
                                supVoltaCampo(mskdtVigencia)
                            Else
                                subCarregaDados(CDate(mskdtVigencia.Text))
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the form to a blank, editable state with the situation set to Ativado.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        txtTermoAbertura.Text = ""
        txtTermoEncerramento.Text = ""
        mskdtVigencia.Enabled = True
        mskdtVigencia.Clear()
        cboSituacao.ListIndex = 0
        glfInclusao = False
        supVoltaCampo(mskdtVigencia)
    End Sub

    Private Sub txtTermoAbertura_Enter() Handles txtTermoAbertura.Enter

        locNrEnters = 0

    End Sub
    Private Sub txtTermoAbertura_KeyPress(ByRef KeyAscii As Short) Handles txtTermoAbertura.KeyPress

        If KeyAscii = vbKeyReturn Then
            locNrEnters += 1
        End If

        ' Once the count passes 15, the Return is swallowed by zeroing KeyAscii. Only Returns
        ' typed in this visit are counted, so loaded text that already has lines still allows 15
        ' more.
        If locNrEnters > 15 Then
            supSMsgBox("Termo Não pode ter mais do que 15 linhas", vbCritical)
            KeyAscii = 0
        End If
    End Sub
    Private Sub txtTermoAbertura_Leave() Handles txtTermoAbertura.Leave

        ' An empty closing term defaults to a copy of the opening term.
        If txtTermoEncerramento.Text = "" Then
            txtTermoEncerramento.Text = txtTermoAbertura.Text
        End If

    End Sub

    Private Sub txtTermoEncerramento_Enter() Handles txtTermoEncerramento.Enter

        locNrEnters = 0

    End Sub
    Private Sub txtTermoEncerramento_KeyPress(ByRef KeyAscii As Short) Handles txtTermoEncerramento.KeyPress

        If KeyAscii = vbKeyReturn Then
            locNrEnters = locNrEnters + 1
        End If

        If locNrEnters > 15 Then
            supSMsgBox("Termo Não pode ter mais do que 15 linhas", vbCritical)
            KeyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' Loads the row with exactly this vigência. When none exists, it offers to copy the latest
    ''' earlier vigência through a recursive call; that call finds an existing row, and glfInclusao
    ''' is then set back to True so the data counts as new for the new date.
    ''' </summary>
    Private Sub subCarregaDados(ByVal parDtVigencia As Date)

        Dim rs As New SULibrary.clsContainer

        CarregaSQL_PA("SELECT * FROM PPAParametrosDiario " &
                    " WHERE idDiario = " & locIdDiario &
                    "   AND dtVigencia = " & funSQLAjustaData(parDtVigencia), rs, False)
        glfInclusao = False
        If rs.EOF Then
            glfInclusao = True
            txtTermoAbertura.Text = ""
            txtTermoEncerramento.Text = ""
            cboSituacao.ListIndex = 0
            Dim dt As Date = funGetDataInferior(CDate(mskdtVigencia.Text))
            ' #12/30/1899# is the value funGetDataInferior returns when it finds no row; a later
            ' date means an earlier vigência exists.
            If dt > #12/30/1899# Then
                Dim Resp As Short = supFMsgBox("Deseja carregar os dados existentes referentes a data de vigência " & dt & "?", vbQuestion + vbYesNo, 0)
                If Resp = vbYes Then
                    'Carrega dados da vigência mais inferior
                    subCarregaDados(dt)
                    glfInclusao = True
                    Exit Sub
                End If
            End If
        Else
            sugPosicionaCombo(cboSituacao, rs.FieldByName("idSituacao").AsInteger)
            txtTermoAbertura.Text = rs.FieldByName("dsTermoAbertura").AsString
            txtTermoEncerramento.Text = rs.FieldByName("dsTermoEncerramento").AsString
        End If
        mskdtVigencia.Enabled = False

    End Sub

    ''' <summary>
    ''' Returns the greatest vigência of this diary strictly before parData; for 01/01/2016 with
    ''' rows for 2013 and 2014, it gives 01/01/2014.
    ''' </summary>
    Private Function funGetDataInferior(ByVal parData As Date) As Date

        Dim rs As New SULibrary.clsContainer
        CarregaSQL_PA("SELECT MAX(dtVigencia) AS Data FROM PPAParametrosDiario WHERE idDiario = " & locIdDiario & " AND dtVigencia < " & funSQLAjustaData(parData), rs, False)
        If Not rs.EOF Then
            funGetDataInferior = rs.FieldByName("Data").AsDate
        Else
            funGetDataInferior = #12/30/1899#
        End If
        rs = Nothing

    End Function

End Class
