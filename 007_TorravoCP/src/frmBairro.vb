' Maintains BairroViewModel records, each tied to a municipality, through a form. Leaving the code
' field either loads the record with that code or starts a new one with the next free code. The
' municipality field looks up a municipality and attaches it to the record, and the button bar
' saves, deletes or clears. All handlers share bairroViewModel, which the code field's Leave
' handler creates or loads, so the code field must be left before the municipality, save or delete
' handlers run.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

''' <summary>
''' Formulário Bairro.
''' </summary>
Partial Public Class frmBairro
    Inherits SUControls.SUForm
    Private municipioServico As MunicipioServico = New MunicipioServico(False)
    Private bairroServico As BairroServico = New BairroServico(False)
    ''' <summary>
    ''' Record shown on screen. An ID of 0 means it has not been stored yet, and save uses that to
    ''' choose between adding and updating.
    ''' </summary>
    Private bairroViewModel As BairroViewModel
    ''' <summary>
    ''' Name as it was loaded, kept so that save checks for a duplicate name only when the user has
    ''' changed it.
    ''' </summary>
    Private nomeBairroLido As String
    Private snpBairro As DAORecordset

#Region " Codigo gerado pelo Windows Form Designer "

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#End Region

    Private Sub mskcdBairro_ButtonClick() Handles mskcdBairro.ButtonClick
        ' When a record is picked, its code goes into the field and TAB moves focus away, which
        ' fires the Leave handler below to load the record.
        bairroViewModel = bairroServico.Consultar(glbDataBasePAODBC, -1)
        If bairroViewModel IsNot Nothing Then

            mskcdBairro.Text = bairroViewModel.Codigo
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdBairro_Leave() Handles mskcdBairro.Leave

        ' Val turns empty or non-numeric text into 0. The municipality field can be edited only
        ' when no record matches, so a loaded record's municipality cannot be changed here.
        bairroViewModel = bairroServico.ObterPorCodigo(Val(mskcdBairro.Text), glbDataBasePAODBC)
        mskCodigoMunicipio.Enabled = (bairroViewModel Is Nothing)

        If (bairroViewModel Is Nothing) Then

            bairroViewModel = New BairroViewModel()
            ' Copies the typed name into the new model. The code is then overwritten: for example,
            ' a typed 999 that is not found is replaced by whatever ObterProximoCodigo returns.
            bindToModel()

            bairroViewModel.Codigo = bairroServico.ObterProximoCodigo(glbDataBasePAODBC)

            mskcdBairro.Text = bairroViewModel.Codigo

        Else

            bindFromModel()
            nomeBairroLido = bairroViewModel.Nome
            ' Delete is enabled only for a loaded record, because it uses that record's ID and
            ' Codigo.
            sbbButtonBar.ButtonEnabled("Exclui") = True
        End If

        ' The code field is locked after the first leave, and only the clear button enables it
        ' again.
        mskcdBairro.Enabled = False
        sbbButtonBar.ButtonEnabled("Grava") = True

        If supValidaCampo(mskcdBairro) Then
            supCampoPreenchido(mskcdBairro)
        End If

    End Sub

    Private Sub txtnmBairro_Leave() Handles txtnmBairro.Leave
        If supValidaCampo(txtnmBairro) Then
            supCampoPreenchido(txtnmBairro)
        End If
    End Sub

    Private Sub mskCodigoMunicipio_ButtonClick() Handles mskCodigoMunicipio.ButtonClick

        ' If nothing is chosen, Municipio is left Nothing and ID_MUNICIPIO keeps its earlier
        ' value.
        bairroViewModel.Municipio = municipioServico.Consultar(True, glbDataBasePAODBC)
        If bairroViewModel.Municipio IsNot Nothing Then
            bairroViewModel.ID_MUNICIPIO = bairroViewModel.Municipio.ID
            bindFromMunicipioModel()
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskCodigoMunicipio_Leave(sender As Object, e As EventArgs) Handles mskCodigoMunicipio.Leave

        If supValidaCampo(mskCodigoMunicipio) Then
            If supCampoPreenchido(mskCodigoMunicipio) Then
                ' A lookup is made only for non-empty text. An unknown code shows a message and
                ' sends focus back to the field.
                If mskCodigoMunicipio.Text <> "" Then
                    bairroViewModel.Municipio = municipioServico.ObterCodigo(CInt(mskCodigoMunicipio.Text), glbDataBasePAODBC)

                    If bairroViewModel.Municipio Is Nothing Then
                        supSMsgBox("Municipio não cadastrado com este código.", 48)
                        supVoltaCampo(mskCodigoMunicipio)
                    Else
                        bairroViewModel.ID_MUNICIPIO = bairroViewModel.Municipio.ID
                        bindFromMunicipioModel()
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Lets pending UI messages be processed before the fields are read.
        VB6Methods.DoEvents6()

        Dim bairro As BairroViewModel

        If Not supCampoPreenchido(txtnmBairro) Then Exit Sub

        ' The error handler takes effect only after the name check. An empty name just exits.
        On Error GoTo TrataSbbButtonBar_Grava

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        bindToModel()

        '' Valida Obrigatoriedade do Município          
        If bairroViewModel.ID = 0 And bairroViewModel.ID_MUNICIPIO <= 0 Then
            ' The municipality is required only for new records (ID 0). Loaded records keep
            ' theirs, since the field is disabled for them.
            supSMsgBox("É obrigatório informar um Município ao cadastrar o Bairro", 48)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(mskCodigoMunicipio)
            Exit Sub
        End If

        ' Finds any record with the same municipality and name, which both branches below use to
        ' detect duplicates.
        bairro = bairroServico.ObterPorNome(bairroViewModel.ID_MUNICIPIO, bairroViewModel.Nome, glbDataBasePAODBC)

        If bairroViewModel.ID = 0 Then
            If bairro IsNot Nothing Then ' ja existe Bairro de mesmo Nome cadastrado
                supSMsgBox("Já existe Bairro com o mesmo Nome e Município cadastrado", 48)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                supVoltaCampo(mskCodigoMunicipio)
                Exit Sub
            End If
        Else

            If bairro IsNot Nothing Then

                ' For an existing record, a match counts only if the name was edited. Saving with
                ' the name unchanged finds the record itself and passes. Renaming a loaded
                ' "Centro" to "Norte" when "Norte" already exists in that municipality is
                ' rejected.
                If bairroViewModel.Nome <> nomeBairroLido Then
                    '' VERIFICA SE NÃO EXISTE O MESMO NOME
                    If bairroViewModel.Nome = bairro.Nome Then
                        ' ja existe Bairro de mesmo Nome cadastrado
                        supSMsgBox("Já existe Bairro com o mesmo Nome e Município cadastrado", 48)
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        supVoltaCampo(mskCodigoMunicipio)

                        Exit Sub
                    End If
                End If

            End If
        End If

        ' ID 0 means an insert, otherwise an update. A False result stops before logging and
        ' before the form is cleared.
        If bairroViewModel.ID = 0 Then
            If Not bairroServico.Adicionar(bairroViewModel, glbDataBasePAODBC) Then Exit Sub
        Else
            If Not bairroServico.Atualizar(bairroViewModel, glbDataBasePAODBC) Then Exit Sub
        End If

        glbFuncao = Me.Caption
        ' Appends the code to whatever glbServico already holds.
        glbServico = glbServico & ": código " & mskcdBairro.Text
        If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then Exit Sub


        supLimpaForm(Me)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' supVerificaErro decides what happens: 1 retries the failing statement with Resume, 2 clears the
' form, and any other value leaves the form as it is.
TrataSbbButtonBar_Grava:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me)
        End Select

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        VB6Methods.DoEvents6()
        On Error GoTo TrataSbbButtonBar_Exclui

        If Not supPermiteExclusao(Me, False, True) Then Exit Sub

        ' Both checks return True when deletion is allowed, so False means linked rows exist. The
        ' street-position check takes Codigo, while the agency check takes ID.
        If funProcuraBairroPosicaoLogradouro(bairroViewModel.Codigo) = False Then
            supSMsgBox("M2523 - Existe Posição de Logradouro vinculada a este Bairro,não poderá ser excluído.", 48)
            supVoltaCampo(txtnmBairro)
            Exit Sub
        End If

        If funProcuraBairroAgencia(bairroViewModel.ID) = False Then
            supSMsgBox("M2523 - Existe Agência vinculada a este Bairro,não poderá ser excluído.", 48)
            supVoltaCampo(txtnmBairro)
            Exit Sub
        End If

        ' Confirmation is asked only after both link checks pass.
        If Not supConfirmaExclusao() Then Exit Sub

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not bairroServico.Excluir(bairroViewModel.ID, glbDataBasePAODBC) Then Exit Sub

        glbFuncao = Me.Caption
        glbServico = "Exclusão: código " & mskcdBairro.Text
        If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then Exit Sub


        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        supLimpaForm(Me)

        Exit Sub

TrataSbbButtonBar_Exclui:
        ' Same result dispatch as in the save handler.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me)
        End Select

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskcdBairro.Text = ""
        txtnmBairro.Text = ""
        mskCodigoMunicipio.Text = ""
        mskCodigoMunicipio.Enabled = True
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        mskcdBairro.Enabled = True
        ' A fresh model with ID 0, so the municipality handlers have an object to write into
        ' before a code is entered.
        bairroViewModel = New BairroViewModel
        supVoltaCampo(mskcdBairro)
    End Sub

    Private Sub bindFromModel()

        mskcdBairro.Text = bairroViewModel.Codigo
        txtnmBairro.Text = bairroViewModel.Nome

        bindFromMunicipioModel()

    End Sub
    Private Sub bindFromMunicipioModel()
        ' Text and description are both blanked when no municipality is attached.
        mskCodigoMunicipio.Text = If(bairroViewModel.Municipio Is Nothing, "", bairroViewModel.Municipio.Codigo)
        mskCodigoMunicipio.Description = If(bairroViewModel.Municipio Is Nothing, "", bairroViewModel.Municipio.Nome)

    End Sub
    Private Sub bindToModel()

        ' Val gives 0 for empty or non-numeric code text.
        bairroViewModel.Codigo = Val(mskcdBairro.Text)
        bairroViewModel.Nome = txtnmBairro.Text

    End Sub

    Private Function funProcuraBairroPosicaoLogradouro(PBairro As Integer) As Boolean

        Return bairroServico.PodeExcluirPosicaoLogradouro(PBairro, glbDataBasePAODBC)

    End Function

    Private Function funProcuraBairroAgencia(ByVal parBairro As Integer) As Boolean

        Return bairroServico.PodeExcluirAgencia(parBairro, glbDataBasePAODBC)

    End Function

    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)

        ' Marks the form so that clearing happens on the first paint rather than at load time.
        Me.Tag = "#LIMPAR#"
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        ' Runs only once, because the tag is reset and later repaints do not wipe entered data.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

End Class
