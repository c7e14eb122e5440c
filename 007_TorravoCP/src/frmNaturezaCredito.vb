' Maintains the NaturezaCredito records of the management unit held in glbCdUgCriacao, and
' optionally propagates a code to Fornecedor rows that still have code 0. Leaving the code field
' looks the record up, loads its description and enables the Grava and Exclui buttons. Grava then
' inserts or updates inside a transaction, logs the change and commits. Exclui refuses codes still
' referenced by Fornecedor, and Imprime prints every record of the unit. The handlers pass data
' through the globals glbSQL, glbServico and glbFuncao and through the two recordset fields, each
' of which is opened and closed within a single handler.
Imports GARMETIX.Financeira.Dominio
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmNaturezaCredito
    ''' <summary>
    ''' Reused by the Leave, Exclui, Grava and Imprime handlers. Each handler opens it with its own
    ''' query and closes it before returning on the normal path, so it carries nothing from one call
    ''' to the next.
    ''' </summary>
    Private snpNaturezaCredito As DAORecordset
    ''' <summary>
    ''' Used by Exclui to look for Fornecedor rows that reference the code, and by Limpa to detect
    ''' Fornecedor rows whose code is still zero.
    ''' </summary>
    Private snpFornecedor As DAORecordset

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Unlocks the code field that the code field's Leave handler locks. Grava and Exclui stay
    ''' disabled until a code is entered and left again.
    ''' </summary>
    Private Sub limpa_form()

        mskCdNaturezaCredito.Text = ""
        txtDsNaturezaCredito.Text = ""
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        mskCdNaturezaCredito.Enabled = True

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        ' The combo is filled only when glbUsaAudesp is set. Grava maps ListIndex 0 to "F" and any
        ' other index to "C".
        If glbUsaAudesp Then
            cboIdTipoFornecimento.AddItem("Fornecedor", -1)
            cboIdTipoFornecimento.AddItem("Credor", -1)
            cboIdTipoFornecimento.ListIndex = 0
        End If

        supTornaLabelTransparente(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)

        subPoeHelpContexIdObjetos(Me)

        ' Clearing is deferred to the first Paint, which runs after the controls are on screen.
        Me.Tag = "#LIMPAR#" 'UTILIZADO PARA LIMPAR O FORM NO PAINT EVENT

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        ' Paint fires many times, so the marker is reset to make supLimpaForm and the KeyPreview
        ' change run only once.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

    Private Sub mskCdNaturezaCredito_ButtonClick() Handles mskCdNaturezaCredito.ButtonClick

        'INFORMAÇÃO DA LISTA DE OPÇÕES DE CONSULTA, INFORMAR OS NOMES DOS CAMPOS QUE DEVERAO SER

        glbWhere = " cdUnidadeGestora = " & Val(glbCdUgCriacao)

        funConsultaTabela("NaturezaCredito", True)

        ' An empty glbItemSelect means nothing was chosen. Otherwise sending TAB moves focus out
        ' of the field, so its Leave handler loads the chosen record.
        If glbItemSelect <> "" Then
            mskCdNaturezaCredito.Text = glbItemSelect
            modRotinas.SendKeys("{TAB}", False)
        Else
            supLimpaForm(Me)
        End If

    End Sub

    Private Sub mskCdNaturezaCredito_Leave() Handles mskCdNaturezaCredito.Leave

        If supValidaCampo(mskCdNaturezaCredito) Then

            If supCampoPreenchido(mskCdNaturezaCredito) Then

                sbbButtonBar.ButtonEnabled("Grava") = True
                ' The code is locked so that Grava and Exclui act on the same code that was just
                ' looked up. limpa_form unlocks it.
                mskCdNaturezaCredito.Enabled = False

                'Verifica se o registro ja existe
                glbSQL = "SELECT * FROM NaturezaCredito"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao)
                ' Val reads the leading digits, so "12a" becomes 12 and text with no digits
                ' becomes 0.
                glbSQL = glbSQL & " AND cdNaturezaCredito = " & Val(mskCdNaturezaCredito.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.RecordsetTypeSnapshotForward, glbPlataforma, snpNaturezaCredito) Then
                    Exit Sub
                End If

                ' Exclui is enabled only for an existing record. Grava is enabled either way and
                ' decides for itself whether to insert or update.
                If Not snpNaturezaCredito.EOF Then

                    txtDsNaturezaCredito.Text = snpNaturezaCredito("dsNaturezaCredito").Value
                    sbbButtonBar.ButtonEnabled("Exclui") = True

                End If

                snpNaturezaCredito.Close()

            End If
        End If

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo trataerro

        If Not supPermiteExclusao(Me, False, True) OrElse Not supConfirmaExclusao() Then
            Exit Sub
        End If

        ' Deletion is refused while any Fornecedor row of the same unit still uses this code.
        glbSQL = "SELECT cdNaturezaCredito FROM Fornecedor"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao)
        glbSQL = glbSQL & " AND cdNaturezaCredito = " & Val(mskCdNaturezaCredito.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.RecordsetTypeSnapshotForward, glbPlataforma, snpFornecedor) Then
            Exit Sub
        End If

        If Not snpFornecedor.EOF Then
            snpFornecedor.Close()
            supSMsgBox("Código utilizado em outra tabela!", vbInformation)
            supLimpaForm(Me)
            Exit Sub
        End If

        snpFornecedor.Close()

        ' The record is read again because it may have been deleted since it was loaded.
        glbSQL = "SELECT * FROM NaturezaCredito"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao)
        glbSQL = glbSQL & " AND cdNaturezaCredito = " & Val(mskCdNaturezaCredito.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.RecordsetTypeSnapshotForward, glbPlataforma, snpNaturezaCredito) Then
            Exit Sub
        End If

        If snpNaturezaCredito.EOF Then
            snpNaturezaCredito.Close()
            Call supSMsgBox("M1508 - Natureza não encontrada! A mesma foi excluída por outro usuário!", vbExclamation)
            supLimpaForm(Me)
            Exit Sub

        Else
            snpNaturezaCredito.Close()
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        ' The multi-user lock is taken after the transaction starts, so the delete and its log
        ' entry are committed or rolled back together.
        sugBeginTrans()
        SugBloqueiaAcessoMultiUsuario()

        'Exclui registro ja existente
        glbSQL = "DELETE FROM NaturezaCredito"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao)
        glbSQL = glbSQL & " AND cdNaturezaCredito = " & Val(mskCdNaturezaCredito.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.RecordsetTypeExecuteDirect, glbPlataforma) Then
            GoTo trataerro
        End If

        glbFuncao = Me.Caption
        glbServico = "Exclusão: UG = " & Val(glbCdUgCriacao) & " - código " & mskCdNaturezaCredito.Text

        ' The commit happens only when the log entry is written. If logging fails, execution falls
        ' through to trataerro and the delete is rolled back.
        If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then

            supViabilizaBackup()
            sugCommitTrans()

            supLimpaForm(Me)

            Exit Sub

        End If

' This point is reached on a runtime error through On Error, on a failed delete, or on a failed
' log entry.
trataerro:
        sugRollback()
        'mensagens de erro
        sugTrataMensagensSistema()
        supLimpaForm(Me)

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo trataerro

        If Not supPermiteGravacao(Me, False, True) OrElse Not supCampoPreenchido(txtDsNaturezaCredito) Then
            Exit Sub
        End If

        ' Length is measured after Trim, so "  abc  " counts as 3 and is rejected.
        If Len(Trim(txtDsNaturezaCredito.Text)) < 5 Then
            supSMsgBox("A descrição deve conter no mínimo 5 caracteres!", vbExclamation)
            supVoltaCampo(txtDsNaturezaCredito)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        sugBeginTrans()

        SugBloqueiaAcessoMultiUsuario()

        'Verifica se o registro ja existe
        glbSQL = "Select * From NaturezaCredito"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao)
        glbSQL = glbSQL & " AND cdNaturezaCredito = " & Val(mskCdNaturezaCredito.Text)

        ' The existence check runs inside the transaction and under the lock, so the choice
        ' between INSERT and UPDATE reflects the current data.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.RecordsetTypeSnapshotForward, glbPlataforma, snpNaturezaCredito) Then
            Exit Sub
        End If

        If snpNaturezaCredito.EOF Then
            'Inclui novo registro
            glbSQL = "INSERT INTO NaturezaCredito ("
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "cdNaturezaCredito, "
            glbSQL = glbSQL & "dsNaturezaCredito) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Val(glbCdUgCriacao)
            glbSQL = glbSQL & ", " & Val(mskCdNaturezaCredito.Text)
            ' The description is passed through supDuplicaAspas and then wrapped in double quotes
            ' to form the SQL literal.
            glbSQL = glbSQL & ", " & """" & supDuplicaAspas(txtDsNaturezaCredito.Text) & """"
            glbSQL = glbSQL & ")"

            glbServico = "Inclusão"

        Else
            'Altera registro ja existente
            glbSQL = "UPDATE NaturezaCredito SET"
            glbSQL = glbSQL & " dsNaturezaCredito = " & """" & supDuplicaAspas(txtDsNaturezaCredito.Text) & """"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao)
            glbSQL = glbSQL & " AND cdNaturezaCredito = " & Val(mskCdNaturezaCredito.Text)

            glbServico = "Alteração"

        End If

        ' The recordset was needed only to choose between INSERT and UPDATE, so it is closed
        ' before the chosen statement runs.
        snpNaturezaCredito.Close()

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.RecordsetTypeExecuteDirect, glbPlataforma) Then
            GoTo trataerro
        End If

        'registra no log
        glbFuncao = Me.Caption

        ' This builds, for example, "Inclusão: UG = 3 - código 12" for a new code 12 in unit 3.
        glbServico = glbServico & ": UG = " & Val(glbCdUgCriacao) & " - código " & mskCdNaturezaCredito.Text
        If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
            GoTo trataerro
        End If

        ' This optional step gives the saved code to every Fornecedor row of the unit that has
        ' code 0 and idTipoFornecedor below 14. That is the same filter Limpa uses to decide
        ' whether to show this option.
        If chkAtualizaNaoInicializados.Value Then

            glbSQL = "UPDATE Fornecedor SET "
            glbSQL = glbSQL & "cdNaturezaCredito  = " & Val(mskCdNaturezaCredito.Text)

            ' ListIndex 0 writes "F" and any other index writes "C".
            glbSQL = glbSQL & ", idTipoFornecimento = """ & supDuplicaAspas(IIf(cboIdTipoFornecimento.ListIndex = 0, "F", "C")) & """"

            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao)
            glbSQL = glbSQL & " AND cdNaturezaCredito = 0"
            glbSQL = glbSQL & " AND idTipoFornecedor < 14"

            glbServico = "Alteração"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.RecordsetTypeExecuteDirect, glbPlataforma) Then
                GoTo trataerro
            End If

            'registra no log
            glbFuncao = Me.Caption

            glbServico = glbServico & " para todos Credores com Natureza de Crédito Zeradas: UG = " & Val(glbCdUgCriacao) & " - código " & mskCdNaturezaCredito.Text

            If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") = False Then
                GoTo trataerro
            End If
        End If

        ' The commit comes only after the main statement, the optional bulk update and both log
        ' entries have all succeeded.
        sugCommitTrans()

        supLimpaForm(Me)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' This exit keeps the successful path from falling into the rollback under trataerro.
        Exit Sub

trataerro:
        sugRollback()
        'mensagens de erro
        sugTrataMensagensSistema()
        supLimpaForm(Me)

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim RegRelatorio As String
        Dim TituRelatorio As String

        ' This is a 132-space line buffer. supMontaLinha places each value into it, and it is
        ' refilled with spaces after each printed line.
        RegRelatorio = VB6Methods.String6(132, " ")

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Abre Recordset com base na condição SQL
        glbSQL = "Select * from NaturezaCredito WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao)
        glbSQL = glbSQL & " order by cdNaturezaCredito"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.RecordsetTypeSnapshotForward, glbPlataforma, snpNaturezaCredito) Then
            Exit Sub
        End If

        'Verifica se o Recordset está vazio
        If snpNaturezaCredito.EOF Then
            snpNaturezaCredito.Close()
            Call supSMsgBox("M1950 - Não existem registros a serem impressos!", vbExclamation)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        TituRelatorio = "Relação do Tipo de Fornecimento/Natureza do Crédito"
        If supInicializaRelatorio(296, "<@ " & glbnmEstado & "@><@ " & TituRelatorio & "@><@ " & glbnmPrefeitura & "@><1/6>", Nothing) = False Then
            snpNaturezaCredito.Close()
            Exit Sub
        End If

        While Not snpNaturezaCredito.EOF
            ' Cancellation is checked before each record, leaving the loop early while still
            ' closing the recordset and printing the footer.
            If glbRelatorioCancelado Then
                Exit While
            End If

            ' A nonzero glbSaltouPagina reprints the column headings and a blank line before the
            ' next record.
            If glbSaltouPagina <> 0 Then
                Call supMontaLinha(RegRelatorio, "Código", 6, "E", 10)
                Call supMontaLinha(RegRelatorio, "Descrição Natureza do Crédito", 35, "E", 20)
                Call supImprimeLinha(RegRelatorio, "")

                RegRelatorio = VB6Methods.String6(132, " ")
                Call supImprimeLinha(RegRelatorio, "")
            End If

            Call supMontaLinha(RegRelatorio, snpNaturezaCredito("cdNaturezaCredito").Value, 4, "D", 12)
            Call supMontaLinha(RegRelatorio, snpNaturezaCredito("dsNaturezaCredito").Value, 100, "E", 20)
            Call supImprimeLinha(RegRelatorio, "")

            RegRelatorio = VB6Methods.String6(132, " ")

            snpNaturezaCredito.MoveNext()

        End While

        snpNaturezaCredito.Close()

        ' The footer is printed even when the report was cancelled part way through.
        ImprimeRodapeRelatorioRel()

        supFinalizaRelatorio(Nothing)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        mskCdNaturezaCredito.Enabled = True
        supVoltaCampo(mskCdNaturezaCredito)

    End Sub

    ''' <summary>
    ''' This handler resets the form and its optional controls, then shows the bulk-update frame
    ''' only when some Fornecedor row of the unit has code 0 and idTipoFornecedor below 14. It
    ''' resizes the form to 3000 when the frame is shown and to 2100 otherwise, and re-centres it
    ''' because the height changed.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        limpa_form()
        chkAtualizaNaoInicializados.Value = 0
        cboIdTipoFornecimento.ListIndex = 0

        'Verifica se ha naturezas zeradas
        glbSQL = "SELECT cdNaturezaCredito FROM Fornecedor"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao)
        glbSQL = glbSQL & " AND cdNaturezaCredito = 0"
        glbSQL = glbSQL & " AND idTipoFornecedor < 14"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.RecordsetTypeSnapshotForward, glbPlataforma, snpFornecedor) Then
            Exit Sub
        End If

        If Not snpFornecedor.EOF Then
            fraNaturezaPadrao.Visible = True
            Me.Height = 3000
        Else
            fraNaturezaPadrao.Visible = False
            Me.Height = 2100
        End If

        supCentralizaForm(Me)
        supVoltaCampo(mskCdNaturezaCredito)

    End Sub

    ''' <summary>
    ''' Trimmed descriptions shorter than 5 characters are sent back to the field. Longer ones are
    ''' trimmed and their first letter capitalised, so "  pessoa física" becomes "Pessoa física".
    ''' </summary>
    Private Sub txtDsNaturezaCredito_Leave() Handles txtDsNaturezaCredito.Leave

        If supValidaCampo(txtDsNaturezaCredito) Then
            If supCampoPreenchido(txtDsNaturezaCredito) Then
                If Len(Trim(txtDsNaturezaCredito.Text)) < 5 Then
                    supSMsgBox("A descrição deve conter no mínimo 5 caracteres!", vbExclamation)
                    supVoltaCampo(txtDsNaturezaCredito)
                Else
                    txtDsNaturezaCredito.Text = UCase(Strings.Left(Trim(txtDsNaturezaCredito.Text), 1)) & Mid(Trim(txtDsNaturezaCredito.Text), 2)
                End If
            End If
        End If

    End Sub

End Class
