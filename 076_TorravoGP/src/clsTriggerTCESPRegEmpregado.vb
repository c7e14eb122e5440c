' Adds a pensioner-qualification combo and label to an employee form, and keeps the chosen value
' in TCSP_QUALIF_PENSIONISTA_FUNC, keyed by CD_MATRICULA and SQ_CONTRATO. Init must run first: it
' binds the form's controls and creates the new ones, which every other member then uses. Ler
' shows the saved code, and Gravar maps the selected code to an ID in
' TCSP_QUALIFICACAO_PENSIONISTA before inserting or updating. When no code is selected, Gravar
' deletes the stored row instead. The combo is enabled only while the situação funcional combo is
' at index 3, and Critica requires a choice when inSituacaoFuncional is "3".
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Class clsTriggerTCESPRegEmpregado
    Implements ITriggerTCE

    ''' <summary>
    ''' Bound in Init; its Leave event enables or disables the qualification combo.
    ''' </summary>
    Private WithEvents cboSituacaoFuncional As VBLibrary.VB6ComboBox

    Private WithEvents cboTipoQualificacaoPensionista As VBLibrary.VB6ComboBox
    Private WithEvents lblTipoQualificacaoPensionista As VBLibrary.VB6Label

    Private WithEvents SSTab1 As VBLibrary.VB6SSTab

    Private WithEvents txtObsAposent As SUControls.SUMask

    Private WithEvents FrameOrigem As VBLibrary.VB6Frame


    Private WithEvents FORM_ME As VBLibrary.VB6Form

    ''' <summary>
    ''' Does nothing for this trigger.
    ''' </summary>
    Public Sub Evento(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento

    End Sub

    ''' <summary>
    ''' No value is assigned, so it returns 0.
    ''' </summary>
    Public Function HeightCamposTCE() As System.Int16 Implements ITriggerTCE.HeightCamposTCE

    End Function

    Public Sub Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm

        SSTab1 = parForm.Controls6("SSTab1")
        cboSituacaoFuncional = parForm.Controls6("cboSituacaoFuncional")

        txtObsAposent = parForm.Controls6("txtObsAposent")
        ' The new controls at Top 1810 are placed inside FrameOrigem, and the frame's height is
        ' set to 2235.
        txtObsAposent.Top = 4830

        FrameOrigem = parForm.Controls6("frmOrigem")
        FrameOrigem.Height = 2235

        cboTipoQualificacaoPensionista = parForm.Controls6.Add("VB.ComboBox", "cboTipoQualificacaoPensionista", FrameOrigem)
        With cboTipoQualificacaoPensionista
            .Top = 1810
            .Left = 1970
            .Width = 2100
            .Enabled = True
            .Visible = True
            .TabIndex = 139
            ' Each ItemData equals its list position, so ListIndex and ItemData both give the code
            ' 0–6. Ler sets ListIndex straight from CODIGO, and Gravar queries by ItemData.
            ' Position 0 is the blank entry meaning no qualification.
            .AddItem("", -1)
            .ItemData(.NewIndex) = 0
            .AddItem("Companheiro", -1)
            .ItemData(.NewIndex) = 1
            .AddItem("Cônjuge", -1)
            .ItemData(.NewIndex) = 2
            .AddItem("Filho", -1)
            .ItemData(.NewIndex) = 3
            .AddItem("Mãe", -1)
            .ItemData(.NewIndex) = 4
            .AddItem("Pai", -1)
            .ItemData(.NewIndex) = 5
            .AddItem("Outros", -1)
            .ItemData(.NewIndex) = 6
        End With

        lblTipoQualificacaoPensionista = parForm.Controls6.Add("VB.Label", "lblTipoQualificacaoPensionista", FrameOrigem)
        With lblTipoQualificacaoPensionista
            .Top = 1810
            .Left = 940
            .Width = 1200
            .Height = 280
            .Enabled = True
            .Visible = True
            .Caption = "Qualificação:"
        End With


    End Sub

    Public Sub Ler(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler

        ' The join returns the qualification CODIGO stored for this matricula and contract.
        glbSQL = "SELECT CODIGO, DESCRICAO "
        glbSQL = glbSQL & " FROM TCSP_QUALIF_PENSIONISTA_FUNC TQPF "
        glbSQL = glbSQL & "      INNER JOIN TCSP_QUALIFICACAO_PENSIONISTA TQP ON (TQP.ID = TQPF.ID_TCSP_QUALIF_PENS_FUNC) "
        glbSQL = glbSQL & " WHERE TQPF.CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString)
        glbSQL = glbSQL & " AND TQPF.SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString)

        ' On a failed query the form is left unchanged and the recordset is not closed here.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQL_READONLY, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' Resets the combo to blank before showing the loaded value.
        LimparForm()

        If Not glbSnapShot.EOF Then
            ' CODIGO is used directly as the list position; CODIGO 3 selects "Filho".
            cboTipoQualificacaoPensionista.ListIndex = glbSnapShot("Codigo").Value
        Else
            cboTipoQualificacaoPensionista.Text = ""
        End If

        ' Re-applies the enable rule. If situação funcional is not at index 3, this also clears
        ' the value just loaded.
        cboSituacaoFuncional_Leave()

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Returns False when any runtime error occurs or any query fails, through L1.
    ''' </summary>
    Public Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar

        Dim intID_TCSP_QUALIF_PENS_FUNC As Int16

        Gravar = True

        On Error GoTo L1

        ' On an edit with no existing row, the save switches to an insert.
        If Not parIncluir Then 'Verifica se o registro já existe

            glbSQL = "SELECT * FROM TCSP_QUALIF_PENSIONISTA_FUNC WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString) & " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQL_READONLY, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                GoTo L1
            End If

            If glbSnapShot.EOF Then
                parIncluir = True
            End If

        End If

        ' The ID stays 0 when nothing is selected or the code is not found in
        ' TCSP_QUALIFICACAO_PENSIONISTA.
        intID_TCSP_QUALIF_PENS_FUNC = 0
        If cboTipoQualificacaoPensionista.ListIndex > 0 Then

            glbSQL = "SELECT * FROM TCSP_QUALIFICACAO_PENSIONISTA WHERE CODIGO = " & Val(cboTipoQualificacaoPensionista.ItemData(cboTipoQualificacaoPensionista.ListIndex))
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQL_READONLY, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                GoTo L1
            End If
            If Not glbSnapShot.EOF Then
                intID_TCSP_QUALIF_PENS_FUNC = glbSnapShot("ID").Value
            End If

        End If

        If cboTipoQualificacaoPensionista.ListIndex > 0 Then

            If parIncluir Then
                glbSQL = "INSERT INTO TCSP_QUALIF_PENSIONISTA_FUNC (  "
                glbSQL = glbSQL & "     CD_MATRICULA  "
                glbSQL = glbSQL & "     ,SQ_CONTRATO  "
                glbSQL = glbSQL & "     ,ID_TCSP_QUALIF_PENS_FUNC  "
                glbSQL = glbSQL & "     )  "
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & Val(parParametros.FieldByName("CdMatricula").AsString)
                glbSQL = glbSQL & ", " & Val(parParametros.FieldByName("SqContrato").AsString)
                glbSQL = glbSQL & ", " & intID_TCSP_QUALIF_PENS_FUNC
                glbSQL = glbSQL & "  ) "
            Else
                ' When the lookup gave no ID, Excluir is called and deletes the row for this
                ' matricula and contract.
                glbSQL = "UPDATE TCSP_QUALIF_PENSIONISTA_FUNC SET "
                If intID_TCSP_QUALIF_PENS_FUNC > 0 Then
                    glbSQL = glbSQL & " ID_TCSP_QUALIF_PENS_FUNC = " & intID_TCSP_QUALIF_PENS_FUNC
                Else
                    Call Excluir(parParametros)
                End If
                glbSQL = glbSQL & " WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString)
                glbSQL = glbSQL & " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString)
            End If

            ' Writes go through supCreateRecordset in SQL_ROWSET mode.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQL_ROWSET, glbPlataforma) Then
                GoTo L1
            End If

        Else

            ' The blank choice removes any stored qualification for the contract.
            Call Excluir(parParametros)

        End If

        Exit Function

L1:
        Gravar = False
    End Function

    ''' <summary>
    ''' Deletes the qualification row for the matricula and contract; returns False on a runtime
    ''' error or failed query.
    ''' </summary>
    Public Function Excluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Excluir = True

        On Error GoTo L0

        glbSQL = "DELETE * FROM TCSP_QUALIF_PENSIONISTA_FUNC WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString)
        glbSQL = glbSQL & " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQL_ROWSET, glbPlataforma) Then
            GoTo L0
        End If

        Exit Function

L0:
        Excluir = False

    End Function

    Public Sub LimparForm() Implements ITriggerTCE.LimparForm

        ' Index 0 is the blank entry.
        cboTipoQualificacaoPensionista.ListIndex = 0

    End Sub

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    ''' <summary>
    ''' Runs only when supValidaCampo accepts the situação combo; only its index 3 enables the
    ''' qualification combo.
    ''' </summary>
    Public Sub cboSituacaoFuncional_Leave() Handles cboSituacaoFuncional.Leave

        Dim blnHabilitarTipoQualificacao As Boolean

        If supValidaCampo(cboSituacaoFuncional) Then
            blnHabilitarTipoQualificacao = Val(cboSituacaoFuncional.ListIndex) = 3
            HabilitarTipoQualificacao(blnHabilitarTipoQualificacao)
        End If

    End Sub

    Public Sub cboTipoQualificacaoPensionista_KeyPress(ByRef KeyAscii As Short) Handles cboTipoQualificacaoPensionista.KeyPress
        ' Discards every keystroke, so a value can only be chosen from the list.
        KeyAscii = 0
    End Sub

    Private Sub HabilitarTipoQualificacao(parHabilitar As Boolean)

        ' Disabling also resets the combo to blank, so a later Gravar deletes the stored
        ' qualification.
        If Not parHabilitar Then
            cboTipoQualificacaoPensionista.ListIndex = 0
        End If

        cboTipoQualificacaoPensionista.Enabled = parHabilitar
    End Sub

    ''' <summary>
    ''' Empty, and it implements no interface member.
    ''' </summary>
    Public Sub clsTriggerTCE_IncluirNovaAba(parArrayTabs() As String)

    End Sub

    Private Function Critica(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica

        ' When situação is "3" and nothing is selected, the method switches to tab 7, shows the
        ' required-field message, puts focus on the combo and returns False.
        If parParametros.FieldByName("inSituacaoFuncional").AsString = "3" And Val(cboTipoQualificacaoPensionista.ListIndex) <= 0 Then
            Critica = False
            SSTab1.Tab = 7
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(cboTipoQualificacaoPensionista)
            Exit Function
        Else
            Critica = True
        End If


    End Function

    ''' <summary>
    ''' Always allows grid row changes; the remaining stubs below also accept.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    ''' <summary>
    ''' No value is assigned, so it returns 0.
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela

    End Function

End Class
