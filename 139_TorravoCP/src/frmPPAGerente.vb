' Maintains manager records in PPAGerente, each identified by a code plus a cdChavePrimaria scope.
' Entering the empty code field proposes the next free code. Leaving the code field loads the
' record into clsPPAGerente and enables the buttons. Grava and Exclui then act on that same
' instance. Before either one writes inside a transaction, it queries PPAGerentePrograma and
' PPAGerenteProjetoAtividade, and any matching row blocks the change. SQL text and query results
' travel through the shared globals glbSQL and glbSnapShot.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Data.SqlClient

Public Class frmPPAGerente

    Dim glfSufixoView As String
    ''' <summary>
    ''' Filled by mskcdGerente_Leave. Grava and Exclui rely on it, and they can only fire after that
    ''' load has enabled their buttons.
    ''' </summary>
    Dim clsPPAGerente As objPPAGerente
    Dim locdtPortaria

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lblPrograma = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblPrograma_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub Form_Load()
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        ' Both buttons stay off until a code has been loaded, so clsPPAGerente is never used
        ' before it exists.
        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        Me.sbbButtonBar.ButtonEnabled("Exclui") = False
        Me.Tag = "#LIMPAR#"
    End Sub

    Sub subSufixoView(ByVal parsufixoview As String)
        glfSufixoView = parsufixoview
    End Sub

    Private Sub mskcdGerente_ButtonClick() Handles mskcdGerente.ButtonClick
        Call funConsultaTabela("PPAGerente", True)
        If glbItemSelect <> "" Then
            Me.mskcdGerente.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdGerente_Enter() Handles mskcdGerente.Enter

        Dim cdChave As Integer
        ' The scope key is cdPPA only in the PPA module with a start year before 2010. Otherwise
        ' every manager shares scope 0. Exclui and Grava repeat the same rule.
        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            cdChave = glbDadosPPA.cdPPA
        Else
            cdChave = 0
        End If

        If Me.mskcdGerente.Text = "" Then
            glbSQL = "SELECT MAX(cdGerente) AS Ultimo FROM PPAGerente"
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & cdChave
            If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.RecSnapshot, glbPlataforma)) = 0 Then
                With glbSnapShot
                    ' No row, or a NULL MAX, means the scope has no managers yet, so numbering
                    ' starts at 1. Otherwise the next code is the maximum plus one: a stored
                    ' maximum of 7 proposes 8.
                    If .EOF Then
                        Me.mskcdGerente.Text = "1"
                    ElseIf IsNull(glbSnapShot!Ultimo.Value) Then
                        Me.mskcdGerente.Text = "1"
                    Else
                        Me.mskcdGerente.Text = glbSnapShot!Ultimo.Value + 1
                    End If
                    .Close()
                End With
            End If
        End If

    End Sub

    Private Sub mskcdGerente_Leave() Handles mskcdGerente.Leave
        Me.mskcdGerente.Text = mskcdGerente.Text
        If supValidaCampo(Me.mskcdGerente) Then
            If supCampoPreenchido(Me.mskcdGerente) Then
                ' A fresh instance is created on each lookup, so no values from a previously
                ' loaded manager carry over.
                clsPPAGerente = Nothing
                VBLibrary.VB6SpecialMethods.AutoNew6(clsPPAGerente)

                With clsPPAGerente
                    ' The lookup scope here is taken straight from cdPPA, not from the 0-or-cdPPA
                    ' rule used in the other handlers.
                    .cdChave = glbDadosPPA.cdPPA
                    .cdGerente = mskcdGerente.Text

                    ' If the load fails, focus returns to the code field and both buttons stay
                    ' disabled.
                    If Not .PegaRegistro_PPAGerente(False) Then
                        supVoltaCampo(Me.mskcdGerente)
                        Exit Sub
                    End If

                    txtnmGerente.Text = .nmGerente
                    txtnrPortaria.Text = .nrPortaria
                    mskDtPortaria.Text = .dtPortaria
                    ' Deletion is offered only for a manager that already exists. A new code can
                    ' only be saved.
                    If .ExisteRegistro = True Then
                        Me.sbbButtonBar.ButtonEnabled("Exclui") = True
                    End If
                End With

                Me.sbbButtonBar.ButtonEnabled("Grava") = True
                ' The key is locked once loaded, so a save or delete cannot target a different
                ' code than the one read. Limpa unlocks it.
                Me.mskcdGerente.Enabled = False
            End If
        End If
    End Sub
    
    Private Sub mskDtPortaria_ButtonClick() Handles mskDtPortaria.ButtonClick
        ' Presets the shared date and anchor position before the modal calendar opens. The code
        ' after Show runs only once the calendar closes, and it reads the chosen date back from
        ' glbDtCalendario.
        glbDtCalendario = Now()
        glbTopCalendario = Me.mskDtPortaria.Top + Me.Top + 1350
        glbLeftCalendario = Me.mskDtPortaria.Left + Me.mskDtPortaria.Width + Me.Left + 100
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1, Nothing)

        If VBLibrary.VB6Methods.IsDate6(glbDtCalendario) Then
            mskDtPortaria.Text = glbDtCalendario
        End If
    End Sub

    Private Sub mskDtPortaria_Leave() Handles mskDtPortaria.Leave
        If Not supValidaCampo(mskDtPortaria) Then Exit Sub
        If mskDtPortaria.Text = "" Then Exit Sub
        ' Dates before 1900 are refused, and focus returns to the field.
        If VBLibrary.VB6Methods.CDate6(mskDtPortaria.Text) < #1/1/1900# Then
            Call supSMsgBox("Data inválida.", vbExclamation)
            supVoltaCampo(mskDtPortaria)
            Exit Sub
        End If
        supValidaData(Me.mskDtPortaria, locdtPortaria)
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo TrataErro
        If Not supCampoPreenchido(mskcdGerente) Then Exit Sub

        Dim cdChave As Integer
        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            cdChave = glbDadosPPA.cdPPA
        Else
            cdChave = 0
        End If

        Dim lrs As VBLibrary.DAORecordset

        ' Val turns a non-numeric code into 0. Any link in the program table, in any version,
        ' blocks the deletion.
        glbSQL = "SELECT P.* FROM PPAGerentePrograma P "
        glbSQL = glbSQL & " Where P.cdGerente = " & Val(Me.mskcdGerente.Text)
        glbSQL = glbSQL & " AND P.cdChavePrimaria = " & cdChave
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.RecSnapshot, glbPlataforma, lrs) Then
            Exit Sub
        End If

        If Not lrs.EOF Then
            supSMsgBox("Este Gerente está sendo utilizado por um ou mais PPA´s. " & vbCr & "Portanto não pode ser Excluído!", vbInformation)
            lrs.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            ' The code field is re-enabled so the user can pick another manager after the refusal.
            mskcdGerente.Enabled = True
            supVoltaCampo(Me.mskcdGerente)
            Exit Sub
        End If
        lrs.Close()

        glbSQL = "SELECT P.* FROM PPAGerenteProjetoAtividade P"
        glbSQL = glbSQL & " Where P.cdGerente = " & Val(Me.mskcdGerente.Text)
        glbSQL = glbSQL & " AND P.cdChavePrimaria = " & cdChave
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.RecSnapshot, glbPlataforma, lrs) Then
            Exit Sub
        End If

        If Not lrs.EOF Then
            supSMsgBox("Este Gerente está sendo utilizado por um ou mais PPA´s. " & vbCr & "Portanto não pode ser Excluído!", vbInformation)
            lrs.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            mskcdGerente.Enabled = True
            supVoltaCampo(Me.mskcdGerente)
            Exit Sub
        End If
        lrs.Close()

        ' Nothing is removed unless the user confirms. The transaction and the multi-user lock
        ' start only after every check has passed.
        If Not supConfirmaExclusao() Then Exit Sub

        sugBeginTrans()
        SugBloqueiaAcessoMultiUsuario()

        If clsPPAGerente.ApagaRegistro_PPAGerente() Then
            sugCommitTrans()
            supLimpaForm(Me)
            Exit Sub
        End If

