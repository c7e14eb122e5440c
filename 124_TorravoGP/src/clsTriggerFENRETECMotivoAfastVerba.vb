' Adds a two-digit situation-type field to the leave-reason form and stores the chosen code for
' each leave reason in DORVOLIX_AFASTAMENTO. Init must run first, because it captures the form,
' places the field below Frame1 and enlarges the form. Ler and Gravar then read and write the link
' through the company connection, keyed by the CdAfastamento parameter. The lookup button and the
' Leave check query DORVOLIX_TIPO_SITUACAO_SERVIDOR through glbDataBaseODBC. Every query goes
' through the shared glbSQL and glbSnapShot globals, so each one is built and read before the next
' starts.
Imports System.Math
Imports SULibrary.clsContainer
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' Adds the audit court situation-type field to the leave-reason form and keeps the link in
''' DORVOLIX_AFASTAMENTO, keyed by CD_AFASTAMENTO.
''' </summary>
Friend Class clsTriggerFENRETECMotivoAfastVerba
    Implements ITriggerTCE
    Const HEIGHT_CAMPOS_TCE As Short = 400
    Private WithEvents mskTipoSituacao As SUControls.SUMask
    Private WithEvents FORM_ME As VBLibrary.VB6Form
    Private WithEvents Frame1 As SUControls.SUFrame
    Private locTabItens As String()

    Sub Evento(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento

    End Sub

    Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    Private Function ITriggerTCE_Critica(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function

    ''' <summary>
    ''' Adds the mask at run time and keeps the form as the event source for the other handlers.
    ''' Every later method reads mskTipoSituacao, so Init has to be called before any of them.
    ''' </summary>
    Private Sub ITriggerTCE_Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm
        Frame1 = parForm.Controls6("Frame1")

        ''' <remarks> 591222 </remarks>
        mskTipoSituacao = parForm.Controls6.Add("suMask.ocxMask", "mskTipoSituacao", Nothing)
        With mskTipoSituacao
            .Visible = True
            .Caption = "Tipo de Situação para o TCE:"
            ' Places the field 100 below Frame1's bottom edge. For example, Top 120 and Height
            ' 3000 put it at 3220.
            .Top = Frame1.Top + Frame1.Height + 100
            .Left = 236
            .Width = 7900
            .Alignment = SUControls.SUMaskAlignment.suLeftJustify
            ' The integer type and the "##" mask limit the entry to a code of at most two digits.
            .DataType = SUControls.SUMaskDataType.suInteger
            .HelpButton = True
            .DisableCaptionDescription = True
            .DescriptionLength = 30
            .Mask = "##"
        End With

        ''' <remarks> Acerta a altura do Form. </remarks>
        With FORM_ME
            ' Grows the form by the mask's height less 100. A 400-high mask therefore adds 300.
            .Height += mskTipoSituacao.Height - 100
        End With
    End Sub

    Private Function ITriggerTCE_HeightCamposTCE() As Int16 Implements ITriggerTCE.HeightCamposTCE
        Return 400
    End Function

    Private Sub ITriggerTCE_Ler(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler
        Dim locBanco As String = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

        glbSQL = ""
        glbSQL += " SELECT TS.DS_SITUACAO, TA.CD_AFASTAMENTO_TCE "
        glbSQL += " FROM DORVOLIX_AFASTAMENTO TA"
        ' The situation table lives in the database named by the DATABASE entry of
        ' glbDataBaseODBC's connect string, while DORVOLIX_AFASTAMENTO is read through the company
        ' connection, so it needs the three-part name.
        glbSQL += "    INNER JOIN " & locBanco & ".dbo.DORVOLIX_TIPO_SITUACAO_SERVIDOR TS ON TS.CD_SITUACAO = TA.CD_AFASTAMENTO_TCE  "
        ' Val turns the parameter into a number, so "12" becomes 12 and an empty value becomes 0.
        glbSQL += " WHERE TA.CD_AFASTAMENTO = " & Val(parParametros.FieldByName("CdAfastamento").AsString)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        ' The field is cleared only after the query succeeds. If no link row exists, or the inner
        ' join finds no matching situation code, the field stays empty. A failed query leaves the
        ' earlier values on screen.
        clsTriggerTCE_LimparForm() '  LimparForm()

        If Not glbSnapShot.EOF Then
            Me.mskTipoSituacao.Text = glbSnapShot("CD_AFASTAMENTO_TCE").Value
            Me.mskTipoSituacao.Description = glbSnapShot("DS_SITUACAO").Value
        End If

        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Returns True only after the INSERT or UPDATE runs. A failed lookup or execute exits early,
    ''' and an error jumps to ERRO, so in both cases the result stays at the default False.
    ''' </summary>
    Private Function ITriggerTCE_Gravar(parIncluir As Boolean, parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Dim logOK As Boolean = False

        On Error GoTo ERRO

        'Grava tabela TCE
        glbSQL = "SELECT * FROM DORVOLIX_AFASTAMENTO WHERE CD_AFASTAMENTO = " & Val(parParametros.FieldByName("CdAfastamento").AsString)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapShot, glbPlataforma) Then
            Screen6.MousePointer = 0
            Exit Function
        End If

        ' The caller's parIncluir is overwritten here, so the existing row decides the statement:
        ' no DORVOLIX_AFASTAMENTO row for this reason means INSERT, otherwise UPDATE.
        parIncluir = False

        If glbSnapShot.EOF Then
            parIncluir = True
        End If

        If parIncluir Then
            glbSQL = " INSERT INTO DORVOLIX_AFASTAMENTO(CD_AFASTAMENTO,CD_AFASTAMENTO_TCE) VALUES("

            glbSQL &= Val(parParametros.FieldByName("CdAfastamento").AsString)

            ' Val gives 0 for an empty field, so saving with no situation chosen stores code 0.
            glbSQL += "," & Val(Me.mskTipoSituacao.Text) & ")"
        Else
            glbSQL = " UPDATE DORVOLIX_AFASTAMENTO SET "
            glbSQL += " CD_AFASTAMENTO_TCE = " & Val(Me.mskTipoSituacao.Text)
            glbSQL += " WHERE CD_AFASTAMENTO = " & Val(parParametros.FieldByName("CdAfastamento").AsString)
        End If

        ' RsExecute sends the statement without opening a result set.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsExecute, glbPlataforma) Then
            Screen6.MousePointer = 0
            Exit Function
        End If

        ITriggerTCE_Gravar = True

        Exit Function
ERRO:

    End Function

    ''' <summary>
    ''' The lookup routine reads its title, table, columns, widths and return fields from these
    ''' globals, so they all have to be set before supConsultaTabela is called.
    ''' </summary>
    Private Sub mskTipoSituacao_ButtonClick() Handles mskTipoSituacao.ButtonClick
        glbTituloConsulta = "Tipo de Situação"
        glbNomeTabela = "DORVOLIX_TIPO_SITUACAO_SERVIDOR"
        glbCampo = "[CD_SITUACAO]@[DS_SITUACAO]"
        glbNomeColunas = "[Código][Descrição]"
        glbTamanhoColunas = "10 40"
        glbRetorno = "[CD_SITUACAO][DS_SITUACAO]"
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect

        glbSQL = "SELECT CD_SITUACAO, DS_SITUACAO FROM DORVOLIX_TIPO_SITUACAO_SERVIDOR "
        glbSQL += " ORDER BY CD_SITUACAO"
        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            ' supRetiraRetorno is called twice. The first value goes to Text and the second to
            ' Description, matching the CD_SITUACAO then DS_SITUACAO order in glbRetorno, so
            ' swapping these calls mixes up the two fields.
            Me.mskTipoSituacao.Text = supRetiraRetorno()
            Me.mskTipoSituacao.Description = supRetiraRetorno()
            ' Moves focus off the field, which raises Leave and checks the picked code.
            ' glbItemSelect is then reset so a later lookup does not see the old selection.
            SendKeys("{TAB}", True)
            glbItemSelect = Null6
        End If

        Screen6.MousePointer = 0
    End Sub

    Private Sub mskTipoSituacao_Leave() Handles mskTipoSituacao.Leave
        ' The check runs only when supValidaCampo passes and the code is not zero, so a blank or 0
        ' entry is accepted without a lookup.
        If supValidaCampo(mskTipoSituacao) AndAlso Val(mskTipoSituacao.Text) <> 0 Then
            If (Not supCreateRecordset("SELECT * FROM DORVOLIX_TIPO_SITUACAO_SERVIDOR WHERE CD_SITUACAO = " & Val(mskTipoSituacao.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RsSnapShot, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then
                    Me.mskTipoSituacao.Description = glbSnapShot("DS_SITUACAO").Value
                Else
                    supSMsgBox("Tipo de Situação não cadastrada.", vbExclamation)
                    ' For an unknown code, the message is shown and focus goes back to the field.
                    ' The snapshot is closed on this path as well as after a match.
                    supVoltaCampo(mskTipoSituacao)
                    glbSnapShot.Close()
                    Exit Sub
                End If

                glbSnapShot.Close()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the link row for the leave reason. Returns True when the delete call reports
    ''' success, and otherwise falls through to ERRO and returns False.
    ''' </summary>
    Private Function ITriggerTCE_Excluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Dim logOK As Boolean = True

        On Error GoTo ERRO

        'Grava tabela TCE
        glbSQL = "DELETE * FROM DORVOLIX_AFASTAMENTO WHERE CD_AFASTAMENTO = " & Val(parParametros.FieldByName("CdAfastamento").AsString)

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsExecute, glbPlataforma)) = 0 Then
            Return logOK
        End If

ERRO:

        Return False
    End Function

    ''' <summary>
    ''' Clears only the code. The Change handler then blanks the description.
    ''' </summary>
    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        mskTipoSituacao.Text = ""
    End Sub

    ''' <summary>
    ''' Keeps the description from outliving its code: a blank or all-space entry clears it.
    ''' </summary>
    Private Sub mskTipoSituacao_Change() Handles mskTipoSituacao.Change
        If Trim(mskTipoSituacao.Text) = "" Then
            mskTipoSituacao.Description = ""
        End If
    End Sub

    Public Sub clsTriggerTCE_IncluirNovaAba(parArrayTabs As String())
    End Sub

    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function

End Class
