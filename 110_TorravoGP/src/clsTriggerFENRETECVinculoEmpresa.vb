' Adds a "Informações para o TCE" frame with one code field to a host form, and keeps a row of
' DORVOLIX_Tipo_Vinculo_DePara that maps the form's cdVinculoEmpregaticio to a DORVOLIXTipoVinculo
' Id. Init must run first, because it creates the frame and the mask field that every other member
' reads or writes. Ler fills the field from the table, and the lookup button and the Leave handler
' let the user change it. Gravar then upserts the mapping and Excluir deletes it. The mask's Tag
' carries the Id between these steps, while Text and Description are only shown to the user.
Imports SUControls
Imports SULibrary
Imports Torravo.GP.modComum
Imports VBLibrary.VB6Constants

Imports VBLibrary
Imports VBLibrary.VB6GlobalMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VBRUN

Friend Class clsTriggerFENRETECVinculoEmpresa

    Implements ITriggerTCE

    ''' <summary>
    ''' Handed to the host through HeightCamposTCE; the frame itself is sized separately in Init.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400

    Private WithEvents mskTpVinculoNaUnidade As SUMask

    Private WithEvents fraInfoFENRETEC As VB6Frame

    Private WithEvents FORM_ME As VB6Form

    Private locTabItens() As String

    Sub New()

    End Sub


    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento

    End Sub

    ''' <summary>
    ''' Passes the check only when the type-of-link field has been filled.
    ''' </summary>
    Private Function CriticaTelaTCE(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica

        If supCampoPreenchido(mskTpVinculoNaUnidade) = False Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos

        Return True

    End Function

    Private Sub ITriggerTCE_Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init

        FORM_ME = parForm

        With parForm
            ' The frame is placed relative to the host form's picTabs control, so Init needs a
            ' form that has a control with that name.
            Dim picTabs = .Controls6.Item("picTabs")

            fraInfoFENRETEC = DirectCast(.Controls6.Add("suComCtl.ocxFrame", "fraInfoFENRETEC"), VB6Frame)
            With fraInfoFENRETEC
                .Visible = True
                .Enabled = True
                .Caption = "Informações para o TCE"
                ' Puts the frame 85 units below the bottom of picTabs.
                .Top = picTabs.Top + picTabs.Height + 85
                .Left = 100
                .Width = parForm.Width - 450
                .Height = 800
            End With

            ' Grows the form by the frame height plus a 100 margin (800 + 100 = 900), so the new
            ' frame fits inside it.
            parForm.Height = parForm.Height + (fraInfoFENRETEC.Height + 100)

            ' Centres the form only after it has been resized, so the centring uses the new
            ' height.
            supCentralizaForm(parForm)

            ' Creates the mask as a child of the frame, so its Top 360 and Left 100 are measured
            ' inside the frame.
            mskTpVinculoNaUnidade = DirectCast(.Controls6.Add("suMask.ocxMask", "mskTpVinculoNaUnidade", fraInfoFENRETEC), SUMask)
            With mskTpVinculoNaUnidade
                .Visible = True
                .Caption = "Tipo de Vínculo na Unidade (Tab. 103):"
                .Top = 360
                .Left = 100
                .Height = 285
                .Width = 12000
                .DescriptionLength = 49
                .Alignment = SUMaskAlignment.taLeftJustify
                .DataType = SUMaskDataType.giMaskCodeType
                .HelpButton = True
                .Mask = "##"
            End With
        End With

    End Sub

    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    Private Sub ITriggerTCE_Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler

        Dim rs As DAORecordset

        Const SEM_ERROS = False

        Try
            ' Val turns the vínculo text into a number, so "12" gives 12 and non-numeric text
            ' gives 0. When supConsultaSQL returns False the method leaves without touching the
            ' field.
            If supConsultaSQL("
SELECT
    A.CdTipoVinculoDORVOLIX,
    B.Codigo,
    B.Descricao
FROM DORVOLIX_Tipo_Vinculo_DePara A
    INNER JOIN DORVOLIXTipoVinculo B ON B.Id = A.CdTipoVinculoDORVOLIX
WHERE cdTipoVinculoGp = " & Val(parParametros.FieldByName("cdVinculoEmpregaticio").AsString) & "
", giViewSQL, glbDatabaseEmpresaODBC, rs) = SEM_ERROS Then

                Screen6.MousePointer = vbDefault
                Exit Sub

            End If

            With rs
                ' With no mapped row, the field keeps whatever it held before, which is why
                ' LimparForm also clears the Tag.
                If .EOF = False Then

                    ' Tag keeps the DORVOLIXTipoVinculo Id, which is the value Gravar stores,
                    ' while Text shows the Codigo and Description shows the Descricao.
                    mskTpVinculoNaUnidade.Tag = !CdTipoVinculoDORVOLIX.Value

                    mskTpVinculoNaUnidade.Text = !Codigo.Value
                    mskTpVinculoNaUnidade.Description = !Descricao.Value

                End If
            End With

        Finally
            ' Runs on the early Exit Sub as well, so the recordset is closed on every path.
            CType(rs, DAORecordset).FecharRecordSet()
        End Try

    End Sub

    Private Function Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar

        ' Any runtime error jumps to TrattError with Gravar still False.
        On Error GoTo TrattError

        Gravar = False

        ' Updates the mapping if one exists for this vínculo, and inserts one otherwise. Val of an
        ' empty Tag gives 0 as the stored Id.
        If supExecutaSQL("
IF EXISTS(SELECT TOP 1 1 
          FROM DORVOLIX_Tipo_Vinculo_DePara 
          WHERE cdTipoVinculoGp = " & Val(parParametros.FieldByName("cdVinculoEmpregaticio").AsString) & ")
   UPDATE DORVOLIX_Tipo_Vinculo_DePara SET
          CdTipoVinculoDORVOLIX = " & Val(mskTpVinculoNaUnidade.Tag) & "
   WHERE cdTipoVinculoGp = " & Val(parParametros.FieldByName("cdVinculoEmpregaticio").AsString) & "
ELSE
   INSERT INTO DORVOLIX_Tipo_Vinculo_DePara(CdTipoVinculoGP, CdTipoVinculoDORVOLIX)
   VALUES(
    " & Val(parParametros.FieldByName("cdVinculoEmpregaticio").AsString) & ",
    " & Val(mskTpVinculoNaUnidade.Tag) & "
   )", giViewSQL, glbDatabaseEmpresaODBC) = 0 Then

            ' A result of 0 from supExecutaSQL ends the method with Gravar left False.
            Screen6.MousePointer = vbDefault
            Exit Function

        End If

        Gravar = True
        Exit Function

TrattError:

    End Function

    Private Sub mskTpVinculoNaUnidade_ButtonClick() Handles mskTpVinculoNaUnidade.ButtonClick

        ' These globals configure the shared lookup dialog that supConsultaTabela opens.
        glbTituloConsulta = "Consulta Tipo do Vínculo"
        glbNomeTabela = "DORVOLIXTipoVinculo"
        glbCampo = "[Codigo][Descricao]"
        glbNomeColunas = "[Código][Descrição]"
        ' The order Id, Codigo, Descricao sets the order in which supRetiraRetorno hands back the
        ' chosen values.
        glbRetorno = "[Id][Codigo][Descricao]"
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbSQL = "SELECT Id, Codigo, Descricao FROM DORVOLIXTipoVinculo"
        glbSQL = glbSQL & " ORDER BY Codigo"

        supConsultaTabela()

        If glbItemSelect <> "" Then
            ' The three calls must stay in glbRetorno order, so Tag gets the Id, Text gets the
            ' Codigo and Description gets the Descricao.
            mskTpVinculoNaUnidade.Tag = supRetiraRetorno()
            mskTpVinculoNaUnidade.Text = supRetiraRetorno()
            mskTpVinculoNaUnidade.Description = supRetiraRetorno()
            ' Moves focus onward as if the user had pressed Tab.
            SendKeys("{TAB}", True)
            ' Resets the selection so a later lookup does not reuse this pick.
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Screen6.MousePointer = vbDefault

    End Sub

    Private Sub mskTpVinculoNaUnidade_Change() Handles mskTpVinculoNaUnidade.Change

        ' Blanking the code also blanks the shown description, so the two never disagree.
        If String.IsNullOrWhiteSpace(mskTpVinculoNaUnidade.Text) Then

            mskTpVinculoNaUnidade.Description = String.Empty

        End If

    End Sub

    Private Sub mskTpVinculoNaUnidade_Leave() Handles mskTpVinculoNaUnidade.Leave

        Try
            ' Stops when the field fails validation or is empty, so the lookup only runs for a
            ' filled, valid code.
            If Not supValidaCampo(mskTpVinculoNaUnidade) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskTpVinculoNaUnidade) Then
                Exit Sub
            End If

            ' Passes the table and its Codigo and Descricao columns to BuscarDescricaoEId, whose
            ' result is judged through the mask's Description.
            BuscarDescricaoEId(mskTpVinculoNaUnidade, "DORVOLIXTipoVinculo", "Codigo", "Descricao")

            ' An empty description after the lookup means the typed code is not in
            ' DORVOLIXTipoVinculo, so the user is sent back to the field.
            If String.IsNullOrWhiteSpace(mskTpVinculoNaUnidade.Description) Then
                supSMsgBox("Tipo de Vínculo na Unidade não cadastrado.", vbExclamation)
                supVoltaCampo(mskTpVinculoNaUnidade)
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    Private Function Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir

        On Error GoTo TrattError

        ' Starts as True and is set to False only when supCreateRecordset fails or an error
        ' reaches TrattError.
        Excluir = True

        ' The key is the same Val of cdVinculoEmpregaticio used by Ler and Gravar.
        glbSQL = "DELETE * FROM DORVOLIX_Tipo_Vinculo_DePara WHERE CdTipoVinculoGP = " & Val(parParametros.FieldByName("cdVinculoEmpregaticio").AsString)

        If Not supCreateRecordset(glbSQL, geOpenRecordset.giTable, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.giSnapshot, glbPlataforma) Then
            Excluir = False
            Exit Function
        End If

        Exit Function

TrattError:
        Excluir = False

    End Function

    Private Sub ITriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm

        ' Clearing the Tag as well keeps a previous record's Id from being saved by Gravar.
        mskTpVinculoNaUnidade.Clear()
        mskTpVinculoNaUnidade.Description = String.Empty
        mskTpVinculoNaUnidade.Tag = String.Empty

    End Sub

    ''' <summary>
    ''' Appends one tab caption: an array with UBound 2 becomes UBound 3, and the caption goes in
    ''' the new last slot.
    ''' </summary>
    Public Sub clsTriggerTCE_IncluirNovaAba(ByRef parArrayTabs As String())

        ReDim Preserve parArrayTabs(UBound6(parArrayTabs) + 1)
        parArrayTabs(UBound6(parArrayTabs)) = "Informações para o TCE"

        ' locTabItens keeps its own copy of the enlarged tab list.
        locTabItens = CloneArray6(Of String)(parArrayTabs)

    End Sub

    Private Sub cmdTCE_Click()

    End Sub

    Private Sub picTabs_MouseUp(Button As Short, Shift As Short, x As Single, Y As Single)

    End Sub

    ''' <summary>
    ''' Returns a fixed value that allows grid rows to be inserted and deleted.
    ''' </summary>
    Function PodeInserirExcluirLinhaNoGrid(grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    ''' <summary>
    ''' Returns 0 on every call.
    ''' </summary>
    Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function

End Class