' Reached both by a runtime error and by ApagaRegistro returning False. Either way the transaction
' is rolled back and the form is cleared.
TrataErro:
        sugRollback()
        sugTrataMensagensSistema()
        supLimpaForm(Me)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo TrataErro

        ' Rejects "@" in the name and the ordinance number again at save time, since focus may
        ' never have left those fields.
        If funExisteCaracterInvalido(txtnmGerente.Text, "@") Then
            supVoltaCampo(Me.txtnmGerente)
            Exit Sub
        End If
        If funExisteCaracterInvalido(txtnrPortaria.Text, "@") Then
            supVoltaCampo(Me.txtnrPortaria)
            Exit Sub
        End If

        Dim cdChave As Integer
        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            cdChave = glbDadosPPA.cdPPA
        Else
            cdChave = 0
        End If

        Dim lrs As VBLibrary.DAORecordset

        ' Unlike Exclui, a link here blocks the change only when it belongs to a PPAVersao with
        ' idStatusPPA = 1. Links in versions with any other status allow editing.
        glbSQL = "SELECT P.* FROM PPAGerentePrograma P INNER JOIN"
        glbSQL += " PPAVersao V ON P.cdChavePrimaria = V.cdChavePrimaria"
        glbSQL += " Where (V.idStatusPPA = 1) "
        glbSQL = glbSQL & " AND P.cdGerente = " & Val(Me.mskcdGerente.Text)
        glbSQL = glbSQL & " AND P.cdChavePrimaria = " & cdChave
        glbSQL += " AND P.cdChavePrimaria = V.cdChavePrimaria"

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.RecSnapshot, glbPlataforma, lrs) Then
            Exit Sub
        End If

        If Not lrs.EOF Then
            supSMsgBox("Este Gerente está sendo utilizado por um ou mais PPA´s. " & vbCr & "Portanto não pode sofrer alterações!", vbInformation)
            lrs.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            mskcdGerente.Enabled = True
            supVoltaCampo(Me.mskcdGerente)
            Exit Sub
        End If
        lrs.Close()

        glbSQL = "SELECT P.* FROM PPAGerenteProjetoAtividade P INNER JOIN"
        glbSQL += " PPAVersao V ON P.cdChavePrimaria = V.cdChavePrimaria"
        glbSQL += " Where (V.idStatusPPA = 1) "
        glbSQL = glbSQL & " AND P.cdGerente = " & Val(Me.mskcdGerente.Text)
        glbSQL = glbSQL & " AND P.cdChavePrimaria = " & cdChave
        glbSQL += " AND P.cdChavePrimaria = V.cdChavePrimaria"

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.RecSnapshot, glbPlataforma, lrs) Then
            Exit Sub
        End If

        If Not lrs.EOF Then
            supSMsgBox("Este Gerente está sendo utilizado por um ou mais PPA´s. " & vbCr & "Portanto não pode sofrer alterações!", vbInformation)
            lrs.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            mskcdGerente.Enabled = True
            supVoltaCampo(Me.mskcdGerente)
            Exit Sub
        End If
        lrs.Close()

        ' The name is required, but it is checked only after both reference queries have run.
        If Not supCampoPreenchido(txtnmGerente) Then Exit Sub

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        sugBeginTrans()
        SugBloqueiaAcessoMultiUsuario()

        With clsPPAGerente
            .nmGerente = txtnmGerente.Text

            ' The scope is written from the computed rule, which can differ from the cdPPA used
            ' when the record was loaded.
            .cdChave = cdChave

            .nrPortaria = txtnrPortaria.Text
            ' FormattedText passes the date with its mask formatting rather than the raw input.
            .dtPortaria = mskDtPortaria.FormattedText

            If .Atualiza_PPAGerente() Then
                sugCommitTrans()
                supLimpaForm(Me)
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End With

