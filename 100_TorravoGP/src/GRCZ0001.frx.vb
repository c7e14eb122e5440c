' Controls a settings screen that keeps termination settings in table InstalacaoRescisao: two
' check box flags, a model chosen by combo position and a monthly economic indicator code.
' Form_Load fills the combo, then subLeituraDados copies any stored row into the controls. Leave
' handlers validate fields and check the indicator code against IndicadorEconomico.
' sbbButtonBar_Grava checks the flags, the model and permission, then inserts a row when the table
' is empty or updates it otherwise, inside a transaction. Each method rebuilds the shared glbSQL
' string before using it.
Imports SULibrary

Public Class clrInstalacaoRescisao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Saved as 'S' or 'N' text, while chkinNaoTransitaRescFolha is saved as -1 or 0.
    ''' </summary>
    Public WithEvents chkInPagtoJuntoFolha As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents CmbModelo As SUControls.ISUComboBox
    Public WithEvents mskcdIndEconomico As SUControls.ISUMask
    Public WithEvents chkinNaoTransitaRescFolha As SUControls.ISUCheckBox

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub chkInPagtoJuntoFolha_Leave()

        On Error GoTo Trata_Erro

        If Not supValidaCampo(chkInPagtoJuntoFolha) Then
            Exit Sub
        End If

        ' Once the check box passes validation, supPermiteGravacao decides whether Grava can be
        ' used, so a changed value can be saved.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, True, False)

        On Error GoTo 0
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub CmbModelo_DropDown()

        On Error GoTo Trata_Erro

        CmbModelo.Tag = "Drop Down"

        On Error GoTo 0
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub mskcdIndEconomico_ButtonClick()

        On Error GoTo Trata_Erro

        ' The pick is read back from glbItemSelect; an empty string means nothing was chosen and
        ' the field is left alone.
        ConsultaTabela("Indicador Economico Mensal", "")
        If glbItemSelect <> "" Then
            ' Val keeps only the leading number, e.g. "12 abc" gives 12. glbItemSelect is then
            ' reset so a later lookup cannot reuse it, and TAB moves focus off the field.
            mskcdIndEconomico.Text = Val(glbItemSelect)
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

        On Error GoTo 0
        Exit Sub

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Public Sub mskcdIndEconomico_Leave()

        Dim rss As SULibrary.clsContainer

        ' The lookup runs only when supValidaCampo accepts the field; otherwise the handler
        ' returns without a message.
        If supValidaCampo(mskcdIndEconomico) Then
            On Error GoTo Trata_Erro

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' A zero or non-numeric code skips the lookup, so an empty field is accepted.
            If Val(mskcdIndEconomico.Text) Then

                glbSQL = "SELECT TOP 1 DsIndicador, TpIndicador" & _
                         " FROM IndicadorEconomico" & _
                         " WHERE CdIndicador = " & Val(mskcdIndEconomico.Text)

                rss = New SULibrary.clsContainer
                CarregaSQL_GPEmpresa(glbSQL, rss)

                ' A missing code, or a type other than "M", sends focus back through
                ' supVoltaCampo; a valid code shows its DsIndicador as the field description.
                If rss.EOF Then
                    supSMsgBox("Indicador Econômico não cadastrado.", vbExclamation)
                    supVoltaCampo(mskcdIndEconomico)
                Else
                    If rss.FieldByName("tpIndicador").AsString <> "M" Then
                        supSMsgBox("Indicador Econômico precisa ser Mensal.", vbExclamation)
                        supVoltaCampo(mskcdIndEconomico)
                    Else
                        mskcdIndEconomico.Description = rss.FieldByName("dsIndicador").AsString
                    End If
                End If
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            On Error GoTo 0
            Exit Sub

Trata_Erro:
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End If

    End Sub

    Public Sub sbbButtonBar_Grava()

        On Error GoTo Trata_Erro

        ' Saving is refused when both boxes are checked, because paying with the payroll conflicts
        ' with keeping the termination out of the payroll.
        If chkinNaoTransitaRescFolha.Value Then
            If chkInPagtoJuntoFolha.Value = 1 Then
                supSMsgBox("Opção de pagamento inválida para a opção de não transitar a rescisão na folha.", vbExclamation)
                supVoltaCampo(chkInPagtoJuntoFolha)
                Exit Sub
            End If
        End If

        If Not supCampoPreenchido(CmbModelo) Then
            Exit Sub
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' ----------------------------------
        ' Verifica se possui autorizacao
        ' ----------------------------------
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        ' ----------------------------------
        ' Grava Dados
        ' ----------------------------------

        supBeginTrans()

        glbSQL = "SELECT * FROM InstalacaoRescisao"

        ' 0 marks an INSERT and -1 an UPDATE; the log entry uses this to choose INC or ALT.
        Dim ModoAtualizacao As Short

        ' The table is read as a single settings row: an empty table gets an INSERT, otherwise the
        ' UPDATE, which has no WHERE clause, applies to whatever rows exist.
        If Not supExisteSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then

            glbSQL = "INSERT INTO InstalacaoRescisao ("
            glbSQL = glbSQL & "InPagtoJuntoFolha, "
            glbSQL = glbSQL & "inNaoTransitaRescFolha, "
            glbSQL = glbSQL & "InModeloRescisao, "
            glbSQL = glbSQL & "cdIndEconomico"
            glbSQL = glbSQL & " ) "

            glbSQL = glbSQL & "VALUES ("
            If chkInPagtoJuntoFolha.Value = 1 Then
                glbSQL = glbSQL & "'S'"
            Else
                glbSQL = glbSQL & "'N'"
            End If
            glbSQL = glbSQL & ", " & If(chkinNaoTransitaRescFolha.Value = 1, -1, 0)
            ' The model is stored as its combo position, e.g. the third entry stores 2.
            glbSQL = glbSQL & ", " & CmbModelo.ListIndex
            glbSQL = glbSQL & ", " & Val(mskcdIndEconomico.Text)
            glbSQL = glbSQL & ")"

            ModoAtualizacao = 0
        Else

            glbSQL = "UPDATE InstalacaoRescisao SET "
            If chkInPagtoJuntoFolha.Value = 1 Then
                glbSQL = glbSQL & "InPagtoJuntoFolha = 'S'"
            Else
                glbSQL = glbSQL & "InPagtoJuntoFolha = 'N'"
            End If
            glbSQL = glbSQL & ", InNaoTransitaRescFolha = " & If(chkinNaoTransitaRescFolha.Value = 1, -1, 0)
            glbSQL = glbSQL & ", InModeloRescisao = " & CmbModelo.ListIndex
            glbSQL = glbSQL & ", cdIndEconomico = " & Val(mskcdIndEconomico.Text)

            ModoAtualizacao = -1
        End If

        ' If the statement fails, the transaction is rolled back and the method exits before
        ' logging.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        ' On a first save the log text is "INC  INSTALACAORESCISAO".
        supLogAtualizacao(sbbButtonBar.Menu, If(ModoAtualizacao = 0, "INC", "ALT") & "  INSTALACAORESCISAO")

        supCommitTrans()

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' Grava stays disabled after a commit until a field change enables it again.
        sbbButtonBar.Buttons("Grava").Enabled = False

        Exit Sub

Trata_Erro:
        ' A result of 1 retries the failing statement with Resume, and 2 clears the form and
        ' restores the cursor.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Me.Form)
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Select

    End Sub

    Public Sub sbbButtonBar_Limpa()

        On Error GoTo Trata_Erro

        ' The controls are reset before re-reading, because subLeituraDados sets
        ' chkInPagtoJuntoFolha only when the stored value is 'S'.
        chkInPagtoJuntoFolha.Value = 0
        chkinNaoTransitaRescFolha.Value = 0
        CmbModelo.ListIndex = -1

        subLeituraDados()


        supVoltaCampo(chkInPagtoJuntoFolha)

        On Error GoTo 0
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub Form_Load()

        On Error GoTo Trata_Erro

        ajustaPropriedadesPadrao(Me.Form)

        ' The three entries take positions 0 to 2, matching InModeloRescisao; the first is
        ' preselected until stored data replaces it.
        Me.CmbModelo.AddItem("Agaprint", -1)
        Me.CmbModelo.AddItem("Tecnoformas", -1)
        Me.CmbModelo.AddItem("Tilibra", -1)
        Me.CmbModelo.ListIndex = 0
        subLeituraDados()

        On Error GoTo 0
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub subLeituraDados()

        Dim rlocTrans As VBLibrary.DAORecordset = Nothing

        glbSQL = "SELECT * FROM InstalacaoRescisao"

        If supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rlocTrans) Then

            ' With no stored row, the controls keep the values they already have.
            If Not rlocTrans.EOF Then
                If rlocTrans![inPagtoJuntoFolha].Value = "S" Then
                    chkInPagtoJuntoFolha.Value = 1
                End If
                ' A stored -1 checks the box; any other value unchecks it.
                chkinNaoTransitaRescFolha.Value = If(rlocTrans![inNaoTransitaRescFolha].Value = -1, 1, 0)
                CmbModelo.ListIndex = rlocTrans![InModeloRescisao].Value
                mskcdIndEconomico.Text = rlocTrans![cdIndEconomico].Value
                ' The description is looked up only for a code above zero.
                If Val(mskcdIndEconomico.Text) > 0 Then
                    mskcdIndEconomico.Description = BuscaDescricao("IndicadorEconomico", mskcdIndEconomico.Text, "CdIndicador", "DsIndicador", "")
                End If
            End If

            rlocTrans.Close()
        End If

    End Sub

End Class