' A False return from Atualiza_PPAGerente also falls through to this label, so the work is rolled
' back and the form is cleared.
TrataErro:
        sugRollback()
        sugTrataMensagensSistema()
        supLimpaForm(Me)
    End Sub

    ''' <summary>
    ''' Returns the form to its initial state: the key is editable again, the buttons are off, and
    ''' the cursor is on the code field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskcdGerente.Text = ""
        txtnmGerente.Text = ""
        txtnrPortaria.Text = ""
        mskDtPortaria.Text = ""
        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        Me.sbbButtonBar.ButtonEnabled("Exclui") = False
        mskcdGerente.Enabled = True
        mskcdGerente.SetFocus()
    End Sub

    Private Sub txtnmGerente_Leave() Handles txtnmGerente.Leave
        ' A name containing "@" is sent back for correction. Otherwise it is validated and checked
        ' as required.
        If funExisteCaracterInvalido(txtnmGerente.Text, "@") Then
            supVoltaCampo(Me.txtnmGerente)
            Exit Sub
        End If
        If supValidaCampo(txtnmGerente) Then
            Call supCampoPreenchido(txtnmGerente)
        End If
    End Sub

    Private Sub txtnrPortaria_Leave() Handles txtnrPortaria.Leave
        ' The ordinance number is optional, so only the "@" character is checked here.
        If funExisteCaracterInvalido(txtnrPortaria.Text, "@") Then
            supVoltaCampo(Me.txtnrPortaria)
        End If
    End Sub
End Class
